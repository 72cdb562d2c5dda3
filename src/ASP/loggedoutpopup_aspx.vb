' Builds, entirely in code, the control tree of a pop-up page telling the user their session has
' ended and offering a link back in. FrameworkInitialize calls BuildControlTree, which adds the
' static markup and the head and form builders in render order. Each builder creates a control,
' stores it in the matching named member, sets its ID and properties, and nests children through
' IParserAccessor.AddParsedSubObject. The form holds the Telerik script manager ahead of an Ajax
' panel that wraps the message text, three branding labels and the log-in button.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
    Public Class loggedoutpopup_aspx
        Inherits Global.loggedoutpopup

        Public Sub New()
            Me.AppRelativeVirtualPath = "~/loggedoutpopup.aspx"
            ' Set on every construction of the page. ScriptTimeout is counted in seconds and
            ' applies to the current request.
            Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False stops ASP.NET from wiring handlers such as Page_Load by method name, so
        ''' any page events must be attached explicitly.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Children render in the order they are added: stylesheet link, jQuery include, an empty
        ''' title, the litHead literal, then the inline script.
        ''' </summary>
        Private Function BuildHead1() As HtmlHead
            Dim head As New HtmlHead("head")
            ' Assigned before children are added, so the named member points at this head even
            ' while it is still being filled.
            Head1 = head
            head.ID = "Head1"

            Dim styleLink As New HtmlLink()
            styleLink.Href = "~/App_Themes/stylesheet-8000.css"
            styleLink.Attributes("rel") = "stylesheet"
            styleLink.Attributes("type") = "text/css"

            Dim headLiteral As New Literal()
            litHead = headLiteral
            headLiteral.ID = "litHead"

            Dim parser As IParserAccessor = head
            parser.AddParsedSubObject(styleLink)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<script type=""text/javascript"" src=""/App_JScript/jquery-1.9.1.min.js""></script>" & vbCrLf & "    "))
            parser.AddParsedSubObject(New HtmlTitle())
            ' Placed after the title so markup written into litHead at run time ends up inside the
            ' head, after the stylesheet and jQuery.
            parser.AddParsedSubObject(headLiteral)
            ' LogBackIn navigates the topmost window to the site root, so when this page is shown
            ' in a frame or pop-up the whole browser leaves it rather than just the inner frame.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf &
                "    <script type=""text/javascript"">" & vbCrLf & vbCrLf &
                "        function LogBackIn() {" & vbCrLf &
                "            top.document.location.href = '/';" & vbCrLf &
                "        }" & vbCrLf &
                "  </script>" & vbCrLf))
            Return head
        End Function

        Private Function BuildRadScriptManager1() As Telerik.Web.UI.RadScriptManager
            Dim manager As New Telerik.Web.UI.RadScriptManager()
            RadScriptManager1 = manager
            manager.ID = "RadScriptManager1"
            ' AsyncPostBackTimeout is in seconds, so partial postbacks may run for up to one hour.
            manager.AsyncPostBackTimeout = 3600
            Return manager
        End Function

        Private Function BuildLogo() As HtmlImage
            Dim image As New HtmlImage()
            Logo = image
            image.ID = "Logo"
            image.Src = "/images/logos/dialog_logo.png"
            image.Alt = ""
            image.Attributes("style") = "float: right; margin-top: -10px;"
            image.Border = 0
            Return image
        End Function

        ''' <summary>
        ''' Shared by the three branding labels. The skin is applied before the ID is set, and each
        ''' call needs a distinct id or control IDs would clash within the panel. No text is set
        ''' here.
        ''' </summary>
        Private Function BuildBrandingLabel(id As String) As Label
            Dim brandingLabel As New Label()
            brandingLabel.ApplyStyleSheetSkin(Me)
            brandingLabel.ID = id
            Return brandingLabel
        End Function

        Private Function BuildLoginButton() As LinkButton
            Dim button As New LinkButton()
            LoginButton = button
            button.ApplyStyleSheetSkin(Me)
            button.ID = "LoginButton"
            button.CssClass = "stLink2"
            button.Text = "Log Back In"
            button.Attributes("style") = "padding: 3px 11px 3px 11px !important;"
            Return button
        End Function

        ''' <summary>
        ''' The literal fragments are not balanced on their own. The first opens innerPageContainer
        ''' and paddingContainer, and only the last literal closes them. The centred div opens
        ''' before the login button and closes after it. Reordering or removing a literal breaks the
        ''' HTML nesting.
        ''' </summary>
        Private Function BuildMainPanel() As Telerik.Web.UI.RadAjaxPanel
            Dim panel As New Telerik.Web.UI.RadAjaxPanel()
            MainPanel = panel
            panel.ApplyStyleSheetSkin(Me)
            panel.ID = "MainPanel"
            panel.Width = New Unit(100.0, UnitType.Percentage)
            panel.Height = New Unit(100.0, UnitType.Percentage)
            panel.CssClass = "mainPanel"

            Dim parser As IParserAccessor = panel
            parser.AddParsedSubObject(New LiteralControl(vbCrLf &
                "            <div id=""innerPageContainer"" class=""innerPageContainer"" style=""overflow: visible;"">" & vbCrLf &
                "                <div id=""paddingContainer"" class=""paddingContainer"">" & vbCrLf &
                "                    "))
            parser.AddParsedSubObject(BuildLogo())
            parser.AddParsedSubObject(New LiteralControl("<br />" & vbCrLf &
                "                <div style=""float: right; width: 100%; text-align: right;"" class=""title2"">                " & vbCrLf &
                "                    Your "))
            ' Each label sits between literals so the rendered sentence reads "Your <label>
            ' Session Has Ended". Adding the label to the panel makes it a child of the panel, not
            ' of the page.
            BrandingLabel1 = BuildBrandingLabel("BrandingLabel1")
            parser.AddParsedSubObject(BrandingLabel1)
            parser.AddParsedSubObject(New LiteralControl(" Session Has Ended" & vbCrLf &
                "                </div>" & vbCrLf &
                "                <br />" & vbCrLf &
                "                <div class=""titleUnderline"" style=""width: 100%; margin-top: 20px;"">&nbsp;Session Logged Out</div>" & vbCrLf &
                "                <br />" & vbCrLf &
                "                Your "))
            BrandingLabel2 = BuildBrandingLabel("BrandingLabel2")
            parser.AddParsedSubObject(BrandingLabel2)
            parser.AddParsedSubObject(New LiteralControl(" Session has now ended." & vbCrLf &
                "                <br />" & vbCrLf &
                "                <br />" & vbCrLf &
                "                As browsers can cache authentication details when using Windows Authentication, the only true method of expiring your authenticated session is to <span style=""background-color: #dbecff; font-weight:bold; color: #111111; font-size: 1em;"">Close Your Browser.</span>&nbsp;" & vbCrLf &
                "                <br /><br />" & vbCrLf &
                "                Please be aware of this if you are accessing "))
            BrandingLabel3 = BuildBrandingLabel("BrandingLabel3")
            parser.AddParsedSubObject(BrandingLabel3)
            parser.AddParsedSubObject(New LiteralControl(" from a different computer than your own." & vbCrLf &
                "                <br />" & vbCrLf &
                "                <br />" & vbCrLf &
                "                <div style=""text-align: center; padding-top: 10px;"">" & vbCrLf &
                "                    "))
            parser.AddParsedSubObject(BuildLoginButton())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf &
                "                </div>" & vbCrLf &
                "            </div>" & vbCrLf &
                "                </div>" & vbCrLf &
                "        "))
            Return panel
        End Function

        ''' <summary>
        ''' The script manager is added before the Ajax panel because ASP.NET Ajax controls need a
        ''' script manager on the page, placed ahead of them in the tree.
        ''' </summary>
        Private Function BuildForm1() As HtmlForm
            Dim form As New HtmlForm()
            form1 = form
            form.ID = "form1"

            Dim parser As IParserAccessor = form
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            parser.AddParsedSubObject(BuildRadScriptManager1())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    <div id=""outerPageContainer"" class=""outerPageContainer"">" & vbCrLf & "        "))
            parser.AddParsedSubObject(BuildMainPanel())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    </div>" & vbCrLf & "    "))
            Return form
        End Function

        ''' <summary>
        ''' Builds the page skeleton: doctype, html, head, body and form, in output order. View
        ''' state is set to always be encrypted before any control is added.
        ''' </summary>
        Private Sub BuildControlTree(page As loggedoutpopup_aspx)
            page.ViewStateEncryptionMode = ViewStateEncryptionMode.Always
            ' Runs before any control is created, so culture-dependent setup during construction
            ' sees the request culture.
            InitializeCulture()

            Dim parser As IParserAccessor = page
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html>" & vbCrLf & vbCrLf))
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf))
            parser.AddParsedSubObject(BuildHead1())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<body class=""helpBody"">" & vbCrLf & "    "))
            parser.AddParsedSubObject(BuildForm1())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>"))
        End Sub

        ''' <summary>
        ''' The base initialisation runs first. The tree is then built before the page lifecycle
        ''' continues.
        ''' </summary>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            BuildControlTree(Me)
            ' ValidateInput marks the request collections for validation. Reading the form, query
            ' string or cookies afterwards throws HttpRequestValidationException if they contain
            ' potentially dangerous markup.
            Request.ValidateInput()
        End Sub
    End Class
End Namespace
