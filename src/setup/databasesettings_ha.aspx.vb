Imports System.Data.SqlClient
Imports System.Web.Security.AntiXss
Imports System.IO
Imports System.Security.AccessControl
Imports Telerik.Web.UI

Partial Public Class setup_databasesettings_ha
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState


    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If Not Page.IsPostBack Then

            Passwordstate.Setup.Read_SetupStage()
            Passwordstate.Setup.Read_HighAvailabilityOption()

            ' Haven't moved all of the below stuff into the .css files in passwordstate, just yet, so this works around that
            litHead.Text = System.Environment.NewLine + Passwordstate.Common.ReturnCSSStyling()

            Passwordstate.Setup.UpdateInstallLogFile("Database Settings page starting to load.")

            ' Session.Timeout is in minutes, so 2880 keeps an idle session alive for 48 hours.
            Session.Timeout = 2880 ' should give us enough time to complete the wizard

            ' The stage check reads Session("SetupStage"), and the two setup reads just above run
            ' before it on every first load. Any other stage sends the visitor to the stage
            ' router. Response.Redirect ends the request there, so the focus and button setup
            ' below are skipped.
            If Session("SetupStage") <> "Database Settings" Then
                Response.Redirect("/setup/setupstage.aspx")
            End If

            ' Next starts disabled, with no client script, and TestDatabaseConnection is the only
            ' code that enables it. A connection test must therefore succeed before web.config can
            ' be rewritten.
            DatabaseServerName.Focus()
            NextButton.Enabled = False
            NextButton.OnClientClick = Nothing
            NextButton.CssClass = "stLink2_Disabled"

            Passwordstate.Setup.UpdateInstallLogFile("Database Settings page finished loading.")
        Else
            ' On postbacks, copying each box's Text into its value attribute makes the typed value
            ' render again. The credentials and secrets then survive the test-then-Next round
            ' trips.
            Password.Attributes.Add("value", Password.Text)
            GUID1.Attributes.Add("value", GUID1.Text)
            Secret1.Attributes.Add("value", Secret1.Text)
            Secret2.Attributes.Add("value", Secret2.Text)
        End If

    End Sub


    ''' <summary>
    ''' Server.MapPath turns the virtual path into a disk path. File.CreateText creates the file or
    ''' truncates an existing one, so the whole file is replaced, not appended to.
    ''' </summary>
    Sub WriteTextFile(strFileNameAndPath As String, strContents As String)

        Dim strMappedFileName As String = Server.MapPath(strFileNameAndPath)

        Dim oStreamWriter As StreamWriter

        oStreamWriter = File.CreateText(strMappedFileName)
        oStreamWriter.Write(strContents)
        oStreamWriter.Flush()
        oStreamWriter.Close()

    End Sub

    Protected Sub NextButton_Click(sender As Object, e As EventArgs) Handles NextButton.Click

        ' All five fields must be filled. Login name and password are not checked here because the
        ' Windows account type clears them.
        If (DatabaseServerName.Text = "") Or (DatabaseName.Text = "") Or (GUID1.Text = "") Or (Secret1.Text = "") Or (Secret2.Text = "") Then
            RadAjaxManager1.Alert("Please specify values for Required Fields.")
            Exit Sub
        End If

        Passwordstate.Setup.UpdateInstallLogFile("Next button on Database Settings page clicked.")

        ' When the rewrite fails, ModifyWebConfigFile has already shown its alert, so the page
        ' stays put with the user's input intact.
        If Not ModifyWebConfigFile() Then Exit Sub

        Response.Redirect("setupcomplete_ha.aspx") ' need to redirect after, senarios where a redirect is not actually being called, then the wrong web.config gets copied over

    End Sub

    ''' <summary>
    ''' Reads web.config as plain text and rewrites it through exact string replacements of
    ''' placeholder tokens and known fragments. The result then overwrites the file. A token that is
    ''' missing from the file is silently left unchanged. Returns True on success, or False after
    ''' alerting on any exception.
    ''' </summary>
    Function ModifyWebConfigFile() As Boolean

        Dim strWebConfigFileName As String = ""
        Dim strFileContents As String = ""
        Dim newWebConfigAppSettingsEntry As String
        Dim newWebConfigFileContents As String = ""

        Try

            strWebConfigFileName = Server.MapPath("/web.config")

            Dim objRead As StreamReader
            objRead = File.OpenText(strWebConfigFileName)
            strFileContents = objRead.ReadToEnd

            Dim strDatabaseServer As String = ""
            ' For example, server "DB01" with instance "SQL2" gives "DB01\SQL2". A blank instance,
            ' or "MSSQLSERVER" in any letter case, gives just "DB01".
            If InstanceName.Text <> "" Then
                If InstanceName.Text.ToString.ToLower = "mssqlserver" Then
                    strDatabaseServer = DatabaseServerName.Text ' technically this is what it should be, but most SQL Servers have this named instance throughout the enterprise, which causes and issue connecting
                Else
                    strDatabaseServer = DatabaseServerName.Text + "\" + InstanceName.Text
                End If
            Else
                strDatabaseServer = DatabaseServerName.Text
            End If

            ' Each user value goes through SecurityElement.Escape, so XML-special characters
            ' become entities and cannot break the file's markup. For example, a password "a&b" is
            ' stored as "a&amp;b", which the XML parser reads back as "a&b".
            newWebConfigFileContents = strFileContents.Replace("[SERVERNAME]", System.Security.SecurityElement.Escape(strDatabaseServer))

            newWebConfigFileContents = newWebConfigFileContents.Replace("Initial Catalog=passwordstate", "Initial Catalog=" + System.Security.SecurityElement.Escape(DatabaseName.Text))

            If AccountType.SelectedValue = "SQL" Then
                newWebConfigFileContents = newWebConfigFileContents.Replace("[SQLLOGINNAME]", System.Security.SecurityElement.Escape(SQLLoginName.Text))
                Dim strPassword As String = System.Security.SecurityElement.Escape(Password.Text)
                newWebConfigFileContents = newWebConfigFileContents.Replace("[PASSWORD]", strPassword)
            Else
                ' For Windows authentication, the whole login/password fragment becomes Integrated
                ' Security=SSPI. The connection then uses the process's Windows identity instead
                ' of stored credentials.
                newWebConfigFileContents = newWebConfigFileContents.Replace("User ID=[SQLLOGINNAME];Password=[PASSWORD]", ";Integrated Security=SSPI;")
            End If

            ' Only "Active" changes the PassiveNode value; any other choice keeps the file's
            ' "True".
            If ActivePassive.SelectedValue = "Active" Then
                newWebConfigFileContents = newWebConfigFileContents.Replace("<add key=""PassiveNode"" value=""True""", "<add key=""PassiveNode"" value=""Active""")
            End If

            ' Replace Secret1 & Secret2 entries
            newWebConfigFileContents = newWebConfigFileContents.Replace("key=""Secret1"" value=""", "key=""Secret1"" value=""" + System.Security.SecurityElement.Escape(Secret1.Text) + "")
            ' Each secret is inserted right after the opening quote of its existing value
            ' attribute, ahead of whatever that attribute held. With an empty value, value=""
            ' becomes value="<secret>".
            newWebConfigFileContents = newWebConfigFileContents.Replace("key=""Secret2"" value=""", "key=""Secret2"" value=""" + System.Security.SecurityElement.Escape(Secret2.Text) + "")

            ' Add the GUID1 value to the web.config file
            newWebConfigAppSettingsEntry = "  <add key=""GUID1"" value=""" & System.Security.SecurityElement.Escape(GUID1.Text) & """ />"
            ' GUID1 has no placeholder, so a new add element is inserted in front of the closing
            ' appSettings tag.
            newWebConfigFileContents = newWebConfigFileContents.Replace("</appSettings>", newWebConfigAppSettingsEntry & vbCr & "  </appSettings>")

            newWebConfigFileContents = newWebConfigFileContents.Replace("key=""SetupStage"" value=""Database Settings""", "key=""SetupStage"" value=""Setup Complete""")

            ' The reader is closed only after every replacement and before WriteTextFile, because
            ' the open handle would otherwise block recreating the same file.
            objRead.Close()
            objRead.Dispose()

            ' Write new updated values into web.config file
            WriteTextFile("/web.config", newWebConfigFileContents)
            Return True

        Catch ex As Exception
            ' Failures while mapping, reading or writing all end here, and the False return stops
            ' NextButton_Click before its redirect.
            RadAjaxManager1.Alert("An error has occurred modifying the web.config file. Error = " + ex.Message.ToString())
            Return False
        End Try


    End Function

    Private Sub TestConnectionButton_Click(sender As Object, e As EventArgs) Handles TestConnectionButton.Click
        TestDatabaseConnection()
    End Sub


    ''' <summary>
    ''' Validates the inputs, then runs a probe query. Success unlocks Next and disables the test
    ''' button, so a new test needs a fresh page load. Any exception from the probe is reported here
    ''' and leaves both buttons as they were.
    ''' </summary>
    Sub TestDatabaseConnection()

        Try

            If (DatabaseServerName.Text = "") Or (DatabaseName.Text = "") Then
                RadAjaxManager1.Alert("Please specify values for Required Fields for database connectivity.")
                Exit Sub
            End If

            ' ModifyWebConfigFile maps "mssqlserver" to the bare server name, but this test
            ' rejects it outright. Once Next is enabled, the instance box therefore holds a named
            ' instance or is blank.
            If InstanceName.Text.ToLower = "mssqlserver" Then
                RadAjaxManager1.Alert("Do not specify the Instance Name of MSSQLSERVER - leave it blank if you are using the default instance name.")
                Exit Sub
            End If

            ' The probe passes only if server, database and credentials work and the database
            ' already contains a SystemSettings table. ExecuteNonQuery discards the count.
            ExecuteDBScriptWithoutUSE("SELECT COUNT(*) FROM SystemSettings")

            StatusLabel.Text = "Connection Okay"
            NextButton.Enabled = True
            NextButton.Attributes("OnClick") = ""
            NextButton.OnClientClick = "DisableNextButton(); return false;"
            NextButton.CssClass = "stLink2"
            TestConnectionButton.Enabled = False
            TestConnectionButton.OnClientClick = Nothing
            TestConnectionButton.CssClass = "stLink2_Disabled"

        Catch ex As Exception
            StatusLabel.Text = "Connection error to the database."
            RadAjaxManager1.Alert("An error has occurred testing the login credentials you specified. Error = " + ex.Message.ToString())
        End Try

    End Sub

    ''' <summary>
    ''' Uses the same server/instance rule as ModifyWebConfigFile, but connects through OLE DB. The
    ''' Finally block disposes the connection even when Open or the command throws. The exception
    ''' still propagates to TestDatabaseConnection's Catch.
    ''' </summary>
    Sub ExecuteDBScriptWithoutUSE(strSQLScript As String)

        Dim strDatabaseServer As String = ""

        Dim strConnectionString As String = ""
        If InstanceName.Text <> "" Then
            If InstanceName.Text.ToString.ToLower = "mssqlserver" Then
                strDatabaseServer = DatabaseServerName.Text ' technically this is what it should be, but most SQL Servers have this named instance throughout the enterprise, which causes and issue connecting
            Else
                strDatabaseServer = DatabaseServerName.Text + "\" + InstanceName.Text
            End If
        Else
            strDatabaseServer = DatabaseServerName.Text
        End If

        ' The login mode depends on whether Password has text, not on AccountType.
        ' AccountType_SelectedIndexChanged clears Password for Windows, which keeps the two in
        ' step.
        If Password.Text <> "" Then
            strConnectionString = "Provider=SQLNCLI11;Data Source=" + strDatabaseServer + ";Initial Catalog=" + DatabaseName.Text + ";User ID=" + SQLLoginName.Text + ";Password=" + Password.Text
        Else
            strConnectionString = "Provider=SQLNCLI11;Data Source=" + strDatabaseServer + ";Initial Catalog=" + DatabaseName.Text + ";Integrated Security=SSPI;"
        End If

        Dim objOLEDBConnection As New OleDb.OleDbConnection(strConnectionString)
        Try
            objOLEDBConnection.Open()

            Dim sqlCmd1 As New OleDb.OleDbCommand(strSQLScript, objOLEDBConnection)
            sqlCmd1.ExecuteNonQuery()

            sqlCmd1.Dispose()
        Finally
            objOLEDBConnection.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Page_Load's postback branch runs before this handler and has already set Password's value
    ''' attribute. When switching away from SQL, this handler clears that attribute too, so the old
    ''' password no longer renders.
    ''' </summary>
    Private Sub AccountType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles AccountType.SelectedIndexChanged

        If AccountType.SelectedValue = "SQL" Then
            Password.Enabled = True
            SQLLoginName.Enabled = True
            StatusLabel.Text = "Not tested"
        Else
            Password.Text = ""
            Password.Attributes.Add("value", "")
            Password.Enabled = False
            SQLLoginName.Text = ""
            SQLLoginName.Enabled = False
            StatusLabel.Text = "IIS Application Pools must already be configured - please refer to documentation."
        End If

    End Sub


End Class
