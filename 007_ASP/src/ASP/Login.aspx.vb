' Builds the login page's control tree at run time as a content template for the master page's
' ContentPlaceHolder1. The template holds a projects data source, user name and password boxes
' with required-field checks, a project combo box bound to that data source, a hidden remember-me
' check box, a login button, a hidden error label and an empty div. The constructor fills the
' shared string resource and dependency list once per class. FrameworkInitialize then uses them on
' every instance: it points the page at the resource, builds the tree and registers the
' dependencies. Each __BuildControl method creates or configures one control or one nested
' settings object, and controls are stored in their page fields and returned so the content
' builder can add them in render order between literal HTML fragments.
Imports DevExpress.Web.ASPxEditors
Imports ValidationSettings = DevExpress.Web.ASPxEditors.ValidationSettings
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Namespace ASP
<System.Runtime.CompilerServices.CompilerGlobalScope()> _
Partial Class login_aspx
    Inherits _Default
    Implements System.Web.IHttpHandler

    ''' <summary>
    ''' Set after the first instance has filled both shared fields below; later instances reuse
    ''' those values instead of reading them again.
    ''' </summary>
    Private Shared __initialized As Boolean
    Private Shared __stringResource As Object
    ''' <summary>
    ''' Wrapped list of the markup and code files this page depends on, registered on each instance
    ''' in FrameworkInitialize.
    ''' </summary>
    Private Shared __fileDependencies As Object

    Public Sub New()
        MyBase.New()
        Me.AppRelativeVirtualPath = "~/Login.aspx"
        ' Only the first construction reads the resource and builds the list, and the flag is set
        ' last, after both shared fields hold values.
        If Not login_aspx.__initialized Then
            login_aspx.__stringResource = Me.ReadStringResource()
            ' The declared upper bound is 3, so the array holds exactly the four paths assigned
            ' below.
            Dim dependencies(3) As String
            dependencies(0) = "~/Login.aspx"
            dependencies(1) = "~/Main.master"
            dependencies(2) = "~/Main.master.vb"
            dependencies(3) = "~/Login.aspx.vb"
            login_aspx.__fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            login_aspx.__initialized = True
        End If
        ' Set on every instance, outside the once-only block; ScriptTimeout is measured in
        ' seconds.
        Me.Server.ScriptTimeout = 30000000
    End Sub

    ''' <summary>
    ''' False turns off name-based wiring of page events such as Page_Load, so any handlers must be
    ''' attached explicitly.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' The default "True" with type Boolean is converted to a Boolean True, so the select query
    ''' below returns only rows whose Enabled column is true unless this value is replaced.
    ''' </summary>
    Private Function __BuildControl__control3() As Parameter
        Dim __ctrl As Parameter = New Parameter()
        __ctrl.DefaultValue = "True"
        __ctrl.Name = "Enabled"
        __ctrl.Type = System.TypeCode.Boolean
        Return __ctrl
    End Function

    Private Sub __BuildControl__control2(ByVal __ctrl As ParameterCollection)
        Dim enabledParameter As Parameter = Me.__BuildControl__control3()
        __ctrl.Add(enabledParameter)
    End Sub

    ''' <summary>
    ''' cbProject finds this source through the ID "dsProjects", so that ID and the combo box's
    ''' DataSourceID must stay equal.
    ''' </summary>
    Private Function __BuildControldsProjects() As SqlDataSource
        Dim __ctrl As SqlDataSource = New SqlDataSource()
        Me.dsProjects = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "dsProjects"
        ' Only update and delete commands use this format, and this source defines only a select
        ' command.
        __ctrl.OldValuesParameterFormatString = "original_{0}"
        __ctrl.SelectCommand = "SELECT * FROM [Projects] WHERE ([Enabled] = @Enabled)"
        Me.__BuildControl__control2(__ctrl.SelectParameters)
        ' The connection string is read by the name IssueTrackingConnectionString from
        ' configuration each time this control is built.
        __ctrl.ConnectionString = System.Convert.ToString(System.Web.Compilation.ConnectionStringsExpressionBuilder.GetConnectionString("IssueTrackingConnectionString"), System.Globalization.CultureInfo.CurrentCulture)
        Return __ctrl
    End Function

    Private Function __BuildControllblLogin() As ASPxLabel
        Dim __ctrl As ASPxLabel = New ASPxLabel()
        Me.lblLogin = __ctrl
        __ctrl.TemplateControl = Me
        ' The theme skin is applied before the properties below are set, so the explicit values
        ' here win over the skin.
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "lblLogin"
        __ctrl.Text = "Login"
        __ctrl.Font.Size = New FontUnit(New Unit(11, UnitType.Point))
        Return __ctrl
    End Function

    Private Function __BuildControllblLoginName() As ASPxLabel
        Dim __ctrl As ASPxLabel = New ASPxLabel()
        Me.lblLoginName = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "lblLoginName"
        ' ChrW(160) is a non-breaking space, which keeps "User Name:" on one line inside the
        ' narrow table cell.
        __ctrl.Text = "User" & ChrW(160) & "Name:"
        Return __ctrl
    End Function

    ''' <summary>
    ''' An empty user name fails validation and shows this text.
    ''' </summary>
    Private Sub __BuildControl__control5(ByVal __ctrl As RequiredFieldValidationPattern)
        __ctrl.ErrorText = "Please enter Name!"
        __ctrl.IsRequired = True
    End Sub

    Private Sub __BuildControl__control7(ByVal __ctrl As DevExpress.Web.ASPxClasses.Paddings)
        __ctrl.Padding = New Unit(3, UnitType.Pixel)
        __ctrl.PaddingLeft = New Unit(4, UnitType.Pixel)
    End Sub

    Private Sub __BuildControl__control8(ByVal __ctrl As DevExpress.Web.ASPxClasses.BackgroundImage)
        __ctrl.ImageUrl = "~/Images/bgError.png"
    End Sub

    Private Sub __BuildControl__control9(ByVal __ctrl As DevExpress.Web.ASPxClasses.BorderWrapper)
        __ctrl.BorderColor = System.Drawing.Color.FromArgb(253, 77, 62)
        __ctrl.BorderStyle = System.Web.UI.WebControls.BorderStyle.Solid
        __ctrl.BorderWidth = New Unit(1, UnitType.Pixel)
    End Sub

    Private Sub __BuildControl__control10(ByVal __ctrl As DevExpress.Web.ASPxClasses.Paddings)
        __ctrl.PaddingRight = New Unit(3, UnitType.Pixel)
    End Sub

    ''' <summary>
    ''' The password box uses an identical chain of style builders, so a change to the error frame
    ''' look must be made in both chains to keep the boxes alike.
    ''' </summary>
    Private Sub __BuildControl__control6(ByVal __ctrl As ErrorFrameStyle)
        __ctrl.ForeColor = System.Drawing.Color.Red
        Me.__BuildControl__control7(__ctrl.Paddings)
        Me.__BuildControl__control8(__ctrl.BackgroundImage)
        Me.__BuildControl__control9(__ctrl.Border)
        Me.__BuildControl__control10(__ctrl.ErrorTextPaddings)
    End Sub

    ''' <summary>
    ''' Text mode shows the message as text only, without the error image.
    ''' </summary>
    Private Sub __BuildControl__control4(ByVal __ctrl As ValidationSettings)
        __ctrl.ErrorDisplayMode = ErrorDisplayMode.Text
        Me.__BuildControl__control5(__ctrl.RequiredField)
        Me.__BuildControl__control6(__ctrl.ErrorFrameStyle)
    End Sub

    ''' <summary>
    ''' tbUser is configured through the chain control4, then control5 for the required rule and
    ''' control6 for the frame, which in turn calls control7 to control10.
    ''' </summary>
    Private Function __BuildControltbUser() As ASPxTextBox
        Dim __ctrl As ASPxTextBox = New ASPxTextBox()
        Me.tbUser = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "tbUser"
        __ctrl.Width = New Unit(150, UnitType.Pixel)
        Me.__BuildControl__control4(__ctrl.ValidationSettings)
        Return __ctrl
    End Function

    Private Function __BuildControllblPassword() As ASPxLabel
        Dim __ctrl As ASPxLabel = New ASPxLabel()
        Me.lblPassword = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "lblPassword"
        __ctrl.Text = "Password:"
        Return __ctrl
    End Function

    Private Sub __BuildControl__control12(ByVal __ctrl As RequiredFieldValidationPattern)
        __ctrl.ErrorText = "Please enter Password!"
        __ctrl.IsRequired = True
    End Sub

    Private Sub __BuildControl__control14(ByVal __ctrl As DevExpress.Web.ASPxClasses.Paddings)
        __ctrl.Padding = New Unit(3, UnitType.Pixel)
        __ctrl.PaddingLeft = New Unit(4, UnitType.Pixel)
    End Sub

    Private Sub __BuildControl__control15(ByVal __ctrl As DevExpress.Web.ASPxClasses.BackgroundImage)
        __ctrl.ImageUrl = "~/Images/bgError.png"
    End Sub

    Private Sub __BuildControl__control16(ByVal __ctrl As DevExpress.Web.ASPxClasses.BorderWrapper)
        __ctrl.BorderColor = System.Drawing.Color.FromArgb(253, 77, 62)
        __ctrl.BorderStyle = System.Web.UI.WebControls.BorderStyle.Solid
        __ctrl.BorderWidth = New Unit(1, UnitType.Pixel)
    End Sub

    Private Sub __BuildControl__control17(ByVal __ctrl As DevExpress.Web.ASPxClasses.Paddings)
        __ctrl.PaddingRight = New Unit(3, UnitType.Pixel)
    End Sub

    Private Sub __BuildControl__control13(ByVal __ctrl As ErrorFrameStyle)
        __ctrl.ForeColor = System.Drawing.Color.Red
        Me.__BuildControl__control14(__ctrl.Paddings)
        Me.__BuildControl__control15(__ctrl.BackgroundImage)
        Me.__BuildControl__control16(__ctrl.Border)
        Me.__BuildControl__control17(__ctrl.ErrorTextPaddings)
    End Sub

    Private Sub __BuildControl__control11(ByVal __ctrl As ValidationSettings)
        __ctrl.ErrorDisplayMode = ErrorDisplayMode.Text
        Me.__BuildControl__control12(__ctrl.RequiredField)
        Me.__BuildControl__control13(__ctrl.ErrorFrameStyle)
    End Sub

    Private Function __BuildControltbPass() As ASPxTextBox
        Dim __ctrl As ASPxTextBox = New ASPxTextBox()
        Me.tbPass = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "tbPass"
        ' Password mode masks the typed characters in the rendered input.
        __ctrl.Password = True
        __ctrl.Width = New Unit(150, UnitType.Pixel)
        Me.__BuildControl__control11(__ctrl.ValidationSettings)
        Return __ctrl
    End Function

    ''' <summary>
    ''' The label's name suggests a password, but it shows the "Project:" caption next to the combo
    ''' box.
    ''' </summary>
    Private Function __BuildControllblPassword0() As ASPxLabel
        Dim __ctrl As ASPxLabel = New ASPxLabel()
        Me.lblPassword0 = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "lblPassword0"
        __ctrl.Text = "Project:"
        Return __ctrl
    End Function

    Private Sub __BuildControl__control18(ByVal __ctrl As EditButtonStyle)
        __ctrl.Cursor = "pointer"
        __ctrl.Width = New Unit(11, UnitType.Pixel)
    End Sub

    Private Sub __BuildControl__control20(ByVal __ctrl As DevExpress.Web.ASPxClasses.ImageProperties)
        __ctrl.Height = New Unit(14, UnitType.Pixel)
        __ctrl.Url = "~/App_Themes/BlackGlass/Editors/Error.gif"
        __ctrl.Width = New Unit(14, UnitType.Pixel)
    End Sub

    Private Sub __BuildControl__control22(ByVal __ctrl As DevExpress.Web.ASPxClasses.Paddings)
        __ctrl.PaddingLeft = New Unit(4, UnitType.Pixel)
    End Sub

    Private Sub __BuildControl__control21(ByVal __ctrl As ErrorFrameStyle)
        __ctrl.ImageSpacing = New Unit(4, UnitType.Pixel)
        Me.__BuildControl__control22(__ctrl.ErrorTextPaddings)
    End Sub

    ''' <summary>
    ''' The combo box has no required-field rule; only the error text, the error image and the frame
    ''' spacing are set.
    ''' </summary>
    Private Sub __BuildControl__control19(ByVal __ctrl As ValidationSettings)
        __ctrl.ErrorText = "Error has occurred"
        Me.__BuildControl__control20(__ctrl.ErrorImage)
        Me.__BuildControl__control21(__ctrl.ErrorFrameStyle)
    End Sub

    ''' <summary>
    ''' Items show the Name column and carry the ID column as their value, and ValueType Integer
    ''' makes Value come back as an Integer. SelectedIndex 0 preselects the first row the query
    ''' returns, and because the query has no ORDER BY, the database decides which project that is.
    ''' </summary>
    Private Function __BuildControlcbProject() As ASPxComboBox
        Dim __ctrl As ASPxComboBox = New ASPxComboBox()
        Me.cbProject = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "cbProject"
        __ctrl.Width = New Unit(150, UnitType.Pixel)
        __ctrl.DataSourceID = "dsProjects"
        __ctrl.TextField = "Name"
        __ctrl.ValueField = "ID"
        __ctrl.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
        __ctrl.CssPostfix = "BlackGlass"
        __ctrl.ImageFolder = "~/App_Themes/BlackGlass/{0}/"
        __ctrl.ValueType = GetType(Integer)
        __ctrl.SelectedIndex = 0
        Me.__BuildControl__control18(__ctrl.ButtonStyle)
        Me.__BuildControl__control19(__ctrl.ValidationSettings)
        Return __ctrl
    End Function

    ''' <summary>
    ''' Visible False means the check box is not rendered at all, so it posts no value back while
    ''' hidden.
    ''' </summary>
    Private Function __BuildControlchbxRemember() As System.Web.UI.WebControls.CheckBox
        Dim __ctrl As System.Web.UI.WebControls.CheckBox = New System.Web.UI.WebControls.CheckBox()
        Me.chbxRemember = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "chbxRemember"
        __ctrl.Text = "Remember me ?"
        __ctrl.Visible = False
        Return __ctrl
    End Function

    Private Function __BuildControlbtnLogIn() As ASPxButton
        Dim __ctrl As ASPxButton = New ASPxButton()
        Me.btnLogIn = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "btnLogIn"
        __ctrl.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
        __ctrl.CssPostfix = "BlackGlass"
        __ctrl.Height = New Unit(26, UnitType.Pixel)
        __ctrl.Text = "LogIn"
        __ctrl.Width = New Unit(77, UnitType.Pixel)
        Return __ctrl
    End Function

    Private Function __BuildControllblErrorMsg() As ASPxLabel
        Dim __ctrl As ASPxLabel = New ASPxLabel()
        Me.lblErrorMsg = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "lblErrorMsg"
        __ctrl.Text = "Invalid user name or password!"
        ' The message is present from the start but hidden; it shows only if other code sets
        ' Visible to True.
        __ctrl.Visible = False
        Return __ctrl
    End Function

    ''' <summary>
    ''' The div carries only whitespace; giving it a server ID lets code reach it at run time.
    ''' </summary>
    Private Function __BuildControlFrameDiv() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("div")
        Me.FrameDiv = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "FrameDiv"
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
        Return __ctrl
    End Function

    ''' <summary>
    ''' The order of AddParsedSubObject calls is the render order. The literal strings open and
    ''' close the table cells around each control, so moving a control means moving its surrounding
    ''' fragments with it, or the table markup breaks.
    ''' </summary>
    Private Sub __BuildControlContent1(ByVal __ctrl As Control)
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
        Dim projectsSource As SqlDataSource = Me.__BuildControldsProjects()
        parser.AddParsedSubObject(projectsSource)
        ' Emits a span of markup from the string resource set in FrameworkInitialize. The three
        ' spans used here are contiguous: offset 0 with length 317, offset 317 with length 574
        ' ending at 891, and offset 891 with length 292.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 317, True))
        Dim loginLabel As ASPxLabel = Me.__BuildControllblLogin()
        parser.AddParsedSubObject(loginLabel)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(317, 574, True))
        Dim loginNameLabel As ASPxLabel = Me.__BuildControllblLoginName()
        parser.AddParsedSubObject(loginNameLabel)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        </td>" & vbCrLf & "                        <td align=""left"">" & vbCrLf & "                            "))
        Dim userTextBox As ASPxTextBox = Me.__BuildControltbUser()
        parser.AddParsedSubObject(userTextBox)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        </td>" & vbCrLf & "                    </tr>" & vbCrLf & "                    <tr>" & vbCrLf & "                        <td valign=""middle"" align=""right"">" & vbCrLf & "                            "))
        Dim passwordLabel As ASPxLabel = Me.__BuildControllblPassword()
        parser.AddParsedSubObject(passwordLabel)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        </td>" & vbCrLf & "                        <td align=""left"">" & vbCrLf & "                            "))
        Dim passwordTextBox As ASPxTextBox = Me.__BuildControltbPass()
        parser.AddParsedSubObject(passwordTextBox)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        </td>" & vbCrLf & "                    </tr>" & vbCrLf & "                    <tr>" & vbCrLf & "                        <td valign=""middle"" align=""right"">" & vbCrLf & "                            "))
        Dim projectLabel As ASPxLabel = Me.__BuildControllblPassword0()
        parser.AddParsedSubObject(projectLabel)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        </td>" & vbCrLf & "                        <td align=""left"" style=""padding-left: 5px; padding-top: 4px;"">" & vbCrLf & "                            "))
        Dim projectComboBox As ASPxComboBox = Me.__BuildControlcbProject()
        parser.AddParsedSubObject(projectComboBox)
        ' This span ends right before the check box, and the next literal starts with </td>, so no
        ' whitespace is added after the check box.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(891, 292, True))
        Dim rememberCheckBox As System.Web.UI.WebControls.CheckBox = Me.__BuildControlchbxRemember()
        parser.AddParsedSubObject(rememberCheckBox)
        parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & "                    </tr>" & vbCrLf & "                    <tr>" & vbCrLf & "                        <td align=""right"">" & vbCrLf & "                        </td>" & vbCrLf & "                        <td align=""left"" style=""padding-left: 5px; padding-top: 10px;"">" & vbCrLf & "                            "))
        Dim loginButton As ASPxButton = Me.__BuildControlbtnLogIn()
        parser.AddParsedSubObject(loginButton)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        </td>" & vbCrLf & "                    </tr>" & vbCrLf & "                    <tr>" & vbCrLf & "                        <td align=""center"" colspan=""2"">" & vbCrLf & "                            <br />" & vbCrLf & "                            "))
        Dim errorLabel As ASPxLabel = Me.__BuildControllblErrorMsg()
        parser.AddParsedSubObject(errorLabel)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        </td>" & vbCrLf & "                    </tr>" & vbCrLf & "                    <tr>" & vbCrLf & "                        <td align=""center"" colspan=""2"">" & vbCrLf & "                            "))
        Dim frame As HtmlGenericControl = Me.__BuildControlFrameDiv()
        parser.AddParsedSubObject(frame)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        </td>" & vbCrLf & "                    </tr>" & vbCrLf & "                </table>" & vbCrLf & "            </td>" & vbCrLf & "        </tr>" & vbCrLf & "    </table>" & vbCrLf))
    End Sub

    ''' <summary>
    ''' The master page file is set while the tree is built, before the master page is loaded. The
    ''' content template is only registered here; it runs when the master page instantiates
    ''' ContentPlaceHolder1.
    ''' </summary>
    Private Sub __BuildControlTree(ByVal __ctrl As login_aspx)
        __ctrl.MasterPageFile = "~/Main.master"
        Me.InitializeCulture()
        Me.AddContentTemplate("ContentPlaceHolder1", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControlContent1)))
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf))
    End Sub

    ''' <summary>
    ''' The constructor has already filled the shared fields. SetStringResourcePointer must come
    ''' before __BuildControlTree, because the resource-based literals read from that pointer.
    ''' </summary>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        Me.SetStringResourcePointer(login_aspx.__stringResource, 0)
        Me.__BuildControlTree(Me)
        Me.AddWrappedFileDependencies(login_aspx.__fileDependencies)
        ' Request validation makes the form, query string and cookie collections be checked when
        ' they are accessed.
        Me.Request.ValidateInput()
    End Sub

    ''' <summary>
    ''' Returns a fixed value; the framework uses a page's type hash code when it validates view
    ''' state.
    ''' </summary>
    Public Overrides Function GetTypeHashCode() As Integer
        Return 1386600639
    End Function

    ''' <summary>
    ''' Delegates to the base page, which runs the whole page life cycle for the request.
    ''' </summary>
    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
