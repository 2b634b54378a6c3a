''' <summary>
''' Posts the Test Connection button with various field values and checks the page that comes back.
''' It covers a good login, the page's own checks on the entered values and a login the database
''' refuses. Each post starts from a fresh GET, so no test depends on another's page.
''' </summary>
Public Class TestConnectionTests

    Private Shared Function TestConnection(ParamArray fields As String()) As Browser
        ' Only the given pairs override the page's own values; fields left out keep their default
        ' values.
        Return New Browser().Open().Click("TestConnectionButton", fields)
    End Function

    <Fact>
    Public Sub ConnectsEnablesNextAndKeepsTheMaskedBoxes()
        Dim page = TestConnection("DatabaseServerName", "127.0.0.1", "Password", Browser.DbPassword, "GUID1", "guid-1", "Secret1", "secret-1", "Secret2", "secret-2")

        Assert.Equal("Connection Okay", page.StatusText())
        Assert.Contains("class=""stLink2""", page.Tag("NextButton"))
        Assert.Contains("onclick=""DisableNextButton(); return false;""", page.Tag("NextButton"))
        Assert.Contains("aspNetDisabled stLink2_Disabled", page.Tag("TestConnectionButton"))
        ' After the postback the password box and the GUID and secret boxes still hold the values
        ' that were typed, instead of coming back blank.
        Assert.Contains("value=""" & Browser.DbPassword & """", page.Tag("Password"))
        Assert.Contains("value=""guid-1""", page.Tag("GUID1"))
        Assert.Contains("value=""secret-1""", page.Tag("Secret1"))
        Assert.Contains("value=""secret-2""", page.Tag("Secret2"))
    End Sub

    <Fact>
    Public Sub ChecksTheBoxesBeforeConnecting()
        Assert.Contains("alert(""Please specify values for Required Fields for database connectivity."")", TestConnection("DatabaseServerName", "", "Password", Browser.DbPassword).Html)
        ' The second post fills in the server name, so the MSSQLSERVER instance name is the only
        ' thing it tests.
        Assert.Contains("alert(""Do not specify the Instance Name of MSSQLSERVER", TestConnection("DatabaseServerName", "127.0.0.1", "InstanceName", "MSSQLSERVER", "Password", Browser.DbPassword).Html)
    End Sub

    <Fact>
    Public Sub ReportsAConnectionError()
        Dim page = TestConnection("DatabaseServerName", "127.0.0.1", "Password", "wrong-password")

        Assert.Equal("Connection error to the database.", page.StatusText())
        Assert.Contains("alert(""An error has occurred testing the login credentials you specified. Error = ", page.Html)
        ' The alert includes the database server's own error text after "Error = ".
        Assert.Contains("password authentication failed", page.Html)
    End Sub

End Class
