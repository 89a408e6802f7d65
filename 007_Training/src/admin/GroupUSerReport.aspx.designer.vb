Option Strict On
Option Explicit On

Namespace Training
Partial Class GroupUSerReport
End Class
End Namespace
