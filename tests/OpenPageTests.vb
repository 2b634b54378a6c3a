Imports System.IO
Imports System.Net

''' <summary>
''' Checks the first GET of the page: its default field values and the install log lines it writes.
''' It also checks the redirect it gives when web.config names another setup stage, and then puts
''' the file back.
''' </summary>
Public Class OpenPageTests

    <Fact>
    Public Sub OpensWithDefaultsAndLogsTheLoad()
        Dim logFile = Path.Combine(Path.GetDirectoryName(Browser.WebConfigPath), "App_Data", "InstallLog.txt")
        Dim page = New Browser().Open()

        Assert.Equal(HttpStatusCode.OK, page.Status)
        Assert.Equal("Not tested", page.StatusText())
        Assert.Contains("value=""passwordstate""", page.Tag("DatabaseName"))
        Assert.Equal("<a id=""NextButton"" class=""aspNetDisabled stLink2_Disabled"">", page.Tag("NextButton"))
        Assert.Matches("(?s)<head.*\.paddingContainer \{.*</head>", page.Html)
        Dim log = File.ReadAllLines(logFile)
        ' The last two log lines are those of this request, since the test runs alone.
        Assert.EndsWith("Database Settings page starting to load.", log(log.Length - 2))
        Assert.EndsWith("Database Settings page finished loading.", log(log.Length - 1))
    End Sub

    <Fact>
    Public Sub RedirectsWhenSetupIsAtAnotherStage()
        Dim original = File.ReadAllText(Browser.WebConfigPath)
        Try
            ' Only the exact Database Settings entry is replaced; the Finally block restores the
            ' file whether or not the asserts pass.
            File.WriteAllText(Browser.WebConfigPath, original.Replace("key=""SetupStage"" value=""Database Settings""", "key=""SetupStage"" value=""Setup Complete"""))
            Browser.WaitFor(HttpStatusCode.Found)
            Assert.Equal("/setup/setupstage.aspx", New Browser().Open().Location)
        Finally
            Browser.RestoreWebConfig(original)
        End Try
    End Sub

End Class
