<%@ Page Language="VB" AutoEventWireup="false" CodeFile="queryadmembers.aspx.vb" Inherits="admin_passwordresetportal_securitygroups_queryadmembers" ViewStateEncryptionMode="Always" %>

<!DOCTYPE html>

<html xmlns="http://www.w3.org/1999/xhtml">
<head id="Head1" runat="server">
<link rel="stylesheet" type="text/css" href="~/App_Themes/stylesheet-8000.css" />
<script type="text/javascript" src="/App_JScript/jquery-1.12.4.min.js"></script>
<script type="text/javascript" src="/App_JScript/cs_library-8537.min.js"></script>
    <title></title><asp:Literal runat="server" ID="litHead"></asp:Literal>
<style type="text/css">
    html,body,form 
    { 
    /* We need to change the autoflow here compare to stylesheet-7000.css as we are using a table to wrap all content so the Password Strength image will scroll with the page. 
        To ensure the image scrolls we need 'position: absolute' on the wrapping table */
    overflow: auto; 
    padding: 0;
    margin: 0;
    height: 100%; 
} 
</style>
    <telerik:RadCodeBlock ID="RadCodeBlock2" runat="server">
<script type="text/javascript">

    $(document).ready(function () {
            ResizeWindow();
    });

    //Automatically resize the window based on the different browser types
    function ResizeWindow() {
        //Get the Rad Window
        var oWindow = GetRadWindow();

        var x = 0;
        var y = 0;
        var innerPageHeight = document.getElementById('innerPageContainer').offsetHeight
        var innerPageWidth = document.getElementById('innerPageContainer').offsetWidth
        var BrowserHeight = $(window.top).height();

        if (self.innerHeight) {
            x = self.innerWidth;
            y = self.innerHeight;
        }
        else if (document.documentElement && document.documentElement.clientHeight) {
            x = document.documentElement.clientWidth;
            y = document.documentElement.clientHeight;
        }
        else if (document.body) {
            x = document.body.clientWidth;
            y = document.body.clientHeight;
        }

        if (y > BrowserHeight)
            y = BrowserHeight - 20;
        else
            y += 35;

        oWindow.setSize(x, y);
        oWindow.center();
    }

    //This code is used to provide a reference to the radwindow "wrapper"
    function GetRadWindow() {
        var oWindow = null;
        if (window.radWindow) oWindow = window.radWindow;
        else if (window.frameElement.radWindow) oWindow = window.frameElement.radWindow;
        return oWindow;
    }

    function Close_Window() {
        var oWindow = GetRadWindow();
        oWindow.close("Confirmed");
    }
	
	</script>
	</telerik:RadCodeBlock></head>
<body>
    <form id="form1" runat="server">
<telerik:RadScriptManager ID="RadScriptManager1" runat="server" AsyncPostBackTimeout="3600"></telerik:RadScriptManager>
    <telerik:RadAjaxManager ID="RadAjaxManager1" runat="server" AsyncPostBackTimeout="3600"></telerik:RadAjaxManager>
    <div id="outerPageContainer" class="outerPageContainer">
        <telerik:RadAjaxPanel ID="MainPanel" runat="server" Width="100%" Height="100%" CssClass="mainPanel">
        <div id="innerPageContainer" class="innerPageContainer" style="overflow: visible;">
     <div id="paddingContainer" class="paddingContainer">
    <div class="title"><asp:Image runat="server" ID="Image2" ImageUrl="~/images/black-user-accounts-16.png" ImageAlign="Baseline" />&nbsp;&nbsp;Security Group Membership</div> 
    <div class="line" style="width: 270px;"></div>  
        <telerik:RadCodeBlock ID="RadCodeBlock1" runat="server">
        Below are all the users who are members of the <strong>'<%=HttpUtility.HtmlEncode(Request.QueryString("SecurityGroupName")) %>'</strong> security group.
        </telerik:RadCodeBlock>
        <br /><br />
        <telerik:RadListBox ID="SecurityGroupMembers" runat="server" Height="300px" Width="100%" 
            Skin="Metro" SelectionMode="Multiple" Sort="Ascending"></telerik:RadListBox>
    <div style="text-align: center; padding-top: 20px;">
    <asp:LinkButton ID="CloseButton" runat="server" CssClass="stLink2" Text="Close" OnClientClick="Close_Window();"></asp:LinkButton>
    </div>
     </div>
            </div>
    </telerik:RadAjaxPanel>
    </div>
       <asp:TextBox id="FQDN" runat="server" style="display: none;" />
       <asp:TextBox id="DomainControllerFQDN" runat="server" style="display: none;" />
    </form>
</body>
</html>
