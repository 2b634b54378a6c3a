<%@ Page Language="VB" AutoEventWireup="false"   CodeFile="databasesettings_ha.aspx.vb" Inherits="setup_databasesettings_ha" ValidateRequest="true" EnableEventValidation="true" ViewStateEncryptionMode="Always" %>

<%@ Register assembly="System.Web.Extensions, Version=4.0.0.0, Culture=neutral, PublicKeyToken=31bf3856ad364e35" namespace="System.Web.UI" tagprefix="asp" %>

<!DOCTYPE html>

<html xmlns="http://www.w3.org/1999/xhtml">
<head id="Head1" runat="server">

    <link href="~/App_Themes/stylesheet-8000.css" rel="stylesheet" type="text/css" />
<script src="/App_JScript/jquery-1.9.1.min.js" type="text/javascript"></script>
    <title>Passwordstate</title>
<asp:Literal ID="litHead" runat="server" />

<style type="text/css">

    .style1
    {
        width: 156px;
    }

    </style>
<telerik:RadCodeBlock ID="RadCodeBlock1" runat="server">
<script type="text/javascript">

    function pageLoad() {
        parent.goNav('Database Settings');
    }

    function testDatabaseSettings() {

            //The user is connecting to an existing database

        if (document.getElementById('TestConnectionButton').className != 'aspNetDisabled stLink2_Disabled') {
            document.getElementById('TestConnectionButton').className = 'aspNetDisabled stLink2_Disabled';
            document.getElementById('TestConnectionButton').innerHTML = "Please Wait...";
        }

        //Before we proceed with creating the database, we need to ensure the user has not specified either of the three scenarios
        //1. They have included the server name and instance name in the InstanceName field i.e. HostName\SQLExpress
        //2. They have not specified a domain account for SQLLoginName
        //3. That they have entered the SQLLoginName of passwordstate_user - some customers where getting confused by the documentation
        var InstanceName = document.getElementById('InstanceName').value;
        if (InstanceName.indexOf('\\') != -1) {
            alert('It appears you may have specified both the Server host name and Instance Name in the "Instance Name" field.\nPlease only specify the instance name here e.g. SQLEXPRESS.')
            return false;
        }

        var SQLLoginName = document.getElementById('SQLLoginName').value;
        if (SQLLoginName.indexOf('\\') != -1) {
            alert('It appears you may have specified a Windows Domain account for the "SQL Login Name" field.\nPlease only specify an SQL Account here e.g. the sa account.')
            return false;
        }

        var DatabaseName = document.getElementById('DatabaseName').value;
        if (DatabaseName == '') {
            alert('Please specify the name of the database to connect to, so the appropriate tables can be created.')
            return false;
        }

        document.getElementById('StatusLabel').innerHTML = 'Testing, please wait...';
        return true;
    }
    
    function showHideConnectionProblems() {

    if (document.getElementById("ConnectionFailureReasons").style.display == 'none')
            $("div#ConnectionFailureReasons").slideDown("slow");
        else    
    $("div#ConnectionFailureReasons").slideUp("slow");

    }
    
    function DisableNextButton() {

        document.getElementById('StatusLabel').innerHTML = 'Creating tables, please wait...';
        document.getElementById('LoadingImage').style.display = 'block';
        document.getElementById('TestConnectionButton').innerHTML = "Test Connection";
        document.getElementById('TestConnectionButton').className = 'aspNetDisabled stLink2_Disabled';
        document.getElementById('NextButton').className = 'aspNetDisabled stLink2_Disabled';
        document.getElementById('NextButton').innerHTML = "Please Wait...";
        window.location.href = document.getElementById('NextButton').href;        
    }
