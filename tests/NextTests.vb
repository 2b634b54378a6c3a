Imports System.IO
Imports System.Net

''' <summary>
''' Checks what the Next button does after a working connection test: each test tests the
''' connection, posts Next with extra fields, and checks the web.config text the site wrote or left.
''' ClickNext reads the file before and after the click and, when the post changed it, waits out the
''' site's restart and writes the old text back, so each test leaves the site's web.config as it
''' found it.
''' </summary>
Public Class NextTests

    Private Shared Function TestConnection(ParamArray fields As String()) As Browser
        ' Pairs passed in fields come after the defaults and so override them, because Click
        ' writes them into the form in order; for example, passing "GUID1", "" posts GUID1 as
        ' empty. The ampersand in Secret1 checks that the written value is escaped.
        Dim page = New Browser().Open().Click("TestConnectionButton", {"DatabaseServerName", "127.0.0.1", "Password", Browser.DbPassword, "GUID1", "guid-1", "Secret1", "one&two", "Secret2", "secret-2"}.Concat(fields).ToArray())
        Assert.Equal("Connection Okay", page.StatusText())
        Return page
    End Function

    ''' <summary>Clicks Next and gives the web.config it left; once the site has restarted on it, restores the site's.</summary>
    Private Shared Function ClickNext(page As Browser, ParamArray fields As String()) As String
        Dim original = File.ReadAllText(Browser.WebConfigPath)
        page.Click("NextButton", fields)
        Dim written = File.ReadAllText(Browser.WebConfigPath)
        ' An unchanged file means the site wrote nothing, so there is no restart to wait for.
        If written <> original Then
            ' The written config moves SetupStage on, so the restarted site answers the page with
            ' 302, as RedirectsWhenSetupIsAtAnotherStage shows.
            Browser.WaitFor(HttpStatusCode.Found)
            Browser.RestoreWebConfig(original)
        End If
        Return written
    End Function

    <Fact>
    Public Sub WritesTheSqlAccountIntoWebConfig()
        Dim page = TestConnection("InstanceName", "SQLEXPRESS")
        Dim config = ClickNext(page, "ActivePassive", "Active")

        Assert.Equal(HttpStatusCode.Found, page.Status)
        Assert.EndsWith("setupcomplete_ha.aspx", page.Location)
        Assert.Contains("Data Source=127.0.0.1\SQLEXPRESS;Initial Catalog=passwordstate;User ID=passwordstate_user;Password=" & Browser.DbPassword & """", config)
        Assert.Contains("<add key=""PassiveNode"" value=""Active"" />", config)
        Assert.Contains("<add key=""Secret1"" value=""one&amp;two"" />", config)
        Assert.Contains("<add key=""Secret2"" value=""secret-2"" />", config)
        Assert.Contains("<add key=""GUID1"" value=""guid-1"" />", config)
        Assert.Contains("<add key=""SetupStage"" value=""Setup Complete"" />", config)
    End Sub

    <Fact>
    Public Sub WritesIntegratedSecurityForAManagedServiceAccount()
        Dim page = TestConnection().Click("AccountType_1", "AccountType", "MSA")
        Dim config = ClickNext(page)

        Assert.Equal(HttpStatusCode.Found, page.Status)
        Assert.Contains("Initial Catalog=passwordstate;;Integrated Security=SSPI;""", config)
        Assert.DoesNotContain("User ID", config)
    End Sub

    <Fact>
    Public Sub AsksForAnEmptyGuid1AndLeavesWebConfig()
        Dim original = File.ReadAllText(Browser.WebConfigPath)
        Dim page = TestConnection()

        Assert.Equal(original, ClickNext(page, "GUID1", ""))
        Assert.Contains("alert(""Please specify values for Required Fields."");", page.Html)
    End Sub

    <Fact>
    Public Sub ShowsAWebConfigWriteErrorAndStaysOnThePage()
        Dim page = TestConnection()
        Process.Start("chattr", {"+i", Browser.WebConfigPath}).WaitForExit() ' read-only, even for root
        Try
            ClickNext(page)
        Finally
            ' The flag is cleared before the asserts, so a failing assert cannot leave web.config
            ' locked for later tests.
            Process.Start("chattr", {"-i", Browser.WebConfigPath}).WaitForExit()
        End Try

        Assert.Equal(HttpStatusCode.OK, page.Status)
        Assert.Contains("alert(""An error has occurred modifying the web.config file. Error = ", page.Html)
    End Sub

End Class
