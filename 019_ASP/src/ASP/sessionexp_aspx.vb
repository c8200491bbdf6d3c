' Builds the session-expired page on top of the SessionExp class, which ends the session and
' redirects to the login page on load. The constructor fills the shared fields once: the string
' resource holding the page's static markup and the list of files the page depends on.
' FrameworkInitialize then points the page at that resource and sets the master page and title. It
' registers a ContentPlaceHolder1 template that interleaves resource literals with a bold label, a
' help link opening a new window and a link back to the login page. Last, it registers the file
' dependencies and turns on request validation.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports DevExpress.Web.ASPxEditors

Namespace ASP

    <System.Runtime.CompilerServices.CompilerGlobalScope()> _
    Public Class sessionexp_aspx
        Inherits Global.SessionExp
        Implements System.Web.IHttpHandler

        ''' <summary>
        ''' Set by the first instance constructed, so later instances skip reading the resource and
        ''' the dependency list and reuse the shared fields below.
        ''' </summary>
        Private Shared __initialized As Boolean
        Private Shared __stringResource As Object
        Private Shared __fileDependencies As Object

        Public Sub New()
            MyBase.New()
            Me.AppRelativeVirtualPath = "~/SessionExp.aspx"
            If Not sessionexp_aspx.__initialized Then
                sessionexp_aspx.__stringResource = Me.ReadStringResource()
                ' New String(3) allocates indices 0 through 3, which hold the four paths assigned
                ' below.
                Dim dependencies As String() = New String(3) {}
                dependencies(0) = "~/SessionExp.aspx"
                dependencies(1) = "~/Main.master"
                dependencies(2) = "~/Main.master.vb"
                dependencies(3) = "~/SessionExp.aspx.vb"
                sessionexp_aspx.__fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                sessionexp_aspx.__initialized = True
            End If
            ' Sits outside the one-time block, so it runs on every construction and sets the
            ' script timeout for each request.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False turns off name-based event wiring, so the base class's Page_Load runs
        ''' only through its Handles clause.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        Private Function __BuildControllblLogin() As ASPxLabel
            Dim control As New ASPxLabel()
            ' The page field is assigned before configuration, so lblLogin refers to the same
            ' control that is added to the tree.
            Me.lblLogin = control
            control.TemplateControl = Me
            control.ApplyStyleSheetSkin(Me)
            control.ID = "lblLogin"
            control.Text = "Invalid Session"
            ' The 11-point size is wrapped first in a Unit and then in a FontUnit, because
            ' Font.Size takes a FontUnit.
            Dim fontSize As New Unit(11.0R, UnitType.Point)
            control.Font.Size = New FontUnit(fontSize)
            control.Font.Bold = True
            Return control
        End Function

        Private Function __BuildControlhlHelp() As ASPxHyperLink
            Dim control As New ASPxHyperLink()
            Me.hlHelp = control
            control.TemplateControl = Me
            control.ApplyStyleSheetSkin(Me)
            control.Target = "_blank"
            control.ID = "hlHelp"
            control.NavigateUrl = "http://www.vendor.example/Products/ITM/Documentation.aspx"
            control.Text = "Online Help"
            Return control
        End Function

        Private Function __BuildControllblSearch() As ASPxHyperLink
            Dim control As New ASPxHyperLink()
            Me.lblSearch = control
            control.TemplateControl = Me
            control.ApplyStyleSheetSkin(Me)
            control.ID = "lblSearch"
            control.Text = "Invalid or Expired Session, Please LogIn again."
            control.NavigateUrl = "~/Login.aspx"
            Return control
        End Function

        ''' <summary>
        ''' The order of the AddParsedSubObject calls sets the render order: literal, label, literal
        ''' closing one table cell and opening a right-aligned one, help link, literal, login link,
        ''' literal.
        ''' </summary>
        Private Sub __BuildControlContent1(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            ' The resource slices follow one another: offset 0 with length 950 ends at 950, and
            ' 950 plus 1042 gives 1992, where the last 286-character slice starts.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 950, True))
            Dim loginLabel As ASPxLabel = Me.__BuildControllblLogin()
            parser.AddParsedSubObject(loginLabel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                </td>" & vbCrLf & "                                                <td align=""right"">" & vbCrLf & "                                                    "))
            Dim helpLink As ASPxHyperLink = Me.__BuildControlhlHelp()
            parser.AddParsedSubObject(helpLink)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(950, 1042, True))
            Dim searchLink As ASPxHyperLink = Me.__BuildControllblSearch()
            parser.AddParsedSubObject(searchLink)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(1992, 286, True))
        End Sub

        Private Sub __BuildControlTree(ByVal __ctrl As sessionexp_aspx)
            __ctrl.MasterPageFile = "~/Main.master"
            __ctrl.Title = "Untitled Page"
            Me.InitializeCulture()
            ' The content is not built here; the delegate runs when the master page instantiates
            ' the ContentPlaceHolder1 template.
            Me.AddContentTemplate("ContentPlaceHolder1", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControlContent1)))
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf))
        End Sub

        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            ' This call must come before the tree is built, because
            ' CreateResourceBasedLiteralControl reads from this resource pointer.
            Me.SetStringResourcePointer(sessionexp_aspx.__stringResource, 0)
            Me.__BuildControlTree(Me)
            Me.AddWrappedFileDependencies(sessionexp_aspx.__fileDependencies)
            ' Turns on request validation, so form, query string and cookie values are checked
            ' when the page first reads them.
            Me.Request.ValidateInput()
        End Sub

        Public Overrides Function GetTypeHashCode() As Integer
            Return -679768301
        End Function

        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub

    End Class

End Namespace