</script>
</telerik:RadCodeBlock>
</head>
<body class="helpBody">
    <form id="form1" runat="server">
     <telerik:RadScriptManager ID="RadScriptManager1" runat="server" AsyncPostBackTimeout="3600" ></telerik:RadScriptManager>
    <telerik:RadAjaxManager ID="RadAjaxManager1" runat="server" AsyncPostBackTimeout="3600">
            <AjaxSettings>
                <telerik:AjaxSetting AjaxControlID="AccountType">
                    <UpdatedControls>
                        <telerik:AjaxUpdatedControl ControlID="MainPanel" />
                    </UpdatedControls>
                </telerik:AjaxSetting>
            </AjaxSettings>
        </telerik:RadAjaxManager>
     <div id="outerPageContainer" class="outerPageContainer">
        <telerik:RadAjaxPanel ID="MainPanel" runat="server" Width="100%" Height="100%" CssClass="mainPanel" style="overflow: auto;">
            <div id="innerPageContainer" class="innerPageContainer" style="overflow: visible;">
                <div id="paddingContainer" class="paddingContainer">
         <div class="title"><asp:Image ID="Image1" runat="server" ImageUrl="~/images/black-database-16.png" ImageAlign="Baseline" />&nbsp;Database Settings</div> 
    <div class="line" style="width: 225px;"></div>  
        <!-- Beginning of Content Area -->
        
       To connect to an existing database, please specify details below as appropriate - this can be a connection directly to your SQL Server, or an SQL Listener.<br /><br />
       You must have already configured one of the supported SQL Replication methods before doing this.
        <br /><br />

        <telerik:RadTabStrip ID="RadTabStrip1" runat="server" SelectedIndex="0" 
                MultiPageID="RadMultiPage1" Orientation="HorizontalTop" Skin="Metro" 
                CausesValidation="false" Width="802px">
            <Tabs>
                <telerik:RadTab runat="server" 
                    Text="Connect to Existing Database">
                </telerik:RadTab>
                        
            </Tabs>
        </telerik:RadTabStrip>
        <!-- no spaces between the tabstrip and multipage, in order to remove unnecessary whitespace -->
        <telerik:RadMultiPage ID="RadMultiPage1"  runat="server" SelectedIndex="0" Width="800px" CssClass="multiPage">
                  
            <!-- Beginning of Connect to Existing Database Tab -->
            <telerik:RadPageView ID="ConnectToExistingDatabase" runat="server">
                <div style="padding: 10px;">
                <br />
                Specify database connection settings as appropriate below.<br /><br />
                    <table style="padding: 1px;">
                        <tr>
                            <td style="color: #494949; vertical-align: top; padding-top: 4px;"
                                class="style1">&nbsp;Active or Passive<span class="requiredField">*</span></td>
                            <td style="text-align: left; color: #494949"
                                class="style13">
                                <asp:RadioButtonList ID="ActivePassive" runat="server" RepeatDirection="Horizontal">
                                    <asp:ListItem Text="Passive" Value="Passive" Selected="True"></asp:ListItem>
                                    <asp:ListItem Text="Active" Value="Active"></asp:ListItem>
                                </asp:RadioButtonList>
                                You can only select Active here if you are using SQL Server Basic or Always On Availability Groups.
                            </td>
                        </tr>
                        <tr>
                            <td style="color: #494949; vertical-align: top;"
                                class="style1">&nbsp;Database Server Name<span class="requiredField">*</span></td>
                            <td style="text-align: left; color: #494949"
                                class="style13">
                                <asp:TextBox ID="DatabaseServerName" runat="server" Width="560px" >
                                </asp:TextBox>&nbsp;
                            </td>
                        </tr>
                        <tr>
                            <td style="color: #494949; vertical-align: top;"
                                class="style1">&nbsp;SQL Server Instance Name</td>
                            <td style="text-align: left; color: #494949"
                                class="style13">
                                <asp:TextBox ID="InstanceName" runat="server" Width="560px" AutoPostBack="false">
                                </asp:TextBox>&nbsp;
                            </td>
                        </tr>
                        <tr>
                            <td style="color: #494949; vertical-align: top;"
                                class="style1">&nbsp;</td>
                            <td style="text-align: left; color: #494949" class="style13"></td>
                        </tr>
                        <tr>
                            <td style="color: #494949; vertical-align: top;"
                                class="style1">&nbsp;Database Name<span class="requiredField">*</span></td>
                            <td style="text-align: left; color: #494949"
                                class="style13">
                                <asp:TextBox ID="DatabaseName" runat="server" Width="560px" Text="passwordstate">
                                </asp:TextBox>&nbsp;
                            </td>
                        </tr>
                        <tr>
                            <td style="color: #494949; vertical-align: top; padding-top: 3px;"
                                class="style1">&nbsp;Account Type</td>
                            <td style="text-align: left; color: #494949"
                                class="style13">
                                <asp:RadioButtonList ID="AccountType" runat="server" RepeatDirection="Horizontal" AutoPostBack="true">
                                    <asp:ListItem Text="SQL Server Account" Value="SQL" Selected="True"></asp:ListItem>
                                    <asp:ListItem Text="Managed Service Account" Value="MSA"></asp:ListItem>
                                </asp:RadioButtonList>
                               </td>
                        </tr>
                        <tr>
                            <td style="color: #494949; vertical-align: top;"
                                class="style1">&nbsp;SQL Account Name</td>
                            <td style="text-align: left; color: #494949"
                                class="style13">
                                <asp:TextBox ID="SQLLoginName" runat="server" Width="560px" Text="passwordstate_user">
                                </asp:TextBox>&nbsp;<br />
                                If using a Managed Service Account - specify in the format of domain\userid$
                            </td>
                        </tr>
                        <tr>
                            <td style="color: #494949; vertical-align: top;"
                                class="style1">&nbsp;Password</td>
                            <td style="text-align: left; color: #494949"
                                class="style13">
                                <asp:TextBox ID="Password" runat="server" Width="560px" TextMode="Password" AutoCompleteType="Disabled" autocomplete="off">
                                </asp:TextBox>
                              </td>
                        </tr>
                        <tr>
                            <td style="color: #494949; vertical-align: top;"
                                class="style1">&nbsp;</td>
                            <td style="text-align: left; color: #494949" class="style13"></td>
                        </tr>
                        <tr>
                            <td style="color: #494949; vertical-align: top;"
                                class="style1">&nbsp;</td>
                            <td style="text-align: left; color: #494949" class="style13">Copy across the following settings from your Primary Server's web.config file - AppSettings section.
                            </td>
                        </tr>
                        <tr>
                            <td style="color: #494949; vertical-align: top;"
                                class="style1">&nbsp;GUID1<span class="requiredField">*</span></td>
                            <td style="text-align: left; color: #494949"
                                class="style13">
                                <asp:TextBox ID="GUID1" runat="server" Width="560px" TextMode="Password" AutoCompleteType="Disabled" autocomplete="off">
                                </asp:TextBox>
                            </td>
                        </tr>
                        <tr>
                            <td style="color: #494949; vertical-align: top;"
                                class="style1">&nbsp;Secret1<span class="requiredField">*</span></td>
                            <td style="text-align: left; color: #494949"
                                class="style13">
                                <asp:TextBox ID="Secret1" runat="server" Width="560px" TextMode="Password" AutoCompleteType="Disabled" autocomplete="off">
                                </asp:TextBox>
                            </td>
                        </tr>
                        <tr>
                            <td style="color: #494949; vertical-align: top;"
                                class="style1">&nbsp;Secret2<span class="requiredField">*</span></td>
                            <td style="text-align: left; color: #494949"
                                class="style13">
                                <asp:TextBox ID="Secret2" runat="server" Width="560px" TextMode="Password" AutoCompleteType="Disabled" autocomplete="off">
                                </asp:TextBox>
                            </td>
                        </tr>
                    </table>

                </div>
            </telerik:RadPageView>
            <!-- End of Connect to Existing Tab -->

        </telerik:RadMultiPage>
        <table border="0" cellpadding="0" cellspacing="0">
      <tr><td>
       <table style="width: 805px; padding-top: 8px;">
       <tr><td>
       <div style="text-align: left; float: left;">
        <div style="float: left;">Status:&nbsp;</div><asp:Label runat="server" ID="StatusLabel" Text="Not tested" style="float: left;" /><img id="LoadingImage" src="/images/loading.gif" alt="" style="display: none; float: left; padding-left: 5px;" />
       </div></td>
       <td><div style="text-align: right">
        <asp:LinkButton runat="server" ID="TestConnectionButton" CausesValidation="false" Text="Test Connection" CssClass="stLink2" OnClientClick="return testDatabaseSettings()" ToolTip="Next button will be enabled after a successful Test Connection" />
        <asp:LinkButton runat="server" ID="NextButton" CssClass="stLink2" OnClientClick="DisableNextButton(); return false;">Next</asp:LinkButton>
        </div></td>
       </tr>
        </table>
      </td></tr>
    </table>   

    <br /><br />
       
        <!-- End of Content Area -->
        <br /><br />
        </div>
            </div>
        </telerik:RadAjaxPanel>
        </div>
    </form>
</body>
</html>
