Option Explicit On   
Option Strict On   
Imports System.Drawing
Imports System.Data.SqlClient
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports DevExpress.Web.ASPxEditors
Imports ValidationSettings = DevExpress.Web.ASPxEditors.ValidationSettings
Imports DevExpress.Web.ASPxClasses


Namespace ASP
<System.Runtime.CompilerServices.CompilerGlobalScope()> _
Partial Public Class changepass_aspx
    Inherits Global.ChangePass
    Implements System.Web.IHttpHandler

    ''' <summary>
    ''' Shared across every instance of the page class. It becomes True after the first constructor
    ''' run has loaded the string resource and the dependency list, so later instances skip that
    ''' work.
    ''' </summary>
    Private Shared __initialized As Boolean

    ''' <summary>
    ''' Holds the block of literal markup text. It is read once, and FrameworkInitialize then hands
    ''' it to every instance. The offset and length pairs in __BuildControlContent1 index into this
    ''' block.
    ''' </summary>
    Private Shared __stringResource As Object

    ''' <summary>
    ''' The wrapped file-dependency list is built once from the four paths in the constructor.
    ''' FrameworkInitialize attaches it to every instance, so a change to any of those files
    ''' invalidates the page.
    ''' </summary>
    Private Shared __fileDependencies As Object

    ''' <summary>
    ''' AppRelativeVirtualPath is set first because ReadStringResource and
    ''' GetWrappedFileDependencies work from the page's own location.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.AppRelativeVirtualPath = "~/ChangePass.aspx"
        ' Only the first instance fills the shared fields. Every instance still sets its own
        ' virtual path and script timeout.
        If (changepass_aspx.__initialized = False) Then
            changepass_aspx.__stringResource = Me.ReadStringResource()
            ' New String(3) allocates four slots, indices 0 to 3, matching the four paths filled
            ' below. Adding a fifth dependency means raising this bound to 4.
            Dim dependencies() As String = New String(3) {}
            dependencies(0) = "~/ChangePass.aspx"
            dependencies(1) = "~/Main.master"
            dependencies(2) = "~/Main.master.vb"
            dependencies(3) = "~/ChangePass.aspx.vb"
            changepass_aspx.__fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            changepass_aspx.__initialized = True
        End If
        ' ScriptTimeout is measured in seconds. It is set on each construction, not only on the
        ' first.
        Me.Server.ScriptTimeout = 30000000
    End Sub

    ''' <summary>
    ''' Returning False means page events such as Load are not hooked up by method name. Any
    ''' page-level handler has to be attached explicitly, for example with a Handles clause.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
        Get
            Return False
        End Get
    End Property

    Private Function __BuildControl__control3() As Parameter
        Dim __ctrl As Parameter = New Parameter()
        __ctrl.Name = "original_ID"
        __ctrl.Type = System.TypeCode.Int32
        Return __ctrl
    End Function

    ''' <summary>
    ''' Object type binds the old password value as it comes, with no conversion.
    ''' </summary>
    Private Function __BuildControl__control4() As Parameter
        Dim __ctrl As Parameter = New Parameter()
        __ctrl.Name = "original_Pass"
        __ctrl.Type = System.TypeCode.Object
        Return __ctrl
    End Function

    ''' <summary>
    ''' Fills DeleteParameters with original_ID and then original_Pass, the two names the DELETE
    ''' text refers to.
    ''' </summary>
    Private Sub __BuildControl__control2(ByVal __ctrl As ParameterCollection)
        Dim idParameter As Parameter = Me.__BuildControl__control3()
        __ctrl.Add(idParameter)
        Dim passParameter As Parameter = Me.__BuildControl__control4()
        __ctrl.Add(passParameter)
    End Sub

    Private Function __BuildControl__control6() As Parameter
        Dim __ctrl As Parameter = New Parameter()
        __ctrl.Name = "Pass"
        __ctrl.Type = System.TypeCode.Object
        Return __ctrl
    End Function

    ''' <summary>
    ''' A separate Parameter instance from the one used for delete. The two collections never share
    ''' objects, so a type change must be made in both builders.
    ''' </summary>
    Private Function __BuildControl__control7() As Parameter
        Dim __ctrl As Parameter = New Parameter()
        __ctrl.Name = "original_ID"
        __ctrl.Type = System.TypeCode.Int32
        Return __ctrl
    End Function

    Private Function __BuildControl__control8() As Parameter
        Dim __ctrl As Parameter = New Parameter()
        __ctrl.Name = "original_Pass"
        __ctrl.Type = System.TypeCode.Object
        Return __ctrl
    End Function

    ''' <summary>
    ''' Update parameters in the order Pass, original_ID, original_Pass. Each is matched to the SQL
    ''' by name, so these names must agree with both the UPDATE text and the "original_{0}" format.
    ''' </summary>
    Private Sub __BuildControl__control5(ByVal __ctrl As ParameterCollection)
        Dim passParameter As Parameter = Me.__BuildControl__control6()
        __ctrl.Add(passParameter)
        Dim idParameter As Parameter = Me.__BuildControl__control7()
        __ctrl.Add(idParameter)
        Dim originalPassParameter As Parameter = Me.__BuildControl__control8()
        __ctrl.Add(originalPassParameter)
    End Sub

    Private Function __BuildControl__control10() As Parameter
        Dim __ctrl As Parameter = New Parameter()
        __ctrl.Name = "Pass"
        __ctrl.Type = System.TypeCode.Object
        Return __ctrl
    End Function

    ''' <summary>
    ''' InsertParameters holds only Pass. No ID value is supplied, since the INSERT text names only
    ''' the Pass column.
    ''' </summary>
    Private Sub __BuildControl__control9(ByVal __ctrl As ParameterCollection)
        Dim passParameter As Parameter = Me.__BuildControl__control10()
        __ctrl.Add(passParameter)
    End Sub

    ''' <summary>
    ''' Builds the data source that reads and writes the Users rows. It assigns the dsPasswords
    ''' field before configuring it, and it fills all three parameter collections.
    ''' </summary>
    Private Function __BuildControldsPasswords() As SqlDataSource
        Dim __ctrl As SqlDataSource = New SqlDataSource()
        Me.dsPasswords = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "dsPasswords"
        ' Returns every row's ID and Pass. There is no WHERE clause here.
        __ctrl.SelectCommand = "SELECT [ID], [Pass] FROM [Users]"
        ' With CompareAllValues and the "original_{0}" format, old values travel as original_ID
        ' and original_Pass, and both are tested in the WHERE clause. For example, if the stored
        ' Pass is "a" and original_Pass arrives as "b", the UPDATE matches zero rows and nothing
        ' changes.
        __ctrl.ConflictDetection = ConflictOptions.CompareAllValues
        __ctrl.DeleteCommand = "DELETE FROM [Users] WHERE [ID] = @original_ID AND [Pass] = @original_Pass"
        __ctrl.InsertCommand = "INSERT INTO [Users] ([Pass]) VALUES (@Pass)"
        __ctrl.OldValuesParameterFormatString = "original_{0}"
        __ctrl.UpdateCommand = "UPDATE [Users] SET [Pass] = @Pass WHERE [ID] = @original_ID AND [Pass] = @original_Pass"
        ' Each collection is filled by its own builder. Delete, update and insert each get fresh
        ' Parameter objects.
        Me.__BuildControl__control2(__ctrl.DeleteParameters)
        Me.__BuildControl__control5(__ctrl.UpdateParameters)
        Me.__BuildControl__control9(__ctrl.InsertParameters)
        ' The connection string is looked up by name in configuration each time this control is
        ' built, which happens for each page instance.
        __ctrl.ConnectionString = System.Convert.ToString(System.Web.Compilation.ConnectionStringsExpressionBuilder.GetConnectionString("IssueTrackingConnectionString"), System.Globalization.CultureInfo.CurrentCulture)
        Return __ctrl
    End Function

    ''' <summary>
    ''' Page heading label, shown in bold 11-point text.
    ''' </summary>
    Private Function __BuildControllblLogin() As ASPxLabel
        Dim __ctrl As ASPxLabel = New ASPxLabel()
        Me.lblLogin = __ctrl
        __ctrl.TemplateControl = Me
        ' The theme skin is applied before the properties below are set, so the explicit values
        ' that follow take precedence over the skin.
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "lblLogin"
        __ctrl.Text = "Options \ Change Password"
        __ctrl.Font.Size = New FontUnit(New Unit(11.0R, UnitType.Point))
        __ctrl.Font.Bold = True
        Return __ctrl
    End Function

    ''' <summary>
    ''' The help link opens in a new browser window because of Target "_blank".
    ''' </summary>
    Private Function __BuildControlhlHelp() As ASPxHyperLink
        Dim __ctrl As ASPxHyperLink = New ASPxHyperLink()
        Me.hlHelp = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.Target = "_blank"
        __ctrl.ID = "hlHelp"
        __ctrl.NavigateUrl = "http://www.vendor.example/Products/ITM/Documentation.aspx"
        __ctrl.Text = "Online Help"
        Return __ctrl
    End Function

    Private Function __BuildControllblOldPass() As ASPxLabel
        Dim __ctrl As ASPxLabel = New ASPxLabel()
        Me.lblOldPass = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "lblOldPass"
        __ctrl.Text = "Old Password: "
        Return __ctrl
    End Function

    ''' <summary>
    ''' Required-field rule for the old-password box. Empty input fails validation and shows this
    ''' error text.
    ''' </summary>
    Private Sub __BuildControl__control12(ByVal __ctrl As RequiredFieldValidationPattern)
        __ctrl.ErrorText = "Please enter Password!"
        __ctrl.IsRequired = True
    End Sub

    ''' <summary>
    ''' Inner padding of the error frame: 3px on all sides, with the left side then overridden to
    ''' 4px.
    ''' </summary>
    Private Sub __BuildControl__control14(ByVal __ctrl As Paddings)
        __ctrl.Padding = New Unit(3.0R, UnitType.Pixel)
        __ctrl.PaddingLeft = New Unit(4.0R, UnitType.Pixel)
    End Sub

    Private Sub __BuildControl__control15(ByVal __ctrl As BackgroundImage)
        __ctrl.ImageUrl = "~/Images/bgError.png"
    End Sub

    ''' <summary>
    ''' Solid 1px border drawn around the error frame.
    ''' </summary>
    Private Sub __BuildControl__control16(ByVal __ctrl As BorderWrapper)
        __ctrl.BorderColor = Color.FromArgb(253, 77, 62)
        __ctrl.BorderStyle = System.Web.UI.WebControls.BorderStyle.Solid
        __ctrl.BorderWidth = New Unit(1.0R, UnitType.Pixel)
    End Sub

    Private Sub __BuildControl__control17(ByVal __ctrl As Paddings)
        __ctrl.PaddingRight = New Unit(3.0R, UnitType.Pixel)
    End Sub

    ''' <summary>
    ''' Assembles the error frame style: red text, padding, a background image, the border, and
    ''' extra right padding beside the error text.
    ''' </summary>
    Private Sub __BuildControl__control13(ByVal __ctrl As ErrorFrameStyle)
        __ctrl.ForeColor = Color.Red
        Me.__BuildControl__control14(__ctrl.Paddings)
        Me.__BuildControl__control15(__ctrl.BackgroundImage)
        Me.__BuildControl__control16(__ctrl.Border)
        Me.__BuildControl__control17(__ctrl.ErrorTextPaddings)
    End Sub

    ''' <summary>
    ''' ImageWithText shows both an error icon and the message next to the editor. The required rule
    ''' and the frame style are then applied.
    ''' </summary>
    Private Sub __BuildControl__control11(ByVal __ctrl As ValidationSettings)
        __ctrl.ErrorDisplayMode = ErrorDisplayMode.ImageWithText
        Me.__BuildControl__control12(__ctrl.RequiredField)
        Me.__BuildControl__control13(__ctrl.ErrorFrameStyle)
    End Sub

    ''' <summary>
    ''' Old-password box. Input is masked, capped at 128 characters, and carries the validation
    ''' chain built above.
    ''' </summary>
    Private Function __BuildControltbOldPass() As ASPxTextBox
        Dim __ctrl As ASPxTextBox = New ASPxTextBox()
        Me.tbOldPass = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "tbOldPass"
        __ctrl.Width = New Unit(200.0R, UnitType.Pixel)
        __ctrl.MaxLength = 128
        __ctrl.Password = True
        Me.__BuildControl__control11(__ctrl.ValidationSettings)
        Return __ctrl
    End Function

    Private Function __BuildControllblNewPass() As ASPxLabel
        Dim __ctrl As ASPxLabel = New ASPxLabel()
        Me.lblNewPass = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "lblNewPass"
        __ctrl.Text = "New Password: "
        Return __ctrl
    End Function

    ''' <summary>
    ''' Same required rule, this time for the new-password box. Each of the three boxes has its own
    ''' copy of this chain, so a wording or style change has to be repeated in all three.
    ''' </summary>
    Private Sub __BuildControl__control19(ByVal __ctrl As RequiredFieldValidationPattern)
        __ctrl.ErrorText = "Please enter Password!"
        __ctrl.IsRequired = True
    End Sub

    Private Sub __BuildControl__control21(ByVal __ctrl As Paddings)
        __ctrl.Padding = New Unit(3.0R, UnitType.Pixel)
        __ctrl.PaddingLeft = New Unit(4.0R, UnitType.Pixel)
    End Sub

    Private Sub __BuildControl__control22(ByVal __ctrl As BackgroundImage)
        __ctrl.ImageUrl = "~/Images/bgError.png"
    End Sub

    Private Sub __BuildControl__control23(ByVal __ctrl As BorderWrapper)
        __ctrl.BorderColor = Color.FromArgb(253, 77, 62)
        __ctrl.BorderStyle = System.Web.UI.WebControls.BorderStyle.Solid
        __ctrl.BorderWidth = New Unit(1.0R, UnitType.Pixel)
    End Sub

    Private Sub __BuildControl__control24(ByVal __ctrl As Paddings)
        __ctrl.PaddingRight = New Unit(3.0R, UnitType.Pixel)
    End Sub

    ''' <summary>
    ''' Error frame for the new-password box, with values identical to the old-password frame.
    ''' </summary>
    Private Sub __BuildControl__control20(ByVal __ctrl As ErrorFrameStyle)
        __ctrl.ForeColor = Color.Red
        Me.__BuildControl__control21(__ctrl.Paddings)
        Me.__BuildControl__control22(__ctrl.BackgroundImage)
        Me.__BuildControl__control23(__ctrl.Border)
        Me.__BuildControl__control24(__ctrl.ErrorTextPaddings)
    End Sub

    Private Sub __BuildControl__control18(ByVal __ctrl As ValidationSettings)
        __ctrl.ErrorDisplayMode = ErrorDisplayMode.ImageWithText
        Me.__BuildControl__control19(__ctrl.RequiredField)
        Me.__BuildControl__control20(__ctrl.ErrorFrameStyle)
    End Sub

    ''' <summary>
    ''' New-password box. Width, MaxLength, masking and validation mirror tbOldPass.
    ''' </summary>
    Private Function __BuildControltbPass() As ASPxTextBox
        Dim __ctrl As ASPxTextBox = New ASPxTextBox()
        Me.tbPass = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "tbPass"
        __ctrl.Width = New Unit(200.0R, UnitType.Pixel)
        __ctrl.MaxLength = 128
        __ctrl.Password = True
        Me.__BuildControl__control18(__ctrl.ValidationSettings)
        Return __ctrl
    End Function

    Private Function __BuildControllblRetype() As ASPxLabel
        Dim __ctrl As ASPxLabel = New ASPxLabel()
        Me.lblRetype = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "lblRetype"
        __ctrl.Text = "Retype Password: "
        Return __ctrl
    End Function

    ''' <summary>
    ''' Required rule for the retype box.
    ''' </summary>
    Private Sub __BuildControl__control26(ByVal __ctrl As RequiredFieldValidationPattern)
        __ctrl.ErrorText = "Please enter Password!"
        __ctrl.IsRequired = True
    End Sub

    Private Sub __BuildControl__control28(ByVal __ctrl As Paddings)
        __ctrl.Padding = New Unit(3.0R, UnitType.Pixel)
        __ctrl.PaddingLeft = New Unit(4.0R, UnitType.Pixel)
    End Sub

    Private Sub __BuildControl__control29(ByVal __ctrl As BackgroundImage)
        __ctrl.ImageUrl = "~/Images/bgError.png"
    End Sub

    Private Sub __BuildControl__control30(ByVal __ctrl As BorderWrapper)
        __ctrl.BorderColor = Color.FromArgb(253, 77, 62)
        __ctrl.BorderStyle = System.Web.UI.WebControls.BorderStyle.Solid
        __ctrl.BorderWidth = New Unit(1.0R, UnitType.Pixel)
    End Sub

    Private Sub __BuildControl__control31(ByVal __ctrl As Paddings)
        __ctrl.PaddingRight = New Unit(3.0R, UnitType.Pixel)
    End Sub

    ''' <summary>
    ''' Error frame for the retype box, again with the same values as the other two.
    ''' </summary>
    Private Sub __BuildControl__control27(ByVal __ctrl As ErrorFrameStyle)
        __ctrl.ForeColor = Color.Red
        Me.__BuildControl__control28(__ctrl.Paddings)
        Me.__BuildControl__control29(__ctrl.BackgroundImage)
        Me.__BuildControl__control30(__ctrl.Border)
        Me.__BuildControl__control31(__ctrl.ErrorTextPaddings)
    End Sub

    Private Sub __BuildControl__control25(ByVal __ctrl As ValidationSettings)
        __ctrl.ErrorDisplayMode = ErrorDisplayMode.ImageWithText
        Me.__BuildControl__control26(__ctrl.RequiredField)
        Me.__BuildControl__control27(__ctrl.ErrorFrameStyle)
    End Sub

    ''' <summary>
    ''' Retype box, configured the same way as the other two password boxes.
    ''' </summary>
    Private Function __BuildControltbPass2() As ASPxTextBox
        Dim __ctrl As ASPxTextBox = New ASPxTextBox()
        Me.tbPass2 = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "tbPass2"
        __ctrl.Width = New Unit(200.0R, UnitType.Pixel)
        __ctrl.MaxLength = 128
        __ctrl.Password = True
        Me.__BuildControl__control25(__ctrl.ValidationSettings)
        Return __ctrl
    End Function

    ''' <summary>
    ''' CommandName "Update" travels with the button's command event. The button validates by
    ''' default, so all three required fields must be non-empty before the postback is processed.
    ''' </summary>
    Private Function __BuildControlbtnUpdate() As ASPxButton
        Dim __ctrl As ASPxButton = New ASPxButton()
        Me.btnUpdate = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "btnUpdate"
        __ctrl.CommandName = "Update"
        __ctrl.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
        __ctrl.CssPostfix = "BlackGlass"
        __ctrl.Text = "Update"
        __ctrl.Width = New Unit(68.0R, UnitType.Pixel)
        Return __ctrl
    End Function

    ''' <summary>
    ''' CausesValidation False lets Cancel post back even while the password boxes are empty.
    ''' </summary>
    Private Function __BuildControlbtnCancel() As ASPxButton
        Dim __ctrl As ASPxButton = New ASPxButton()
        Me.btnCancel = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "btnCancel"
        __ctrl.CausesValidation = False
        __ctrl.CommandName = "Cancel"
        __ctrl.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
        __ctrl.CssPostfix = "BlackGlass"
        __ctrl.Text = "Cancel"
        __ctrl.Width = New Unit(68.0R, UnitType.Pixel)
        Return __ctrl
    End Function

    ''' <summary>
    ''' Confirmation label. It starts hidden and is bold.
    ''' </summary>
    Private Function __BuildControllblMessage() As ASPxLabel
        Dim __ctrl As ASPxLabel = New ASPxLabel()
        Me.lblMessage = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "lblMessage"
        __ctrl.Font.Bold = True
        __ctrl.Text = "Data was updated."
        __ctrl.Visible = False
        Return __ctrl
    End Function

    ''' <summary>
    ''' Error label. It starts hidden and is shown in dark red with normal weight.
    ''' </summary>
    Private Function __BuildControllblError() As ASPxLabel
        Dim __ctrl As ASPxLabel = New ASPxLabel()
        Me.lblError = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "lblError"
        __ctrl.Font.Bold = False
        __ctrl.ForeColor = Color.FromArgb(192, 0, 0)
        __ctrl.Text = "Please enter correct old password!"
        __ctrl.Visible = False
        Return __ctrl
    End Function

    ''' <summary>
    ''' Builds the content placed into the master page's ContentPlaceHolder1. Controls are added in
    ''' render order, alternating literal markup with server controls, so moving a call moves that
    ''' element in the output.
    ''' </summary>
    Private Sub __BuildControlContent1(ByVal __ctrl As Control)
        Dim passwordsSource As SqlDataSource
        Dim updateButton, cancelButton As ASPxButton
        Dim messageLabel, errorLabel, loginLabel As ASPxLabel
        Dim helpLink As ASPxHyperLink
        Dim oldPassLabel As ASPxLabel
        Dim oldPassBox As ASPxTextBox
        Dim newPassLabel As ASPxLabel
        Dim newPassBox As ASPxTextBox
        Dim retypeLabel As ASPxLabel
        Dim retypeBox As ASPxTextBox
        Dim parser As IParserAccessor = __ctrl
        ' Each resource-based literal takes an offset and a length into the shared resource. Here
        ' 0+462 ends at 462, where the next slice starts; 462+1021 gives 1483, the third slice's
        ' start; 1483+1010 gives 2493, the fourth's start. The slices are contiguous, so changing
        ' one length shifts every later offset.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 462, True))
        passwordsSource = Me.__BuildControldsPasswords()
        ' The data source is added to the control tree like any other control, so it takes part in
        ' the page life cycle. It renders no visible markup.
        parser.AddParsedSubObject(passwordsSource)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(462, 1021, True))
        loginLabel = Me.__BuildControllblLogin()
        parser.AddParsedSubObject(loginLabel)
        ' Literal markup that closes the heading cell and opens the right-aligned cell holding the
        ' help link.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                </td>" & vbCrLf & "                                                <td align=""right"">" & vbCrLf & "                                                    "))
        helpLink = Me.__BuildControlhlHelp()
        parser.AddParsedSubObject(helpLink)
        ' Resource slice that spans the markup between the help link and the old-password label.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(1483, 1010, True))
        oldPassLabel = Me.__BuildControllblOldPass()
        parser.AddParsedSubObject(oldPassLabel)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                    <td colspan=""2"">" & vbCrLf & "                                        "))
        oldPassBox = Me.__BuildControltbOldPass()
        parser.AddParsedSubObject(oldPassBox)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td align=""right"">" & vbCrLf & "                                        "))
        newPassLabel = Me.__BuildControllblNewPass()
        parser.AddParsedSubObject(newPassLabel)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                    <td colspan=""2"">" & vbCrLf & "                                        "))
        newPassBox = Me.__BuildControltbPass()
        parser.AddParsedSubObject(newPassBox)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td align=""right"">" & vbCrLf & "                                        "))
        retypeLabel = Me.__BuildControllblRetype()
        parser.AddParsedSubObject(retypeLabel)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                    <td colspan=""2"">" & vbCrLf & "                                        "))
        retypeBox = Me.__BuildControltbPass2()
        parser.AddParsedSubObject(retypeBox)
        ' Resource slice from 2493, 558 characters long, covering the markup before the Update
        ' button.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(2493, 558, True))
        updateButton = Me.__BuildControlbtnUpdate()
        parser.AddParsedSubObject(updateButton)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                </td>" & vbCrLf & "                                                <td align=""right"" style=""height: 35px"">" & vbCrLf & "                                                    "))
        cancelButton = Me.__BuildControlbtnCancel()
        parser.AddParsedSubObject(cancelButton)
        ' Closes the button table. The message and error labels render below it, one after the
        ' other.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                </td>" & vbCrLf & "                                            </tr>" & vbCrLf & "                                        </table>" & vbCrLf & "                                        &nbsp;" & vbCrLf & "                                        "))
        messageLabel = Me.__BuildControllblMessage()
        parser.AddParsedSubObject(messageLabel)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
        errorLabel = Me.__BuildControllblError()
        parser.AddParsedSubObject(errorLabel)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                            </table>" & vbCrLf & "                        </td>" & vbCrLf & "                    </tr>" & vbCrLf & "                </table>" & vbCrLf & "            </td>" & vbCrLf & "        </tr>" & vbCrLf & "    </table>" & vbCrLf))
    End Sub

    ''' <summary>
    ''' The master page is set before anything else, since a master page must be assigned before
    ''' content templates are applied. InitializeCulture runs before any content is built.
    ''' </summary>
    Private Sub __BuildControlTree(ByVal __ctrl As changepass_aspx)
        __ctrl.MasterPageFile = "~/Main.master"
        Me.InitializeCulture()
        ' The template builder defers __BuildControlContent1 until the master page instantiates
        ' its placeholder. The string "ContentPlaceHolder1" must match the placeholder ID in the
        ' master.
        Me.AddContentTemplate("ContentPlaceHolder1", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControlContent1)))
        Dim parser As IParserAccessor = __ctrl
        ' Only a line break is added directly to the page. Its visible content arrives through the
        ' content template.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf))
    End Sub

    ''' <summary>
    ''' Order matters here: the resource pointer must be set before the tree is built, because
    ''' CreateResourceBasedLiteralControl reads from it. File dependencies are attached after the
    ''' tree is built.
    ''' </summary>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        Me.SetStringResourcePointer(changepass_aspx.__stringResource, 0)
        Me.__BuildControlTree(Me)
        Me.AddWrappedFileDependencies(changepass_aspx.__fileDependencies)
        ' Enables request validation, so form, query string and cookie values are checked for
        ' markup-like input when they are read.
        Me.Request.ValidateInput()
    End Sub

    ''' <summary>
    ''' Returns a fixed constant that identifies this page type.
    ''' </summary>
    Public Overrides Function GetTypeHashCode() As Integer
        Return -1149208060
    End Function

    ''' <summary>
    ''' Implements IHttpHandler by handing the whole request cycle to the base page.
    ''' </summary>
    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        MyBase.ProcessRequest(context)
    End Sub

End Class
End Namespace
