Imports System.IO

Namespace Passwordstate

    ''' <summary>What the setup wizard's pages share: its stage and options from web.config, and its install log.</summary>
    Public Module Setup

        Public Sub Read_SetupStage()
            ' Copies the AppSettings value into Session. A missing key stores Nothing, and the
            ' call needs a current request with session state.
            HttpContext.Current.Session("SetupStage") = ConfigurationManager.AppSettings("SetupStage")
        End Sub

        Public Sub Read_HighAvailabilityOption()
            ' Same pattern as Read_SetupStage, for the PassiveNode setting.
            HttpContext.Current.Session("PassiveNode") = ConfigurationManager.AppSettings("PassiveNode")
        End Sub

        Public Sub UpdateInstallLogFile(strMessage As String)
            Dim strLogFolder As String = HttpContext.Current.Server.MapPath("~/App_Data")
            ' This does nothing if App_Data already exists.
            Directory.CreateDirectory(strLogFolder)
            ' Appends one line per call, prefixed with local time in yyyy-MM-dd HH:mm:ss form, and
            ' creates InstallLog.txt on the first write.
            File.AppendAllText(Path.Combine(strLogFolder, "InstallLog.txt"), DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") + " - " + strMessage + System.Environment.NewLine)
        End Sub

    End Module

End Namespace
