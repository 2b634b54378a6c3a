''' <summary>
''' Checks that choosing Managed Service Account disables the login and password boxes and shows the
''' pool notice, and that choosing SQL again undoes both.
''' </summary>
Public Class AccountTypeTests

    <Fact>
    Public Sub ManagedServiceAccountDisablesTheSqlAccountAndSqlAccountEnablesIt()
        ' AccountType_1 is the second list item, whose value is MSA.
        Dim page = New Browser().Open().Click("AccountType_1", "AccountType", "MSA")

        Assert.Equal("IIS Application Pools must already be configured - please refer to documentation.", page.StatusText())
        Assert.Contains("disabled=""disabled""", page.Tag("SQLLoginName"))
        Assert.Contains("disabled=""disabled""", page.Tag("Password"))

        page.Click("AccountType_0", "AccountType", "SQL")

        Assert.Equal("Not tested", page.StatusText())
        Assert.DoesNotContain("disabled", page.Tag("SQLLoginName"))
        Assert.DoesNotContain("disabled", page.Tag("Password"))
    End Sub

End Class
