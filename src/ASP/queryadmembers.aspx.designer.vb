Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls
Imports Telerik.Web.UI

Namespace ASP
Public Class admin_passwordresetportal_securitygroups_queryadmembers_aspx
    Inherits Global.admin_passwordresetportal_securitygroups_queryadmembers
    Implements System.Web.SessionState.IRequiresSessionState

    Private Shared initialized As Boolean
    Private Shared wrappedFileDependencies As Object

    Public Sub New()
        Me.AppRelativeVirtualPath = "~/admin/passwordresetportal/securitygroups/queryadmembers.aspx"
        If Not initialized Then
            Dim dependencies As String() = New String(1) {}
            dependencies(0) = "~/admin/passwordresetportal/securitygroups/queryadmembers.aspx"
            dependencies(1) = "~/admin/passwordresetportal/securitygroups/queryadmembers.aspx.vb"
            wrappedFileDependencies = GetWrappedFileDependencies(dependencies)
            initialized = True
        End If
        Server.ScriptTimeout = 30000000
    End Sub

    Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
        Get
            Return False
        End Get
    End Property

    Private Function BuildDocumentStart() As LiteralControl
        Dim control As New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html>" & vbCrLf & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf)
        Return control
    End Function

    Private Function BuildStyleSheetLink() As HtmlLink
        Dim link As New HtmlLink()
        link.Href = "~/App_Themes/stylesheet-8000.css"
        CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
        Return link
    End Function

    Private Function BuildScriptIncludes() As LiteralControl
        Dim control As New LiteralControl(vbCrLf &
            "<script type=""text/javascript"" src=""/App_JScript/jquery-1.12.4.min.js""></script>" & vbCrLf &
            "<script type=""text/javascript"" src=""/App_JScript/cs_library-8537.min.js""></script>" & vbCrLf &
            "    ")
        Return control
    End Function

    Private Function BuildTitle() As HtmlTitle
        Dim title As New HtmlTitle()
        Return title
    End Function

    Private Function BuildlitHead() As Literal
        Dim literalControl As New Literal()
        litHead = literalControl
        literalControl.ID = "litHead"
        Return literalControl
    End Function

    Private Function BuildStyleBlock() As LiteralControl
        Dim control As New LiteralControl(vbCrLf &
            "<style type=""text/css"">" & vbCrLf &
            "    html,body,form " & vbCrLf &
            "    { " & vbCrLf &
            "    /* We need to change the autoflow here compare to stylesheet-7000.css as we are using a table to wrap all content so the Password Strength image will scroll with the page. " & vbCrLf &
            "        To ensure the image scrolls we need 'position: absolute' on the wrapping table */" & vbCrLf &
            "    overflow: auto; " & vbCrLf &
            "    padding: 0;" & vbCrLf &
            "    margin: 0;" & vbCrLf &
            "    height: 100%; " & vbCrLf &
            "} " & vbCrLf &
            "</style>" & vbCrLf &
            "    ")
        Return control
    End Function

    Private Function BuildWindowScript() As LiteralControl
        Dim control As New LiteralControl(vbCrLf &
            "<script type=""text/javascript"">" & vbCrLf &
            vbCrLf &
            "    $(document).ready(function () {" & vbCrLf &
            "            ResizeWindow();" & vbCrLf &
            "    });" & vbCrLf &
            vbCrLf &
            "    //Automatically resize the window based on the different browser types" & vbCrLf &
            "    function ResizeWindow() {" & vbCrLf &
            "        //Get the Rad Window" & vbCrLf &
            "        var oWindow = GetRadWindow();" & vbCrLf &
            vbCrLf &
            "        var x = 0;" & vbCrLf &
            "        var y = 0;" & vbCrLf &
            "        var innerPageHeight = document.getElementById('innerPageContainer').offsetHeight" & vbCrLf &
            "        var innerPageWidth = document.getElementById('innerPageContainer').offsetWidth" & vbCrLf &
            "        var BrowserHeight = $(window.top).height();" & vbCrLf &
            vbCrLf &
            "        if (self.innerHeight) {" & vbCrLf &
            "            x = self.innerWidth;" & vbCrLf &
            "            y = self.innerHeight;" & vbCrLf &
            "        }" & vbCrLf &
            "        else if (document.documentElement && document.documentElement.clientHeight) {" & vbCrLf &
            "            x = document.documentElement.clientWidth;" & vbCrLf &
            "            y = document.documentElement.clientHeight;" & vbCrLf &
            "        }" & vbCrLf &
            "        else if (document.body) {" & vbCrLf &
            "            x = document.body.clientWidth;" & vbCrLf &
            "            y = document.body.clientHeight;" & vbCrLf &
            "        }" & vbCrLf &
            vbCrLf &
            "        if (y > BrowserHeight)" & vbCrLf &
            "            y = BrowserHeight - 20;" & vbCrLf &
            "        else" & vbCrLf &
            "            y += 35;" & vbCrLf &
            vbCrLf &
            "        oWindow.setSize(x, y);" & vbCrLf &
            "        oWindow.center();" & vbCrLf &
            "    }" & vbCrLf &
            vbCrLf &
            "    //This code is used to provide a reference to the radwindow ""wrapper""" & vbCrLf &
            "    function GetRadWindow() {" & vbCrLf &
            "        var oWindow = null;" & vbCrLf &
            "        if (window.radWindow) oWindow = window.radWindow;" & vbCrLf &
            "        else if (window.frameElement.radWindow) oWindow = window.frameElement.radWindow;" & vbCrLf &
            "        return oWindow;" & vbCrLf &
            "    }" & vbCrLf &
            vbCrLf &
            "    function Close_Window() {" & vbCrLf &
            "        var oWindow = GetRadWindow();" & vbCrLf &
            "        oWindow.close(""Confirmed"");" & vbCrLf &
            "    }" & vbCrLf &
            vbTab & vbCrLf &
            vbTab & "</script>" & vbCrLf &
            vbTab)
        Return control
    End Function

    Private Function BuildRadCodeBlock2() As RadCodeBlock
        Dim codeBlock As New RadCodeBlock()
        RadCodeBlock2 = codeBlock
        codeBlock.ID = "RadCodeBlock2"
        Dim script As LiteralControl = BuildWindowScript()
        Dim parser As IParserAccessor = codeBlock
        parser.AddParsedSubObject(script)
        Return codeBlock
    End Function

    Private Function BuildHead1() As HtmlHead
        Dim head As New HtmlHead("head")
        Head1 = head
        head.ID = "Head1"
        Dim link As HtmlLink = BuildStyleSheetLink()
        Dim scripts As LiteralControl
        Dim title As HtmlTitle
        Dim headLiteral As Literal
        Dim style As LiteralControl
        Dim codeBlock As RadCodeBlock
        Dim parser As IParserAccessor = head
        parser.AddParsedSubObject(link)
        scripts = BuildScriptIncludes()
        parser.AddParsedSubObject(scripts)
        title = BuildTitle()
        parser.AddParsedSubObject(title)
        headLiteral = BuildlitHead()
        parser.AddParsedSubObject(headLiteral)
        style = BuildStyleBlock()
        parser.AddParsedSubObject(style)
        codeBlock = BuildRadCodeBlock2()
        parser.AddParsedSubObject(codeBlock)
        Return head
    End Function

    Private Function BuildBodyStart() As LiteralControl
        Dim control As New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    ")
        Return control
    End Function

    Private Function BuildFormStart() As LiteralControl
        Dim control As New LiteralControl(vbCrLf)
        Return control
    End Function

    Private Function BuildRadScriptManager1() As RadScriptManager
        Dim scriptManager As New RadScriptManager()
        RadScriptManager1 = scriptManager
        scriptManager.ID = "RadScriptManager1"
        scriptManager.AsyncPostBackTimeout = 3600
        Return scriptManager
    End Function

    Private Function BuildManagerSeparator() As LiteralControl
        Dim control As New LiteralControl(vbCrLf & "    ")
        Return control
    End Function

    Private Function BuildRadAjaxManager1() As RadAjaxManager
        Dim ajaxManager As New RadAjaxManager()
        RadAjaxManager1 = ajaxManager
        ajaxManager.ApplyStyleSheetSkin(Me)
        ajaxManager.ID = "RadAjaxManager1"
        CType(ajaxManager, IAttributeAccessor).SetAttribute("AsyncPostBackTimeout", "3600")
        Return ajaxManager
    End Function

    Private Function BuildOuterContainerStart() As LiteralControl
        Dim control As New LiteralControl(vbCrLf & "    <div id=""outerPageContainer"" class=""outerPageContainer"">" & vbCrLf & "        ")
        Return control
    End Function

    Private Function BuildInnerContainerStart() As LiteralControl
        Dim control As New LiteralControl(vbCrLf &
            "        <div id=""innerPageContainer"" class=""innerPageContainer"" style=""overflow: visible;"">" & vbCrLf &
            "     <div id=""paddingContainer"" class=""paddingContainer"">" & vbCrLf &
            "    <div class=""title"">")
        Return control
    End Function

    Private Function BuildImage2() As System.Web.UI.WebControls.Image
        Dim titleImage As New System.Web.UI.WebControls.Image()
        Image2 = titleImage
        titleImage.ApplyStyleSheetSkin(Me)
        titleImage.ID = "Image2"
        titleImage.ImageUrl = "~/images/black-user-accounts-16.png"
        titleImage.ImageAlign = ImageAlign.Baseline
        Return titleImage
    End Function

    Private Function BuildTitleText() As LiteralControl
        Dim control As New LiteralControl("&nbsp;&nbsp;Security Group Membership</div> " & vbCrLf &
            "    <div class=""line"" style=""width: 270px;""></div>  " & vbCrLf &
            "        ")
        Return control
    End Function

    Private Function BuildRadCodeBlock1() As RadCodeBlock
        Dim codeBlock As New RadCodeBlock()
        RadCodeBlock1 = codeBlock
        codeBlock.ID = "RadCodeBlock1"
        codeBlock.SetRenderMethodDelegate(New RenderMethod(AddressOf RenderRadCodeBlock1))
        Return codeBlock
    End Function

    Private Sub RenderRadCodeBlock1(writer As HtmlTextWriter, parameterContainer As Control)
        writer.Write(vbCrLf & "        Below are all the users who are members of the <strong>'")
        writer.Write(HttpUtility.HtmlEncode(Request.QueryString("SecurityGroupName")))
        writer.Write("'</strong> security group." & vbCrLf & "        ")
    End Sub

    Private Function BuildListSpacing() As LiteralControl
        Dim control As New LiteralControl(vbCrLf & "        <br /><br />" & vbCrLf & "        ")
        Return control
    End Function

    Private Function BuildSecurityGroupMembers() As RadListBox
        Dim listBox As New RadListBox()
        SecurityGroupMembers = listBox
        listBox.ApplyStyleSheetSkin(Me)
        listBox.ID = "SecurityGroupMembers"
        Dim size As New Unit(300.0R, UnitType.Pixel)
        listBox.Height = size
        size = New Unit(100.0R, UnitType.Percentage)
        listBox.Width = size
        listBox.Skin = "Metro"
        listBox.SelectionMode = ListBoxSelectionMode.Multiple
        listBox.Sort = RadListBoxSort.Ascending
        Return listBox
    End Function

    Private Function BuildButtonContainerStart() As LiteralControl
        Dim control As New LiteralControl(vbCrLf & "    <div style=""text-align: center; padding-top: 20px;"">" & vbCrLf & "    ")
        Return control
    End Function

    Private Function BuildCloseButton() As LinkButton
        Dim button As New LinkButton()
        CloseButton = button
        button.ApplyStyleSheetSkin(Me)
        button.ID = "CloseButton"
        button.CssClass = "stLink2"
        button.Text = "Close"
        button.OnClientClick = "Close_Window();"
        Return button
    End Function

    Private Function BuildInnerContainerEnd() As LiteralControl
        Dim control As New LiteralControl(vbCrLf & "    </div>" & vbCrLf & "     </div>" & vbCrLf & "            </div>" & vbCrLf & "    ")
        Return control
    End Function

    Private Function BuildMainPanel() As RadAjaxPanel
        Dim panel As New RadAjaxPanel()
        MainPanel = panel
        panel.ApplyStyleSheetSkin(Me)
        panel.ID = "MainPanel"
        Dim innerStart As LiteralControl
        Dim titleImage As System.Web.UI.WebControls.Image
        Dim titleText As LiteralControl
        Dim codeBlock As RadCodeBlock
        Dim listSpacing As LiteralControl
        Dim listBox As RadListBox
        Dim buttonStart As LiteralControl
        Dim button As LinkButton
        Dim innerEnd As LiteralControl
        Dim parser As IParserAccessor
        Dim size As New Unit(100.0R, UnitType.Percentage)
        panel.Width = size
        size = New Unit(100.0R, UnitType.Percentage)
        panel.Height = size
        panel.CssClass = "mainPanel"
        innerStart = BuildInnerContainerStart()
        parser = panel
        parser.AddParsedSubObject(innerStart)
        titleImage = BuildImage2()
        parser.AddParsedSubObject(titleImage)
        titleText = BuildTitleText()
        parser.AddParsedSubObject(titleText)
        codeBlock = BuildRadCodeBlock1()
        parser.AddParsedSubObject(codeBlock)
        listSpacing = BuildListSpacing()
        parser.AddParsedSubObject(listSpacing)
        listBox = BuildSecurityGroupMembers()
        parser.AddParsedSubObject(listBox)
        buttonStart = BuildButtonContainerStart()
        parser.AddParsedSubObject(buttonStart)
        button = BuildCloseButton()
        parser.AddParsedSubObject(button)
        innerEnd = BuildInnerContainerEnd()
        parser.AddParsedSubObject(innerEnd)
        Return panel
    End Function

    Private Function BuildOuterContainerEnd() As LiteralControl
        Dim control As New LiteralControl(vbCrLf & "    </div>" & vbCrLf & "       ")
        Return control
    End Function

    Private Function BuildFQDN() As TextBox
        Dim textBox As New TextBox()
        FQDN = textBox
        textBox.ApplyStyleSheetSkin(Me)
        textBox.ID = "FQDN"
        CType(textBox, IAttributeAccessor).SetAttribute("style", "display: none;")
        Return textBox
    End Function

    Private Function BuildTextBoxSeparator() As LiteralControl
        Dim control As New LiteralControl(vbCrLf & "       ")
        Return control
    End Function

    Private Function BuildDomainControllerFQDN() As TextBox
        Dim textBox As New TextBox()
        DomainControllerFQDN = textBox
        textBox.ApplyStyleSheetSkin(Me)
        textBox.ID = "DomainControllerFQDN"
        CType(textBox, IAttributeAccessor).SetAttribute("style", "display: none;")
        Return textBox
    End Function

    Private Function BuildFormEnd() As LiteralControl
        Dim control As New LiteralControl(vbCrLf & "    ")
        Return control
    End Function

    Private Function Buildform1() As HtmlForm
        Dim form As New HtmlForm()
        form1 = form
        form.ID = "form1"
        Dim formStart As LiteralControl = BuildFormStart()
        Dim domainControllerBox As TextBox
        Dim formEnd As LiteralControl
        Dim scriptManager As RadScriptManager
        Dim managerSeparator As LiteralControl
        Dim ajaxManager As RadAjaxManager
        Dim outerStart As LiteralControl
        Dim panel As RadAjaxPanel
        Dim outerEnd As LiteralControl
        Dim fqdnBox As TextBox
        Dim textBoxSeparator As LiteralControl
        Dim parser As IParserAccessor = form
        parser.AddParsedSubObject(formStart)
        scriptManager = BuildRadScriptManager1()
        parser.AddParsedSubObject(scriptManager)
        managerSeparator = BuildManagerSeparator()
        parser.AddParsedSubObject(managerSeparator)
        ajaxManager = BuildRadAjaxManager1()
        parser.AddParsedSubObject(ajaxManager)
        outerStart = BuildOuterContainerStart()
        parser.AddParsedSubObject(outerStart)
        panel = BuildMainPanel()
        parser.AddParsedSubObject(panel)
        outerEnd = BuildOuterContainerEnd()
        parser.AddParsedSubObject(outerEnd)
        fqdnBox = BuildFQDN()
        parser.AddParsedSubObject(fqdnBox)
        textBoxSeparator = BuildTextBoxSeparator()
        parser.AddParsedSubObject(textBoxSeparator)
        domainControllerBox = BuildDomainControllerFQDN()
        parser.AddParsedSubObject(domainControllerBox)
        formEnd = BuildFormEnd()
        parser.AddParsedSubObject(formEnd)
        Return form
    End Function

    Private Function BuildDocumentEnd() As LiteralControl
        Dim control As New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf)
        Return control
    End Function

    Private Sub BuildControlTree(page As admin_passwordresetportal_securitygroups_queryadmembers_aspx)
        page.ViewStateEncryptionMode = ViewStateEncryptionMode.Always
        InitializeCulture()
        Dim documentStart As LiteralControl = BuildDocumentStart()
        Dim head As HtmlHead
        Dim bodyStart As LiteralControl
        Dim form As HtmlForm
        Dim documentEnd As LiteralControl
        Dim parser As IParserAccessor = page
        parser.AddParsedSubObject(documentStart)
        head = BuildHead1()
        parser.AddParsedSubObject(head)
        bodyStart = BuildBodyStart()
        parser.AddParsedSubObject(bodyStart)
        form = Buildform1()
        parser.AddParsedSubObject(form)
        documentEnd = BuildDocumentEnd()
        parser.AddParsedSubObject(documentEnd)
    End Sub

    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        BuildControlTree(Me)
        AddWrappedFileDependencies(wrappedFileDependencies)
        Request.ValidateInput()
    End Sub

    Public Overrides Function GetTypeHashCode() As Integer
        Return -321606971
    End Function

    Public Overrides Sub ProcessRequest(context As HttpContext)
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
