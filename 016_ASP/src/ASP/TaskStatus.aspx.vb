Imports System.Collections.Specialized
Imports System.Globalization
Imports System.Web.Compilation
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports DevExpress.Web.ASPxClasses
Imports DevExpress.Web.ASPxEditors
Imports ValidationSettings = DevExpress.Web.ASPxEditors.ValidationSettings


Namespace ASP
    ''' <summary>
    ''' Builds the task status page: two SQL data sources, a header label, a help link and a
    ''' DetailsView locked in edit mode. The DetailsView's twelve template rows show one task and
    ''' offer status, comment and date editors plus a Save button. FrameworkInitialize points at the
    ''' shared string resource, then __BuildControlTree hands __BuildControlContent1 to the master
    ''' page placeholder. That method adds the five top-level controls in an order that
    ''' __RenderContent1 depends on when it renders them by index. Each row's edit template has a
    ''' build method, usually a matching extract method keyed by column name, and DataBinding
    ''' handlers that fill its controls through Eval.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()> _
    Public Class taskstatus_aspx
        Inherits Global.TaskStatus
        Implements System.Web.IHttpHandler

        ''' <summary>
        ''' Set by the first instance's constructor, so the string resource and dependency list
        ''' below are loaded only once for the type; every later instance reuses the shared values.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' Shared string resource that CreateResourceBasedLiteralControl and
        ''' WriteUTF8ResourceString slice by offset and length; it must be attached through
        ''' SetStringResourcePointer before the tree is built.
        ''' </summary>
        Private Shared __stringResource As Object
        ''' <summary>
        ''' Wrapped list of the page, master and code files whose changes invalidate this page; it
        ''' is attached to each instance in FrameworkInitialize.
        ''' </summary>
        Private Shared __fileDependencies As Object

        ''' <summary>
        ''' Sets the app-relative path on every instance and fills the shared fields only while
        ''' __initialized is still False. It then sets the script timeout, which the framework reads
        ''' in seconds.
        ''' </summary>
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/TaskStatus.aspx"
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                __fileDependencies = GetWrappedFileDependencies(New String() {"~/TaskStatus.aspx", "~/Main.master", "~/Main.master.vb", "~/TaskStatus.aspx.vb"})
                __initialized = True
            End If
            Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False turns off name-based wiring of Page_Load-style methods, so every handler
        ''' on this page has to be attached explicitly, as the AddHandler calls below do.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Creates the task source and stores it in dsTasks before returning, so the field is
        ''' usable as soon as the control exists. OldValuesParameterFormatString makes original
        ''' values arrive as original_ plus the column name; for example, the key ID becomes
        ''' original_ID.
        ''' </summary>
        Private Function __BuildControldsTasks() As SqlDataSource
            Dim dataSource As New SqlDataSource()
            dsTasks = dataSource
            dataSource.TemplateControl = Me
            dataSource.ID = "dsTasks"
            dataSource.OldValuesParameterFormatString = "original_{0}"
            ' The INNER JOIN drops any task whose AssignedToID has no matching user. AssignedTo
            ' joins first and last names with a space, so FirstName A and LastName B give 'A B';
            ' with SQL Server's usual null handling, a null in either part makes the whole name
            ' null. The command has no WHERE clause, and the detail view shows one row of the
            ' result at a time.
            dataSource.SelectCommand = "SELECT Tasks.ID, Tasks.TaskID, Tasks.VerID, Tasks.Title, Tasks.StatusID, Tasks.CreatedByID, Tasks.Date, Tasks.Description, Tasks.StartDate, Tasks.EndDate, Users.FirstName + ' ' + Users.LastName AS AssignedTo FROM Tasks INNER JOIN Users ON Tasks.AssignedToID = Users.ID"
            ' Reads the named entry from the connectionStrings configuration section at build
            ' time; dsStatus uses the same name, so both sources reach one database.
            dataSource.ConnectionString = Convert.ToString(ConnectionStringsExpressionBuilder.GetConnectionString("IssueTrackingConnectionString"), CultureInfo.CurrentCulture)
            Return dataSource
        End Function

        Private Function __BuildControl__control3() As SessionParameter
            Dim parameter As New SessionParameter()
            parameter.DefaultValue = "1"
            parameter.Name = "ProjectID"
            parameter.SessionField = "ProjectID"
            Return parameter
        End Function

        ''' <summary>
        ''' Adds the single session parameter to the collection passed in, here
        ''' dsStatus.SelectParameters.
        ''' </summary>
        Private Sub __BuildControl__control2(ByVal __ctrl As ParameterCollection)
            Dim parameter As SessionParameter = __BuildControl__control3()
            __ctrl.Add(parameter)
        End Sub

        Private Function __BuildControldsStatus() As SqlDataSource
            Dim dataSource As New SqlDataSource()
            dsStatus = dataSource
            dataSource.TemplateControl = Me
            dataSource.ID = "dsStatus"
            dataSource.SelectCommand = "SELECT * FROM [TaskStatuses] WHERE ProjectID = @ProjectID"
            ' The command references @ProjectID, so the parameter has to be in SelectParameters
            ' before the source runs its select.
            __BuildControl__control2(dataSource.SelectParameters)
            dataSource.ConnectionString = Convert.ToString(ConnectionStringsExpressionBuilder.GetConnectionString("IssueTrackingConnectionString"), CultureInfo.CurrentCulture)
            Return dataSource
        End Function

        ''' <summary>
        ''' Bold 11-point caption for the header area; it is stored in lblLogin and rendered at
        ''' index 2 of the content.
        ''' </summary>
        Private Function __BuildControllblLogin() As ASPxLabel
            Dim label As New ASPxLabel()
            lblLogin = label
            label.TemplateControl = Me
            label.ApplyStyleSheetSkin(Me)
            label.ID = "lblLogin"
            label.Text = "Tasks \ Status"
            label.Font.Size = New FontUnit(New Unit(11.0, UnitType.Point))
            label.Font.Bold = True
            Return label
        End Function

        ''' <summary>
        ''' Help link that opens in a new window through target _blank; it is stored in hlHelp and
        ''' rendered at index 3 of the content.
        ''' </summary>
        Private Function __BuildControlhlHelp() As ASPxHyperLink
            Dim link As New ASPxHyperLink()
            hlHelp = link
            link.TemplateControl = Me
            link.ApplyStyleSheetSkin(Me)
            link.Target = "_blank"
            link.ID = "hlHelp"
            link.NavigateUrl = "http://www.vendor.example/Products/ITM/Documentation.aspx"
            link.Text = "Online Help"
            Return link
        End Function

        ''' <summary>
        ''' Task number label inside the TaskID row. No page field is assigned, because the label
        ''' lives in a template and the extract method finds it by ID instead.
        ''' </summary>
        Private Function __BuildControl__control7() As ASPxLabel
            Dim label As New ASPxLabel()
            label.TemplateControl = Me
            label.ApplyStyleSheetSkin(Me)
            label.ID = "lblTaskID"
            AddHandler label.DataBinding, AddressOf __DataBinding__control7
            Return label
        End Function

        ''' <summary>
        ''' Runs when the label data-binds. Eval on the page reads TaskID from the page's current
        ''' data item, which inside the DetailsView is the bound task row. When there is no current
        ''' item, the text is left as it was.
        ''' </summary>
        Public Sub __DataBinding__control7(ByVal sender As Object, ByVal e As EventArgs)
            Dim dataItemContainer As IDataItemContainer
            Dim label As ASPxLabel = CType(sender, ASPxLabel)
            dataItemContainer = CType(label.BindingContainer, IDataItemContainer)
            If Me.Page.GetDataItem() IsNot Nothing Then
                label.Text = Convert.ToString(Me.Eval("TaskID"), CultureInfo.CurrentCulture)
            End If
        End Sub

        ''' <summary>
        ''' Fills the TaskID edit template with a whitespace literal, the label and another
        ''' whitespace literal. The extract method finds the label by the ID lblTaskID, so renaming
        ''' the ID means changing both places.
        ''' </summary>
        Private Sub __BuildControl__control6(ByVal __ctrl As Control)
            Dim label As ASPxLabel
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            label = __BuildControl__control7()
            parser.AddParsedSubObject(label)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
        End Sub

        ''' <summary>
        ''' Called when the DetailsView collects values for an update. It returns TaskID mapped to
        ''' the label's current text, or an empty dictionary if the label cannot be found in the
        ''' container. The value is the text, so a numeric ID arrives as a string.
        ''' </summary>
        Public Function __ExtractValues__control6(ByVal __container As Control) As IOrderedDictionary
            Dim values As OrderedDictionary
            Dim label As ASPxLabel = CType(__container.FindControl("lblTaskID"), ASPxLabel)
            values = New OrderedDictionary()
            If label IsNot Nothing Then
                values("TaskID") = label.Text
            End If
            Return values
        End Function

        ''' <summary>
        ''' Header cell style that most rows share in shape: a 100-pixel label column, right-aligned
        ''' so the caption sits next to its value.
        ''' </summary>
        Private Sub __BuildControl__control8(ByVal __ctrl As TableItemStyle)
            __ctrl.Width = New Unit(100.0, UnitType.Pixel)
            __ctrl.Height = New Unit(20.0, UnitType.Pixel)
            __ctrl.HorizontalAlign = HorizontalAlign.Right
        End Sub

        ''' <summary>
        ''' TaskID row. InsertVisible False hides it in insert mode, and the ChrW(160) non-breaking
        ''' space keeps a visible gap after the colon that normal whitespace collapsing would
        ''' remove.
        ''' </summary>
        Private Function __BuildControl__control5() As TemplateField
            Dim field As New TemplateField()
            ' CompiledBindableTemplateBuilder pairs the build method with the extract method,
            ' which makes the template two-way so its value flows back on update.
            field.EditItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control6), New ExtractTemplateValuesMethod(AddressOf __ExtractValues__control6))
            field.SortExpression = "TaskID"
            field.HeaderText = "Task ID:" & ChrW(160)
            field.InsertVisible = False
            __BuildControl__control8(field.HeaderStyle)
            Return field
        End Function

        ''' <summary>
        ''' Label showing the joined AssignedTo name from dsTasks; it is found later by the ID
        ''' lblAssignedTo.
        ''' </summary>
        Private Function __BuildControl__control11() As ASPxLabel
            Dim label As New ASPxLabel()
            label.TemplateControl = Me
            label.ApplyStyleSheetSkin(Me)
            label.ID = "lblAssignedTo"
            AddHandler label.DataBinding, AddressOf __DataBinding__control11
            Return label
        End Function

        ''' <summary>
        ''' Same binding pattern as TaskID, reading AssignedTo; the label is filled only when a data
        ''' item is current.
        ''' </summary>
        Public Sub __DataBinding__control11(ByVal sender As Object, ByVal e As EventArgs)
            Dim dataItemContainer As IDataItemContainer
            Dim label As ASPxLabel = CType(sender, ASPxLabel)
            dataItemContainer = CType(label.BindingContainer, IDataItemContainer)
            If Me.Page.GetDataItem() IsNot Nothing Then
                label.Text = Convert.ToString(Me.Eval("AssignedTo"), CultureInfo.CurrentCulture)
            End If
        End Sub

        Private Sub __BuildControl__control10(ByVal __ctrl As Control)
            Dim label As ASPxLabel
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            label = __BuildControl__control11()
            parser.AddParsedSubObject(label)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
        End Sub

        ''' <summary>
        ''' Returns AssignedTo as label text. The name is computed by the join and is not a column
        ''' of Tasks itself.
        ''' </summary>
        Public Function __ExtractValues__control10(ByVal __container As Control) As IOrderedDictionary
            Dim values As OrderedDictionary
            Dim label As ASPxLabel = CType(__container.FindControl("lblAssignedTo"), ASPxLabel)
            values = New OrderedDictionary()
            If label IsNot Nothing Then
                values("AssignedTo") = label.Text
            End If
            Return values
        End Function

        Private Sub __BuildControl__control12(ByVal __ctrl As TableItemStyle)
            __ctrl.Width = New Unit(100.0, UnitType.Pixel)
            __ctrl.Height = New Unit(20.0, UnitType.Pixel)
            __ctrl.HorizontalAlign = HorizontalAlign.Right
        End Sub

        ''' <summary>
        ''' Current Owner row. Unlike the TaskID row, it leaves InsertVisible as set by the field's
        ''' defaults.
        ''' </summary>
        Private Function __BuildControl__control9() As TemplateField
            Dim field As New TemplateField()
            field.EditItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control10), New ExtractTemplateValuesMethod(AddressOf __ExtractValues__control10))
            field.SortExpression = "AssignedTo"
            field.HeaderText = "Current Owner:" & ChrW(160)
            __BuildControl__control12(field.HeaderStyle)
            Return field
        End Function

        ''' <summary>
        ''' Title label, located by the ID lblTitle during extraction.
        ''' </summary>
        Private Function __BuildControl__control15() As ASPxLabel
            Dim label As New ASPxLabel()
            label.TemplateControl = Me
            label.ApplyStyleSheetSkin(Me)
            label.ID = "lblTitle"
            AddHandler label.DataBinding, AddressOf __DataBinding__control15
            Return label
        End Function

        ''' <summary>
        ''' Copies the task's Title into the label when a data item is current.
        ''' </summary>
        Public Sub __DataBinding__control15(ByVal sender As Object, ByVal e As EventArgs)
            Dim dataItemContainer As IDataItemContainer
            Dim label As ASPxLabel = CType(sender, ASPxLabel)
            dataItemContainer = CType(label.BindingContainer, IDataItemContainer)
            If Me.Page.GetDataItem() IsNot Nothing Then
                label.Text = Convert.ToString(Me.Eval("Title"), CultureInfo.CurrentCulture)
            End If
        End Sub

        Private Sub __BuildControl__control14(ByVal __ctrl As Control)
            Dim label As ASPxLabel
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            label = __BuildControl__control15()
            parser.AddParsedSubObject(label)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
        End Sub

        ''' <summary>
        ''' Title extraction mirrors the others: the key is Title and the value is the label text,
        ''' or the result is an empty dictionary when lblTitle is absent.
        ''' </summary>
        Public Function __ExtractValues__control14(ByVal __container As Control) As IOrderedDictionary
            Dim values As OrderedDictionary
            Dim label As ASPxLabel = CType(__container.FindControl("lblTitle"), ASPxLabel)
            values = New OrderedDictionary()
            If label IsNot Nothing Then
                values("Title") = label.Text
            End If
            Return values
        End Function

        Private Sub __BuildControl__control16(ByVal __ctrl As TableItemStyle)
            __ctrl.Width = New Unit(100.0, UnitType.Pixel)
            __ctrl.Height = New Unit(20.0, UnitType.Pixel)
            __ctrl.HorizontalAlign = HorizontalAlign.Right
        End Sub

        Private Function __BuildControl__control13() As TemplateField
            Dim field As New TemplateField()
            field.EditItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control14), New ExtractTemplateValuesMethod(AddressOf __ExtractValues__control14))
            field.SortExpression = "Title"
            field.HeaderText = "Title:" & ChrW(160)
            __BuildControl__control16(field.HeaderStyle)
            Return field
        End Function

        ''' <summary>
        ''' Description label with EncodeHtml False, so the stored description is emitted as markup
        ''' rather than escaped text. Two DataBinding handlers are attached; they run in the order
        ''' added, so lblDescription_DataBinding sees Text already set from Eval.
        ''' </summary>
        Private Function __BuildControl__control19() As ASPxLabel
            Dim label As New ASPxLabel()
            label.TemplateControl = Me
            label.ApplyStyleSheetSkin(Me)
            label.ID = "lblDescription"
            label.EncodeHtml = False
            AddHandler label.DataBinding, AddressOf __DataBinding__control19
            AddHandler label.DataBinding, AddressOf lblDescription_DataBinding
            Return label
        End Function

        ''' <summary>
        ''' First of the two Description handlers. It copies the raw Description value, which the
        ''' handler attached after it may then change.
        ''' </summary>
        Public Sub __DataBinding__control19(ByVal sender As Object, ByVal e As EventArgs)
            Dim dataItemContainer As IDataItemContainer
            Dim label As ASPxLabel = CType(sender, ASPxLabel)
            dataItemContainer = CType(label.BindingContainer, IDataItemContainer)
            If Me.Page.GetDataItem() IsNot Nothing Then
                label.Text = Convert.ToString(Me.Eval("Description"), CultureInfo.CurrentCulture)
            End If
        End Sub

        Private Sub __BuildControl__control18(ByVal __ctrl As Control)
            Dim label As ASPxLabel
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            label = __BuildControl__control19()
            parser.AddParsedSubObject(label)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
        End Sub

        Public Function __ExtractValues__control18(ByVal __container As Control) As IOrderedDictionary
            Dim values As OrderedDictionary
            Dim label As ASPxLabel = CType(__container.FindControl("lblDescription"), ASPxLabel)
            values = New OrderedDictionary()
            If label IsNot Nothing Then
                values("Description") = label.Text
            End If
            Return values
        End Function

        ''' <summary>
        ''' The Description header aligns to the top as well as the right, and control21 top-aligns
        ''' the item cell, so a multi-line description lines up with its caption.
        ''' </summary>
        Private Sub __BuildControl__control20(ByVal __ctrl As TableItemStyle)
            __ctrl.Width = New Unit(100.0, UnitType.Pixel)
            __ctrl.Height = New Unit(20.0, UnitType.Pixel)
            __ctrl.HorizontalAlign = HorizontalAlign.Right
            __ctrl.VerticalAlign = VerticalAlign.Top
        End Sub

        Private Sub __BuildControl__control21(ByVal __ctrl As TableItemStyle)
            __ctrl.VerticalAlign = VerticalAlign.Top
        End Sub

        Private Function __BuildControl__control17() As TemplateField
            Dim field As New TemplateField()
            field.EditItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control18), New ExtractTemplateValuesMethod(AddressOf __ExtractValues__control18))
            field.SortExpression = "Description"
            field.HeaderText = "Description:" & ChrW(160)
            __BuildControl__control20(field.HeaderStyle)
            __BuildControl__control21(field.ItemStyle)
            Return field
        End Function

        ''' <summary>
        ''' Separator row body. It emits a literal slice of the shared string resource, starting at
        ''' offset 0 with length 602, so it depends on the resource attached in FrameworkInitialize.
        ''' </summary>
        Private Sub __BuildControl__control23(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 602, True))
        End Sub

        ''' <summary>
        ''' Separator row. No extract method is passed, so it contributes nothing on update, and
        ''' ShowHeader False keeps its header cell from rendering.
        ''' </summary>
        Private Function __BuildControl__control22() As TemplateField
            Dim field As New TemplateField()
            field.EditItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control23), Nothing)
            field.ShowHeader = False
            field.HeaderText = "Separator"
            field.SortExpression = "Separator"
            Return field
        End Function

        ''' <summary>
        ''' Makes the status combo required; an empty selection fails validation with this message.
        ''' </summary>
        Private Sub __BuildControl__control28(ByVal __ctrl As RequiredFieldValidationPattern)
            __ctrl.ErrorText = "Status is required."
            __ctrl.IsRequired = True
        End Sub

        Private Sub __BuildControl__control30(ByVal __ctrl As Paddings)
            __ctrl.PaddingLeft = New Unit(4.0, UnitType.Pixel)
        End Sub

        ''' <summary>
        ''' Error frame layout: 4 pixels between the error image and the text, and 4 pixels of left
        ''' padding on the error text.
        ''' </summary>
        Private Sub __BuildControl__control29(ByVal __ctrl As ErrorFrameStyle)
            __ctrl.ImageSpacing = New Unit(4.0, UnitType.Pixel)
            __BuildControl__control30(__ctrl.ErrorTextPaddings)
        End Sub

        Private Sub __BuildControl__control31(ByVal __ctrl As ImageProperties)
            __ctrl.Height = New Unit(14.0, UnitType.Pixel)
            __ctrl.Url = "~/App_Themes/BlackGlass/Editors/Error.gif"
            __ctrl.Width = New Unit(14.0, UnitType.Pixel)
        End Sub

        ''' <summary>
        ''' Validation for the status combo. Errors show as an image whose tooltip carries the
        ''' message, and the required pattern plus the error frame and image styles are applied in
        ''' turn.
        ''' </summary>
        Private Sub __BuildControl__control27(ByVal __ctrl As ValidationSettings)
            __ctrl.ErrorDisplayMode = ErrorDisplayMode.ImageWithTooltip
            __ctrl.ErrorText = "Error has occurred"
            __BuildControl__control28(__ctrl.RequiredField)
            __BuildControl__control29(__ctrl.ErrorFrameStyle)
            __BuildControl__control31(__ctrl.ErrorImage)
        End Sub

        Private Sub __BuildControl__control32(ByVal __ctrl As EditButtonStyle)
            __ctrl.Cursor = "pointer"
            __ctrl.Width = New Unit(11.0, UnitType.Pixel)
        End Sub

        ''' <summary>
        ''' Status picker bound to dsStatus through DataSourceID; it displays Name and holds ID as
        ''' its value. ValueType Integer makes Value an Integer, so it matches the StatusID column
        ''' on update.
        ''' </summary>
        Private Function __BuildControl__control26() As ASPxComboBox
            Dim comboBox As New ASPxComboBox()
            comboBox.TemplateControl = Me
            comboBox.ApplyStyleSheetSkin(Me)
            comboBox.ID = "cbStatus"
            comboBox.DataSourceID = "dsStatus"
            comboBox.TextField = "Name"
            comboBox.ValueField = "ID"
            comboBox.Width = New Unit(200.0, UnitType.Pixel)
            comboBox.ValueType = GetType(Integer)
            comboBox.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            comboBox.CssPostfix = "BlackGlass"
            comboBox.ImageFolder = "~/App_Themes/BlackGlass/{0}/"
            __BuildControl__control27(comboBox.ValidationSettings)
            __BuildControl__control32(comboBox.ButtonStyle)
            AddHandler comboBox.DataBinding, AddressOf __DataBinding__control26
            Return comboBox
        End Function

        ''' <summary>
        ''' Selects the task's current status by setting Value to the task's StatusID, so the combo
        ''' shows the item whose ID matches.
        ''' </summary>
        Public Sub __DataBinding__control26(ByVal sender As Object, ByVal e As EventArgs)
            Dim dataItemContainer As IDataItemContainer
            Dim comboBox As ASPxComboBox = CType(sender, ASPxComboBox)
            dataItemContainer = CType(comboBox.BindingContainer, IDataItemContainer)
            If Me.Page.GetDataItem() IsNot Nothing Then
                comboBox.Value = Me.Eval("StatusID")
            End If
        End Sub

        Private Sub __BuildControl__control25(ByVal __ctrl As Control)
            Dim comboBox As ASPxComboBox
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            comboBox = __BuildControl__control26()
            parser.AddParsedSubObject(comboBox)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
        End Sub

        ''' <summary>
        ''' Returns StatusID from the combo's Value, which carries the Integer ID rather than the
        ''' displayed name. If Value is null because nothing is selected, the null is stored as is.
        ''' </summary>
        Public Function __ExtractValues__control25(ByVal __container As Control) As IOrderedDictionary
            Dim values As OrderedDictionary
            Dim comboBox As ASPxComboBox = CType(__container.FindControl("cbStatus"), ASPxComboBox)
            values = New OrderedDictionary()
            If comboBox IsNot Nothing Then
                values("StatusID") = comboBox.Value
            End If
            Return values
        End Function

        ''' <summary>
        ''' The status header is 40 pixels tall, twice the 20-pixel text rows, which leaves room for
        ''' the combo and its error image.
        ''' </summary>
        Private Sub __BuildControl__control33(ByVal __ctrl As TableItemStyle)
            __ctrl.Width = New Unit(100.0, UnitType.Pixel)
            __ctrl.Height = New Unit(40.0, UnitType.Pixel)
            __ctrl.HorizontalAlign = HorizontalAlign.Right
        End Sub

        Private Function __BuildControl__control24() As TemplateField
            Dim field As New TemplateField()
            field.EditItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control25), New ExtractTemplateValuesMethod(AddressOf __ExtractValues__control25))
            field.SortExpression = "StatusID"
            field.HeaderText = "Current Status:" & ChrW(160)
            __BuildControl__control33(field.HeaderStyle)
            Return field
        End Function

        Private Sub __BuildControl__control38(ByVal __ctrl As RequiredFieldValidationPattern)
            __ctrl.ErrorText = "Title is required."
        End Sub

        Private Sub __BuildControl__control39(ByVal __ctrl As ImageProperties)
            __ctrl.Url = "~/App_Themes/BlackGlass/Editors/Error.gif"
        End Sub

        ''' <summary>
        ''' Validation for the comment memo: image-with-tooltip display, a message for the required
        ''' pattern and the error image URL.
        ''' </summary>
        Private Sub __BuildControl__control37(ByVal __ctrl As ValidationSettings)
            __ctrl.ErrorDisplayMode = ErrorDisplayMode.ImageWithTooltip
            __ctrl.ErrorText = "Error has occurred"
            __BuildControl__control38(__ctrl.RequiredField)
            __BuildControl__control39(__ctrl.ErrorImage)
        End Sub

        ''' <summary>
        ''' Comment box, 400 by 103 pixels. It has no DataBinding handler, so it is not filled from
        ''' the task's data item.
        ''' </summary>
        Private Function __BuildControl__control36() As ASPxMemo
            Dim memo As New ASPxMemo()
            memo.TemplateControl = Me
            memo.ApplyStyleSheetSkin(Me)
            memo.ID = "tbNotes"
            memo.Width = New Unit(400.0, UnitType.Pixel)
            memo.Height = New Unit(103.0, UnitType.Pixel)
            memo.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            memo.CssPostfix = "BlackGlass"
            __BuildControl__control37(memo.ValidationSettings)
            Return memo
        End Function

        Private Sub __BuildControl__control35(ByVal __ctrl As Control)
            Dim memo As ASPxMemo
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            memo = __BuildControl__control36()
            parser.AddParsedSubObject(memo)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
        End Sub

        Private Sub __BuildControl__control40(ByVal __ctrl As TableItemStyle)
            __ctrl.Width = New Unit(100.0, UnitType.Pixel)
            __ctrl.Height = New Unit(115.0, UnitType.Pixel)
            __ctrl.HorizontalAlign = HorizontalAlign.Right
            __ctrl.VerticalAlign = VerticalAlign.Top
        End Sub

        Private Sub __BuildControl__control41(ByVal __ctrl As TableItemStyle)
            __ctrl.VerticalAlign = VerticalAlign.Top
        End Sub

        ''' <summary>
        ''' Comment row. Nothing is passed as the extract method, so the memo text is not part of
        ''' the values the DetailsView collects. The 115-pixel header height covers the 103-pixel
        ''' memo.
        ''' </summary>
        Private Function __BuildControl__control34() As TemplateField
            Dim field As New TemplateField()
            field.EditItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control35), Nothing)
            field.SortExpression = "StatusID"
            field.HeaderText = "Comment:" & ChrW(160)
            __BuildControl__control40(field.HeaderStyle)
            __BuildControl__control41(field.ItemStyle)
            Return field
        End Function

        ''' <summary>
        ''' Second separator. It emits a slice of the same length, 602, starting at offset 602,
        ''' exactly where the first separator's slice ends.
        ''' </summary>
        Private Sub __BuildControl__control43(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(602, 602, True))
        End Sub

        Private Function __BuildControl__control42() As TemplateField
            Dim field As New TemplateField()
            field.EditItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control43), Nothing)
            field.ShowHeader = False
            field.HeaderText = "Separator"
            field.SortExpression = "Separator"
            Return field
        End Function

        ''' <summary>
        ''' Read-only date label, found later by the ID lblDate.
        ''' </summary>
        Private Function __BuildControl__control46() As ASPxLabel
            Dim label As New ASPxLabel()
            label.TemplateControl = Me
            label.ApplyStyleSheetSkin(Me)
            label.ID = "lblDate"
            AddHandler label.DataBinding, AddressOf __DataBinding__control46
            Return label
        End Function

        ''' <summary>
        ''' Formats Date with the dd/MM/yyyy pattern, so the day comes before the month, and a
        ''' single-digit day or month gets a leading zero.
        ''' </summary>
        Public Sub __DataBinding__control46(ByVal sender As Object, ByVal e As EventArgs)
            Dim dataItemContainer As IDataItemContainer
            Dim label As ASPxLabel = CType(sender, ASPxLabel)
            dataItemContainer = CType(label.BindingContainer, IDataItemContainer)
            If Me.Page.GetDataItem() IsNot Nothing Then
                label.Text = Convert.ToString(Me.Eval("Date", "{0:dd/MM/yyyy}"), CultureInfo.CurrentCulture)
            End If
        End Sub

        Private Sub __BuildControl__control45(ByVal __ctrl As Control)
            Dim label As ASPxLabel
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            label = __BuildControl__control46()
            parser.AddParsedSubObject(label)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
        End Sub

        ''' <summary>
        ''' Date comes back as the formatted label text, not a DateTime, so whatever reads it gets a
        ''' day-first string.
        ''' </summary>
        Public Function __ExtractValues__control45(ByVal __container As Control) As IOrderedDictionary
            Dim values As OrderedDictionary
            Dim label As ASPxLabel = CType(__container.FindControl("lblDate"), ASPxLabel)
            values = New OrderedDictionary()
            If label IsNot Nothing Then
                values("Date") = label.Text
            End If
            Return values
        End Function

        Private Sub __BuildControl__control47(ByVal __ctrl As TableItemStyle)
            __ctrl.Width = New Unit(100.0, UnitType.Pixel)
            __ctrl.Height = New Unit(20.0, UnitType.Pixel)
            __ctrl.HorizontalAlign = HorizontalAlign.Right
        End Sub

        ''' <summary>
        ''' Read-only date row. It still carries an extract method, so the displayed date text joins
        ''' the update values.
        ''' </summary>
        Private Function __BuildControl__control44() As TemplateField
            Dim field As New TemplateField()
            field.EditItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control45), New ExtractTemplateValuesMethod(AddressOf __ExtractValues__control45))
            field.HeaderText = "Date:" & ChrW(160)
            field.SortExpression = "Date"
            __BuildControl__control47(field.HeaderStyle)
            Return field
        End Function

        ''' <summary>
        ''' Calendar weeks start on Monday in the start-date picker.
        ''' </summary>
        Private Sub __BuildControl__control51(ByVal __ctrl As DateEditCalendarProperties)
            __ctrl.FirstDayOfWeek = System.Web.UI.WebControls.FirstDayOfWeek.Monday
        End Sub

        ''' <summary>
        ''' Start-date editor using the custom dd/MM/yyyy edit format, which matches the read-only
        ''' Date row so all three dates read day first. It is configured without validation settings
        ''' or button styles.
        ''' </summary>
        Private Function __BuildControl__control50() As ASPxDateEdit
            Dim dateEdit As New ASPxDateEdit()
            dateEdit.TemplateControl = Me
            dateEdit.ApplyStyleSheetSkin(Me)
            dateEdit.ID = "deStartDate"
            dateEdit.EditFormatString = "dd/MM/yyyy"
            dateEdit.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            dateEdit.CssPostfix = "BlackGlass"
            dateEdit.EditFormat = EditFormat.Custom
            dateEdit.ImageFolder = "~/App_Themes/BlackGlass/{0}/"
            dateEdit.Width = New Unit(100.0, UnitType.Pixel)
            __BuildControl__control51(dateEdit.CalendarProperties)
            AddHandler dateEdit.DataBinding, AddressOf __DataBinding__control50
            Return dateEdit
        End Function

        ''' <summary>
        ''' Value takes the raw StartDate object from Eval rather than a formatted string, so the
        ''' editor holds an actual date.
        ''' </summary>
        Public Sub __DataBinding__control50(ByVal sender As Object, ByVal e As EventArgs)
            Dim dataItemContainer As IDataItemContainer
            Dim dateEdit As ASPxDateEdit = CType(sender, ASPxDateEdit)
            dataItemContainer = CType(dateEdit.BindingContainer, IDataItemContainer)
            If Me.Page.GetDataItem() IsNot Nothing Then
                dateEdit.Value = Me.Eval("StartDate")
            End If
        End Sub

        Private Sub __BuildControl__control49(ByVal __ctrl As Control)
            Dim dateEdit As ASPxDateEdit
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            dateEdit = __BuildControl__control50()
            parser.AddParsedSubObject(dateEdit)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
        End Sub

        ''' <summary>
        ''' StartDate is read from the editor's Value, so it arrives as a date object rather than
        ''' text, unlike Date in the read-only row.
        ''' </summary>
        Public Function __ExtractValues__control49(ByVal __container As Control) As IOrderedDictionary
            Dim values As OrderedDictionary
            Dim dateEdit As ASPxDateEdit = CType(__container.FindControl("deStartDate"), ASPxDateEdit)
            values = New OrderedDictionary()
            If dateEdit IsNot Nothing Then
                values("StartDate") = dateEdit.Value
            End If
            Return values
        End Function

        ''' <summary>
        ''' Date rows get a 30-pixel header, taller than the text rows and shorter than the status
        ''' row.
        ''' </summary>
        Private Sub __BuildControl__control52(ByVal __ctrl As TableItemStyle)
            __ctrl.Width = New Unit(100.0, UnitType.Pixel)
            __ctrl.Height = New Unit(30.0, UnitType.Pixel)
            __ctrl.HorizontalAlign = HorizontalAlign.Right
        End Sub

        Private Function __BuildControl__control48() As TemplateField
            Dim field As New TemplateField()
            field.EditItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control49), New ExtractTemplateValuesMethod(AddressOf __ExtractValues__control49))
            field.SortExpression = "StartDate"
            field.HeaderText = "Start Date:" & ChrW(160)
            __BuildControl__control52(field.HeaderStyle)
            Return field
        End Function

        Private Sub __BuildControl__control58(ByVal __ctrl As Paddings)
            __ctrl.PaddingLeft = New Unit(4.0, UnitType.Pixel)
        End Sub

        ''' <summary>
        ''' Same error frame spacing as the status combo, applied to the end-date editor.
        ''' </summary>
        Private Sub __BuildControl__control57(ByVal __ctrl As ErrorFrameStyle)
            __ctrl.ImageSpacing = New Unit(4.0, UnitType.Pixel)
            __BuildControl__control58(__ctrl.ErrorTextPaddings)
        End Sub

        Private Sub __BuildControl__control59(ByVal __ctrl As ImageProperties)
            __ctrl.Height = New Unit(14.0, UnitType.Pixel)
            __ctrl.Url = "~/App_Themes/BlackGlass/Editors/Error.gif"
            __ctrl.Width = New Unit(14.0, UnitType.Pixel)
        End Sub

        ''' <summary>
        ''' End-date validation sets only the error frame and image styles; no required pattern is
        ''' configured.
        ''' </summary>
        Private Sub __BuildControl__control56(ByVal __ctrl As ValidationSettings)
            __BuildControl__control57(__ctrl.ErrorFrameStyle)
            __BuildControl__control59(__ctrl.ErrorImage)
        End Sub

        Private Sub __BuildControl__control60(ByVal __ctrl As EditButtonStyle)
            __ctrl.Cursor = "pointer"
            __ctrl.Width = New Unit(11.0, UnitType.Pixel)
        End Sub

        ''' <summary>
        ''' Gives 4 pixels of spacing in the end-date calendar footer.
        ''' </summary>
        Private Sub __BuildControl__control62(ByVal __ctrl As CalendarHeaderFooterStyle)
            __ctrl.Spacing = New Unit(4.0, UnitType.Pixel)
        End Sub

        ''' <summary>
        ''' Gives 1 pixel of spacing in the end-date calendar header.
        ''' </summary>
        Private Sub __BuildControl__control63(ByVal __ctrl As CalendarHeaderFooterStyle)
            __ctrl.Spacing = New Unit(1.0, UnitType.Pixel)
        End Sub

        Private Sub __BuildControl__control61(ByVal __ctrl As DateEditCalendarProperties)
            __BuildControl__control62(__ctrl.FooterStyle)
            __BuildControl__control63(__ctrl.HeaderStyle)
        End Sub

        ''' <summary>
        ''' End-date editor. It shares the start-date editor's format and width, adds validation
        ''' styles, a pointer cursor on its button and calendar spacing, and does not set the first
        ''' day of the week.
        ''' </summary>
        Private Function __BuildControl__control55() As ASPxDateEdit
            Dim dateEdit As New ASPxDateEdit()
            dateEdit.TemplateControl = Me
            dateEdit.ApplyStyleSheetSkin(Me)
            dateEdit.ID = "deEndDate"
            dateEdit.EditFormatString = "dd/MM/yyyy"
            dateEdit.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            dateEdit.CssPostfix = "BlackGlass"
            dateEdit.EditFormat = EditFormat.Custom
            dateEdit.ImageFolder = "~/App_Themes/BlackGlass/{0}/"
            dateEdit.Width = New Unit(100.0, UnitType.Pixel)
            __BuildControl__control56(dateEdit.ValidationSettings)
            __BuildControl__control60(dateEdit.ButtonStyle)
            __BuildControl__control61(dateEdit.CalendarProperties)
            AddHandler dateEdit.DataBinding, AddressOf __DataBinding__control55
            Return dateEdit
        End Function

        ''' <summary>
        ''' Same binding as the start date, reading EndDate into Value.
        ''' </summary>
        Public Sub __DataBinding__control55(ByVal sender As Object, ByVal e As EventArgs)
            Dim dataItemContainer As IDataItemContainer
            Dim dateEdit As ASPxDateEdit = CType(sender, ASPxDateEdit)
            dataItemContainer = CType(dateEdit.BindingContainer, IDataItemContainer)
            If Me.Page.GetDataItem() IsNot Nothing Then
                dateEdit.Value = Me.Eval("EndDate")
            End If
        End Sub

        Private Sub __BuildControl__control54(ByVal __ctrl As Control)
            Dim dateEdit As ASPxDateEdit
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            dateEdit = __BuildControl__control55()
            parser.AddParsedSubObject(dateEdit)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
        End Sub

        ''' <summary>
        ''' EndDate extraction; as with StartDate, the value is the editor's Value object.
        ''' </summary>
        Public Function __ExtractValues__control54(ByVal __container As Control) As IOrderedDictionary
            Dim values As OrderedDictionary
            Dim dateEdit As ASPxDateEdit = CType(__container.FindControl("deEndDate"), ASPxDateEdit)
            values = New OrderedDictionary()
            If dateEdit IsNot Nothing Then
                values("EndDate") = dateEdit.Value
            End If
            Return values
        End Function

        Private Sub __BuildControl__control64(ByVal __ctrl As TableItemStyle)
            __ctrl.Width = New Unit(100.0, UnitType.Pixel)
            __ctrl.Height = New Unit(30.0, UnitType.Pixel)
            __ctrl.HorizontalAlign = HorizontalAlign.Right
        End Sub

        Private Function __BuildControl__control53() As TemplateField
            Dim field As New TemplateField()
            field.EditItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control54), New ExtractTemplateValuesMethod(AddressOf __ExtractValues__control54))
            field.SortExpression = "EndDate"
            field.HeaderText = "End Date:" & ChrW(160)
            __BuildControl__control64(field.HeaderStyle)
            Return field
        End Function

        ''' <summary>
        ''' Save button; on postback its Click event runs btnSave_Click.
        ''' </summary>
        Private Function __BuildControl__control67() As ASPxButton
            Dim button As New ASPxButton()
            button.TemplateControl = Me
            button.ApplyStyleSheetSkin(Me)
            button.ID = "btnSave"
            button.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            button.CssPostfix = "BlackGlass"
            button.Text = "Save"
            AddHandler button.Click, AddressOf btnSave_Click
            Return button
        End Function

        Private Sub __BuildControl__control66(ByVal __ctrl As Control)
            Dim button As ASPxButton
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            button = __BuildControl__control67()
            parser.AddParsedSubObject(button)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
        End Sub

        Private Sub __BuildControl__control68(ByVal __ctrl As TableItemStyle)
            __ctrl.Width = New Unit(100.0, UnitType.Pixel)
            __ctrl.Height = New Unit(50.0, UnitType.Pixel)
            __ctrl.HorizontalAlign = HorizontalAlign.Right
        End Sub

        ''' <summary>
        ''' Button row with no header text and no extract method; the 50-pixel header height gives
        ''' the button extra space below the date rows.
        ''' </summary>
        Private Function __BuildControl__control65() As TemplateField
            Dim field As New TemplateField()
            field.EditItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control66), Nothing)
            __BuildControl__control68(field.HeaderStyle)
            Return field
        End Function

        ''' <summary>
        ''' Rows appear in the order added: TaskID, owner, title, description, separator, status,
        ''' comment, separator, date, start date, end date, button. Moving an Add call moves that
        ''' row on the page.
        ''' </summary>
        Private Sub __BuildControl__control4(ByVal __ctrl As DataControlFieldCollection)
            __ctrl.Add(__BuildControl__control5())
            __ctrl.Add(__BuildControl__control9())
            __ctrl.Add(__BuildControl__control13())
            __ctrl.Add(__BuildControl__control17())
            __ctrl.Add(__BuildControl__control22())
            __ctrl.Add(__BuildControl__control24())
            __ctrl.Add(__BuildControl__control34())
            __ctrl.Add(__BuildControl__control42())
            __ctrl.Add(__BuildControl__control44())
            __ctrl.Add(__BuildControl__control48())
            __ctrl.Add(__BuildControl__control53())
            __ctrl.Add(__BuildControl__control65())
        End Sub

        ''' <summary>
        ''' Detail view bound to dsTasks by ID. It opens in Edit mode, and AutoGenerateRows False
        ''' means only the twelve template rows show. DataKeyNames keeps the ID key for updates, and
        ''' the view fills 100 percent of its container's width with borders and grid lines off.
        ''' </summary>
        Private Function __BuildControldvEdit() As DetailsView
            Dim detailsView As New DetailsView()
            dvEdit = detailsView
            detailsView.TemplateControl = Me
            detailsView.ApplyStyleSheetSkin(Me)
            detailsView.Height = New Unit(100.0, UnitType.Pixel)
            detailsView.Font.Size = New FontUnit(New Unit(8.0, UnitType.Point))
            detailsView.Width = New Unit(100.0, UnitType.Percentage)
            detailsView.DataSourceID = "dsTasks"
            detailsView.ID = "dvEdit"
            detailsView.AutoGenerateRows = False
            detailsView.DataKeyNames = New String() {"ID"}
            detailsView.DefaultMode = DetailsViewMode.Edit
            detailsView.BorderStyle = BorderStyle.None
            detailsView.BorderWidth = New Unit(0.0, UnitType.Pixel)
            detailsView.GridLines = GridLines.None
            __BuildControl__control4(detailsView.Fields)
            Return detailsView
        End Function

        ''' <summary>
        ''' Content for the master page placeholder. Controls are added in the order dsTasks,
        ''' dsStatus, lblLogin, hlHelp, dvEdit, which __RenderContent1 reads as indexes 0 to 4.
        ''' </summary>
        Private Sub __BuildControlContent1(ByVal __ctrl As Control)
            Dim tasksSource As SqlDataSource = __BuildControldsTasks()
            Dim statusSource As SqlDataSource
            Dim loginLabel As ASPxLabel
            Dim helpLink As ASPxHyperLink
            Dim editView As DetailsView
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(tasksSource)
            statusSource = __BuildControldsStatus()
            parser.AddParsedSubObject(statusSource)
            loginLabel = __BuildControllblLogin()
            parser.AddParsedSubObject(loginLabel)
            helpLink = __BuildControlhlHelp()
            parser.AddParsedSubObject(helpLink)
            editView = __BuildControldvEdit()
            parser.AddParsedSubObject(editView)
            ' Replaces normal child rendering with __RenderContent1, which interleaves the
            ' children with literal markup. Adding or reordering children without updating its
            ' indexes would put the wrong control at each spot.
            __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf __RenderContent1))
        End Sub

        ''' <summary>
        ''' Writes the content area: first a client script, then each child by index, with resource
        ''' slices and fixed markup between them.
        ''' </summary>
        Private Sub __RenderContent1(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
            ' RaiseClientValidation runs client-side validation for the editors in the empty-named
            ' validation group and returns its result.
            __w.Write(vbCrLf & vbCrLf & "    <script language=""javascript"" type=""text/javascript"">   " & vbCrLf & vbCrLf & _
                      "function RaiseClientValidation() {" & vbCrLf & _
                      "    return ASPxClientEdit.ValidateGroup("""");" & vbCrLf & _
                      "}" & vbCrLf & _
                      "    </script>" & vbCrLf & vbCrLf & "    ")
            ' Indexes 0 and 1 are the two data sources, rendered in place.
            parameterContainer.Controls(0).RenderControl(__w)
            __w.Write(vbCrLf & "    ")
            parameterContainer.Controls(1).RenderControl(__w)
            Me.WriteUTF8ResourceString(__w, 1204, 351, True)
            ' Writes the object stored under session key ID into the output as is, between two
            ' resource slices.
            __w.Write(Session("ID"))
            Me.WriteUTF8ResourceString(__w, 1555, 2511, True)
            ' Index 2 is the caption label, index 3 the help link and index 4 the detail view.
            parameterContainer.Controls(2).RenderControl(__w)
            __w.Write(vbCrLf & "                                                </td>" & vbCrLf & _
                      "                                                <td align=""right"">" & vbCrLf & _
                      "                                                    ")
            parameterContainer.Controls(3).RenderControl(__w)
            Me.WriteUTF8ResourceString(__w, 4066, 842, True)
            parameterContainer.Controls(4).RenderControl(__w)
            __w.Write(vbCrLf & "                        </td>" & vbCrLf & _
                      "                    </tr>" & vbCrLf & _
                      "                </table>" & vbCrLf & _
                      "                " & vbCrLf & _
                      "            </td>" & vbCrLf & _
                      "        </tr>" & vbCrLf & _
                      "    </table>" & vbCrLf)
        End Sub

        ''' <summary>
        ''' Sets the master page, applies culture, and registers __BuildControlContent1 as the
        ''' template for ContentPlaceHolder1, so the master page has to define a placeholder with
        ''' that ID.
        ''' </summary>
        Private Sub __BuildControlTree(ByVal __ctrl As taskstatus_aspx)
            __ctrl.MasterPageFile = "~/Main.master"
            InitializeCulture()
            AddContentTemplate("ContentPlaceHolder1", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlContent1)))
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        End Sub

        ''' <summary>
        ''' Order matters here. The base setup runs first, and the string resource pointer is set
        ''' before the tree is built because the separators and rendering read slices of it. The
        ''' file dependencies are attached next, and ValidateInput comes last, so form, query string
        ''' and cookie values are checked when they are read.
        ''' </summary>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.SetStringResourcePointer(__stringResource, 0)
            __BuildControlTree(Me)
            AddWrappedFileDependencies(__fileDependencies)
            Request.ValidateInput()
        End Sub

        ''' <summary>
        ''' Returns a fixed constant for this page type.
        ''' </summary>
        Public Overrides Function GetTypeHashCode() As Integer
            Return -114444009
        End Function

        ''' <summary>
        ''' Passes the request to the base page, which runs the page lifecycle.
        ''' </summary>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
