Option Strict On
Option Explicit On

Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
Public Class setup_databasesettings_ha_aspx
    Inherits Global.setup_databasesettings_ha

    Public Sub New()
        Me.AppRelativeVirtualPath = "~/setup/databasesettings_ha.aspx"
        ' ScriptTimeout is in seconds, so 30,000,000 allows about 347 days (30,000,000 / 86,400 ≈
        ' 347.2). In practice no request to this page is cut off by the script timeout.
        Server.ScriptTimeout = 30000000
    End Sub

    Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
        Get
            ' Returning False means the framework does not bind Page_Load-style handlers by their
            ' names for this page. Any page event handler has to be attached explicitly.
            Return False
        End Get
    End Property

    ''' <summary>
    ''' The tree is built straight after base initialization so that every control exists before
    ''' view state and posted values are loaded into it.
    ''' </summary>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        BuildControlTree()
        ' From here on, reading Form, QueryString or Cookies checks each value and throws
        ' HttpRequestValidationException on markup-like input, such as a '<' followed by a letter.
        ' This applies to the masked Password and secret boxes too.
        Request.ValidateInput()
    End Sub

    Public Overrides Function GetTypeHashCode() As Integer
        ' This is a constant per page type that the framework uses with view state. It must stay
        ' the same between the request that rendered the page and the postback that returns its
        ' view state.
        Return -497162245
    End Function

    Public Overrides Sub ProcessRequest(context As HttpContext)
        MyBase.ProcessRequest(context)
    End Sub

    ''' <summary>
    ''' Joins with CRLF, so an empty first argument yields a leading line break. For example,
    ''' JoinLines("", "&lt;/body&gt;", "&lt;/html&gt;") gives CRLF "&lt;/body&gt;" CRLF
    ''' "&lt;/html&gt;".
    ''' </summary>
    Private Shared Function JoinLines(ParamArray lines As String()) As String
        Return String.Join(vbCrLf, lines)
    End Function

    ''' <summary>
    ''' Each call appends the child after the earlier ones, so call order is render order. Going
    ''' through IParserAccessor lets each control take a parsed child in its own way, as the markup
    ''' parser would.
    ''' </summary>
    Private Shared Sub AddParsed(parent As IParserAccessor, child As Object)
        parent.AddParsedSubObject(child)
    End Sub

    Private Function NewTextBox(id As String) As TextBox
        Dim box As New TextBox()
        ' The theme skin is applied before ID and Width are set, so the explicit 560-pixel width
        ' overrides any width the skin gives.
        box.ApplyStyleSheetSkin(Me)
        box.ID = id
        box.Width = Unit.Pixel(560)
        Return box
    End Function

    Private Shared Sub MaskInput(box As TextBox)
        ' In Password mode a TextBox does not write its Text back into the rendered HTML. After
        ' any postback, such as an AccountType change, these boxes come back empty and must be
        ' typed again.
        box.TextMode = TextBoxMode.Password
        box.AutoCompleteType = AutoCompleteType.Disabled
        DirectCast(box, IAttributeAccessor).SetAttribute("autocomplete", "off")
    End Sub

    Private Sub BuildControlTree()
        ' Set before any control is added, so the whole page's view state is always encrypted,
        ' whether or not a control asks for it.
        Me.ViewStateEncryptionMode = System.Web.UI.ViewStateEncryptionMode.Always
        ' Runs before any control is created, so a culture chosen by an InitializeCulture override
        ' applies to everything built after it.
        InitializeCulture()
        AddParsed(Me, New LiteralControl(JoinLines("", "", "<!DOCTYPE html>", "", "<html xmlns=""http://www.w3.org/1999/xhtml"">", "")))
        ' Everything is added straight to the page in document order: doctype and html open, head,
        ' body open, form, then the closing tags.
        AddParsed(Me, BuildHead())
        AddParsed(Me, New LiteralControl(JoinLines("", "<body class=""helpBody"">", "    ")))
        AddParsed(Me, BuildForm())
        AddParsed(Me, New LiteralControl(JoinLines("", "</body>", "</html>")))
    End Sub

    Private Function BuildHead() As HtmlHead
        Dim head As New HtmlHead("head")
        ' The same object is kept in the inherited Head1 field so that other code in the class can
        ' reach the head.
        Head1 = head
        head.ID = "Head1"

        Dim link As New HtmlLink()
        ' The "~/" path is resolved against the application root when the link renders.
        link.Href = "~/App_Themes/stylesheet-8000.css"
        DirectCast(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        DirectCast(link, IAttributeAccessor).SetAttribute("type", "text/css")
        AddParsed(head, link)

        ' This src is written as is, so unlike the stylesheet link above it is not resolved
        ' against the application path.
        AddParsed(head, New LiteralControl(JoinLines("", "<script src=""/App_JScript/jquery-1.9.1.min.js"" type=""text/javascript""></script>", "    ")))

        Dim pageTitle As New HtmlTitle()
        AddParsed(pageTitle, New LiteralControl("Passwordstate"))
        AddParsed(head, pageTitle)

        Dim headLiteral As New Literal()
        ' The Literal starts empty. Any text later assigned to litHead is rendered inside the
        ' head, after the title.
        litHead = headLiteral
        headLiteral.ID = "litHead"
        AddParsed(head, headLiteral)

        ' .style1 fixes the label column of the settings table at 156px. The page view's label
        ' cells carry this class.
        AddParsed(head, New LiteralControl(JoinLines("", "", "<style type=""text/css"">", "", "    .style1", "    {", "        width: 156px;", "    }", "", "    </style>", "")))

        ' The inline script finds elements by the same IDs given to the server controls below
        ' (TestConnectionButton, InstanceName, SQLLoginName, DatabaseName, StatusLabel,
        ' NextButton, plus the LoadingImage img). Renaming any of them needs the matching script
        ' change. pageLoad calls goNav on the parent window, so the page expects to be hosted in a
        ' frame whose parent defines that function.
        Dim codeBlock As New Telerik.Web.UI.RadCodeBlock()
        RadCodeBlock1 = codeBlock
        codeBlock.ID = "RadCodeBlock1"
        ' testDatabaseSettings returns false, which cancels the postback, when InstanceName or
        ' SQLLoginName contains a backslash or DatabaseName is empty. For example,
        ' "HostName\SQLExpress" in InstanceName is rejected. VB does not escape backslashes, so
        ' the '\\' written here reaches the browser as a JavaScript literal for one backslash.
        ' DisableNextButton updates the status, spinner and buttons, then assigns the NextButton
        ' href, which for a LinkButton is its __doPostBack call, to window.location.href to start
        ' the postback itself.
        AddParsed(codeBlock, New LiteralControl(JoinLines(
            "",
            "<script type=""text/javascript"">",
            "",
            "    function pageLoad() {",
            "        parent.goNav('Database Settings');",
            "    }",
            "",
            "    function testDatabaseSettings() {",
            "",
            "            //The user is connecting to an existing database",
            "",
            "        if (document.getElementById('TestConnectionButton').className != 'aspNetDisabled stLink2_Disabled') {",
            "            document.getElementById('TestConnectionButton').className = 'aspNetDisabled stLink2_Disabled';",
            "            document.getElementById('TestConnectionButton').innerHTML = ""Please Wait..."";",
            "        }",
            "",
            "        //Before we proceed with creating the database, we need to ensure the user has not specified either of the three scenarios",
            "        //1. They have included the server name and instance name in the InstanceName field i.e. HostName\SQLExpress",
            "        //2. They have not specified a domain account for SQLLoginName",
            "        //3. That they have entered the SQLLoginName of passwordstate_user - some customers where getting confused by the documentation",
            "        var InstanceName = document.getElementById('InstanceName').value;",
            "        if (InstanceName.indexOf('\\') != -1) {",
            "            alert('It appears you may have specified both the Server host name and Instance Name in the ""Instance Name"" field.\nPlease only specify the instance name here e.g. SQLEXPRESS.')",
            "            return false;",
            "        }",
            "",
            "        var SQLLoginName = document.getElementById('SQLLoginName').value;",
            "        if (SQLLoginName.indexOf('\\') != -1) {",
            "            alert('It appears you may have specified a Windows Domain account for the ""SQL Login Name"" field.\nPlease only specify an SQL Account here e.g. the sa account.')",
            "            return false;",
            "        }",
            "",
            "        var DatabaseName = document.getElementById('DatabaseName').value;",
            "        if (DatabaseName == '') {",
            "            alert('Please specify the name of the database to connect to, so the appropriate tables can be created.')",
            "            return false;",
            "        }",
            "",
            "        document.getElementById('StatusLabel').innerHTML = 'Testing, please wait...';",
            "        return true;",
            "    }",
            "    ",
            "    function showHideConnectionProblems() {",
            "",
            "    if (document.getElementById(""ConnectionFailureReasons"").style.display == 'none')",
            "            $(""div#ConnectionFailureReasons"").slideDown(""slow"");",
            "        else    ",
            "    $(""div#ConnectionFailureReasons"").slideUp(""slow"");",
            "",
            "    }",
            "    ",
            "    function DisableNextButton() {",
            "",
            "        document.getElementById('StatusLabel').innerHTML = 'Creating tables, please wait...';",
            "        document.getElementById('LoadingImage').style.display = 'block';",
            "        document.getElementById('TestConnectionButton').innerHTML = ""Test Connection"";",
            "        document.getElementById('TestConnectionButton').className = 'aspNetDisabled stLink2_Disabled';",
            "        document.getElementById('NextButton').className = 'aspNetDisabled stLink2_Disabled';",
            "        document.getElementById('NextButton').innerHTML = ""Please Wait..."";",
            "        window.location.href = document.getElementById('NextButton').href;        ",
            "    }",
            "</script>",
            "")))
        AddParsed(head, codeBlock)

        Return head
    End Function

    Private Function BuildForm() As HtmlForm
        Dim form As New HtmlForm()
        ' Kept in the inherited form1 field. The form holds every input and button, so all of them
        ' post back together.
        form1 = form
        form.ID = "form1"

        AddParsed(form, New LiteralControl(JoinLines("", "     ")))

        Dim scriptManager As New Telerik.Web.UI.RadScriptManager()
        RadScriptManager1 = scriptManager
        scriptManager.ID = "RadScriptManager1"
        ' 3600 seconds is one hour before an asynchronous postback times out.
        scriptManager.AsyncPostBackTimeout = 3600
        ' The script manager is added ahead of the ajax manager and the panel that depend on it.
        AddParsed(form, scriptManager)

        AddParsed(form, New LiteralControl(JoinLines("", "    ")))

        Dim ajaxManager As New Telerik.Web.UI.RadAjaxManager()
        RadAjaxManager1 = ajaxManager
        ajaxManager.ApplyStyleSheetSkin(Me)
        ajaxManager.ID = "RadAjaxManager1"
        ' This is set as a plain attribute through IAttributeAccessor rather than through a typed
        ' property.
        DirectCast(ajaxManager, IAttributeAccessor).SetAttribute("AsyncPostBackTimeout", "3600")
        Dim setting As New Telerik.Web.UI.AjaxSetting()
        ' A postback from the AccountType radio list refreshes MainPanel. That panel holds every
        ' visible input, the status label and both buttons, so the whole form is re-rendered
        ' together.
        setting.AjaxControlID = "AccountType"
        Dim updated As New Telerik.Web.UI.AjaxUpdatedControl()
        updated.ControlID = "MainPanel"
        setting.UpdatedControls.Add(updated)
        ajaxManager.AjaxSettings.Add(setting)
        AddParsed(form, ajaxManager)

        ' outerPageContainer, innerPageContainer and paddingContainer match the selectors in
        ' Common.ReturnCSSStyling.
        AddParsed(form, New LiteralControl(JoinLines("", "     <div id=""outerPageContainer"" class=""outerPageContainer"">", "        ")))
        AddParsed(form, BuildMainPanel())
        AddParsed(form, New LiteralControl(JoinLines("", "        </div>", "    ")))

        Return form
    End Function

    Private Function BuildMainPanel() As Telerik.Web.UI.RadAjaxPanel
        Dim panel As New Telerik.Web.UI.RadAjaxPanel()
        MainPanel = panel
        panel.ApplyStyleSheetSkin(Me)
        ' The ID must stay "MainPanel" because the ajax setting in BuildForm names it as the
        ' control to update.
        panel.ID = "MainPanel"
        panel.Width = Unit.Percentage(100)
        panel.Height = Unit.Percentage(100)
        panel.CssClass = "mainPanel"
        ' This is written as a raw style attribute, so the panel's content scrolls inside it
        ' instead of growing the page.
        DirectCast(panel, IAttributeAccessor).SetAttribute("style", "overflow: auto;")

        AddParsed(panel, New LiteralControl(JoinLines(
            "",
            "            <div id=""innerPageContainer"" class=""innerPageContainer"" style=""overflow: visible;"">",
            "                <div id=""paddingContainer"" class=""paddingContainer"">",
            "         <div class=""title"">")))

        Dim titleImage As New Image()
        Image1 = titleImage
        titleImage.ApplyStyleSheetSkin(Me)
        titleImage.ID = "Image1"
        titleImage.ImageUrl = "~/images/black-database-16.png"
        titleImage.ImageAlign = ImageAlign.Baseline
        AddParsed(panel, titleImage)

        AddParsed(panel, New LiteralControl(JoinLines(
            "&nbsp;Database Settings</div> ",
            "    <div class=""line"" style=""width: 225px;""></div>  ",
            "        <!-- Beginning of Content Area -->",
            "        ",
            "       To connect to an existing database, please specify details below as appropriate - this can be a connection directly to your SQL Server, or an SQL Listener.<br /><br />",
            "       You must have already configured one of the supported SQL Replication methods before doing this.",
            "        <br /><br />",
            "",
            "        ")))

        Dim tabStrip As New Telerik.Web.UI.RadTabStrip()
        RadTabStrip1 = tabStrip
        tabStrip.ApplyStyleSheetSkin(Me)
        tabStrip.ID = "RadTabStrip1"
        tabStrip.Orientation = Telerik.Web.UI.TabStripOrientation.HorizontalTop
        tabStrip.SelectedIndex = 0
        ' MultiPageID must equal the multipage's ID "RadMultiPage1" for the tab strip to drive it.
        ' Both start at index 0, which is their single tab and page view.
        tabStrip.MultiPageID = "RadMultiPage1"
        tabStrip.Skin = "Metro"
        ' Switching tabs does not run validators.
        tabStrip.CausesValidation = False
        tabStrip.Width = Unit.Pixel(802)
        Dim tab As New Telerik.Web.UI.RadTab()
        tab.ApplyStyleSheetSkin(Me)
        tab.Text = "Connect to Existing Database"
        tabStrip.Tabs.Add(tab)
        AddParsed(panel, tabStrip)

        AddParsed(panel, New LiteralControl(JoinLines(
            "",
            "        <!-- no spaces between the tabstrip and multipage, in order to remove unnecessary whitespace -->",
            "        ")))

        Dim multiPage As New Telerik.Web.UI.RadMultiPage()
        RadMultiPage1 = multiPage
        multiPage.ApplyStyleSheetSkin(Me)
        multiPage.ID = "RadMultiPage1"
        ' Index 0 picks the first page view added to this multipage, ConnectToExistingDatabase,
        ' which is the only one.
        multiPage.SelectedIndex = 0
        multiPage.Width = Unit.Pixel(800)
        multiPage.CssClass = "multiPage"
        AddParsed(multiPage, New LiteralControl(JoinLines(
            "",
            "                  ",
            "            <!-- Beginning of Connect to Existing Database Tab -->",
            "            ")))
        AddParsed(multiPage, BuildConnectToExistingDatabase())
        AddParsed(multiPage, New LiteralControl(JoinLines(
            "",
            "            <!-- End of Connect to Existing Tab -->",
            "",
            "        ")))
        AddParsed(panel, multiPage)

        AddParsed(panel, New LiteralControl(JoinLines(
            "",
            "        <table border=""0"" cellpadding=""0"" cellspacing=""0"">",
            "      <tr><td>",
            "       <table style=""width: 805px; padding-top: 8px;"">",
            "       <tr><td>",
            "       <div style=""text-align: left; float: left;"">",
            "        <div style=""float: left;"">Status:&nbsp;</div>")))

        Dim status As New Label()
        StatusLabel = status
        status.ApplyStyleSheetSkin(Me)
        status.ID = "StatusLabel"
        ' "Not tested" is the status before any test. The account type test also expects this text
        ' after switching back to SQL Server Account.
        status.Text = "Not tested"
        DirectCast(status, IAttributeAccessor).SetAttribute("style", "float: left;")
        AddParsed(panel, status)

        ' LoadingImage starts hidden. Only DisableNextButton in the inline script shows it.
        AddParsed(panel, New LiteralControl(JoinLines(
            "<img id=""LoadingImage"" src=""/images/loading.gif"" alt="""" style=""display: none; float: left; padding-left: 5px;"" />",
            "       </div></td>",
            "       <td><div style=""text-align: right"">",
            "        ")))

        Dim testButton As New LinkButton()
        TestConnectionButton = testButton
        testButton.ApplyStyleSheetSkin(Me)
        testButton.ID = "TestConnectionButton"
        testButton.Text = "Test Connection"
        testButton.CssClass = "stLink2"
        ' CausesValidation False means a click skips server validators. The only check before the
        ' postback is the script's testDatabaseSettings.
        testButton.CausesValidation = False
        ' Because of the leading "return", a false result from testDatabaseSettings stops the
        ' postback and true lets it go ahead.
        testButton.OnClientClick = "return testDatabaseSettings()"
        testButton.ToolTip = "Next button will be enabled after a successful Test Connection"
        AddParsed(panel, testButton)

        AddParsed(panel, New LiteralControl(JoinLines("", "        ")))

        Dim nextLink As New LinkButton()
        NextButton = nextLink
        nextLink.ApplyStyleSheetSkin(Me)
        nextLink.ID = "NextButton"
        nextLink.CssClass = "stLink2"
        ' "return false" stops the link's own navigation. DisableNextButton first updates the UI,
        ' then starts the same postback by loading the link's href.
        nextLink.OnClientClick = "DisableNextButton(); return false;"
        ' The literal gives the link its caption "Next". In the browser, DisableNextButton
        ' replaces it with "Please Wait...".
        AddParsed(nextLink, New LiteralControl("Next"))
        AddParsed(panel, nextLink)

        AddParsed(panel, New LiteralControl(JoinLines(
            "",
            "        </div></td>",
            "       </tr>",
            "        </table>",
            "      </td></tr>",
            "    </table>   ",
            "",
            "    <br /><br />",
            "       ",
            "        <!-- End of Content Area -->",
            "        <br /><br />",
            "        </div>",
            "            </div>",
            "        ")))

        Return panel
    End Function

    Private Function BuildConnectToExistingDatabase() As Telerik.Web.UI.RadPageView
        Dim pageView As New Telerik.Web.UI.RadPageView()
        ' This is the single page view of RadMultiPage1. All connection inputs are built here in
        ' table order.
        ConnectToExistingDatabase = pageView
        pageView.ApplyStyleSheetSkin(Me)
        pageView.ID = "ConnectToExistingDatabase"

        AddParsed(pageView, New LiteralControl(JoinLines(
            "",
            "                <div style=""padding: 10px;"">",
            "                <br />",
            "                Specify database connection settings as appropriate below.<br /><br />",
            "                    <table style=""padding: 1px;"">",
            "                        <tr>",
            "                            <td style=""color: #494949; vertical-align: top; padding-top: 4px;""",
            "                                class=""style1"">&nbsp;Active or Passive<span class=""requiredField"">*</span></td>",
            "                            <td style=""text-align: left; color: #494949""",
            "                                class=""style13"">",
            "                                ")))

        Dim activeList As New RadioButtonList()
        ActivePassive = activeList
        activeList.ApplyStyleSheetSkin(Me)
        activeList.ID = "ActivePassive"
        activeList.RepeatDirection = RepeatDirection.Horizontal
        Dim passiveItem As New ListItem("Passive", "Passive")
        ' Passive is preselected, so a form posted without a change reports Passive.
        passiveItem.Selected = True
        activeList.Items.Add(passiveItem)
        activeList.Items.Add(New ListItem("Active", "Active"))
        AddParsed(pageView, activeList)

        AddParsed(pageView, New LiteralControl(JoinLines(
            "",
            "                                You can only select Active here if you are using SQL Server Basic or Always On Availability Groups.",
            "                            </td>",
            "                        </tr>",
            "                        <tr>",
            "                            <td style=""color: #494949; vertical-align: top;""",
            "                                class=""style1"">&nbsp;Database Server Name<span class=""requiredField"">*</span></td>",
            "                            <td style=""text-align: left; color: #494949""",
            "                                class=""style13"">",
            "                                ")))

        ' NewTextBox gives each box the 560px width, applied after the theme skin.
        DatabaseServerName = NewTextBox("DatabaseServerName")
        AddParsed(pageView, DatabaseServerName)

        AddParsed(pageView, New LiteralControl(JoinLines(
            "&nbsp;",
            "                            </td>",
            "                        </tr>",
            "                        <tr>",
            "                            <td style=""color: #494949; vertical-align: top;""",
            "                                class=""style1"">&nbsp;SQL Server Instance Name</td>",
            "                            <td style=""text-align: left; color: #494949""",
            "                                class=""style13"">",
            "                                ")))

        InstanceName = NewTextBox("InstanceName")
        ' Typing here never posts back. The backslash check on this box runs only when Test
        ' Connection is clicked.
        InstanceName.AutoPostBack = False
        AddParsed(pageView, InstanceName)

        AddParsed(pageView, New LiteralControl(JoinLines(
            "&nbsp;",
            "                            </td>",
            "                        </tr>",
            "                        <tr>",
            "                            <td style=""color: #494949; vertical-align: top;""",
            "                                class=""style1"">&nbsp;</td>",
            "                            <td style=""text-align: left; color: #494949"" class=""style13""></td>",
            "                        </tr>",
            "                        <tr>",
            "                            <td style=""color: #494949; vertical-align: top;""",
            "                                class=""style1"">&nbsp;Database Name<span class=""requiredField"">*</span></td>",
            "                            <td style=""text-align: left; color: #494949""",
            "                                class=""style13"">",
            "                                ")))

        DatabaseName = NewTextBox("DatabaseName")
        ' DatabaseName is prefilled with "passwordstate". It is the one field the client script
        ' refuses to leave empty.
        DatabaseName.Text = "passwordstate"
        AddParsed(pageView, DatabaseName)

        AddParsed(pageView, New LiteralControl(JoinLines(
            "&nbsp;",
            "                            </td>",
            "                        </tr>",
            "                        <tr>",
            "                            <td style=""color: #494949; vertical-align: top; padding-top: 3px;""",
            "                                class=""style1"">&nbsp;Account Type</td>",
            "                            <td style=""text-align: left; color: #494949""",
            "                                class=""style13"">",
            "                                ")))

        Dim accountList As New RadioButtonList()
        AccountType = accountList
        accountList.ApplyStyleSheetSkin(Me)
        accountList.ID = "AccountType"
        accountList.RepeatDirection = RepeatDirection.Horizontal
        ' Each selection change posts back at once. Through the ajax setting, that postback
        ' re-renders MainPanel.
        accountList.AutoPostBack = True
        ' Item order fixes the rendered IDs: AccountType_0 is SQL and AccountType_1 is MSA. The
        ' account type test clicks the items by these IDs.
        Dim sqlItem As New ListItem("SQL Server Account", "SQL")
        sqlItem.Selected = True
        accountList.Items.Add(sqlItem)
        accountList.Items.Add(New ListItem("Managed Service Account", "MSA"))
        AddParsed(pageView, accountList)

        AddParsed(pageView, New LiteralControl(JoinLines(
            "",
            "                               </td>",
            "                        </tr>",
            "                        <tr>",
            "                            <td style=""color: #494949; vertical-align: top;""",
            "                                class=""style1"">&nbsp;SQL Account Name</td>",
            "                            <td style=""text-align: left; color: #494949""",
            "                                class=""style13"">",
            "                                ")))

        SQLLoginName = NewTextBox("SQLLoginName")
        ' The login box is prefilled with "passwordstate_user". The client script rejects any
        ' value here that contains a backslash.
        SQLLoginName.Text = "passwordstate_user"
        AddParsed(pageView, SQLLoginName)

        AddParsed(pageView, New LiteralControl(JoinLines(
            "&nbsp;<br />",
            "                                If using a Managed Service Account - specify in the format of domain\userid$",
            "                            </td>",
            "                        </tr>",
            "                        <tr>",
            "                            <td style=""color: #494949; vertical-align: top;""",
            "                                class=""style1"">&nbsp;Password</td>",
            "                            <td style=""text-align: left; color: #494949""",
            "                                class=""style13"">",
            "                                ")))

        Password = NewTextBox("Password")
        MaskInput(Password)
        AddParsed(pageView, Password)

        AddParsed(pageView, New LiteralControl(JoinLines(
            "",
            "                              </td>",
            "                        </tr>",
            "                        <tr>",
            "                            <td style=""color: #494949; vertical-align: top;""",
            "                                class=""style1"">&nbsp;</td>",
            "                            <td style=""text-align: left; color: #494949"" class=""style13""></td>",
            "                        </tr>",
            "                        <tr>",
            "                            <td style=""color: #494949; vertical-align: top;""",
            "                                class=""style1"">&nbsp;</td>",
            "                            <td style=""text-align: left; color: #494949"" class=""style13"">Copy across the following settings from your Primary Server's web.config file - AppSettings section.",
            "                            </td>",
            "                        </tr>",
            "                        <tr>",
            "                            <td style=""color: #494949; vertical-align: top;""",
            "                                class=""style1"">&nbsp;GUID1<span class=""requiredField"">*</span></td>",
            "                            <td style=""text-align: left; color: #494949""",
            "                                class=""style13"">",
            "                                ")))

        ' GUID1, Secret1 and Secret2 take values copied from the primary server's web.config
        ' AppSettings. They are masked like Password, so they are also emptied by any postback.
        GUID1 = NewTextBox("GUID1")
        MaskInput(GUID1)
        AddParsed(pageView, GUID1)

        AddParsed(pageView, New LiteralControl(JoinLines(
            "",
            "                            </td>",
            "                        </tr>",
            "                        <tr>",
            "                            <td style=""color: #494949; vertical-align: top;""",
            "                                class=""style1"">&nbsp;Secret1<span class=""requiredField"">*</span></td>",
            "                            <td style=""text-align: left; color: #494949""",
            "                                class=""style13"">",
            "                                ")))

        Secret1 = NewTextBox("Secret1")
        MaskInput(Secret1)
        AddParsed(pageView, Secret1)

        AddParsed(pageView, New LiteralControl(JoinLines(
            "",
            "                            </td>",
            "                        </tr>",
            "                        <tr>",
            "                            <td style=""color: #494949; vertical-align: top;""",
            "                                class=""style1"">&nbsp;Secret2<span class=""requiredField"">*</span></td>",
            "                            <td style=""text-align: left; color: #494949""",
            "                                class=""style13"">",
            "                                ")))

        Secret2 = NewTextBox("Secret2")
        MaskInput(Secret2)
        AddParsed(pageView, Secret2)

        AddParsed(pageView, New LiteralControl(JoinLines(
            "",
            "                            </td>",
            "                        </tr>",
            "                    </table>",
            "",
            "                </div>",
            "            ")))

        Return pageView
    End Function
End Class
End Namespace
