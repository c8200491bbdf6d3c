Imports System.Collections.Specialized
Imports System.Drawing
Imports System.Globalization
Imports System.Web.Compilation
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports DevExpress.Web.ASPxEditors
Imports ValidationSettings = DevExpress.Web.ASPxEditors.ValidationSettings

Namespace ASP
''' <summary>
''' Builds the Options page's user-profile editor in code: the page uses Main.master and fills its
''' ContentPlaceHolder1 with static HTML table markup around a SQL data source, a title label, a
''' help link, an edit-mode DetailsView and a hidden message label. The DetailsView is bound through
''' DataSourceID "dsUsers" to the SqlDataSource, which reads the Users table and writes changes with
''' an UPDATE keyed on the original ID. Each editable row is a TemplateField whose template creates
''' a validated ASPxTextBox, fills it from the data item on data binding and hands its value back
''' through an extractor. The update is then built from those extracted values. An Update/Cancel
''' button row sends DetailsView commands.
''' </summary>
Public Class options_aspx
    Inherits Settings

    Public Sub New()
        ' Sets the virtual path the page reports as its own, since no markup file supplies it.
        AppRelativeVirtualPath = "~/Options.aspx"
    End Sub

    ''' <summary>
    ''' False turns off automatic wiring of Page_Load-style handlers, so a handler on this page must
    ''' be attached explicitly.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' The base setup runs first, then the control tree is built. Request validation is switched on
    ''' last, so later reads of form and query values are checked.
    ''' </summary>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        BuildControlTree()
        Request.ValidateInput()
    End Sub

    ''' <summary>
    ''' The master page file is set before the content template is registered. BuildContent then
    ''' runs when the master instantiates ContentPlaceHolder1, not here.
    ''' </summary>
    Private Sub BuildControlTree()
        MasterPageFile = "~/Main.master"
        InitializeCulture()
        AddContentTemplate("ContentPlaceHolder1", New CompiledTemplateBuilder(AddressOf BuildContent))
        AddParsedSubObject(New LiteralControl(vbCrLf))
    End Sub

    ''' <summary>
    ''' Adds children in page order: each LiteralControl carries the surrounding table HTML, and the
    ''' server controls sit between those literals. Moving one call moves that control in the
    ''' rendered page.
    ''' </summary>
    Private Sub BuildContent(container As Control)
        Dim parser As IParserAccessor = container
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
        parser.AddParsedSubObject(BuildDataSource())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf &
            "    <table id=""Table1"" height=""100%"" width=""100%"">" & vbCrLf &
            "        <tr>" & vbCrLf &
            "            <td valign=""top"">" & vbCrLf &
            "                <table id=""Table11"" height=""431"" cellpadding=""0"" cellspacing=""0"" width=""100%"">" & vbCrLf &
            "                    <tr>" & vbCrLf &
            "                        <td style=""width: 500px"">" & vbCrLf &
            "                            "))
        parser.AddParsedSubObject(BuildLoginLabel())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf &
            "                                                </td>" & vbCrLf &
            "                                                <td align=""right"">" & vbCrLf &
            "                                                    "))
        parser.AddParsedSubObject(BuildHelpLink())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf &
            "                        </td>" & vbCrLf &
            "                    </tr>" & vbCrLf &
            "                    <tr>" & vbCrLf &
            "                        <td colspan=""2"" valign=""top"">" & vbCrLf &
            "                            "))
        parser.AddParsedSubObject(BuildDetailsView())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
        parser.AddParsedSubObject(BuildMessageLabel())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf &
            "                        </td>" & vbCrLf &
            "                    </tr>" & vbCrLf &
            "                </table>" & vbCrLf &
            "            </td>" & vbCrLf &
            "        </tr>" & vbCrLf &
            "    </table>" & vbCrLf))
    End Sub

    ''' <summary>
    ''' Assigns the page's dsUsers field and returns it. Its ID must stay "dsUsers" because the
    ''' DetailsView finds it by that string through DataSourceID.
    ''' </summary>
    Private Function BuildDataSource() As SqlDataSource
        dsUsers = New SqlDataSource()
        dsUsers.TemplateControl = Me
        dsUsers.ID = "dsUsers"
        ' With DataKeyNames {"ID"}, the key's old value is passed as original_ID, which matches
        ' the WHERE clause of the UpdateCommand.
        dsUsers.OldValuesParameterFormatString = "original_{0}"
        ' No WHERE clause, so every user row is returned. A DetailsView shows one record at a
        ' time, the one at its current page index.
        dsUsers.SelectCommand = "SELECT [ID], [FirstName], [LastName], [Tel], [Email] FROM [Users]"
        ' CompareAllValues makes the view pass the old values of all bound fields, not just the
        ' key, under the original_ prefix. That is why AddUpdateParameters declares original_
        ' entries for every column.
        dsUsers.ConflictDetection = ConflictOptions.CompareAllValues
        dsUsers.UpdateCommand = "UPDATE [Users] SET [FirstName] = @FirstName, [LastName] = @LastName, [Tel] = @Tel, [Email] = @Email WHERE [ID] = @original_ID"
        AddUpdateParameters(dsUsers.UpdateParameters)
        dsUsers.SelectParameters.Clear() ' Mono's SqlDataSourceView.LoadViewState needs the collection made before postback
        ' The connection string is looked up by name from configuration at build time and
        ' converted to a string.
        dsUsers.ConnectionString = Convert.ToString(ConnectionStringsExpressionBuilder.GetConnectionString("IssueTrackingConnectionString"), CultureInfo.CurrentCulture)
        Return dsUsers
    End Function

    ''' <summary>
    ''' Declares typed parameters for the new values and the original_ old values. The new-value
    ''' names must equal the keys returned by ExtractTextBoxValue, and the @ names in the
    ''' UpdateCommand must match them.
    ''' </summary>
    Private Sub AddUpdateParameters(parameters As ParameterCollection)
        parameters.Add("FirstName", TypeCode.String, Nothing)
        parameters.Add("LastName", TypeCode.String, Nothing)
        parameters.Add("Tel", TypeCode.String, Nothing)
        parameters.Add("Email", TypeCode.String, Nothing)
        parameters.Add("original_ID", TypeCode.Int32, Nothing)
        parameters.Add("original_FirstName", TypeCode.String, Nothing)
        parameters.Add("original_LastName", TypeCode.String, Nothing)
        parameters.Add("original_Tel", TypeCode.String, Nothing)
        parameters.Add("original_Email", TypeCode.String, Nothing)
    End Sub

    ''' <summary>
    ''' Assigns the page's lblLogin field: a bold 11-point static heading for the page.
    ''' </summary>
    Private Function BuildLoginLabel() As ASPxLabel
        lblLogin = New ASPxLabel()
        lblLogin.TemplateControl = Me
        lblLogin.ApplyStyleSheetSkin(Me)
        lblLogin.ID = "lblLogin"
        lblLogin.Text = "Options \ User Profile"
        lblLogin.Font.Size = New FontUnit(Unit.Point(11))
        lblLogin.Font.Bold = True
        Return lblLogin
    End Function

    ''' <summary>
    ''' Assigns the page's hlHelp field. Target "_blank" opens the documentation in a new window.
    ''' </summary>
    Private Function BuildHelpLink() As ASPxHyperLink
        hlHelp = New ASPxHyperLink()
        hlHelp.TemplateControl = Me
        hlHelp.ApplyStyleSheetSkin(Me)
        hlHelp.Target = "_blank"
        hlHelp.ID = "hlHelp"
        hlHelp.NavigateUrl = "http://www.vendor.example/Products/ITM/Documentation.aspx"
        hlHelp.Text = "Online Help"
        Return hlHelp
    End Function

    ''' <summary>
    ''' Assigns the page's dvOptions field. DefaultMode Edit renders the record straight into the
    ''' text boxes, so the edit templates are the only templates needed.
    ''' </summary>
    Private Function BuildDetailsView() As DetailsView
        dvOptions = New DetailsView()
        dvOptions.TemplateControl = Me
        dvOptions.ApplyStyleSheetSkin(Me)
        dvOptions.Height = Unit.Pixel(100)
        dvOptions.BorderStyle = BorderStyle.None
        dvOptions.Font.Size = New FontUnit(Unit.Point(8))
        dvOptions.DefaultMode = DetailsViewMode.Edit
        dvOptions.Width = Unit.Percentage(100)
        dvOptions.BorderWidth = Unit.Pixel(0)
        dvOptions.DataSourceID = "dsUsers"
        dvOptions.ID = "dvOptions"
        dvOptions.GridLines = GridLines.None
        ' Rows come only from the Fields added below. AutoGenerateRows False stops extra rows
        ' being generated from the selected columns.
        dvOptions.AutoGenerateRows = False
        dvOptions.DataKeyNames = New String() {"ID"}
        ' The 120-pixel header column holds the right-aligned captions such as "First Name:".
        dvOptions.FieldHeaderStyle.Width = Unit.Pixel(120)
        dvOptions.RowStyle.Height = Unit.Pixel(30)
        dvOptions.RowStyle.VerticalAlign = VerticalAlign.Middle

        ' Each lambda runs against the new text box's ValidationSettings after the shared defaults
        ' in CreateTextBox are set, so these values override the defaults.
        dvOptions.Fields.Add(CreateTextField("First Name:", "Title", "tbFirstName", "FirstName",
            Sub(settings As ValidationSettings)
                settings.RequiredField.IsRequired = True
                settings.RequiredField.ErrorText = "First name is required."
            End Sub))
        dvOptions.Fields.Add(CreateTextField("Last Name:", "LastNameID", "tbLastName", "LastName",
            Sub(settings As ValidationSettings)
                settings.RequiredField.IsRequired = True
                settings.RequiredField.ErrorText = "Last Name is required."
            End Sub))
        dvOptions.Fields.Add(CreateTextField("E-Mail:", "email", "tbEmail", "email",
            Sub(settings As ValidationSettings)
                settings.RequiredField.IsRequired = True
                settings.RequiredField.ErrorText = "E-Mail is required."
                settings.RegularExpression.ValidationExpression = "\w+([-+.']\w+)*@\w+([-.]\w+)*\.\w+([-.]\w+)*"
                settings.RegularExpression.ErrorText = "Invlid E-Mail"
            End Sub))
        ' Phone has no RequiredField setting, so an empty phone value is not blocked by a required
        ' check, unlike the three fields above.
        dvOptions.Fields.Add(CreateTextField("Phone:", "Tel", "tbTel", "Tel",
            Sub(settings As ValidationSettings)
                settings.RegularExpression.ErrorText = "Enter correct phone number"
                settings.RegularExpression.ValidationExpression = "\d*"
            End Sub))
        ' The button row goes last so it renders below the editable fields.
        dvOptions.Fields.Add(CreateButtonsField())
        Return dvOptions
    End Function

    ''' <summary>
    ''' The template's first delegate builds the controls for each instantiation. The second
    ''' delegate reads the value back for two-way binding, and both use the same textBoxId so the
    ''' extractor can find the box.
    ''' </summary>
    Private Function CreateTextField(headerText As String, sortExpression As String, textBoxId As String, fieldName As String, configureValidation As Action(Of ValidationSettings)) As TemplateField
        Dim field As New TemplateField()
        field.EditItemTemplate = New CompiledBindableTemplateBuilder(
            Sub(container As Control)
                Dim parser As IParserAccessor = container
                parser.AddParsedSubObject(New LiteralControl(vbCrLf & Space(44)))
                parser.AddParsedSubObject(CreateTextBox(textBoxId, fieldName, configureValidation))
                parser.AddParsedSubObject(New LiteralControl(vbCrLf & Space(40)))
            End Sub,
            Function(container As Control) ExtractTextBoxValue(container, textBoxId, fieldName))
        field.SortExpression = sortExpression
        ' ChrW(160) appends a non-breaking space, so "First Name:" becomes "First Name:" plus a
        ' gap that keeps the right-aligned caption off the text box.
        field.HeaderText = headerText & ChrW(160)
        field.HeaderStyle.HorizontalAlign = HorizontalAlign.Right
        Return field
    End Function

    ''' <summary>
    ''' Sets the shared defaults for every editable field: 200 pixels wide, 128 characters at most,
    ''' and error text shown inline. The caller-specific rules and the error frame style are applied
    ''' afterwards.
    ''' </summary>
    Private Function CreateTextBox(textBoxId As String, fieldName As String, configureValidation As Action(Of ValidationSettings)) As ASPxTextBox
        Dim textBox As New ASPxTextBox()
        textBox.TemplateControl = Me
        textBox.ApplyStyleSheetSkin(Me)
        textBox.ID = textBoxId
        textBox.Width = Unit.Pixel(200)
        textBox.MaxLength = 128
        textBox.ValidationSettings.ErrorDisplayMode = ErrorDisplayMode.Text
        textBox.ValidationSettings.CausesValidation = True
        textBox.ValidationSettings.EnableCustomValidation = True
        configureValidation(textBox.ValidationSettings)
        ApplyErrorFrameStyle(textBox.ValidationSettings.ErrorFrameStyle)
        ' The value is bound on DataBinding rather than at build time, because the template is
        ' built before the record is known. Eval(fieldName) reads the column named by fieldName
        ' from the current data item.
        AddHandler textBox.DataBinding,
            Sub(sender As Object, e As EventArgs)
                If Page.GetDataItem() IsNot Nothing Then
                    CType(sender, ASPxTextBox).Value = Eval(fieldName)
                End If
            End Sub
        Return textBox
    End Function

    ''' <summary>
    ''' The same red frame, padding and background image are used for every field's validation
    ''' error.
    ''' </summary>
    Private Sub ApplyErrorFrameStyle(style As ErrorFrameStyle)
        style.ForeColor = Color.Red
        style.Paddings.Padding = Unit.Pixel(3)
        style.Paddings.PaddingLeft = Unit.Pixel(4)
        style.BackgroundImage.ImageUrl = "~/Images/bgError.png"
        style.Border.BorderColor = Color.FromArgb(253, 77, 62)
        style.Border.BorderStyle = BorderStyle.Solid
        style.Border.BorderWidth = Unit.Pixel(1)
        style.ErrorTextPaddings.PaddingRight = Unit.Pixel(3)
    End Sub

    ''' <summary>
    ''' Returns at most one entry keyed by fieldName. If the box is not found, the dictionary is
    ''' empty and the field adds nothing to the update values. A found box with a null Value still
    ''' adds the key.
    ''' </summary>
    Private Function ExtractTextBoxValue(container As Control, textBoxId As String, fieldName As String) As IOrderedDictionary
        Dim textBox As ASPxTextBox = CType(container.FindControl(textBoxId), ASPxTextBox)
        Dim values As New OrderedDictionary()
        If textBox IsNot Nothing Then
            values(fieldName) = textBox.Value
        End If
        Return values
    End Function

    Private Function CreateButtonsField() As TemplateField
        Dim field As New TemplateField()
        ' Nothing is passed as the extractor, so the button row contributes no values to an
        ' update.
        field.EditItemTemplate = New CompiledBindableTemplateBuilder(AddressOf BuildButtonsTemplate, Nothing)
        Return field
    End Function

    ''' <summary>
    ''' Lays out the two buttons side by side in a nested table, using literal HTML in the same way
    ''' as BuildContent.
    ''' </summary>
    Private Sub BuildButtonsTemplate(container As Control)
        Dim parser As IParserAccessor = container
        parser.AddParsedSubObject(New LiteralControl(vbCrLf &
            "                                                <table>" & vbCrLf &
            "                                                    <tr>" & vbCrLf &
            "                                                        <td>" & vbCrLf &
            "                                                            "))
        parser.AddParsedSubObject(CreateButton("btnUpdate", "Update", "Update"))
        parser.AddParsedSubObject(New LiteralControl(vbCrLf &
            "                                                        </td>" & vbCrLf &
            "                                                        <td>" & vbCrLf &
            "                                                            "))
        Dim cancelButton As ASPxButton = CreateButton("btnCancel", "Cancel", "Cancel")
        ' Cancel skips validation, so it still works while required fields are empty or invalid.
        cancelButton.CausesValidation = False
        parser.AddParsedSubObject(cancelButton)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf &
            "                                                        </td>" & vbCrLf &
            "                                                    </tr>" & vbCrLf &
            "                                                </table>" & vbCrLf &
            "                                        "))
    End Sub

    ''' <summary>
    ''' CommandName "Update" or "Cancel" is raised to the DetailsView, which runs the data source
    ''' update or leaves editing for that command.
    ''' </summary>
    Private Function CreateButton(buttonId As String, text As String, commandName As String) As ASPxButton
        Dim button As New ASPxButton()
        button.TemplateControl = Me
        button.ApplyStyleSheetSkin(Me)
        button.ID = buttonId
        button.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
        button.CssPostfix = "BlackGlass"
        button.Text = text
        button.Width = Unit.Pixel(68)
        button.CommandName = commandName
        Return button
    End Function

    ''' <summary>
    ''' Assigns the page's lblMessage field. It is created hidden with its confirmation text already
    ''' set, so it shows only if something sets Visible to True.
    ''' </summary>
    Private Function BuildMessageLabel() As ASPxLabel
        lblMessage = New ASPxLabel()
        lblMessage.TemplateControl = Me
        lblMessage.ApplyStyleSheetSkin(Me)
        lblMessage.ID = "lblMessage"
        lblMessage.Font.Bold = True
        lblMessage.Text = "Data was updated."
        lblMessage.Visible = False
        Return lblMessage
    End Function
End Class
End Namespace
