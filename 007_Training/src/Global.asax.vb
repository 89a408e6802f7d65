Imports System.Web.SessionState

Imports System
Imports System.Data.SqlClient
Imports System.Web
Imports log4net
Imports log4net.Config

Namespace Training
Public Class Global_asax
    Inherits System.Web.HttpApplication


    ''' <summary>
    ''' Shared by all requests; the logger only follows the XML configuration after
    ''' XmlConfigurator.Configure runs in Application_Start.
    ''' </summary>
    Public Shared ReadOnly log As ILog = log4net.LogManager.GetLogger("GarreRioLogger")


    Sub Application_Start(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires when the application is started
        XmlConfigurator.Configure()
        log.Info("* Training App Started")
    End Sub

    Sub Session_Start(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires when the session is started
    End Sub

    Sub Application_BeginRequest(sender As Object, e As EventArgs)
        'fix ie9 cookie issue
        Dim pref As String = "CP=""IDC DSP COR ADM DEVi TAIi PSA PSD IVAi IVDi CONi HIS OUR IND CNT"""
        ' Runs at the start of every request, so each response the application handles carries the
        ' same compact P3P policy header.
        HttpContext.Current.Response.AddHeader("p3p", pref)

    End Sub


    Sub Application_AuthenticateRequest(sender As Object, e As EventArgs)

    End Sub


    Sub Application_Error(sender As Object, e As EventArgs)

    End Sub


    Sub Session_End(sender As Object, e As EventArgs)

    End Sub

    Sub Application_End(sender As Object, e As EventArgs)

    End Sub

End Class
End Namespace
