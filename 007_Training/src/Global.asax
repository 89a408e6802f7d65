<%@ Application Language="C#" Inherits="Training.Global_asax" %>
