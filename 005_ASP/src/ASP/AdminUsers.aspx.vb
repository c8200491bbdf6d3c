Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports DevExpress.Web.ASPxClasses
Imports DevExpress.Web.ASPxEditors
Imports ValidationSettings = DevExpress.Web.ASPxEditors.ValidationSettings
Imports DevExpress.Web.ASPxGridView

Namespace ASP
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Partial Public Class adminusers_aspx
        Inherits AdminUsers
        Implements System.Web.IHttpHandler

        ''' <summary>
        ''' Builds the user-administration page at request time: a SQL data source over the Users
        ''' table, and a grid bound to it whose edit form is a hand-laid template of labelled text
        ''' boxes and Yes/No combo boxes with client-side validation. The constructor fills state
        ''' shared by all instances of the type, namely the markup string resource and the list of
        ''' watched files. FrameworkInitialize then points literal controls at that resource and
        ''' builds the control tree, placing its content template into the master page's
        ''' ContentPlaceHolder1. On save, the grid calls the template's extract method, which
        ''' gathers the edited values by field name. The data source maps those values, plus the
        ''' row's old values, onto named parameters of its SQL commands.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' Shared text of the static page markup. The constructor reads it once, and
        ''' FrameworkInitialize hands it to every instance so resource-based literal controls can
        ''' cut their slices from it.
        ''' </summary>
        Private Shared __stringResource As Object
        ''' <summary>
        ''' Shared, wrapped form of the four watched files. The constructor builds it once, and
        ''' FrameworkInitialize attaches it to each instance so that a change to any listed file
        ''' invalidates the page.
        ''' </summary>
        Private Shared __fileDependencies As Object

        ''' <summary>
        ''' Sets the page's app-relative path on every instance. Only the first construction in the
        ''' app domain fills the shared resource and dependency fields, which FrameworkInitialize
        ''' needs before it builds the control tree.
        ''' </summary>
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/AdminUsers.aspx"
            ' The shared flag goes True only after both shared fields are assigned, so later
            ' instances skip rereading the resource and rebuilding the dependency list.
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                ' In Visual Basic, Dim dependencies(3) gives an upper bound of 3, so the array
                ' holds four slots, 0 through 3: the page, the master page, and the code file of
                ' each.
                Dim dependencies(3) As String
                dependencies(0) = "~/AdminUsers.aspx"
                dependencies(1) = "~/Main.master"
                dependencies(2) = "~/Main.master.vb"
                dependencies(3) = "~/AdminUsers.aspx.vb"
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            ' ScriptTimeout is measured in seconds, so 30000000 seconds is about 347 days. ASP.NET
            ' applies this limit only when the application is not compiled in debug mode.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False stops ASP.NET from wiring handlers such as Page_Load by name, so page
        ''' events only run if they are attached explicitly.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Each delete-parameter builder makes one typed parameter whose name matches a placeholder
        ''' in DeleteCommand. Here original_ID is typed Int32, so the old key value is converted to
        ''' an integer before the command runs.
        ''' </summary>
        Private Function __BuildControl__control3() As Parameter
            Dim parameter As New Parameter()
            parameter.Name = "original_ID"
            parameter.Type = TypeCode.Int32
            Return parameter
        End Function

        Private Function __BuildControl__control4() As Parameter
            Dim parameter As New Parameter()
            parameter.Name = "original_FirstName"
            parameter.Type = TypeCode.String
            Return parameter
        End Function

        Private Function __BuildControl__control5() As Parameter
            Dim parameter As New Parameter()
            parameter.Name = "original_LastName"
            parameter.Type = TypeCode.String
            Return parameter
        End Function

        Private Function __BuildControl__control6() As Parameter
            Dim parameter As New Parameter()
            parameter.Name = "original_Logon"
            parameter.Type = TypeCode.String
            Return parameter
        End Function

        Private Function __BuildControl__control7() As Parameter
            Dim parameter As New Parameter()
            parameter.Name = "original_Pass"
            parameter.Type = TypeCode.String
            Return parameter
        End Function

        Private Function __BuildControl__control8() As Parameter
            Dim parameter As New Parameter()
            parameter.Name = "original_Email"
            parameter.Type = TypeCode.String
            Return parameter
        End Function

        Private Function __BuildControl__control9() As Parameter
            Dim parameter As New Parameter()
            parameter.Name = "original_Tel"
            parameter.Type = TypeCode.String
            Return parameter
        End Function

        Private Function __BuildControl__control10() As Parameter
            Dim parameter As New Parameter()
            parameter.Name = "original_Admin"
            parameter.Type = TypeCode.Boolean
            Return parameter
        End Function

        Private Function __BuildControl__control11() As Parameter
            Dim parameter As New Parameter()
            parameter.Name = "original_Active"
            parameter.Type = TypeCode.Boolean
            Return parameter
        End Function

        ''' <summary>
        ''' Fills the delete parameter collection with the nine original_ values in column order:
        ''' ID, FirstName, LastName, Logon, Pass, Email, Tel, Admin, Active. Each name matches one @
        ''' placeholder in DeleteCommand. Admin and Active are typed Boolean, and the rest apart
        ''' from ID are strings.
        ''' </summary>
        Private Sub __BuildControl__control2(ByVal __ctrl As ParameterCollection)
            __ctrl.Add(Me.__BuildControl__control3())
            __ctrl.Add(Me.__BuildControl__control4())
            __ctrl.Add(Me.__BuildControl__control5())
            __ctrl.Add(Me.__BuildControl__control6())
            __ctrl.Add(Me.__BuildControl__control7())
            __ctrl.Add(Me.__BuildControl__control8())
            __ctrl.Add(Me.__BuildControl__control9())
            __ctrl.Add(Me.__BuildControl__control10())
            __ctrl.Add(Me.__BuildControl__control11())
        End Sub

        ''' <summary>
        ''' Builders 13 through 20 make the new-value parameters for the update. They carry no
        ''' original_ prefix, so they take the values the edit form extracts under the same field
        ''' names.
        ''' </summary>
        Private Function __BuildControl__control13() As Parameter
            Dim parameter As New Parameter()
            parameter.Name = "FirstName"
            parameter.Type = TypeCode.String
            Return parameter
        End Function

        Private Function __BuildControl__control14() As Parameter
            Dim parameter As New Parameter()
            parameter.Name = "LastName"
            parameter.Type = TypeCode.String
            Return parameter
        End Function

        Private Function __BuildControl__control15() As Parameter
            Dim parameter As New Parameter()
            parameter.Name = "Logon"
            parameter.Type = TypeCode.String
            Return parameter
        End Function

        Private Function __BuildControl__control16() As Parameter
            Dim parameter As New Parameter()
            parameter.Name = "Pass"
            parameter.Type = TypeCode.String
            Return parameter
        End Function

        Private Function __BuildControl__control17() As Parameter
            Dim parameter As New Parameter()
            parameter.Name = "Email"
            parameter.Type = TypeCode.String
            Return parameter
        End Function

        Private Function __BuildControl__control18() As Parameter
            Dim parameter As New Parameter()
            parameter.Name = "Tel"
            parameter.Type = TypeCode.String
            Return parameter
        End Function

        Private Function __BuildControl__control19() As Parameter
            Dim parameter As New Parameter()
            parameter.Name = "Admin"
            parameter.Type = TypeCode.Boolean
            Return parameter
        End Function

        Private Function __BuildControl__control20() As Parameter
            Dim parameter As New Parameter()
            parameter.Name = "Active"
            parameter.Type = TypeCode.Boolean
            Return parameter
        End Function

        ''' <summary>
        ''' Builders 21 through 29 make the old-value parameters for the update. They repeat the
        ''' names and types of the delete set because the same original_{0} naming applies to both
        ''' commands.
        ''' </summary>
        Private Function __BuildControl__control21() As Parameter
            Dim parameter As New Parameter()
            parameter.Name = "original_ID"
            parameter.Type = TypeCode.Int32
            Return parameter
        End Function

        Private Function __BuildControl__control22() As Parameter
            Dim parameter As New Parameter()
            parameter.Name = "original_FirstName"
            parameter.Type = TypeCode.String
            Return parameter
        End Function

        Private Function __BuildControl__control23() As Parameter
            Dim parameter As New Parameter()
            parameter.Name = "original_LastName"
            parameter.Type = TypeCode.String
            Return parameter
        End Function

        Private Function __BuildControl__control24() As Parameter
            Dim parameter As New Parameter()
            parameter.Name = "original_Logon"
            parameter.Type = TypeCode.String
            Return parameter
        End Function

        Private Function __BuildControl__control25() As Parameter
            Dim parameter As New Parameter()
            parameter.Name = "original_Pass"
            parameter.Type = TypeCode.String
            Return parameter
        End Function

        Private Function __BuildControl__control26() As Parameter
            Dim parameter As New Parameter()
            parameter.Name = "original_Email"
            parameter.Type = TypeCode.String
            Return parameter
        End Function

        Private Function __BuildControl__control27() As Parameter
            Dim parameter As New Parameter()
            parameter.Name = "original_Tel"
            parameter.Type = TypeCode.String
            Return parameter
        End Function

        Private Function __BuildControl__control28() As Parameter
            Dim parameter As New Parameter()
            parameter.Name = "original_Admin"
            parameter.Type = TypeCode.Boolean
            Return parameter
        End Function

        Private Function __BuildControl__control29() As Parameter
            Dim parameter As New Parameter()
            parameter.Name = "original_Active"
            parameter.Type = TypeCode.Boolean
            Return parameter
        End Function

        Private Sub __BuildControl__control12(ByVal __ctrl As ParameterCollection)
            __ctrl.Add(Me.__BuildControl__control13())
            __ctrl.Add(Me.__BuildControl__control14())
            __ctrl.Add(Me.__BuildControl__control15())
            __ctrl.Add(Me.__BuildControl__control16())
            __ctrl.Add(Me.__BuildControl__control17())
            __ctrl.Add(Me.__BuildControl__control18())
            __ctrl.Add(Me.__BuildControl__control19())
            __ctrl.Add(Me.__BuildControl__control20())
            __ctrl.Add(Me.__BuildControl__control21())
            __ctrl.Add(Me.__BuildControl__control22())
            __ctrl.Add(Me.__BuildControl__control23())
            __ctrl.Add(Me.__BuildControl__control24())
            __ctrl.Add(Me.__BuildControl__control25())
            __ctrl.Add(Me.__BuildControl__control26())
            __ctrl.Add(Me.__BuildControl__control27())
            __ctrl.Add(Me.__BuildControl__control28())
            __ctrl.Add(Me.__BuildControl__control29())
        End Sub

        ''' <summary>
        ''' Builders 31 through 38 make the insert parameters with the same names and types as the
        ''' update's new values, so one extracted dictionary fits both commands.
        ''' </summary>
        Private Function __BuildControl__control31() As Parameter
            Dim parameter As New Parameter()
            parameter.Name = "FirstName"
            parameter.Type = TypeCode.String
            Return parameter
        End Function

        Private Function __BuildControl__control32() As Parameter
            Dim parameter As New Parameter()
            parameter.Name = "LastName"
            parameter.Type = TypeCode.String
            Return parameter
        End Function

        Private Function __BuildControl__control33() As Parameter
            Dim parameter As New Parameter()
            parameter.Name = "Logon"
            parameter.Type = TypeCode.String
            Return parameter
        End Function

        Private Function __BuildControl__control34() As Parameter
            Dim parameter As New Parameter()
            parameter.Name = "Pass"
            parameter.Type = TypeCode.String
            Return parameter
        End Function

        Private Function __BuildControl__control35() As Parameter
            Dim parameter As New Parameter()
            parameter.Name = "Email"
            parameter.Type = TypeCode.String
            Return parameter
        End Function

        Private Function __BuildControl__control36() As Parameter
            Dim parameter As New Parameter()
            parameter.Name = "Tel"
            parameter.Type = TypeCode.String
            Return parameter
        End Function

        Private Function __BuildControl__control37() As Parameter
            Dim parameter As New Parameter()
            parameter.Name = "Admin"
            parameter.Type = TypeCode.Boolean
            Return parameter
        End Function

        Private Function __BuildControl__control38() As Parameter
            Dim parameter As New Parameter()
            parameter.Name = "Active"
            parameter.Type = TypeCode.Boolean
            Return parameter
        End Function

        ''' <summary>
        ''' Fills the insert collection with eight parameters. ID is absent because InsertCommand
        ''' neither lists an ID column nor supplies a value for it.
        ''' </summary>
        Private Sub __BuildControl__control30(ByVal __ctrl As ParameterCollection)
            __ctrl.Add(Me.__BuildControl__control31())
            __ctrl.Add(Me.__BuildControl__control32())
            __ctrl.Add(Me.__BuildControl__control33())
            __ctrl.Add(Me.__BuildControl__control34())
            __ctrl.Add(Me.__BuildControl__control35())
            __ctrl.Add(Me.__BuildControl__control36())
            __ctrl.Add(Me.__BuildControl__control37())
            __ctrl.Add(Me.__BuildControl__control38())
        End Sub

        ''' <summary>
        ''' Creates the Users data source, stores it in dsUsers so other page code can reach it, and
        ''' sets its four SQL commands, parameter collections and connection string. The grid finds
        ''' it later through its ID, "dsUsers".
        ''' </summary>
        Private Function __BuildControldsUsers() As SqlDataSource
            Dim dataSource As New SqlDataSource()
            dsUsers = dataSource
            dataSource.TemplateControl = Me
            dataSource.ID = "dsUsers"
            ' CompareAllValues makes the data source pass the old value of every column, not just
            ' the key, as original_ parameters to the update and delete commands.
            dataSource.ConflictDetection = ConflictOptions.CompareAllValues
            ' Deletes a row only if all nine columns still equal the values read earlier. If any
            ' column changed in the meantime, no row matches and nothing is deleted. A column
            ' holding NULL never satisfies an = comparison, so such a row is not matched either.
            dataSource.DeleteCommand = "DELETE FROM [Users] WHERE [ID] = @original_ID AND [FirstName] = @original_FirstName AND [LastName] = @original_LastName AND [Logon] = @original_Logon AND [Pass] = @original_Pass AND [Email] = @original_Email AND [Tel] = @original_Tel AND [Admin] = @original_Admin AND [Active] = @original_Active"
            ' Inserts the eight editable columns from the like-named parameters. For example, a
            ' form saved with FirstName "Ann" binds @FirstName to "Ann".
            dataSource.InsertCommand = "INSERT INTO [Users] ([FirstName], [LastName], [Logon], [Pass], [Email], [Tel], [Admin], [Active]) VALUES (@FirstName, @LastName, @Logon, @Pass, @Email, @Tel, @Admin, @Active)"
            ' Old values are renamed through this format. The grid's old ID of 7, for instance,
            ' becomes parameter original_ID = 7, matching the @original_ID placeholders in the
            ' commands.
            dataSource.OldValuesParameterFormatString = "original_{0}"
            ' Reads every column of every row. The grid's columns and the edit form's Eval calls
            ' pick fields out of this result by name.
            dataSource.SelectCommand = "SELECT * FROM [Users]"
            ' Rewrites all eight editable columns, but matches the row by @original_ID alone. A
            ' change made elsewhere to other columns since the row was read does not block the
            ' update.
            dataSource.UpdateCommand = "UPDATE [Users] SET [FirstName] = @FirstName, [LastName] = @LastName, [Logon] = @Logon, [Pass] = @Pass, [Email] = @Email, [Tel] = @Tel, [Admin] = @Admin, [Active] = @Active WHERE [ID] = @original_ID"
            ' Each builder fills the collection it is given. This pairs the nine-item set with
            ' delete, the 17-item set with update, and the eight-item set with insert.
            Me.__BuildControl__control2(dataSource.DeleteParameters)
            Me.__BuildControl__control12(dataSource.UpdateParameters)
            Me.__BuildControl__control30(dataSource.InsertParameters)
            ' Resolves the connection string named IssueTrackingConnectionString from the
            ' application's configured connection strings and converts it to a string using the
            ' current culture.
            dataSource.ConnectionString = System.Convert.ToString(System.Web.Compilation.ConnectionStringsExpressionBuilder.GetConnectionString("IssueTrackingConnectionString"), System.Globalization.CultureInfo.CurrentCulture)
            Return dataSource
        End Function

        ''' <summary>
        ''' Builds the bold 11-point heading label and stores it in lblLogin. TemplateControl and
        ''' ApplyStyleSheetSkin tie the label to this page's path and theme skin.
        ''' </summary>
        Private Function __BuildControllblLogin() As ASPxLabel
            Dim label As New ASPxLabel()
            lblLogin = label
            label.TemplateControl = Me
            label.ApplyStyleSheetSkin(Me)
            label.ID = "lblLogin"
            ' The backslash here is literal display text, since Visual Basic string literals have
            ' no escape sequences.
            label.Text = "Options \ Manage Users"
            label.Font.Size = New FontUnit(New Unit(11.0, UnitType.Point))
            label.Font.Bold = True
            Return label
        End Function

        ''' <summary>
        ''' Builds the help hyperlink and stores it in hlHelp. It is skinned like the other
        ''' controls, and its fixed URL and text are set below.
        ''' </summary>
        Private Function __BuildControlhlHelp() As ASPxHyperLink
            Dim link As New ASPxHyperLink()
            hlHelp = link
            link.TemplateControl = Me
            link.ApplyStyleSheetSkin(Me)
            ' The _blank target makes the browser open the link in a new window or tab, so the
            ' grid page stays open.
            link.Target = "_blank"
            link.ID = "hlHelp"
            link.NavigateUrl = "http://www.producthelp.example/Products/ITM/Documentation.aspx"
            link.Text = "Online Help"
            Return link
        End Function

        ''' <summary>
        ''' Builders 41 and 42 receive the command column's Edit and New buttons and make each one
        ''' visible. No other command buttons are configured in this column.
        ''' </summary>
        Private Sub __BuildControl__control41(ByVal __ctrl As GridViewCommandColumnButton)
            __ctrl.Visible = True
        End Sub

        Private Sub __BuildControl__control42(ByVal __ctrl As GridViewCommandColumnButton)
            __ctrl.Visible = True
        End Sub

        ''' <summary>
        ''' Puts the command column first, at visible index 0. Its Edit and New buttons open the
        ''' template edit form set up in __BuildControl__control55.
        ''' </summary>
        Private Function __BuildControl__control40() As GridViewCommandColumn
            Dim column As New GridViewCommandColumn()
            column.VisibleIndex = 0
            Me.__BuildControl__control41(column.EditButton)
            Me.__BuildControl__control42(column.NewButton)
            Return column
        End Function

        ''' <summary>
        ''' Hides the ID column from the grid's default edit form layout. Together with ReadOnly,
        ''' this keeps the key from being offered for editing.
        ''' </summary>
        Private Sub __BuildControl__control44(ByVal __ctrl As GridColumnEditFormSettings)
            __ctrl.Visible = DefaultBoolean.False
        End Sub

        Private Function __BuildControl__control43() As GridViewDataTextColumn
            Dim column As New GridViewDataTextColumn()
            column.FieldName = "ID"
            column.ReadOnly = True
            column.VisibleIndex = 1
            Me.__BuildControl__control44(column.EditFormSettings)
            Return column
        End Function

        Private Function __BuildControl__control45() As GridViewDataTextColumn
            Dim column As New GridViewDataTextColumn()
            column.FieldName = "FirstName"
            column.VisibleIndex = 2
            Return column
        End Function

        Private Function __BuildControl__control46() As GridViewDataTextColumn
            Dim column As New GridViewDataTextColumn()
            column.FieldName = "LastName"
            column.VisibleIndex = 3
            Return column
        End Function

        Private Function __BuildControl__control47() As GridViewDataTextColumn
            Dim column As New GridViewDataTextColumn()
            column.FieldName = "Logon"
            column.VisibleIndex = 4
            Return column
        End Function

        ''' <summary>
        ''' Sets the column's text-editor properties so values are HTML-encoded and the editor masks
        ''' its input as a password.
        ''' </summary>
        Private Sub __BuildControl__control49(ByVal __ctrl As TextBoxProperties)
            __ctrl.EncodeHtml = True
            __ctrl.Password = True
        End Sub

        ''' <summary>
        ''' The Pass column is hidden (Visible False), so its index 5 takes no visible slot. It
        ''' remains configured with the masked, encoded editor above.
        ''' </summary>
        Private Function __BuildControl__control48() As GridViewDataTextColumn
            Dim column As New GridViewDataTextColumn()
            column.FieldName = "Pass"
            column.VisibleIndex = 5
            column.Visible = False
            Me.__BuildControl__control49(column.PropertiesTextEdit)
            Return column
        End Function

        ''' <summary>
        ''' Shares index 5 with the hidden Pass column. Because only visible columns are laid out,
        ''' Email is the fifth visible column after the command column.
        ''' </summary>
        Private Function __BuildControl__control50() As GridViewDataTextColumn
            Dim column As New GridViewDataTextColumn()
            column.FieldName = "Email"
            column.VisibleIndex = 5
            Return column
        End Function

        Private Function __BuildControl__control51() As GridViewDataTextColumn
            Dim column As New GridViewDataTextColumn()
            column.FieldName = "Tel"
            column.VisibleIndex = 6
            column.Visible = False
            Return column
        End Function

        ''' <summary>
        ''' Check columns render the Boolean Admin and Active fields as check boxes. Admin shares
        ''' index 6 with the hidden Tel column.
        ''' </summary>
        Private Function __BuildControl__control52() As GridViewDataCheckColumn
            Dim column As New GridViewDataCheckColumn()
            column.FieldName = "Admin"
            column.VisibleIndex = 6
            Return column
        End Function

        Private Function __BuildControl__control53() As GridViewDataCheckColumn
            Dim column As New GridViewDataCheckColumn()
            column.FieldName = "Active"
            column.VisibleIndex = 7
            Return column
        End Function

        ''' <summary>
        ''' Adds the ten columns. With Pass and Tel hidden, the visible order by index is: command
        ''' 0, ID 1, FirstName 2, LastName 3, Logon 4, Email 5, Admin 6, Active 7.
        ''' </summary>
        Private Sub __BuildControl__control39(ByVal __ctrl As GridViewColumnCollection)
            __ctrl.Add(Me.__BuildControl__control40())
            __ctrl.Add(Me.__BuildControl__control43())
            __ctrl.Add(Me.__BuildControl__control45())
            __ctrl.Add(Me.__BuildControl__control46())
            __ctrl.Add(Me.__BuildControl__control47())
            __ctrl.Add(Me.__BuildControl__control48())
            __ctrl.Add(Me.__BuildControl__control50())
            __ctrl.Add(Me.__BuildControl__control51())
            __ctrl.Add(Me.__BuildControl__control52())
            __ctrl.Add(Me.__BuildControl__control53())
        End Sub

        ''' <summary>
        ''' EditForm mode opens a form in place of the edited row, rather than editing inline. The
        ''' column count of 1 applies to the grid's own form layout, which the template set on
        ''' grid.Templates.EditForm replaces.
        ''' </summary>
        Private Sub __BuildControl__control54(ByVal __ctrl As ASPxGridViewEditingSettings)
            __ctrl.EditFormColumnCount = 1
            __ctrl.Mode = GridViewEditingMode.EditForm
        End Sub

        ''' <summary>
        ''' Each label builder in the edit form makes a skinned label with a fixed ID and caption,
        ''' which the template places in its own table cell before the matching editor.
        ''' </summary>
        Private Function __BuildControl__control57() As ASPxLabel
            Dim label As New ASPxLabel()
            label.TemplateControl = Me
            label.ApplyStyleSheetSkin(Me)
            label.ID = "lblTitle"
            ' ChrW(160) is a non-breaking space. It keeps a gap after the colon and, in two-word
            ' captions such as "Last Name:", stops the browser from wrapping the caption.
            label.Text = "Name:" & ChrW(160)
            Return label
        End Function

        ''' <summary>
        ''' Marks the field as required and sets the message shown when it is left empty. The same
        ''' pattern repeats for the last name, logon, password and email boxes.
        ''' </summary>
        Private Sub __BuildControl__control60(ByVal __ctrl As RequiredFieldValidationPattern)
            __ctrl.IsRequired = True
            __ctrl.ErrorText = "Field is required!"
        End Sub

        ''' <summary>
        ''' The error frame for every box uses a 3 px padding with 4 px on the left. Builders 62 to
        ''' 65 and their copies for the other boxes set identical values.
        ''' </summary>
        Private Sub __BuildControl__control62(ByVal __ctrl As Paddings)
            __ctrl.Padding = New Unit(3.0, UnitType.Pixel)
            __ctrl.PaddingLeft = New Unit(4.0, UnitType.Pixel)
        End Sub

        Private Sub __BuildControl__control63(ByVal __ctrl As BackgroundImage)
            __ctrl.ImageUrl = "~/Images/bgError.png"
        End Sub

        ''' <summary>
        ''' Draws a 1 px solid border around the error frame in the colour with red 253, green 77
        ''' and blue 62.
        ''' </summary>
        Private Sub __BuildControl__control64(ByVal __ctrl As BorderWrapper)
            __ctrl.BorderColor = System.Drawing.Color.FromArgb(253, 77, 62)
            __ctrl.BorderStyle = System.Web.UI.WebControls.BorderStyle.Solid
            __ctrl.BorderWidth = New Unit(1.0, UnitType.Pixel)
        End Sub

        Private Sub __BuildControl__control65(ByVal __ctrl As Paddings)
            __ctrl.PaddingRight = New Unit(3.0, UnitType.Pixel)
        End Sub

        ''' <summary>
        ''' Styles the frame shown around an invalid editor: red text, padding, a background image
        ''' from ~/Images/bgError.png, the border above, and 3 px of right padding around the error
        ''' text.
        ''' </summary>
        Private Sub __BuildControl__control61(ByVal __ctrl As ErrorFrameStyle)
            __ctrl.ForeColor = System.Drawing.Color.Red
            Me.__BuildControl__control62(__ctrl.Paddings)
            Me.__BuildControl__control63(__ctrl.BackgroundImage)
            Me.__BuildControl__control64(__ctrl.Border)
            Me.__BuildControl__control65(__ctrl.ErrorTextPaddings)
        End Sub

        ''' <summary>
        ''' CausesValidation makes the editor take part in validation, so the required rule and the
        ''' error frame style above apply to it.
        ''' </summary>
        Private Sub __BuildControl__control59(ByVal __ctrl As ValidationSettings)
            __ctrl.CausesValidation = True
            Me.__BuildControl__control60(__ctrl.RequiredField)
            Me.__BuildControl__control61(__ctrl.ErrorFrameStyle)
        End Sub

        ''' <summary>
        ''' Builds the first-name box, 150 px wide and limited to 128 characters, with
        ''' required-field validation. Its DataBinding handler loads the FirstName value of the row
        ''' being edited.
        ''' </summary>
        Private Function __BuildControl__control58() As ASPxTextBox
            Dim textBox As New ASPxTextBox()
            textBox.TemplateControl = Me
            textBox.ApplyStyleSheetSkin(Me)
            textBox.ID = "tbFirstName"
            textBox.Width = New Unit(150.0, UnitType.Pixel)
            textBox.MaxLength = 128
            Me.__BuildControl__control59(textBox.ValidationSettings)
            ' The handler runs when the edit form is data-bound, after the grid has built the
            ' template. That is the point at which the row's values become available through Eval.
            AddHandler textBox.DataBinding, AddressOf Me.__DataBinding__control58
            Return textBox
        End Function

        ''' <summary>
        ''' Fills the box from the current data item's FirstName. The container variable is assigned
        ''' from BindingContainer but nothing reads it afterwards.
        ''' </summary>
        Public Sub __DataBinding__control58(ByVal sender As Object, ByVal e As EventArgs)
            Dim container As GridViewEditFormTemplateContainer
            Dim target As ASPxTextBox = CType(sender, ASPxTextBox)
            container = CType(target.BindingContainer, GridViewEditFormTemplateContainer)
            ' Eval reads from the page's current data item. When none is present, the box keeps
            ' whatever value it already holds.
            If Me.Page.GetDataItem() IsNot Nothing Then
                target.Value = Me.Eval("FirstName")
            End If
        End Sub

        Private Function __BuildControl__control66() As ASPxLabel
            Dim label As New ASPxLabel()
            label.TemplateControl = Me
            label.ApplyStyleSheetSkin(Me)
            label.ID = "lblLastNameID"
            label.Text = "Last" & ChrW(160) & "Name:" & ChrW(160)
            Return label
        End Function

        Private Sub __BuildControl__control69(ByVal __ctrl As RequiredFieldValidationPattern)
            __ctrl.IsRequired = True
            __ctrl.ErrorText = "Field is required!"
        End Sub

        Private Sub __BuildControl__control71(ByVal __ctrl As Paddings)
            __ctrl.Padding = New Unit(3.0, UnitType.Pixel)
            __ctrl.PaddingLeft = New Unit(4.0, UnitType.Pixel)
        End Sub

        Private Sub __BuildControl__control72(ByVal __ctrl As BackgroundImage)
            __ctrl.ImageUrl = "~/Images/bgError.png"
        End Sub

        Private Sub __BuildControl__control73(ByVal __ctrl As BorderWrapper)
            __ctrl.BorderColor = System.Drawing.Color.FromArgb(253, 77, 62)
            __ctrl.BorderStyle = System.Web.UI.WebControls.BorderStyle.Solid
            __ctrl.BorderWidth = New Unit(1.0, UnitType.Pixel)
        End Sub

        Private Sub __BuildControl__control74(ByVal __ctrl As Paddings)
            __ctrl.PaddingRight = New Unit(3.0, UnitType.Pixel)
        End Sub

        Private Sub __BuildControl__control70(ByVal __ctrl As ErrorFrameStyle)
            __ctrl.ForeColor = System.Drawing.Color.Red
            Me.__BuildControl__control71(__ctrl.Paddings)
            Me.__BuildControl__control72(__ctrl.BackgroundImage)
            Me.__BuildControl__control73(__ctrl.Border)
            Me.__BuildControl__control74(__ctrl.ErrorTextPaddings)
        End Sub

        Private Sub __BuildControl__control68(ByVal __ctrl As ValidationSettings)
            __ctrl.CausesValidation = True
            Me.__BuildControl__control69(__ctrl.RequiredField)
            Me.__BuildControl__control70(__ctrl.ErrorFrameStyle)
        End Sub

        ''' <summary>
        ''' Builds the last-name box with the same width, length limit and validation as the
        ''' first-name box, and binds it to LastName.
        ''' </summary>
        Private Function __BuildControl__control67() As ASPxTextBox
            Dim textBox As New ASPxTextBox()
            textBox.TemplateControl = Me
            textBox.ApplyStyleSheetSkin(Me)
            textBox.ID = "tbLastName"
            textBox.Width = New Unit(150.0, UnitType.Pixel)
            textBox.MaxLength = 128
            Me.__BuildControl__control68(textBox.ValidationSettings)
            AddHandler textBox.DataBinding, AddressOf Me.__DataBinding__control67
            Return textBox
        End Function

        ''' <summary>
        ''' Loads LastName from the current data item when one exists, following the same rule as
        ''' the first-name handler.
        ''' </summary>
        Public Sub __DataBinding__control67(ByVal sender As Object, ByVal e As EventArgs)
            Dim container As GridViewEditFormTemplateContainer
            Dim target As ASPxTextBox = CType(sender, ASPxTextBox)
            container = CType(target.BindingContainer, GridViewEditFormTemplateContainer)
            If Me.Page.GetDataItem() IsNot Nothing Then
                target.Value = Me.Eval("LastName")
            End If
        End Sub

        Private Function __BuildControl__control75() As ASPxLabel
            Dim label As New ASPxLabel()
            label.TemplateControl = Me
            label.ApplyStyleSheetSkin(Me)
            label.ID = "lblLogon"
            label.Text = "User" & ChrW(160) & "Name:" & ChrW(160)
            Return label
        End Function

        Private Sub __BuildControl__control78(ByVal __ctrl As RequiredFieldValidationPattern)
            __ctrl.IsRequired = True
            __ctrl.ErrorText = "Field is required!"
        End Sub

        Private Sub __BuildControl__control80(ByVal __ctrl As Paddings)
            __ctrl.Padding = New Unit(3.0, UnitType.Pixel)
            __ctrl.PaddingLeft = New Unit(4.0, UnitType.Pixel)
        End Sub

        Private Sub __BuildControl__control81(ByVal __ctrl As BackgroundImage)
            __ctrl.ImageUrl = "~/Images/bgError.png"
        End Sub

        Private Sub __BuildControl__control82(ByVal __ctrl As BorderWrapper)
            __ctrl.BorderColor = System.Drawing.Color.FromArgb(253, 77, 62)
            __ctrl.BorderStyle = System.Web.UI.WebControls.BorderStyle.Solid
            __ctrl.BorderWidth = New Unit(1.0, UnitType.Pixel)
        End Sub

        Private Sub __BuildControl__control83(ByVal __ctrl As Paddings)
            __ctrl.PaddingRight = New Unit(3.0, UnitType.Pixel)
        End Sub

        Private Sub __BuildControl__control79(ByVal __ctrl As ErrorFrameStyle)
            __ctrl.ForeColor = System.Drawing.Color.Red
            Me.__BuildControl__control80(__ctrl.Paddings)
            Me.__BuildControl__control81(__ctrl.BackgroundImage)
            Me.__BuildControl__control82(__ctrl.Border)
            Me.__BuildControl__control83(__ctrl.ErrorTextPaddings)
        End Sub

        Private Sub __BuildControl__control77(ByVal __ctrl As ValidationSettings)
            __ctrl.CausesValidation = True
            Me.__BuildControl__control78(__ctrl.RequiredField)
            Me.__BuildControl__control79(__ctrl.ErrorFrameStyle)
        End Sub

        ''' <summary>
        ''' Builds the logon box, 110 px wide and limited to 50 characters, with a required check.
        ''' It is bound to the Logon field.
        ''' </summary>
        Private Function __BuildControl__control76() As ASPxTextBox
            Dim textBox As New ASPxTextBox()
            textBox.TemplateControl = Me
            textBox.ApplyStyleSheetSkin(Me)
            textBox.ID = "tbLogon"
            textBox.Width = New Unit(110.0, UnitType.Pixel)
            textBox.MaxLength = 50
            Me.__BuildControl__control77(textBox.ValidationSettings)
            AddHandler textBox.DataBinding, AddressOf Me.__DataBinding__control76
            Return textBox
        End Function

        ''' <summary>
        ''' Loads Logon from the current data item when one exists, and otherwise leaves the box's
        ''' value unchanged.
        ''' </summary>
        Public Sub __DataBinding__control76(ByVal sender As Object, ByVal e As EventArgs)
            Dim container As GridViewEditFormTemplateContainer
            Dim target As ASPxTextBox = CType(sender, ASPxTextBox)
            container = CType(target.BindingContainer, GridViewEditFormTemplateContainer)
            If Me.Page.GetDataItem() IsNot Nothing Then
                target.Value = Me.Eval("Logon")
            End If
        End Sub

        Private Function __BuildControl__control84() As ASPxLabel
            Dim label As New ASPxLabel()
            label.TemplateControl = Me
            label.ApplyStyleSheetSkin(Me)
            label.ID = "lblPass"
            label.Text = "Password:" & ChrW(160)
            Return label
        End Function

        Private Sub __BuildControl__control87(ByVal __ctrl As RequiredFieldValidationPattern)
            __ctrl.IsRequired = True
            __ctrl.ErrorText = "Field is required!"
        End Sub

        Private Sub __BuildControl__control89(ByVal __ctrl As Paddings)
            __ctrl.Padding = New Unit(3.0, UnitType.Pixel)
            __ctrl.PaddingLeft = New Unit(4.0, UnitType.Pixel)
        End Sub

        Private Sub __BuildControl__control90(ByVal __ctrl As BackgroundImage)
            __ctrl.ImageUrl = "~/Images/bgError.png"
        End Sub

        Private Sub __BuildControl__control91(ByVal __ctrl As BorderWrapper)
            __ctrl.BorderColor = System.Drawing.Color.FromArgb(253, 77, 62)
            __ctrl.BorderStyle = System.Web.UI.WebControls.BorderStyle.Solid
            __ctrl.BorderWidth = New Unit(1.0, UnitType.Pixel)
        End Sub

        Private Sub __BuildControl__control92(ByVal __ctrl As Paddings)
            __ctrl.PaddingRight = New Unit(3.0, UnitType.Pixel)
        End Sub

        Private Sub __BuildControl__control88(ByVal __ctrl As ErrorFrameStyle)
            __ctrl.ForeColor = System.Drawing.Color.Red
            Me.__BuildControl__control89(__ctrl.Paddings)
            Me.__BuildControl__control90(__ctrl.BackgroundImage)
            Me.__BuildControl__control91(__ctrl.Border)
            Me.__BuildControl__control92(__ctrl.ErrorTextPaddings)
        End Sub

        Private Sub __BuildControl__control86(ByVal __ctrl As ValidationSettings)
            __ctrl.CausesValidation = True
            Me.__BuildControl__control87(__ctrl.RequiredField)
            Me.__BuildControl__control88(__ctrl.ErrorFrameStyle)
        End Sub

        ''' <summary>
        ''' Builds the password box, 110 px wide, limited to 50 characters, masked, and required. It
        ''' is bound to the Pass field.
        ''' </summary>
        Private Function __BuildControl__control85() As ASPxTextBox
            Dim textBox As New ASPxTextBox()
            textBox.TemplateControl = Me
            textBox.ApplyStyleSheetSkin(Me)
            textBox.ID = "tbPass"
            textBox.Width = New Unit(110.0, UnitType.Pixel)
            textBox.MaxLength = 50
            textBox.Password = True
            Me.__BuildControl__control86(textBox.ValidationSettings)
            AddHandler textBox.DataBinding, AddressOf Me.__DataBinding__control85
            Return textBox
        End Function

        Public Sub __DataBinding__control85(ByVal sender As Object, ByVal e As EventArgs)
            Dim container As GridViewEditFormTemplateContainer
            Dim target As ASPxTextBox = CType(sender, ASPxTextBox)
            container = CType(target.BindingContainer, GridViewEditFormTemplateContainer)
            If Me.Page.GetDataItem() IsNot Nothing Then
                target.Value = Me.Eval("Pass")
            End If
        End Sub

        Private Function __BuildControl__control93() As ASPxLabel
            Dim label As New ASPxLabel()
            label.TemplateControl = Me
            label.ApplyStyleSheetSkin(Me)
            label.ID = "lblEmail"
            label.Text = "Email:" & ChrW(160)
            Return label
        End Function

        Private Sub __BuildControl__control96(ByVal __ctrl As RequiredFieldValidationPattern)
            __ctrl.IsRequired = True
            __ctrl.ErrorText = "Field is required!"
        End Sub

        Private Sub __BuildControl__control97(ByVal __ctrl As RegularExpressionValidationPattern)
            __ctrl.ValidationExpression = "\w+([-+.']\w+)*@\w+([-.]\w+)*\.\w+([-.]\w+)*"
            __ctrl.ErrorText = "Invlid E-Mail"
        End Sub

        Private Sub __BuildControl__control99(ByVal __ctrl As Paddings)
            __ctrl.Padding = New Unit(3.0, UnitType.Pixel)
            __ctrl.PaddingLeft = New Unit(4.0, UnitType.Pixel)
        End Sub

        Private Sub __BuildControl__control100(ByVal __ctrl As BackgroundImage)
            __ctrl.ImageUrl = "~/Images/bgError.png"
        End Sub

        Private Sub __BuildControl__control101(ByVal __ctrl As BorderWrapper)
            __ctrl.BorderColor = System.Drawing.Color.FromArgb(253, 77, 62)
            __ctrl.BorderStyle = System.Web.UI.WebControls.BorderStyle.Solid
            __ctrl.BorderWidth = New Unit(1.0, UnitType.Pixel)
        End Sub

        Private Sub __BuildControl__control102(ByVal __ctrl As Paddings)
            __ctrl.PaddingRight = New Unit(3.0, UnitType.Pixel)
        End Sub

        Private Sub __BuildControl__control98(ByVal __ctrl As ErrorFrameStyle)
            __ctrl.ForeColor = System.Drawing.Color.Red
            Me.__BuildControl__control99(__ctrl.Paddings)
            Me.__BuildControl__control100(__ctrl.BackgroundImage)
            Me.__BuildControl__control101(__ctrl.Border)
            Me.__BuildControl__control102(__ctrl.ErrorTextPaddings)
        End Sub

        ''' <summary>
        ''' The email box applies two rules: it must not be empty, and it must match the pattern
        ''' above. Both show their errors in the same styled frame.
        ''' </summary>
        Private Sub __BuildControl__control95(ByVal __ctrl As ValidationSettings)
            __ctrl.CausesValidation = True
            Me.__BuildControl__control96(__ctrl.RequiredField)
            Me.__BuildControl__control97(__ctrl.RegularExpression)
            Me.__BuildControl__control98(__ctrl.ErrorFrameStyle)
        End Sub

        Private Function __BuildControl__control94() As ASPxTextBox
            Dim textBox As New ASPxTextBox()
            textBox.TemplateControl = Me
            textBox.ApplyStyleSheetSkin(Me)
            textBox.ID = "tbEmail"
            textBox.Width = New Unit(150.0, UnitType.Pixel)
            textBox.MaxLength = 128
            Me.__BuildControl__control95(textBox.ValidationSettings)
            AddHandler textBox.DataBinding, AddressOf Me.__DataBinding__control94
            Return textBox
        End Function

        Public Sub __DataBinding__control94(ByVal sender As Object, ByVal e As EventArgs)
            Dim container As GridViewEditFormTemplateContainer
            Dim target As ASPxTextBox = CType(sender, ASPxTextBox)
            container = CType(target.BindingContainer, GridViewEditFormTemplateContainer)
            If Me.Page.GetDataItem() IsNot Nothing Then
                target.Value = Me.Eval("Email")
            End If
        End Sub

        Private Function __BuildControl__control103() As ASPxLabel
            Dim label As New ASPxLabel()
            label.TemplateControl = Me
            label.ApplyStyleSheetSkin(Me)
            label.ID = "lblTel"
            label.Text = "Telephone:" & ChrW(160)
            Return label
        End Function

        ''' <summary>
        ''' For the telephone box only the error text is set here; IsRequired is not assigned,
        ''' unlike the other required patterns in this form.
        ''' </summary>
        Private Sub __BuildControl__control106(ByVal __ctrl As RequiredFieldValidationPattern)
            __ctrl.ErrorText = "Field is required!"
        End Sub

        ''' <summary>
        ''' The pattern \d* accepts digit characters only, so an entry such as 0123 passes while +44
        ''' 1234 fails because of the plus sign and the space.
        ''' </summary>
        Private Sub __BuildControl__control107(ByVal __ctrl As RegularExpressionValidationPattern)
            __ctrl.ErrorText = "Invlid Telephone"
            __ctrl.ValidationExpression = "\d*"
        End Sub

        Private Sub __BuildControl__control109(ByVal __ctrl As Paddings)
            __ctrl.Padding = New Unit(3.0, UnitType.Pixel)
            __ctrl.PaddingLeft = New Unit(4.0, UnitType.Pixel)
        End Sub

        Private Sub __BuildControl__control110(ByVal __ctrl As BackgroundImage)
            __ctrl.ImageUrl = "~/Images/bgError.png"
        End Sub

        Private Sub __BuildControl__control111(ByVal __ctrl As BorderWrapper)
            __ctrl.BorderColor = System.Drawing.Color.FromArgb(253, 77, 62)
            __ctrl.BorderStyle = System.Web.UI.WebControls.BorderStyle.Solid
            __ctrl.BorderWidth = New Unit(1.0, UnitType.Pixel)
        End Sub

        Private Sub __BuildControl__control112(ByVal __ctrl As Paddings)
            __ctrl.PaddingRight = New Unit(3.0, UnitType.Pixel)
        End Sub

        Private Sub __BuildControl__control108(ByVal __ctrl As ErrorFrameStyle)
            __ctrl.ForeColor = System.Drawing.Color.Red
            Me.__BuildControl__control109(__ctrl.Paddings)
            Me.__BuildControl__control110(__ctrl.BackgroundImage)
            Me.__BuildControl__control111(__ctrl.Border)
            Me.__BuildControl__control112(__ctrl.ErrorTextPaddings)
        End Sub

        Private Sub __BuildControl__control105(ByVal __ctrl As ValidationSettings)
            __ctrl.CausesValidation = True
            Me.__BuildControl__control106(__ctrl.RequiredField)
            Me.__BuildControl__control107(__ctrl.RegularExpression)
            Me.__BuildControl__control108(__ctrl.ErrorFrameStyle)
        End Sub

        ''' <summary>
        ''' Builds the telephone box, 110 px wide with no MaxLength set, using the digits-only
        ''' validation above. It is bound to Tel.
        ''' </summary>
        Private Function __BuildControl__control104() As ASPxTextBox
            Dim textBox As New ASPxTextBox()
            textBox.TemplateControl = Me
            textBox.ApplyStyleSheetSkin(Me)
            textBox.ID = "tbTel"
            textBox.Width = New Unit(110.0, UnitType.Pixel)
            Me.__BuildControl__control105(textBox.ValidationSettings)
            AddHandler textBox.DataBinding, AddressOf Me.__DataBinding__control104
            Return textBox
        End Function

        ''' <summary>
        ''' Loads Tel from the current data item when one exists, following the same rule as the
        ''' other text-box handlers.
        ''' </summary>
        Public Sub __DataBinding__control104(ByVal sender As Object, ByVal e As EventArgs)
            Dim container As GridViewEditFormTemplateContainer
            Dim target As ASPxTextBox = CType(sender, ASPxTextBox)
            container = CType(target.BindingContainer, GridViewEditFormTemplateContainer)
            If Me.Page.GetDataItem() IsNot Nothing Then
                target.Value = Me.Eval("Tel")
            End If
        End Sub

        Private Function __BuildControl__control113() As ASPxLabel
            Dim label As New ASPxLabel()
            label.TemplateControl = Me
            label.ApplyStyleSheetSkin(Me)
            label.ID = "lblAdmin"
            label.Text = "Admin:" & ChrW(160)
            Return label
        End Function

        ''' <summary>
        ''' Each Yes/No item pairs display text with a value string. Because the combo's ValueType
        ''' is Boolean, "True" and "False" are treated as the Boolean values True and False.
        ''' </summary>
        Private Function __BuildControl__control116() As ListEditItem
            Dim item As New ListEditItem()
            item.Text = "Yes"
            item.ValueString = "True"
            Return item
        End Function

        Private Function __BuildControl__control117() As ListEditItem
            Dim item As New ListEditItem()
            item.Text = "No"
            item.ValueString = "False"
            Return item
        End Function

        ''' <summary>
        ''' Adds Yes first and No second. This order gives the SelectedIndex values used by the two
        ''' combos their meaning: index 0 is Yes and index 1 is No.
        ''' </summary>
        Private Sub __BuildControl__control115(ByVal __ctrl As ListEditItemCollection)
            __ctrl.Add(Me.__BuildControl__control116())
            __ctrl.Add(Me.__BuildControl__control117())
        End Sub

        ''' <summary>
        ''' Builds the 50 px Admin combo. Its Value is typed Boolean, so it matches the Boolean
        ''' Admin parameter when extracted.
        ''' </summary>
        Private Function __BuildControl__control114() As ASPxComboBox
            Dim comboBox As New ASPxComboBox()
            comboBox.TemplateControl = Me
            comboBox.ApplyStyleSheetSkin(Me)
            comboBox.ID = "cbAdmin"
            ' ValueType Boolean makes the combo convert item value strings to Boolean. Value
            ' therefore returns True or False rather than text.
            comboBox.ValueType = GetType(Boolean)
            comboBox.Width = New Unit(50.0, UnitType.Pixel)
            ' SelectedIndex 1 points at the second item added below, "No" (False). That selection
            ' stands when binding finds no data item.
            comboBox.SelectedIndex = 1
            Me.__BuildControl__control115(comboBox.Items)
            AddHandler comboBox.DataBinding, AddressOf Me.__DataBinding__control114
            Return comboBox
        End Function

        ''' <summary>
        ''' Sets the combo's Value from the row's Admin field when a data item exists, which selects
        ''' the Yes or No item with the equal Boolean value.
        ''' </summary>
        Public Sub __DataBinding__control114(ByVal sender As Object, ByVal e As EventArgs)
            Dim container As GridViewEditFormTemplateContainer
            Dim target As ASPxComboBox = CType(sender, ASPxComboBox)
            container = CType(target.BindingContainer, GridViewEditFormTemplateContainer)
            If Me.Page.GetDataItem() IsNot Nothing Then
                target.Value = Me.Eval("Admin")
            End If
        End Sub

        Private Function __BuildControl__control118() As ASPxLabel
            Dim label As New ASPxLabel()
            label.TemplateControl = Me
            label.ApplyStyleSheetSkin(Me)
            label.ID = "lblAktiv"
            label.Text = "Active:" & ChrW(160)
            Return label
        End Function

        Private Function __BuildControl__control121() As ListEditItem
            Dim item As New ListEditItem()
            item.Text = "Yes"
            item.ValueString = "True"
            Return item
        End Function

        Private Function __BuildControl__control122() As ListEditItem
            Dim item As New ListEditItem()
            item.Text = "No"
            item.ValueString = "False"
            Return item
        End Function

        Private Sub __BuildControl__control120(ByVal __ctrl As ListEditItemCollection)
            __ctrl.Add(Me.__BuildControl__control121())
            __ctrl.Add(Me.__BuildControl__control122())
        End Sub

        ''' <summary>
        ''' Builds the 50 px Active combo with the same Boolean value type and Yes/No items as the
        ''' Admin combo.
        ''' </summary>
        Private Function __BuildControl__control119() As ASPxComboBox
            Dim comboBox As New ASPxComboBox()
            comboBox.TemplateControl = Me
            comboBox.ApplyStyleSheetSkin(Me)
            comboBox.ID = "cbActive"
            comboBox.ValueType = GetType(Boolean)
            comboBox.Width = New Unit(50.0, UnitType.Pixel)
            ' SelectedIndex 0 points at "Yes" (True), so without a data item the Active combo
            ' starts on Yes while Admin starts on No.
            comboBox.SelectedIndex = 0
            Me.__BuildControl__control120(comboBox.Items)
            AddHandler comboBox.DataBinding, AddressOf Me.__DataBinding__control119
            Return comboBox
        End Function

        ''' <summary>
        ''' Sets the combo's Value from the row's Active field when a data item exists; otherwise
        ''' the preset selection stays.
        ''' </summary>
        Public Sub __DataBinding__control119(ByVal sender As Object, ByVal e As EventArgs)
            Dim container As GridViewEditFormTemplateContainer
            Dim target As ASPxComboBox = CType(sender, ASPxComboBox)
            container = CType(target.BindingContainer, GridViewEditFormTemplateContainer)
            If Me.Page.GetDataItem() IsNot Nothing Then
                target.Value = Me.Eval("Active")
            End If
        End Sub

        ''' <summary>
        ''' Renders the grid's own Update button inside the custom template, so clicking it triggers
        ''' the grid's usual save path and the extract method below.
        ''' </summary>
        Private Function __BuildControl__control123() As ASPxGridViewTemplateReplacement
            Dim replacement As New ASPxGridViewTemplateReplacement()
            replacement.TemplateControl = Me
            replacement.ID = "trUpdate"
            replacement.ReplacementType = GridViewTemplateReplacementType.EditFormUpdateButton
            Return replacement
        End Function

        ''' <summary>
        ''' Renders the grid's own Cancel button in the template, which closes the edit form without
        ''' saving.
        ''' </summary>
        Private Function __BuildControl__control124() As ASPxGridViewTemplateReplacement
            Dim replacement As New ASPxGridViewTemplateReplacement()
            replacement.TemplateControl = Me
            replacement.ID = "trCancel"
            replacement.ReplacementType = GridViewTemplateReplacementType.EditFormCancelButton
            Return replacement
        End Function

        ''' <summary>
        ''' Adds a hidden red label named lblError at the end of the form. It is given no text here.
        ''' </summary>
        Private Function __BuildControl__control125() As ASPxLabel
            Dim label As New ASPxLabel()
            label.TemplateControl = Me
            label.ApplyStyleSheetSkin(Me)
            label.ID = "lblError"
            label.ForeColor = System.Drawing.Color.Red
            label.Visible = False
            Return label
        End Function

        ''' <summary>
        ''' Builds the edit form's contents in document order. Resource literal slices and
        ''' table-cell literals alternate with each label and its editor, then the Update and Cancel
        ''' buttons and the error label.
        ''' </summary>
        Private Sub __BuildControl__control56(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            ' Each CreateResourceBasedLiteralControl call copies a slice, given as offset and
            ' length, of the shared markup resource. The slices run back to back: 0+301 gives 301,
            ' 301+278 gives 579, and so on up to 2573+276, which gives 2849, where the page's own
            ' slices begin.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 301, True))
            parser.AddParsedSubObject(Me.__BuildControl__control57())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                </td>" & vbCrLf & "                                                <td>" & vbCrLf & "                                                    "))
            parser.AddParsedSubObject(Me.__BuildControl__control58())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(301, 278, True))
            parser.AddParsedSubObject(Me.__BuildControl__control66())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                </td>" & vbCrLf & "                                                <td>" & vbCrLf & "                                                    "))
            parser.AddParsedSubObject(Me.__BuildControl__control67())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(579, 278, True))
            parser.AddParsedSubObject(Me.__BuildControl__control75())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                </td>" & vbCrLf & "                                                <td>" & vbCrLf & "                                                    "))
            parser.AddParsedSubObject(Me.__BuildControl__control76())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(857, 278, True))
            parser.AddParsedSubObject(Me.__BuildControl__control84())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                </td>" & vbCrLf & "                                                <td>" & vbCrLf & "                                                    "))
            parser.AddParsedSubObject(Me.__BuildControl__control85())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(1135, 278, True))
            parser.AddParsedSubObject(Me.__BuildControl__control93())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                </td>" & vbCrLf & "                                                <td>" & vbCrLf & "                                                    "))
            parser.AddParsedSubObject(Me.__BuildControl__control94())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(1413, 278, True))
            parser.AddParsedSubObject(Me.__BuildControl__control103())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                </td>" & vbCrLf & "                                                <td>" & vbCrLf & "                                                    "))
            parser.AddParsedSubObject(Me.__BuildControl__control104())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(1691, 278, True))
            parser.AddParsedSubObject(Me.__BuildControl__control113())
            ' The Admin and Active editor cells carry inline padding of 3 px right, 5 px left and
            ' 3 px bottom. The other editor cells use the plain td markup.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                </td>" & vbCrLf & "                                                <td style=""padding-right: 3px; padding-left: 5px; padding-bottom: 3px"">" & vbCrLf & "                                                    "))
            parser.AddParsedSubObject(Me.__BuildControl__control114())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(1969, 278, True))
            parser.AddParsedSubObject(Me.__BuildControl__control118())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                </td>" & vbCrLf & "                                                <td style=""padding-right: 3px; padding-left: 5px; padding-bottom: 3px"">" & vbCrLf & "                                                    "))
            parser.AddParsedSubObject(Me.__BuildControl__control119())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(2247, 326, True))
            parser.AddParsedSubObject(Me.__BuildControl__control123())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    "))
            parser.AddParsedSubObject(Me.__BuildControl__control124())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(2573, 276, True))
            parser.AddParsedSubObject(Me.__BuildControl__control125())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                </td>" & vbCrLf & "                                            </tr>" & vbCrLf & "                                        </table>" & vbCrLf & "                                    "))
        End Sub

        ''' <summary>
        ''' Collects the edit form's values for the grid on insert or update. Each editor is found
        ''' by ID and its Value is stored under the field name that the data source parameters use,
        ''' such as tbFirstName.Value under "FirstName".
        ''' </summary>
        Public Function __ExtractValues__control56(ByVal __container As Control) As System.Collections.Specialized.IOrderedDictionary
            Dim tbFirstName As ASPxTextBox = CType(__container.FindControl("tbFirstName"), ASPxTextBox)
            Dim tbLastName As ASPxTextBox = CType(__container.FindControl("tbLastName"), ASPxTextBox)
            Dim tbLogon As ASPxTextBox = CType(__container.FindControl("tbLogon"), ASPxTextBox)
            Dim tbPass As ASPxTextBox = CType(__container.FindControl("tbPass"), ASPxTextBox)
            Dim tbEmail As ASPxTextBox = CType(__container.FindControl("tbEmail"), ASPxTextBox)
            Dim tbTel As ASPxTextBox = CType(__container.FindControl("tbTel"), ASPxTextBox)
            Dim cbAdmin As ASPxComboBox = CType(__container.FindControl("cbAdmin"), ASPxComboBox)
            Dim cbActive As ASPxComboBox = CType(__container.FindControl("cbActive"), ASPxComboBox)
            ' An ordered dictionary keeps the fields in form order. Each key is set at most once,
            ' so the dictionary never contains duplicate keys.
            Dim values As New System.Collections.Specialized.OrderedDictionary()
            ' A control that FindControl cannot locate is skipped, leaving its key out of the
            ' dictionary instead of failing with a null reference.
            If tbFirstName IsNot Nothing Then
                values("FirstName") = tbFirstName.Value
            End If
            If tbLastName IsNot Nothing Then
                values("LastName") = tbLastName.Value
            End If
            If tbLogon IsNot Nothing Then
                values("Logon") = tbLogon.Value
            End If
            If tbPass IsNot Nothing Then
                values("Pass") = tbPass.Value
            End If
            If tbEmail IsNot Nothing Then
                values("Email") = tbEmail.Value
            End If
            If tbTel IsNot Nothing Then
                values("Tel") = tbTel.Value
            End If
            If cbAdmin IsNot Nothing Then
                values("Admin") = cbAdmin.Value
            End If
            If cbActive IsNot Nothing Then
                values("Active") = cbActive.Value
            End If
            Return values
        End Function

        ''' <summary>
        ''' Pairs the build method with the extract method in a bindable template. This lets the
        ''' grid both render the edit form and read values back from it by field name.
        ''' </summary>
        Private Sub __BuildControl__control55(ByVal __ctrl As GridViewTemplates)
            __ctrl.EditForm = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control56), New ExtractTemplateValuesMethod(AddressOf Me.__ExtractValues__control56))
        End Sub

        ''' <summary>
        ''' Builds the users grid, stores it in grUsers, and binds it to the data source by ID. It
        ''' then sets up the columns, editing mode and edit-form template, in that order.
        ''' </summary>
        Private Function __BuildControlgrUsers() As ASPxGridView
            Dim grid As New ASPxGridView()
            grUsers = grid
            grid.TemplateControl = Me
            grid.ApplyStyleSheetSkin(Me)
            grid.ID = "grUsers"
            grid.AutoGenerateColumns = False
            ' The ID must match dsUsers's ID. The grid looks the data source up by that name to
            ' select, insert and update rows.
            grid.DataSourceID = "dsUsers"
            ' KeyFieldName ID identifies each row. Its old value becomes @original_ID through the
            ' original_{0} format.
            grid.KeyFieldName = "ID"
            grid.Width = New Unit(100.0, UnitType.Percentage)
            ' HTML-encodes cell text, so user-entered markup in a name or email field is shown as
            ' text rather than interpreted.
            grid.EncodeHtml = True
            Me.__BuildControl__control39(grid.Columns)
            Me.__BuildControl__control54(grid.SettingsEditing)
            Me.__BuildControl__control55(grid.Templates)
            Return grid
        End Function

        ''' <summary>
        ''' Builds the content-area contents: a client script, the data source, page markup slices,
        ''' the heading label, the help link and the grid.
        ''' </summary>
        Private Sub __BuildControlContent1(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            ' Defines RaiseClientValidation, which calls ASPxClientEdit.ValidateGroup with an
            ' empty group name to validate the editors in the default group and return the result.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "    <script language=""javascript"">" & vbCrLf & "    " & vbCrLf & "        function RaiseClientValidation() {" & vbCrLf & "            return ASPxClientEdit.ValidateGroup("""");" & vbCrLf & "        }" & vbCrLf & vbCrLf & "    </script>" & vbCrLf & vbCrLf & "    "))
            ' The data source is added before the grid, so it is already in the control tree when
            ' the grid resolves DataSourceID.
            parser.AddParsedSubObject(Me.__BuildControldsUsers())
            ' Continues the resource slices: 2849+1021 gives 3870, and 3870+842 gives 4712, the
            ' end of the markup used by these controls.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(2849, 1021, True))
            parser.AddParsedSubObject(Me.__BuildControllblLogin())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                </td>" & vbCrLf & "                                                <td align=""right"">" & vbCrLf & "                                                    "))
            parser.AddParsedSubObject(Me.__BuildControlhlHelp())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(3870, 842, True))
            parser.AddParsedSubObject(Me.__BuildControlgrUsers())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        </td>" & vbCrLf & "                    </tr>" & vbCrLf & "                </table>" & vbCrLf & "            </td>" & vbCrLf & "        </tr>" & vbCrLf & "    </table>" & vbCrLf))
        End Sub

        ''' <summary>
        ''' Sets the master page and culture, then registers the content builder for
        ''' ContentPlaceHolder1, which must exist in Main.master. The page itself holds only a line
        ''' break.
        ''' </summary>
        Private Sub __BuildControlTree(ByVal __ctrl As adminusers_aspx)
            __ctrl.MasterPageFile = "~/Main.master"
            Me.InitializeCulture()
            ' The content is built through a template, so its controls are created when the master
            ' page instantiates that placeholder rather than being added directly here.
            Me.AddContentTemplate("ContentPlaceHolder1", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControlContent1)))
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        End Sub

        ''' <summary>
        ''' The order matters. The string resource pointer must be set before the tree is built,
        ''' because the resource-based literal controls read from it. The file dependencies are then
        ''' attached, and request input validation is switched on.
        ''' </summary>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.SetStringResourcePointer(__stringResource, 0)
            Me.__BuildControlTree(Me)
            Me.AddWrappedFileDependencies(__fileDependencies)
            ' ValidateInput makes later reads of the request's form, query string and cookies
            ' check the values for potentially dangerous content.
            Me.Request.ValidateInput()
        End Sub

        ''' <summary>
        ''' Returns a fixed integer, so every instance of this page type reports the same hash code.
        ''' </summary>
        Public Overrides Function GetTypeHashCode() As Integer
            Return -1356570829
        End Function

        ''' <summary>
        ''' Delegates the whole request to the base page's processing, which runs the page life
        ''' cycle, including FrameworkInitialize.
        ''' </summary>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
