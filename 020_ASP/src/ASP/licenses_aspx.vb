' Builds the Licenses page's control tree at run time. The constructor loads the shared string
' resource and file dependency list once. FrameworkInitialize points the page at that resource and
' calls __BuildControlTree, which sets the master page and fills ContentPlaceHolder1 through
' __BuildControlContent1. That method interleaves literal markup with a SqlDataSource, two labels,
' a help link and an edit-mode DetailsView. The DetailsView reads and writes the LicenseKey row
' through dsLicenseKey, and its edit template hands the text box value back as the Value update
' parameter.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports DevExpress.Web.ASPxClasses
Imports DevExpress.Web.ASPxEditors
Imports ValidationSettings = DevExpress.Web.ASPxEditors.ValidationSettings

Namespace ASP

    ''' <summary>
    ''' Inherits the Licenses code-behind, so the fields assigned here (dsLicenseKey, lblLogin,
    ''' hlHelp, dvEdit, lblNumberLicenses) are the ones its DataBound and Load handlers read.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()> _
    Public Class licenses_aspx
        Inherits Global.Licenses
        Implements System.Web.IHttpHandler

        ''' <summary>
        ''' These Shared fields are filled by the first constructor call, and every later instance
        ''' reuses them.
        ''' </summary>
        Private Shared __initialized As Boolean
        Private Shared __stringResource As Object
        Private Shared __fileDependencies As Object

        Public Sub New()
            MyBase.New()
            Me.AppRelativeVirtualPath = "~/Licenses.aspx"
            ' Only the first instance runs this block, because __initialized stays True
            ' afterwards.
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                ' Dim with upper bound 3 gives four slots, indexes 0 to 3: the page, the master
                ' page and both code-behind files.
                Dim dependencies(3) As String
                dependencies(0) = "~/Licenses.aspx"
                dependencies(1) = "~/Main.master"
                dependencies(2) = "~/Main.master.vb"
                dependencies(3) = "~/Licenses.aspx.vb"
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False means Page_* methods are not wired by name, so the handlers in Licenses
        ''' rely on their Handles clauses.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        Private Function __BuildControl__control3() As Parameter
            Dim __ctrl As New Parameter()
            __ctrl.Name = "Value"
            Return __ctrl
        End Function

        Private Sub __BuildControl__control2(ByVal __ctrl As ParameterCollection)
            Dim valueParameter As Parameter = Me.__BuildControl__control3()
            __ctrl.Add(valueParameter)
        End Sub

        ''' <summary>
        ''' Select and update both target only the System row whose Name is 'LicenseKey', so the
        ''' DetailsView shows and saves a single value. The connection string is read from
        ''' configuration each time the control is built.
        ''' </summary>
        Private Function __BuildControldsLicenseKey() As SqlDataSource
            Dim __ctrl As New SqlDataSource()
            Me.dsLicenseKey = __ctrl
            __ctrl.TemplateControl = Me
            __ctrl.ID = "dsLicenseKey"
            __ctrl.SelectCommand = "SELECT Value FROM System WHERE Name = 'LicenseKey'"
            __ctrl.UpdateCommand = "UPDATE System SET Value = @Value WHERE (Name = 'LicenseKey')"
            Me.__BuildControl__control2(__ctrl.UpdateParameters)
            __ctrl.ConnectionString = System.Convert.ToString(System.Web.Compilation.ConnectionStringsExpressionBuilder.GetConnectionString("IssueTrackingConnectionString"), System.Globalization.CultureInfo.CurrentCulture)
            Return __ctrl
        End Function

        Private Function __BuildControllblLogin() As ASPxLabel
            Dim __ctrl As New ASPxLabel()
            Me.lblLogin = __ctrl
            __ctrl.TemplateControl = Me
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "lblLogin"
            __ctrl.Text = "Options \ Licenses"
            __ctrl.Font.Size = New FontUnit(New Unit(11.0R, UnitType.Point))
            __ctrl.Font.Bold = True
            Return __ctrl
        End Function

        Private Function __BuildControlhlHelp() As ASPxHyperLink
            Dim __ctrl As New ASPxHyperLink()
            Me.hlHelp = __ctrl
            __ctrl.TemplateControl = Me
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.Target = "_blank"
            __ctrl.ID = "hlHelp"
            __ctrl.NavigateUrl = "http://www.vendor-help.example/Products/ITM/Documentation.aspx"
            __ctrl.Text = "Online Help"
            Return __ctrl
        End Function

        ''' <summary>
        ''' Width 200 px is set first, but control23 later sets 100 px on the same FieldHeaderStyle,
        ''' so headers end up 100 px wide.
        ''' </summary>
        Private Sub __BuildControl__control4(ByVal __ctrl As TableItemStyle)
            __ctrl.Width = New Unit(200.0R, UnitType.Pixel)
        End Sub

        Private Sub __BuildControl__control5(ByVal __ctrl As TableItemStyle)
            __ctrl.Height = New Unit(30.0R, UnitType.Pixel)
            __ctrl.VerticalAlign = VerticalAlign.Middle
        End Sub

        ''' <summary>
        ''' An empty license key fails validation and shows this message in place of saving.
        ''' </summary>
        Private Sub __BuildControl__control11(ByVal __ctrl As RequiredFieldValidationPattern)
            __ctrl.IsRequired = True
            __ctrl.ErrorText = "The field is required."
        End Sub

        Private Sub __BuildControl__control13(ByVal __ctrl As Paddings)
            __ctrl.Padding = New Unit(3.0R, UnitType.Pixel)
            __ctrl.PaddingLeft = New Unit(4.0R, UnitType.Pixel)
        End Sub

        Private Sub __BuildControl__control14(ByVal __ctrl As BackgroundImage)
            __ctrl.ImageUrl = "~/Images/bgError.png"
        End Sub

        Private Sub __BuildControl__control15(ByVal __ctrl As BorderWrapper)
            __ctrl.BorderColor = System.Drawing.Color.FromArgb(253, 77, 62)
            __ctrl.BorderStyle = System.Web.UI.WebControls.BorderStyle.Solid
            __ctrl.BorderWidth = New Unit(1.0R, UnitType.Pixel)
        End Sub

        Private Sub __BuildControl__control16(ByVal __ctrl As Paddings)
            __ctrl.PaddingRight = New Unit(3.0R, UnitType.Pixel)
        End Sub

        ''' <summary>
        ''' Red text, 3 px padding with 4 px on the left, a background image and a 1 px solid border
        ''' in RGB(253, 77, 62) frame the error shown under ErrorDisplayMode.Text.
        ''' </summary>
        Private Sub __BuildControl__control12(ByVal __ctrl As ErrorFrameStyle)
            __ctrl.ForeColor = System.Drawing.Color.Red
            Me.__BuildControl__control13(__ctrl.Paddings)
            Me.__BuildControl__control14(__ctrl.BackgroundImage)
            Me.__BuildControl__control15(__ctrl.Border)
            Me.__BuildControl__control16(__ctrl.ErrorTextPaddings)
        End Sub

        Private Sub __BuildControl__control10(ByVal __ctrl As ValidationSettings)
            __ctrl.ErrorDisplayMode = ErrorDisplayMode.Text
            __ctrl.CausesValidation = True
            __ctrl.EnableCustomValidation = True
            Me.__BuildControl__control11(__ctrl.RequiredField)
            Me.__BuildControl__control12(__ctrl.ErrorFrameStyle)
        End Sub

        ''' <summary>
        ''' The ID tbxLicenseKey must match the FindControl lookup in __ExtractValues__control8, or
        ''' the edited key is never read back.
        ''' </summary>
        Private Function __BuildControl__control9() As ASPxTextBox
            Dim __ctrl As New ASPxTextBox()
            __ctrl.TemplateControl = Me
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "tbxLicenseKey"
            __ctrl.Width = New Unit(197.0R, UnitType.Pixel)
            Me.__BuildControl__control10(__ctrl.ValidationSettings)
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control9
            Return __ctrl
        End Function

        ''' <summary>
        ''' Me.Eval reads "Value" from the data item of the DetailsView row being bound. When there
        ''' is no data item, for example when the select returns no row, Text keeps its previous
        ''' value.
        ''' </summary>
        Public Sub __DataBinding__control9(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim target As ASPxTextBox = CType(sender, ASPxTextBox)
            Dim Container As IDataItemContainer = CType(target.BindingContainer, IDataItemContainer)
            If Me.Page.GetDataItem() IsNot Nothing Then
                target.Text = System.Convert.ToString(Me.Eval("Value"), System.Globalization.CultureInfo.CurrentCulture)
            End If
        End Sub

        ''' <summary>
        ''' Runs each time the edit template is instantiated and adds the text box between two
        ''' whitespace literals.
        ''' </summary>
        Private Sub __BuildControl__control8(ByVal __ctrl As Control)
            Dim licenseKeyBox As ASPxTextBox
            Dim __parser As IParserAccessor = __ctrl
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        "))
            licenseKeyBox = Me.__BuildControl__control9()
            __parser.AddParsedSubObject(licenseKeyBox)
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    "))
        End Sub

        ''' <summary>
        ''' Called on update to collect two-way values. It maps tbxLicenseKey.Text to the key
        ''' "Value", which the DetailsView passes as the Value update parameter. If the box is not
        ''' found, it returns an empty dictionary.
        ''' </summary>
        Public Function __ExtractValues__control8(ByVal __container As Control) As System.Collections.Specialized.IOrderedDictionary
            Dim __table As System.Collections.Specialized.OrderedDictionary
            Dim licenseKeyBox As ASPxTextBox = CType(__container.FindControl("tbxLicenseKey"), ASPxTextBox)
            __table = New System.Collections.Specialized.OrderedDictionary()
            If licenseKeyBox IsNot Nothing Then
                __table("Value") = licenseKeyBox.Text
            End If
            Return __table
        End Function

        Private Sub __BuildControl__control17(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Right
        End Sub

        Private Function __BuildControl__control7() As TemplateField
            Dim __ctrl As New TemplateField()
            ' Pairing the build method with the extract method makes this a two-way template.
            ' Without the extract method, updates would receive no Value.
            __ctrl.EditItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control8), New ExtractTemplateValuesMethod(AddressOf Me.__ExtractValues__control8))
            ' ChrW(160) is a non-breaking space, so the gap after the colon is kept in the
            ' rendered header cell.
            __ctrl.HeaderText = "LicenseKey:" & ChrW(160)
            __ctrl.SortExpression = "Value"
            Me.__BuildControl__control17(__ctrl.HeaderStyle)
            Return __ctrl
        End Function

        Private Function __BuildControl__control20() As ASPxButton
            Dim __ctrl As New ASPxButton()
            __ctrl.TemplateControl = Me
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "btnSave"
            ' CommandName "Update" bubbles to the DetailsView. The view then gathers template
            ' values and runs dsLicenseKey's UpdateCommand.
            __ctrl.CommandName = "Update"
            __ctrl.Text = "Save"
            __ctrl.Width = New Unit(60.0R, UnitType.Pixel)
            __ctrl.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            __ctrl.CssPostfix = "BlackGlass"
            Return __ctrl
        End Function

        Private Function __BuildControl__control21() As ASPxButton
            Dim __ctrl As New ASPxButton()
            __ctrl.TemplateControl = Me
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "btnCancel"
            ' "Cancel" makes the DetailsView return to its DefaultMode, which is Edit here, so the
            ' form stays editable.
            __ctrl.CommandName = "Cancel"
            __ctrl.Text = "Cancel"
            __ctrl.Width = New Unit(60.0R, UnitType.Pixel)
            __ctrl.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            __ctrl.CssPostfix = "BlackGlass"
            Return __ctrl
        End Function

        Private Sub __BuildControl__control19(ByVal __ctrl As Control)
            Dim saveButton As ASPxButton
            Dim cancelButton As ASPxButton
            Dim __parser As IParserAccessor = __ctrl
            ' The resource slices are contiguous. The first covers offsets 0 to 329, and the
            ' second starts at 329 with length 258, ending at 587. That is exactly where the
            ' content slices in __BuildControlContent1 begin.
            __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 329, True))
            saveButton = Me.__BuildControl__control20()
            __parser.AddParsedSubObject(saveButton)
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                                </td>" & vbCrLf & "                                                                <td>" & vbCrLf & "                                                                    "))
            cancelButton = Me.__BuildControl__control21()
            __parser.AddParsedSubObject(cancelButton)
            __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(329, 258, True))
        End Sub

        Private Sub __BuildControl__control22(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Right
            __ctrl.Height = New Unit(50.0R, UnitType.Pixel)
        End Sub

        Private Function __BuildControl__control18() As TemplateField
            Dim __ctrl As New TemplateField()
            ' No extract method is passed because the buttons carry no bound values.
            __ctrl.EditItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control19), Nothing)
            Me.__BuildControl__control22(__ctrl.HeaderStyle)
            Return __ctrl
        End Function

        ''' <summary>
        ''' The add order fixes the row order: the license key row first, then the Save/Cancel row.
        ''' </summary>
        Private Sub __BuildControl__control6(ByVal __ctrl As DataControlFieldCollection)
            Dim licenseKeyField As TemplateField = Me.__BuildControl__control7()
            __ctrl.Add(licenseKeyField)
            Dim buttonsField As TemplateField = Me.__BuildControl__control18()
            __ctrl.Add(buttonsField)
        End Sub

        Private Sub __BuildControl__control23(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Right
            __ctrl.Width = New Unit(100.0R, UnitType.Pixel)
        End Sub

        ''' <summary>
        ''' AutoGenerateRows False limits the rows to the two template fields. DefaultMode Edit
        ''' shows the row editable without a separate Edit command. DataSourceID resolves
        ''' "dsLicenseKey" by ID among the sibling controls of the content template.
        ''' </summary>
        Private Function __BuildControldvEdit() As DetailsView
            Dim __ctrl As New DetailsView()
            Me.dvEdit = __ctrl
            __ctrl.TemplateControl = Me
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "dvEdit"
            __ctrl.AutoGenerateRows = False
            __ctrl.DataSourceID = "dsLicenseKey"
            __ctrl.Height = New Unit(50.0R, UnitType.Pixel)
            __ctrl.Width = New Unit(100.0R, UnitType.Percentage)
            __ctrl.DefaultMode = DetailsViewMode.Edit
            __ctrl.BorderWidth = New Unit(0.0R, UnitType.Pixel)
            Me.__BuildControl__control4(__ctrl.FieldHeaderStyle)
            Me.__BuildControl__control23(__ctrl.FieldHeaderStyle)
            Me.__BuildControl__control5(__ctrl.RowStyle)
            Me.__BuildControl__control6(__ctrl.Fields)
            Return __ctrl
        End Function

        ''' <summary>
        ''' The DataBound handler in Licenses replaces this placeholder text with the license count.
        ''' </summary>
        Private Function __BuildControllblNumberLicenses() As ASPxLabel
            Dim __ctrl As New ASPxLabel()
            Me.lblNumberLicenses = __ctrl
            __ctrl.TemplateControl = Me
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "lblNumberLicenses"
            __ctrl.Text = "Number Licenses: "
            Return __ctrl
        End Function

        ''' <summary>
        ''' Render order follows the order of the AddParsedSubObject calls. The resource slices
        ''' chain end to start: 587 + 1021 = 1608, 1608 + 1028 = 2636, 2636 + 278 = 2914. Markup
        ''' therefore comes out unbroken around each control.
        ''' </summary>
        Private Sub __BuildControlContent1(ByVal __ctrl As Control)
            Dim licenseKeySource As SqlDataSource
            Dim loginLabel As ASPxLabel
            Dim helpLink As ASPxHyperLink
            Dim editView As DetailsView
            Dim numberLicensesLabel As ASPxLabel
            Dim __parser As IParserAccessor = __ctrl
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            licenseKeySource = Me.__BuildControldsLicenseKey()
            __parser.AddParsedSubObject(licenseKeySource)
            __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(587, 1021, True))
            loginLabel = Me.__BuildControllblLogin()
            __parser.AddParsedSubObject(loginLabel)
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                </td>" & vbCrLf & "                                                <td align=""right"">" & vbCrLf & "                                                    "))
            helpLink = Me.__BuildControlhlHelp()
            __parser.AddParsedSubObject(helpLink)
            __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(1608, 1028, True))
            editView = Me.__BuildControldvEdit()
            __parser.AddParsedSubObject(editView)
            __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(2636, 278, True))
            numberLicensesLabel = Me.__BuildControllblNumberLicenses()
            __parser.AddParsedSubObject(numberLicensesLabel)
            __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(2914, 284, True))
        End Sub

        ''' <summary>
        ''' The content template is registered under "ContentPlaceHolder1" and is placed only if the
        ''' master page has a placeholder with that ID.
        ''' </summary>
        Private Sub __BuildControlTree(ByVal __ctrl As licenses_aspx)
            __ctrl.MasterPageFile = "~/Main.master"
            Me.InitializeCulture()
            Me.AddContentTemplate("ContentPlaceHolder1", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControlContent1)))
            Dim __parser As IParserAccessor = __ctrl
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        End Sub

        ''' <summary>
        ''' SetStringResourcePointer must run before __BuildControlTree, because every
        ''' CreateResourceBasedLiteralControl call reads from that resource. ValidateInput turns on
        ''' request validation for form, query string and cookie values as they are accessed.
        ''' </summary>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.SetStringResourcePointer(__stringResource, 0)
            Me.__BuildControlTree(Me)
            Me.AddWrappedFileDependencies(__fileDependencies)
            Me.Request.ValidateInput()
        End Sub

        ''' <summary>
        ''' Returns a fixed hash for this page type, which the page framework uses when handling
        ''' view state.
        ''' </summary>
        Public Overrides Function GetTypeHashCode() As Integer
            Return 1872917189
        End Function

        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
