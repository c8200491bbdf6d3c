Imports System.IO
Imports System.Collections.Specialized
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Globalization
Imports DevExpress.Web.ASPxClasses
Imports DevExpress.Web.ASPxEditors
Imports ValidationSettings = DevExpress.Web.ASPxEditors.ValidationSettings
Imports DevExpress.Web.ASPxGridView
Namespace ASP
<System.Runtime.CompilerServices.CompilerGlobalScope()> _
Partial Public Class taskdescription_aspx
    Inherits TaskDescription
    Implements System.Web.IHttpHandler

    ''' <summary>
    ''' Shared across every page instance in the application domain. It is set only after both
    ''' shared fields below have been assigned, and the constructor checks it to skip the resource
    ''' read and the dependency wrapping on later requests.
    ''' </summary>
    Private Shared __initialized As Boolean

    ''' <summary>
    ''' Holds the page's string resource returned by ReadStringResource. FrameworkInitialize points
    ''' each instance at it, and both CreateResourceBasedLiteralControl and WriteUTF8ResourceString
    ''' read fixed slices of it by offset and length.
    ''' </summary>
    Private Shared __stringResource As Object

    ''' <summary>
    ''' Holds the wrapped form of the four dependency paths. It is built once in the constructor and
    ''' handed to AddWrappedFileDependencies on every instance in FrameworkInitialize.
    ''' </summary>
    Private Shared __fileDependencies As Object

    ''' <summary>
    ''' Page class for TaskDescription.aspx. It builds every control in code and renders the content
    ''' area through __RenderContent1.
    ''' </summary>
    Public Sub New()
        ' The base TaskDescription constructor runs before any line below, so it runs before
        ' AppRelativeVirtualPath is assigned and before the shared fields are checked.
        MyBase.New()
        ' This path is the page's own location, and ~-relative paths such as the theme CSS and
        ' image folders, the master page and the error image are resolved against it.
        Me.AppRelativeVirtualPath = "~/TaskDescription.aspx"
        ' The shared fields are filled once per application domain, by the first instance. There
        ' is no lock, so two concurrent first requests may both run this block; each only repeats
        ' the same assignments.
        If Not __initialized Then
            ' Only the first instance reads the resource. Every later instance reuses the same
            ' object through __stringResource instead of reading it again.
            __stringResource = Me.ReadStringResource()
            ' An upper bound of 3 gives four elements, indexes 0 to 3. A change to any listed file
            ' causes the page to be rebuilt.
            Dim dependencies As String() = New String(3) {}
            dependencies(0) = "~/TaskDescription.aspx"
            dependencies(1) = "~/Main.master"
            dependencies(2) = "~/Main.master.vb"
            dependencies(3) = "~/TaskDescription.aspx.vb"
            ' The paths are converted once here and kept in the shared field, so each request only
            ' passes the stored object to AddWrappedFileDependencies.
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            ' This is the last assignment in the block, so the flag only turns True after
            ' __stringResource and __fileDependencies both hold values.
            __initialized = True
        End If
        ' ScriptTimeout is in seconds, so 30000000 s is about 347 days. ASP.NET ignores this
        ' setting when debug compilation is on.
        Me.Server.ScriptTimeout = 30000000
    End Sub

    ''' <summary>
    ''' Returning False turns off name-based event wiring such as Page_Load. Every handler on this
    ''' page must be attached explicitly, as the AddHandler calls below do.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Builds the task source that dvEdit binds to. Only a SelectCommand is set on this source; it
    ''' has no insert, update or delete commands of its own.
    ''' </summary>
    Private Function __BuildControldsTasks() As SqlDataSource
        Dim __ctrl As SqlDataSource = New SqlDataSource()
        ' Storing the new control in dsTasks gives the code-behind a typed reference to the same
        ' instance that is placed in the content container.
        Me.dsTasks = __ctrl
        ' Setting TemplateControl makes the control resolve relative paths and its naming context
        ' against this page before it is added to the tree.
        __ctrl.TemplateControl = Me
        ' The DetailsView finds this source through this ID, so the ID and the DataSourceID must
        ' stay equal.
        __ctrl.ID = "dsTasks"
        ' Only update and delete commands use the original_ format. With a select-only source it
        ' has nothing to rename, but it keeps the same convention as the Downloads source.
        __ctrl.OldValuesParameterFormatString = "original_{0}"
        ' The query has no WHERE clause and no parameters. dvEdit shows one record of whatever
        ' rows this returns, namely the one at its current page index.
        __ctrl.SelectCommand = "SELECT * FROM [Tasks]"
        ' The connection string is looked up by the name IssueTrackingConnectionString in the
        ' application's connection string configuration. All four sources repeat the same lookup,
        ' so they share one database.
        __ctrl.ConnectionString = Convert.ToString(System.Web.Compilation.ConnectionStringsExpressionBuilder.GetConnectionString("IssueTrackingConnectionString"), CultureInfo.CurrentCulture)
        Return __ctrl
    End Function

    ''' <summary>
    ''' Creates the ProjectID parameter for dsPriority. __BuildControl__control5 builds a separate
    ''' instance with identical settings for dsType, so neither source shares a parameter object
    ''' with the other.
    ''' </summary>
    Private Function __BuildControl__control3() As SessionParameter
        Dim __ctrl As SessionParameter = New SessionParameter()
        ' When the session holds no ProjectID, the lists fall back to project 1.
        __ctrl.DefaultValue = "1"
        ' The parameter name must equal the @ProjectID placeholder in the select text. If they
        ' differ, the command is sent with an unbound placeholder.
        __ctrl.Name = "ProjectID"
        ' The value is read from Session("ProjectID") each time the select runs. For example, with
        ' 7 stored under that key, only rows whose ProjectID is 7 come back.
        __ctrl.SessionField = "ProjectID"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Fills dsPriority's SelectParameters with its single session-bound parameter. That is the
    ''' only parameter the priority query needs.
    ''' </summary>
    Private Sub __BuildControl__control2(ByVal __ctrl As ParameterCollection)
        Dim projectParameter As SessionParameter = Me.__BuildControl__control3()
        __ctrl.Add(projectParameter)
    End Sub

    Private Function __BuildControldsPriority() As SqlDataSource
        Dim __ctrl As SqlDataSource = New SqlDataSource()
        Me.dsPriority = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "dsPriority"
        ' Only priorities of the session's project are offered. @ProjectID is sent as a parameter,
        ' not spliced into the SQL text.
        __ctrl.SelectCommand = "SELECT * FROM [TaskPriorities] WHERE ProjectID = @ProjectID"
        __ctrl.OldValuesParameterFormatString = "original_{0}"
        ' The parameter is added after the SQL text is set. Both must be in place before the combo
        ' box triggers the select during data binding.
        Me.__BuildControl__control2(__ctrl.SelectParameters)
        __ctrl.ConnectionString = Convert.ToString(System.Web.Compilation.ConnectionStringsExpressionBuilder.GetConnectionString("IssueTrackingConnectionString"), CultureInfo.CurrentCulture)
        Return __ctrl
    End Function

    ''' <summary>
    ''' This is the dsType copy of the ProjectID parameter, with the same default value of "1" and
    ''' the same session key as the dsPriority copy.
    ''' </summary>
    Private Function __BuildControl__control5() As SessionParameter
        Dim __ctrl As SessionParameter = New SessionParameter()
        __ctrl.DefaultValue = "1"
        __ctrl.Name = "ProjectID"
        __ctrl.SessionField = "ProjectID"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Fills dsType's SelectParameters with its own ProjectID parameter instance.
    ''' </summary>
    Private Sub __BuildControl__control4(ByVal __ctrl As ParameterCollection)
        Dim projectParameter As SessionParameter = Me.__BuildControl__control5()
        __ctrl.Add(projectParameter)
    End Sub

    ''' <summary>
    ''' Builds the type list source that the cbType combo box reads through its DataSourceID.
    ''' </summary>
    Private Function __BuildControldsType() As SqlDataSource
        Dim __ctrl As SqlDataSource = New SqlDataSource()
        Me.dsType = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "dsType"
        ' Same project filter and fallback as dsPriority, applied to the task types.
        __ctrl.SelectCommand = "SELECT * FROM [TaskTypes] WHERE ProjectID = @ProjectID"
        __ctrl.OldValuesParameterFormatString = "original_{0}"
        Me.__BuildControl__control4(__ctrl.SelectParameters)
        __ctrl.ConnectionString = Convert.ToString(System.Web.Compilation.ConnectionStringsExpressionBuilder.GetConnectionString("IssueTrackingConnectionString"), CultureInfo.CurrentCulture)
        Return __ctrl
    End Function

    ''' <summary>
    ''' The name combines the "original_" prefix with the key column ID, as
    ''' OldValuesParameterFormatString produces. Int32 makes the incoming value be converted before
    ''' it reaches the DELETE command.
    ''' </summary>
    Private Function __BuildControl__control7() As Parameter
        Dim __ctrl As Parameter = New Parameter()
        __ctrl.Name = "original_ID"
        __ctrl.Type = TypeCode.Int32
        Return __ctrl
    End Function

    Private Function __BuildControl__control8() As Parameter
        Dim __ctrl As Parameter = New Parameter()
        __ctrl.Name = "original_TaskID"
        __ctrl.Type = TypeCode.Int32
        Return __ctrl
    End Function

    Private Function __BuildControl__control9() As Parameter
        Dim __ctrl As Parameter = New Parameter()
        __ctrl.Name = "original_FileName"
        __ctrl.Type = TypeCode.String
        Return __ctrl
    End Function

    Private Function __BuildControl__control10() As Parameter
        Dim __ctrl As Parameter = New Parameter()
        __ctrl.Name = "original_Position"
        __ctrl.Type = TypeCode.Int32
        Return __ctrl
    End Function

    ''' <summary>
    ''' Builds the delete parameter list. It holds only the four original_ values, because
    ''' DeleteCommand references no new values.
    ''' </summary>
    Private Sub __BuildControl__control6(ByVal __ctrl As ParameterCollection)
        Dim originalId As Parameter = Me.__BuildControl__control7()
        __ctrl.Add(originalId)
        Dim originalTaskId As Parameter = Me.__BuildControl__control8()
        __ctrl.Add(originalTaskId)
        Dim originalFileName As Parameter = Me.__BuildControl__control9()
        __ctrl.Add(originalFileName)
        Dim originalPosition As Parameter = Me.__BuildControl__control10()
        __ctrl.Add(originalPosition)
    End Sub

    ''' <summary>
    ''' The new-value parameters for the update carry no prefix. Their names equal the column names,
    ''' so the grid's edited values bind to them directly.
    ''' </summary>
    Private Function __BuildControl__control12() As Parameter
        Dim __ctrl As Parameter = New Parameter()
        __ctrl.Name = "TaskID"
        __ctrl.Type = TypeCode.Int32
        Return __ctrl
    End Function

    Private Function __BuildControl__control13() As Parameter
        Dim __ctrl As Parameter = New Parameter()
        __ctrl.Name = "FileName"
        __ctrl.Type = TypeCode.String
        Return __ctrl
    End Function

    Private Function __BuildControl__control14() As Parameter
        Dim __ctrl As Parameter = New Parameter()
        __ctrl.Name = "Position"
        __ctrl.Type = TypeCode.Int32
        Return __ctrl
    End Function

    ''' <summary>
    ''' These original_ parameters for the update are separate instances from the delete list's,
    ''' even though their names and types are identical.
    ''' </summary>
    Private Function __BuildControl__control15() As Parameter
        Dim __ctrl As Parameter = New Parameter()
        __ctrl.Name = "original_ID"
        __ctrl.Type = TypeCode.Int32
        Return __ctrl
    End Function

    Private Function __BuildControl__control16() As Parameter
        Dim __ctrl As Parameter = New Parameter()
        __ctrl.Name = "original_TaskID"
        __ctrl.Type = TypeCode.Int32
        Return __ctrl
    End Function

    Private Function __BuildControl__control17() As Parameter
        Dim __ctrl As Parameter = New Parameter()
        __ctrl.Name = "original_FileName"
        __ctrl.Type = TypeCode.String
        Return __ctrl
    End Function

    Private Function __BuildControl__control18() As Parameter
        Dim __ctrl As Parameter = New Parameter()
        __ctrl.Name = "original_Position"
        __ctrl.Type = TypeCode.Int32
        Return __ctrl
    End Function

    ''' <summary>
    ''' Builds the update parameter list: three new values, then four originals. The default
    ''' SqlClient provider binds parameters by name, so the order of the adds does not have to
    ''' follow the placeholders in the SQL text.
    ''' </summary>
    Private Sub __BuildControl__control11(ByVal __ctrl As ParameterCollection)
        Dim taskId As Parameter = Me.__BuildControl__control12()
        __ctrl.Add(taskId)
        Dim fileName As Parameter = Me.__BuildControl__control13()
        __ctrl.Add(fileName)
        Dim position As Parameter = Me.__BuildControl__control14()
        __ctrl.Add(position)
        Dim originalId As Parameter = Me.__BuildControl__control15()
        __ctrl.Add(originalId)
        Dim originalTaskId As Parameter = Me.__BuildControl__control16()
        __ctrl.Add(originalTaskId)
        Dim originalFileName As Parameter = Me.__BuildControl__control17()
        __ctrl.Add(originalFileName)
        Dim originalPosition As Parameter = Me.__BuildControl__control18()
        __ctrl.Add(originalPosition)
    End Sub

    ''' <summary>
    ''' The insert parameter set repeats TaskID, FileName and Position as new instances. It needs no
    ''' ID, because INSERT leaves ID for the database to assign.
    ''' </summary>
    Private Function __BuildControl__control20() As Parameter
        Dim __ctrl As Parameter = New Parameter()
        __ctrl.Name = "TaskID"
        __ctrl.Type = TypeCode.Int32
        Return __ctrl
    End Function

    Private Function __BuildControl__control21() As Parameter
        Dim __ctrl As Parameter = New Parameter()
        __ctrl.Name = "FileName"
        __ctrl.Type = TypeCode.String
        Return __ctrl
    End Function

    Private Function __BuildControl__control22() As Parameter
        Dim __ctrl As Parameter = New Parameter()
        __ctrl.Name = "Position"
        __ctrl.Type = TypeCode.Int32
        Return __ctrl
    End Function

    ''' <summary>
    ''' Builds the insert list, which holds only the three column values named in InsertCommand.
    ''' </summary>
    Private Sub __BuildControl__control19(ByVal __ctrl As ParameterCollection)
        Dim taskId As Parameter = Me.__BuildControl__control20()
        __ctrl.Add(taskId)
        Dim fileName As Parameter = Me.__BuildControl__control21()
        __ctrl.Add(fileName)
        Dim position As Parameter = Me.__BuildControl__control22()
        __ctrl.Add(position)
    End Sub

    ''' <summary>
    ''' Builds the attachment source that grDownloads reads and deletes through. It defines all four
    ''' commands, and the update and delete commands share the same optimistic WHERE clause.
    ''' </summary>
    Private Function __BuildControlDownloads() As SqlDataSource
        Dim __ctrl As SqlDataSource = New SqlDataSource()
        Me.Downloads = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "Downloads"
        ' With CompareAllValues, the delete removes the row only if ID, TaskID, FileName and
        ' Position all still equal the values the grid read. If any of them changed in the
        ' meantime, no row matches and the command affects zero rows.
        __ctrl.ConflictDetection = ConflictOptions.CompareAllValues
        ' A row whose FileName or Position is NULL never matches this WHERE clause, because NULL =
        ' NULL is not true in SQL.
        __ctrl.DeleteCommand = "DELETE FROM [Downloads] WHERE [ID] = @original_ID AND [TaskID] = @original_TaskID AND [FileName] = @original_FileName AND [Position] = @original_Position"
        ' No ID is supplied, so the database has to generate it on insert.
        __ctrl.InsertCommand = "INSERT INTO [Downloads] ([TaskID], [FileName], [Position]) VALUES (@TaskID, @FileName, @Position)"
        ' Old values arrive with an original_ prefix, so key ID becomes @original_ID. This format
        ' must match the parameter names used in DeleteCommand and UpdateCommand.
        __ctrl.OldValuesParameterFormatString = "original_{0}"
        __ctrl.SelectCommand = "SELECT * FROM [Downloads]"
        __ctrl.UpdateCommand = "UPDATE [Downloads] SET [TaskID] = @TaskID, [FileName] = @FileName, [Position] = @Position WHERE [ID] = @original_ID AND [TaskID] = @original_TaskID AND [FileName] = @original_FileName AND [Position] = @original_Position"
        ' Delete takes the four original_ values. Update takes the three new values plus the four
        ' originals. Insert takes only the three new values. Names and the Int32/String types must
        ' match the placeholders in the SQL text.
        Me.__BuildControl__control6(__ctrl.DeleteParameters)
        Me.__BuildControl__control11(__ctrl.UpdateParameters)
        Me.__BuildControl__control19(__ctrl.InsertParameters)
        __ctrl.ConnectionString = Convert.ToString(System.Web.Compilation.ConnectionStringsExpressionBuilder.GetConnectionString("IssueTrackingConnectionString"), CultureInfo.CurrentCulture)
        Return __ctrl
    End Function

    ''' <summary>
    ''' Builds the breadcrumb label that __RenderContent1 renders as child 4. Visual Basic strings
    ''' have no backslash escapes, so the text shows a literal backslash between the two words.
    ''' </summary>
    Private Function __BuildControllblLogin() As ASPxLabel
        Dim __ctrl As ASPxLabel = New ASPxLabel()
        Me.lblLogin = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "lblLogin"
        __ctrl.Text = "Tasks \ Description"
        ' The 11-point bold font sets the breadcrumb apart from dvEdit's 8-point text.
        __ctrl.Font.Size = New FontUnit(New Unit(11, UnitType.Point))
        __ctrl.Font.Bold = True
        Return __ctrl
    End Function

    ''' <summary>
    ''' Builds the help link that __RenderContent1 renders as child 5. A Target of _blank opens it
    ''' in a new browser window, so the edit form stays open.
    ''' </summary>
    Private Function __BuildControlhlHelp() As ASPxHyperLink
        Dim __ctrl As ASPxHyperLink = New ASPxHyperLink()
        Me.hlHelp = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.Target = "_blank"
        __ctrl.ID = "hlHelp"
        __ctrl.NavigateUrl = "http://www.itm-vendor.example/Products/ITM/Documentation.aspx"
        __ctrl.Text = "Online Help"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Fixes the width of dvEdit's left-hand header cells at 95 px, so the labels line up in one
    ''' column.
    ''' </summary>
    Private Sub __BuildControl__control27(ByVal __ctrl As TableItemStyle)
        __ctrl.Width = New Unit(95, UnitType.Pixel)
    End Sub

    ''' <summary>
    ''' Every dvEdit row is 30 px high with its content vertically centred. The 120 px description
    ''' memo still makes its own row taller.
    ''' </summary>
    Private Sub __BuildControl__control28(ByVal __ctrl As TableItemStyle)
        __ctrl.Height = New Unit(30, UnitType.Pixel)
        __ctrl.VerticalAlign = VerticalAlign.Middle
    End Sub

    ''' <summary>
    ''' Builds a read-only label for the task ID. It has only a DataBinding handler and no editor,
    ''' so the ID cannot be changed on the form.
    ''' </summary>
    Private Function __BuildControl__control32() As ASPxLabel
        Dim __ctrl As ASPxLabel = New ASPxLabel()
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "lblTaskID"
        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control32
        Return __ctrl
    End Function

    ''' <summary>
    ''' Runs when dvEdit binds its row. Me.Eval reads from the page's current data item, which
    ''' during this binding is the task record that dvEdit is showing.
    ''' </summary>
    Public Sub __DataBinding__control32(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As ASPxLabel = CType(sender, ASPxLabel)
        Dim dataItemContainer As IDataItemContainer = CType(target.BindingContainer, IDataItemContainer)
        ' The value is set only when a current data item exists. With none, the control keeps its
        ' earlier value.
        If Me.Page.GetDataItem() IsNot Nothing Then
            ' Convert.ToString turns a DBNull value into an empty string and formats a number with
            ' the current culture. For example, TaskID 42 becomes "42".
            target.Text = Convert.ToString(Me.Eval("TaskID"), CultureInfo.CurrentCulture)
        End If
    End Sub

    ''' <summary>
    ''' Fills the edit template cell in this order: a whitespace literal, the label, then a
    ''' whitespace literal. The extractor finds the label again by the ID lblTaskID, so that ID must
    ''' stay unique inside the template.
    ''' </summary>
    Private Sub __BuildControl__control31(ByVal __ctrl As Control)
        Dim __parser As IParserAccessor = __ctrl
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        "))
        Dim lblTaskID As ASPxLabel = Me.__BuildControl__control32()
        __parser.AddParsedSubObject(lblTaskID)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    "))
    End Sub

    ''' <summary>
    ''' dvEdit calls this when it collects field values, for instance before an update. If
    ''' FindControl returns nothing, the key is left out of the dictionary altogether rather than
    ''' added with an empty value.
    ''' </summary>
    Public Function __ExtractValues__control31(ByVal __container As Control) As IOrderedDictionary
        Dim lblTaskID As ASPxLabel = CType(__container.FindControl("lblTaskID"), ASPxLabel)
        Dim __table As OrderedDictionary = New OrderedDictionary()
        If lblTaskID IsNot Nothing Then
            ' Returns the label's text, so TaskID comes back as a string, not an Int32.
            __table("TaskID") = lblTaskID.Text
        End If
        Return __table
    End Function

    ''' <summary>
    ''' The task ID row gets a 100 px right-aligned header, unlike most other rows, which only set
    ''' the alignment.
    ''' </summary>
    Private Sub __BuildControl__control33(ByVal __ctrl As TableItemStyle)
        __ctrl.Width = New Unit(100, UnitType.Pixel)
        __ctrl.HorizontalAlign = HorizontalAlign.Right
    End Sub

    ''' <summary>
    ''' Pairs the task ID row's build method with its extractor, so lblTaskID is created for display
    ''' and its text is read back under the TaskID key.
    ''' </summary>
    Private Function __BuildControl__control30() As TemplateField
        Dim __ctrl As TemplateField = New TemplateField()
        ' The build method creates the editor, and the extract method reads its value back under a
        ' column name for two-way binding.
        __ctrl.EditItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control31), New ExtractTemplateValuesMethod(AddressOf Me.__ExtractValues__control31))
        __ctrl.SortExpression = "TaskID"
        ' ChrW(160) is a non-breaking space. It keeps a visible gap after the colon, which an
        ' ordinary trailing space would not reliably give in HTML.
        __ctrl.HeaderText = "Task ID:" & ChrW(160)
        ' InsertVisible False drops this row when dvEdit is in Insert mode, where no task ID
        ' exists yet.
        __ctrl.InsertVisible = False
        Me.__BuildControl__control33(__ctrl.HeaderStyle)
        Return __ctrl
    End Function

    Private Sub __BuildControl__control38(ByVal __ctrl As RequiredFieldValidationPattern)
        __ctrl.IsRequired = True
        __ctrl.ErrorText = "Title is required."
    End Sub

    ''' <summary>
    ''' Validation errors show as an image whose tooltip holds the error text, so the message takes
    ''' no extra width in the 200 px column.
    ''' </summary>
    Private Sub __BuildControl__control37(ByVal __ctrl As ValidationSettings)
        __ctrl.ErrorDisplayMode = ErrorDisplayMode.ImageWithTooltip
        Me.__BuildControl__control38(__ctrl.RequiredField)
    End Sub

    ''' <summary>
    ''' Builds the title editor. Its value is bound from Title and read back by the extractor under
    ''' the same key.
    ''' </summary>
    Private Function __BuildControl__control36() As ASPxTextBox
        Dim __ctrl As ASPxTextBox = New ASPxTextBox()
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "tbTitle"
        __ctrl.Width = New Unit(200, UnitType.Pixel)
        ' The client caps input at 128 characters.
        __ctrl.MaxLength = 128
        Me.__BuildControl__control37(__ctrl.ValidationSettings)
        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control36
        Return __ctrl
    End Function

    ''' <summary>
    ''' Binds the raw Title value, not a formatted string, because the text box's Value is typed as
    ''' object.
    ''' </summary>
    Public Sub __DataBinding__control36(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As ASPxTextBox = CType(sender, ASPxTextBox)
        Dim dataItemContainer As IDataItemContainer = CType(target.BindingContainer, IDataItemContainer)
        If Me.Page.GetDataItem() IsNot Nothing Then
            target.Value = Me.Eval("Title")
        End If
    End Sub

    Private Sub __BuildControl__control35(ByVal __ctrl As Control)
        Dim __parser As IParserAccessor = __ctrl
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        "))
        Dim tbTitle As ASPxTextBox = Me.__BuildControl__control36()
        __parser.AddParsedSubObject(tbTitle)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    "))
    End Sub

    ''' <summary>
    ''' Reads the editor's Value, not its Text, and stores it under Title for dvEdit's collected
    ''' values. The key is left out if tbTitle cannot be found.
    ''' </summary>
    Public Function __ExtractValues__control35(ByVal __container As Control) As IOrderedDictionary
        Dim tbTitle As ASPxTextBox = CType(__container.FindControl("tbTitle"), ASPxTextBox)
        Dim __table As OrderedDictionary = New OrderedDictionary()
        If tbTitle IsNot Nothing Then
            __table("Title") = tbTitle.Value
        End If
        Return __table
    End Function

    Private Sub __BuildControl__control39(ByVal __ctrl As TableItemStyle)
        __ctrl.HorizontalAlign = HorizontalAlign.Right
    End Sub

    ''' <summary>
    ''' The Title row uses an ordinary trailing space in its header text, while the other labelled
    ''' rows use ChrW(160).
    ''' </summary>
    Private Function __BuildControl__control34() As TemplateField
        Dim __ctrl As TemplateField = New TemplateField()
        __ctrl.EditItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control35), New ExtractTemplateValuesMethod(AddressOf Me.__ExtractValues__control35))
        __ctrl.SortExpression = "Title"
        __ctrl.HeaderText = "Title: "
        Me.__BuildControl__control39(__ctrl.HeaderStyle)
        Return __ctrl
    End Function

    Private Sub __BuildControl__control43(ByVal __ctrl As ComboBoxClientSideEvents)
        ' OnTipeChanged must exist in the page's script scope when the selection changes. It
        ' receives the selected type's ID.
        __ctrl.SelectedIndexChanged = "function(s, e) { var TipeID = s.GetValue(); OnTipeChanged(TipeID); }"
    End Sub

    ''' <summary>
    ''' Only the Type row has this message. Together with the Int32 ValueType, it means a blank
    ''' selection fails validation before posting.
    ''' </summary>
    Private Sub __BuildControl__control45(ByVal __ctrl As RequiredFieldValidationPattern)
        __ctrl.ErrorText = "Type is required."
        __ctrl.IsRequired = True
    End Sub

    Private Sub __BuildControl__control47(ByVal __ctrl As Paddings)
        __ctrl.PaddingLeft = New Unit(4, UnitType.Pixel)
    End Sub

    ''' <summary>
    ''' Adds 4 px between the error image and its text, plus 4 px of left padding on the text. The
    ''' Priority editor repeats these values.
    ''' </summary>
    Private Sub __BuildControl__control46(ByVal __ctrl As ErrorFrameStyle)
        __ctrl.ImageSpacing = New Unit(4, UnitType.Pixel)
        Me.__BuildControl__control47(__ctrl.ErrorTextPaddings)
    End Sub

    ''' <summary>
    ''' The error icon is loaded from the BlackGlass theme folder. The path is resolved against the
    ''' page's virtual path.
    ''' </summary>
    Private Sub __BuildControl__control48(ByVal __ctrl As ImageProperties)
        __ctrl.Url = "~/App_Themes/BlackGlass/Editors/Error.gif"
    End Sub

    ''' <summary>
    ''' The general ErrorText only applies to errors that carry no message of their own. The
    ''' required-field pattern below supplies its own message.
    ''' </summary>
    Private Sub __BuildControl__control44(ByVal __ctrl As ValidationSettings)
        __ctrl.ErrorDisplayMode = ErrorDisplayMode.ImageWithTooltip
        __ctrl.ErrorText = "Error has occurred"
        Me.__BuildControl__control45(__ctrl.RequiredField)
        Me.__BuildControl__control46(__ctrl.ErrorFrameStyle)
        Me.__BuildControl__control48(__ctrl.ErrorImage)
    End Sub

    ''' <summary>
    ''' Shows a pointer cursor over the drop-down button, so it reads as clickable.
    ''' </summary>
    Private Sub __BuildControl__control49(ByVal __ctrl As EditButtonStyle)
        __ctrl.Cursor = "pointer"
    End Sub

    ''' <summary>
    ''' Builds the type selector. Its items come from dsType, so only types of the session's project
    ''' can be chosen.
    ''' </summary>
    Private Function __BuildControl__control42() As ASPxComboBox
        Dim __ctrl As ASPxComboBox = New ASPxComboBox()
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "cbType"
        ' The value is an ID string resolved at binding time. It must match the dsType source in
        ' the content container, or the combo box has no items.
        __ctrl.DataSourceID = "dsType"
        __ctrl.TextField = "Name"
        ' Name is shown to the user, and ID is the value stored as TypeID.
        __ctrl.ValueField = "ID"
        __ctrl.Width = New Unit(200, UnitType.Pixel)
        ' Values are typed as Int32 to match the ID column. With no selection, Value is Nothing
        ' and the required-field validation fails.
        __ctrl.ValueType = GetType(Integer)
        ' These three settings tie the editor's styles and images to the BlackGlass theme files
        ' under App_Themes.
        __ctrl.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
        __ctrl.CssPostfix = "BlackGlass"
        __ctrl.ImageFolder = "~/App_Themes/BlackGlass/{0}/"
        Me.__BuildControl__control43(__ctrl.ClientSideEvents)
        Me.__BuildControl__control44(__ctrl.ValidationSettings)
        Me.__BuildControl__control49(__ctrl.ButtonStyle)
        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control42
        Return __ctrl
    End Function

    ''' <summary>
    ''' Sets the combo box Value to the record's TypeID, which picks the item whose ID field has
    ''' that value.
    ''' </summary>
    Public Sub __DataBinding__control42(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As ASPxComboBox = CType(sender, ASPxComboBox)
        Dim dataItemContainer As IDataItemContainer = CType(target.BindingContainer, IDataItemContainer)
        If Me.Page.GetDataItem() IsNot Nothing Then
            target.Value = Me.Eval("TypeID")
        End If
    End Sub

    Private Sub __BuildControl__control41(ByVal __ctrl As Control)
        Dim __parser As IParserAccessor = __ctrl
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        "))
        Dim cbType As ASPxComboBox = Me.__BuildControl__control42()
        __parser.AddParsedSubObject(cbType)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    "))
    End Sub

    ''' <summary>
    ''' Because ValueType is Integer, the TypeID value read here is an Int32, or Nothing when
    ''' nothing is selected.
    ''' </summary>
    Public Function __ExtractValues__control41(ByVal __container As Control) As IOrderedDictionary
        Dim cbType As ASPxComboBox = CType(__container.FindControl("cbType"), ASPxComboBox)
        Dim __table As OrderedDictionary = New OrderedDictionary()
        If cbType IsNot Nothing Then
            __table("TypeID") = cbType.Value
        End If
        Return __table
    End Function

    Private Sub __BuildControl__control50(ByVal __ctrl As TableItemStyle)
        __ctrl.HorizontalAlign = HorizontalAlign.Right
    End Sub

    ''' <summary>
    ''' Pairs the type editor with its extractor, so TypeID takes part in the values that dvEdit
    ''' collects.
    ''' </summary>
    Private Function __BuildControl__control40() As TemplateField
        Dim __ctrl As TemplateField = New TemplateField()
        __ctrl.EditItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control41), New ExtractTemplateValuesMethod(AddressOf Me.__ExtractValues__control41))
        __ctrl.SortExpression = "TypeID"
        __ctrl.HeaderText = "Type:" & ChrW(160)
        Me.__BuildControl__control50(__ctrl.HeaderStyle)
        Return __ctrl
    End Function

    Private Sub __BuildControl__control54(ByVal __ctrl As ComboBoxClientSideEvents)
        __ctrl.SelectedIndexChanged = "function(s, e) { var TipeID = s.GetValue(); OnTipeChanged(TipeID); }"
    End Sub

    ''' <summary>
    ''' The required check on priority mirrors the type box: with no selection, Value is Nothing and
    ''' this message appears.
    ''' </summary>
    Private Sub __BuildControl__control56(ByVal __ctrl As RequiredFieldValidationPattern)
        __ctrl.ErrorText = "Priority is required."
        __ctrl.IsRequired = True
    End Sub

    Private Sub __BuildControl__control58(ByVal __ctrl As Paddings)
        __ctrl.PaddingLeft = New Unit(4, UnitType.Pixel)
    End Sub

    Private Sub __BuildControl__control57(ByVal __ctrl As ErrorFrameStyle)
        __ctrl.ImageSpacing = New Unit(4, UnitType.Pixel)
        Me.__BuildControl__control58(__ctrl.ErrorTextPaddings)
    End Sub

    Private Sub __BuildControl__control59(ByVal __ctrl As ImageProperties)
        __ctrl.Url = "~/App_Themes/BlackGlass/Editors/Error.gif"
    End Sub

    Private Sub __BuildControl__control55(ByVal __ctrl As ValidationSettings)
        __ctrl.ErrorDisplayMode = ErrorDisplayMode.ImageWithTooltip
        __ctrl.ErrorText = "Error has occurred"
        Me.__BuildControl__control56(__ctrl.RequiredField)
        Me.__BuildControl__control57(__ctrl.ErrorFrameStyle)
        Me.__BuildControl__control59(__ctrl.ErrorImage)
    End Sub

    Private Sub __BuildControl__control60(ByVal __ctrl As EditButtonStyle)
        __ctrl.Cursor = "pointer"
    End Sub

    ''' <summary>
    ''' Builds the priority selector, fed from dsPriority and therefore limited to the session
    ''' project's priorities. Name is shown, and ID is the value.
    ''' </summary>
    Private Function __BuildControl__control53() As ASPxComboBox
        Dim __ctrl As ASPxComboBox = New ASPxComboBox()
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "cbPriority"
        __ctrl.DataSourceID = "dsPriority"
        __ctrl.TextField = "Name"
        __ctrl.ValueField = "ID"
        __ctrl.Width = New Unit(200, UnitType.Pixel)
        ' Typed as Integer to match the ID column, so the value read back under PriorityID is an
        ' Int32.
        __ctrl.ValueType = GetType(Integer)
        __ctrl.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
        __ctrl.CssPostfix = "BlackGlass"
        __ctrl.ImageFolder = "~/App_Themes/BlackGlass/{0}/"
        Me.__BuildControl__control54(__ctrl.ClientSideEvents)
        Me.__BuildControl__control55(__ctrl.ValidationSettings)
        Me.__BuildControl__control60(__ctrl.ButtonStyle)
        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control53
        Return __ctrl
    End Function

    ''' <summary>
    ''' Selects the priority item whose ID equals the record's PriorityID.
    ''' </summary>
    Public Sub __DataBinding__control53(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As ASPxComboBox = CType(sender, ASPxComboBox)
        Dim dataItemContainer As IDataItemContainer = CType(target.BindingContainer, IDataItemContainer)
        If Me.Page.GetDataItem() IsNot Nothing Then
            target.Value = Me.Eval("PriorityID")
        End If
    End Sub

    Private Sub __BuildControl__control52(ByVal __ctrl As Control)
        Dim __parser As IParserAccessor = __ctrl
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        "))
        Dim cbPriority As ASPxComboBox = Me.__BuildControl__control53()
        __parser.AddParsedSubObject(cbPriority)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    "))
    End Sub

    ''' <summary>
    ''' Reads the selected priority under PriorityID. As with TypeID, the key is only added when the
    ''' combo box is found in the container.
    ''' </summary>
    Public Function __ExtractValues__control52(ByVal __container As Control) As IOrderedDictionary
        Dim cbPriority As ASPxComboBox = CType(__container.FindControl("cbPriority"), ASPxComboBox)
        Dim __table As OrderedDictionary = New OrderedDictionary()
        If cbPriority IsNot Nothing Then
            __table("PriorityID") = cbPriority.Value
        End If
        Return __table
    End Function

    Private Sub __BuildControl__control61(ByVal __ctrl As TableItemStyle)
        __ctrl.Width = New Unit(100, UnitType.Pixel)
        __ctrl.HorizontalAlign = HorizontalAlign.Right
    End Sub

    ''' <summary>
    ''' Pairs the priority editor with its extractor and gives the row a 100 px right-aligned
    ''' header.
    ''' </summary>
    Private Function __BuildControl__control51() As TemplateField
        Dim __ctrl As TemplateField = New TemplateField()
        __ctrl.EditItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control52), New ExtractTemplateValuesMethod(AddressOf Me.__ExtractValues__control52))
        __ctrl.SortExpression = "PriorityID"
        __ctrl.HeaderText = "Priority:" & ChrW(160)
        Me.__BuildControl__control61(__ctrl.HeaderStyle)
        Return __ctrl
    End Function

    ''' <summary>
    ''' An empty description fails client validation with this message, shown through the image and
    ''' its tooltip.
    ''' </summary>
    Private Sub __BuildControl__control66(ByVal __ctrl As RequiredFieldValidationPattern)
        __ctrl.IsRequired = True
        __ctrl.ErrorText = "Description is required."
    End Sub

    Private Sub __BuildControl__control67(ByVal __ctrl As ImageProperties)
        __ctrl.Url = "~/App_Themes/BlackGlass/Editors/Error.gif"
    End Sub

    ''' <summary>
    ''' This editor sets the error mode, the fallback text and the image, but gives no
    ''' ErrorFrameStyle, so its error spacing stays at the theme's default.
    ''' </summary>
    Private Sub __BuildControl__control65(ByVal __ctrl As ValidationSettings)
        __ctrl.ErrorDisplayMode = ErrorDisplayMode.ImageWithTooltip
        __ctrl.ErrorText = "Error has occurred"
        Me.__BuildControl__control66(__ctrl.RequiredField)
        Me.__BuildControl__control67(__ctrl.ErrorImage)
    End Sub

    ''' <summary>
    ''' Builds the multi-line description editor, 400 px wide and 120 px high. It has two
    ''' DataBinding handlers, whose order is described below.
    ''' </summary>
    Private Function __BuildControl__control64() As ASPxMemo
        Dim __ctrl As ASPxMemo = New ASPxMemo()
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "tbDescription"
        __ctrl.Width = New Unit(400, UnitType.Pixel)
        __ctrl.Height = New Unit(120, UnitType.Pixel)
        __ctrl.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
        __ctrl.CssPostfix = "BlackGlass"
        Me.__BuildControl__control65(__ctrl.ValidationSettings)
        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control64
        ' Both handlers run on DataBinding in the order they were added. The Eval-based value is
        ' set first, and tbDescription_DataBinding runs after it and can overwrite it.
        AddHandler __ctrl.DataBinding, AddressOf Me.tbDescription_DataBinding
        Return __ctrl
    End Function

    ''' <summary>
    ''' The first of the two binding handlers. It sets Value from Description, but only when a data
    ''' item is present.
    ''' </summary>
    Public Sub __DataBinding__control64(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As ASPxMemo = CType(sender, ASPxMemo)
        Dim dataItemContainer As IDataItemContainer = CType(target.BindingContainer, IDataItemContainer)
        If Me.Page.GetDataItem() IsNot Nothing Then
            target.Value = Me.Eval("Description")
        End If
    End Sub

    Private Sub __BuildControl__control63(ByVal __ctrl As Control)
        Dim __parser As IParserAccessor = __ctrl
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        "))
        Dim tbDescription As ASPxMemo = Me.__BuildControl__control64()
        __parser.AddParsedSubObject(tbDescription)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    "))
    End Sub

    ''' <summary>
    ''' Reads whatever Value holds after both binding handlers and any user edits, and stores it
    ''' under Description.
    ''' </summary>
    Public Function __ExtractValues__control63(ByVal __container As Control) As IOrderedDictionary
        Dim tbDescription As ASPxMemo = CType(__container.FindControl("tbDescription"), ASPxMemo)
        Dim __table As OrderedDictionary = New OrderedDictionary()
        If tbDescription IsNot Nothing Then
            __table("Description") = tbDescription.Value
        End If
        Return __table
    End Function

    ''' <summary>
    ''' Top alignment keeps the Description label level with the first line of the tall memo,
    ''' instead of centring it against 120 px.
    ''' </summary>
    Private Sub __BuildControl__control68(ByVal __ctrl As TableItemStyle)
        __ctrl.HorizontalAlign = HorizontalAlign.Right
        __ctrl.VerticalAlign = VerticalAlign.Top
    End Sub

    Private Function __BuildControl__control62() As TemplateField
        Dim __ctrl As TemplateField = New TemplateField()
        __ctrl.EditItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control63), New ExtractTemplateValuesMethod(AddressOf Me.__ExtractValues__control63))
        __ctrl.SortExpression = "Description"
        __ctrl.HeaderText = "Description:" & ChrW(160)
        Me.__BuildControl__control68(__ctrl.HeaderStyle)
        Return __ctrl
    End Function

    ''' <summary>
    ''' The separator markup is a slice of the page's string resource, from offset 0 with length
    ''' 859. The next slice, used in __BuildControl__control88, starts at 0 + 859 = 859.
    ''' </summary>
    Private Sub __BuildControl__control70(ByVal __ctrl As Control)
        Dim __parser As IParserAccessor = __ctrl
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 859, True))
    End Sub

    ''' <summary>
    ''' A display-only separator row. It has a header text and sort expression but no bound values.
    ''' </summary>
    Private Function __BuildControl__control69() As TemplateField
        Dim __ctrl As TemplateField = New TemplateField()
        ' Static markup only; with no extractor, nothing is read back from this row.
        __ctrl.EditItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control70), Nothing)
        ' With ShowHeader False, no header cell is rendered for this row, so the header text is
        ' never shown.
        __ctrl.ShowHeader = False
        __ctrl.HeaderText = "Separator"
        __ctrl.SortExpression = "Separator"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Builds the date label. It shows the record's Date in day-first form, and the extractor reads
    ''' that text back.
    ''' </summary>
    Private Function __BuildControl__control73() As ASPxLabel
        Dim __ctrl As ASPxLabel = New ASPxLabel()
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "lblDate"
        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control73
        Return __ctrl
    End Function

    Public Sub __DataBinding__control73(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As ASPxLabel = CType(sender, ASPxLabel)
        Dim dataItemContainer As IDataItemContainer = CType(target.BindingContainer, IDataItemContainer)
        If Me.Page.GetDataItem() IsNot Nothing Then
            ' dd/MM/yyyy puts the day first: day 5 of month 3 gives 05/03 before the four-digit
            ' year. The "/" is the current culture's date separator, so a culture that uses "."
            ' gives 05.03 instead. A null or DBNull date yields an empty string.
            target.Text = Convert.ToString(Me.Eval("Date", "{0:dd/MM/yyyy}"), CultureInfo.CurrentCulture)
        End If
    End Sub

    Private Sub __BuildControl__control72(ByVal __ctrl As Control)
        Dim __parser As IParserAccessor = __ctrl
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        "))
        Dim lblDate As ASPxLabel = Me.__BuildControl__control73()
        __parser.AddParsedSubObject(lblDate)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    "))
    End Sub

    Public Function __ExtractValues__control72(ByVal __container As Control) As IOrderedDictionary
        Dim lblDate As ASPxLabel = CType(__container.FindControl("lblDate"), ASPxLabel)
        Dim __table As OrderedDictionary = New OrderedDictionary()
        If lblDate IsNot Nothing Then
            ' The extracted Date is the formatted label text, not a DateTime, so it round-trips
            ' only as a day-first string.
            __table("Date") = lblDate.Text
        End If
        Return __table
    End Function

    Private Sub __BuildControl__control74(ByVal __ctrl As TableItemStyle)
        __ctrl.HorizontalAlign = HorizontalAlign.Right
    End Sub

    ''' <summary>
    ''' Unlike StartDate and EndDate, the Date row has an extractor, so its formatted text is
    ''' included in dvEdit's collected values.
    ''' </summary>
    Private Function __BuildControl__control71() As TemplateField
        Dim __ctrl As TemplateField = New TemplateField()
        __ctrl.EditItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control72), New ExtractTemplateValuesMethod(AddressOf Me.__ExtractValues__control72))
        __ctrl.HeaderText = "Date:" & ChrW(160)
        __ctrl.SortExpression = "Date"
        Me.__BuildControl__control74(__ctrl.HeaderStyle)
        Return __ctrl
    End Function

    Private Function __BuildControl__control77() As ASPxLabel
        Dim __ctrl As ASPxLabel = New ASPxLabel()
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "lblStartDate"
        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control77
        Return __ctrl
    End Function

    ''' <summary>
    ''' Formats StartDate with the same day-first pattern as lblDate. Convert.ToString turns the
    ''' formatted result into the label text.
    ''' </summary>
    Public Sub __DataBinding__control77(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As ASPxLabel = CType(sender, ASPxLabel)
        Dim dataItemContainer As IDataItemContainer = CType(target.BindingContainer, IDataItemContainer)
        target.Text = Convert.ToString(Me.Eval("StartDate", "{0:dd/MM/yyyy}"), CultureInfo.CurrentCulture)
    End Sub

    ''' <summary>
    ''' Fills the start-date template: whitespace, the label, whitespace. No extractor looks for
    ''' lblStartDate.
    ''' </summary>
    Private Sub __BuildControl__control76(ByVal __ctrl As Control)
        Dim __parser As IParserAccessor = __ctrl
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        "))
        Dim lblStartDate As ASPxLabel = Me.__BuildControl__control77()
        __parser.AddParsedSubObject(lblStartDate)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    "))
    End Sub

    Private Sub __BuildControl__control78(ByVal __ctrl As TableItemStyle)
        __ctrl.HorizontalAlign = HorizontalAlign.Right
    End Sub

    Private Function __BuildControl__control75() As TemplateField
        Dim __ctrl As TemplateField = New TemplateField()
        ' No extractor is given, so StartDate is display-only and never appears in the values sent
        ' on update. The same holds for EndDate, the separator and the Save row.
        __ctrl.EditItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control76), Nothing)
        __ctrl.SortExpression = "StartDate"
        __ctrl.HeaderText = "Start Date:" & ChrW(160)
        Me.__BuildControl__control78(__ctrl.HeaderStyle)
        Return __ctrl
    End Function

    Private Function __BuildControl__control81() As ASPxLabel
        Dim __ctrl As ASPxLabel = New ASPxLabel()
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "lblEndDate"
        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control81
        Return __ctrl
    End Function

    ''' <summary>
    ''' Formats EndDate the same way, with the same culture-dependent separator as the other date
    ''' labels.
    ''' </summary>
    Public Sub __DataBinding__control81(ByVal sender As Object, ByVal e As EventArgs)
        Dim target As ASPxLabel = CType(sender, ASPxLabel)
        Dim dataItemContainer As IDataItemContainer = CType(target.BindingContainer, IDataItemContainer)
        target.Text = Convert.ToString(Me.Eval("EndDate", "{0:dd/MM/yyyy}"), CultureInfo.CurrentCulture)
    End Sub

    Private Sub __BuildControl__control80(ByVal __ctrl As Control)
        Dim __parser As IParserAccessor = __ctrl
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        "))
        Dim lblEndDate As ASPxLabel = Me.__BuildControl__control81()
        __parser.AddParsedSubObject(lblEndDate)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    "))
    End Sub

    Private Sub __BuildControl__control82(ByVal __ctrl As TableItemStyle)
        __ctrl.HorizontalAlign = HorizontalAlign.Right
    End Sub

    Private Function __BuildControl__control79() As TemplateField
        Dim __ctrl As TemplateField = New TemplateField()
        __ctrl.EditItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control80), Nothing)
        __ctrl.SortExpression = "EndDate"
        __ctrl.HeaderText = "End Date:" & ChrW(160)
        Me.__BuildControl__control82(__ctrl.HeaderStyle)
        Return __ctrl
    End Function

    ''' <summary>
    ''' Builds the Save button. Its Click is wired explicitly to btnSave_Click, since name-based
    ''' wiring is off for this page.
    ''' </summary>
    Private Function __BuildControl__control85() As ASPxButton
        Dim __ctrl As ASPxButton = New ASPxButton()
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "btnSave"
        __ctrl.Text = "Save"
        __ctrl.Width = New Unit(75, UnitType.Pixel)
        __ctrl.Height = New Unit(25, UnitType.Pixel)
        __ctrl.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
        __ctrl.CssPostfix = "BlackGlass"
        AddHandler __ctrl.Click, AddressOf Me.btnSave_Click
        Return __ctrl
    End Function

    ''' <summary>
    ''' Wraps the Save button in a div with the commandButtonsBlock class, so the layout comes from
    ''' that CSS class.
    ''' </summary>
    Private Sub __BuildControl__control84(ByVal __ctrl As Control)
        Dim __parser As IParserAccessor = __ctrl
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        <div class=""commandButtonsBlock"">" & vbCrLf & "                                                            "))
        Dim btnSave As ASPxButton = Me.__BuildControl__control85()
        __parser.AddParsedSubObject(btnSave)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        </div>" & vbCrLf & "                                                    "))
    End Sub

    ''' <summary>
    ''' The Save row has no header text, no sort expression and no extractor. It holds the button
    ''' only and contributes no values.
    ''' </summary>
    Private Function __BuildControl__control83() As TemplateField
        Dim __ctrl As TemplateField = New TemplateField()
        __ctrl.EditItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control84), Nothing)
        Return __ctrl
    End Function

    ''' <summary>
    ''' Rows render in the order added: task ID, title, type, priority, description, separator,
    ''' date, start and end dates, then the Save button.
    ''' </summary>
    Private Sub __BuildControl__control29(ByVal __ctrl As DataControlFieldCollection)
        Dim taskIdField As TemplateField = Me.__BuildControl__control30()
        __ctrl.Add(taskIdField)
        Dim saveField As TemplateField
        Dim titleField As TemplateField = Me.__BuildControl__control34()
        __ctrl.Add(titleField)
        Dim typeField As TemplateField = Me.__BuildControl__control40()
        __ctrl.Add(typeField)
        Dim priorityField As TemplateField = Me.__BuildControl__control51()
        __ctrl.Add(priorityField)
        Dim descriptionField As TemplateField = Me.__BuildControl__control62()
        __ctrl.Add(descriptionField)
        Dim separatorField As TemplateField = Me.__BuildControl__control69()
        __ctrl.Add(separatorField)
        Dim dateField As TemplateField = Me.__BuildControl__control71()
        __ctrl.Add(dateField)
        Dim startDateField As TemplateField = Me.__BuildControl__control75()
        __ctrl.Add(startDateField)
        Dim endDateField As TemplateField = Me.__BuildControl__control79()
        __ctrl.Add(endDateField)
        saveField = Me.__BuildControl__control83()
        __ctrl.Add(saveField)
    End Sub

    ''' <summary>
    ''' Builds the task editor. It binds to dsTasks, renders only the fields listed below, and opens
    ''' in Edit mode.
    ''' </summary>
    Private Function __BuildControldvEdit() As DetailsView
        Dim __ctrl As DetailsView = New DetailsView()
        Me.dvEdit = __ctrl
        ' The skin is applied before the explicit settings below, so the height, font, width and
        ' border values set here take precedence over the skin.
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.Height = New Unit(100, UnitType.Pixel)
        __ctrl.Font.Size = New FontUnit(New Unit(8, UnitType.Point))
        __ctrl.Width = New Unit(100, UnitType.Percentage)
        ' The ID must match the dsTasks source built in __BuildControlDownloads' sibling,
        ' __BuildControldsTasks; a mismatch leaves the view without data.
        __ctrl.DataSourceID = "dsTasks"
        __ctrl.ID = "dvEdit"
        ' With automatic rows off, only the ten TemplateFields added in __BuildControl__control29
        ' appear. No row is generated per column of Tasks.
        __ctrl.AutoGenerateRows = False
        ' The task's ID is the data key and is kept across postbacks separately from the edited
        ' fields.
        __ctrl.DataKeyNames = New String() {"ID"}
        ' The view opens directly in Edit mode, and every field below defines only an
        ' EditItemTemplate. In any other mode these fields render empty.
        __ctrl.DefaultMode = DetailsViewMode.Edit
        __ctrl.BorderStyle = BorderStyle.None
        __ctrl.BorderWidth = New Unit(0, UnitType.Pixel)
        __ctrl.GridLines = GridLines.None
        ' Applies the 95 px header width and the 30 px centred row style before the fields are
        ' added.
        Me.__BuildControl__control27(__ctrl.FieldHeaderStyle)
        Me.__BuildControl__control28(__ctrl.RowStyle)
        Me.__BuildControl__control29(__ctrl.Fields)
        Return __ctrl
    End Function

    ''' <summary>
    ''' Builds the single cell that holds dvEdit. It is the only content of the first row of Table1.
    ''' </summary>
    Private Function __BuildControl__control26() As HtmlTableCell
        Dim __ctrl As HtmlTableCell = New HtmlTableCell("td")
        Dim __parser As IParserAccessor = __ctrl
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
        Dim dvEditControl As DetailsView = Me.__BuildControldvEdit()
        __parser.AddParsedSubObject(dvEditControl)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
        Return __ctrl
    End Function

    Private Sub __BuildControl__control25(ByVal __ctrl As HtmlTableCellCollection)
        Dim cell As HtmlTableCell = Me.__BuildControl__control26()
        __ctrl.Add(cell)
    End Sub

    Private Function __BuildControl__control24() As HtmlTableRow
        Dim __ctrl As HtmlTableRow = New HtmlTableRow()
        Me.__BuildControl__control25(__ctrl.Cells)
        Return __ctrl
    End Function

    ''' <summary>
    ''' Builds the Attachments heading label. It renders between two resource slices inside
    ''' __BuildControl__control88.
    ''' </summary>
    Private Function __BuildControllblAttachments() As ASPxLabel
        Dim __ctrl As ASPxLabel = New ASPxLabel()
        Me.lblAttachments = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "lblAttachments"
        __ctrl.Text = "Attachments:"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Builds the standard file input. It fills 100% of its 200 px right-aligned cell.
    ''' </summary>
    Private Function __BuildControlFileUpload() As System.Web.UI.WebControls.FileUpload
        Dim __ctrl As System.Web.UI.WebControls.FileUpload = New System.Web.UI.WebControls.FileUpload()
        Me.FileUpload = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "FileUpload"
        __ctrl.Width = New Unit(100, UnitType.Percentage)
        __ctrl.Height = New Unit(20, UnitType.Pixel)
        Return __ctrl
    End Function

    ''' <summary>
    ''' Cell widths are given as HTML attribute strings: 200 for the file input, 10 for the button
    ''' and 300 for the error label.
    ''' </summary>
    Private Function __BuildControl__control92() As HtmlTableCell
        Dim __ctrl As HtmlTableCell = New HtmlTableCell("td")
        __ctrl.Width = "200"
        __ctrl.Align = "right"
        Dim __parser As IParserAccessor = __ctrl
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    "))
        Dim fileUploadControl As System.Web.UI.WebControls.FileUpload = Me.__BuildControlFileUpload()
        __parser.AddParsedSubObject(fileUploadControl)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Builds the Upload button next to the file input and applies the same BlackGlass theme
    ''' styling as the Save button.
    ''' </summary>
    Private Function __BuildControlbtnFileUpload() As ASPxButton
        Dim __ctrl As ASPxButton = New ASPxButton()
        Me.btnFileUpload = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "btnFileUpload"
        __ctrl.Text = "Upload"
        __ctrl.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
        __ctrl.CssPostfix = "BlackGlass"
        Return __ctrl
    End Function

    Private Function __BuildControl__control93() As HtmlTableCell
        Dim __ctrl As HtmlTableCell = New HtmlTableCell("td")
        __ctrl.Width = "10"
        __ctrl.Align = "left"
        Dim __parser As IParserAccessor = __ctrl
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    "))
        Dim uploadButton As ASPxButton = Me.__BuildControlbtnFileUpload()
        __parser.AddParsedSubObject(uploadButton)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
        Return __ctrl
    End Function

    ''' <summary>
    ''' A plain Label that starts with no text. It sits in its own 300 px left-aligned cell to the
    ''' right of the Upload button.
    ''' </summary>
    Private Function __BuildControllblErrorFileUpload() As Label
        Dim __ctrl As Label = New Label()
        Me.lblErrorFileUpload = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "lblErrorFileUpload"
        Return __ctrl
    End Function

    Private Function __BuildControl__control94() As HtmlTableCell
        Dim __ctrl As HtmlTableCell = New HtmlTableCell("td")
        __ctrl.Width = "300"
        __ctrl.Align = "left"
        Dim __parser As IParserAccessor = __ctrl
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    "))
        Dim errorLabel As Label = Me.__BuildControllblErrorFileUpload()
        __parser.AddParsedSubObject(errorLabel)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Cells are added in this order: file input, Upload button, error label. The grid row below
    ''' spans all three.
    ''' </summary>
    Private Sub __BuildControl__control91(ByVal __ctrl As HtmlTableCellCollection)
        Dim fileCell As HtmlTableCell = Me.__BuildControl__control92()
        __ctrl.Add(fileCell)
        Dim buttonCell As HtmlTableCell = Me.__BuildControl__control93()
        __ctrl.Add(buttonCell)
        Dim errorCell As HtmlTableCell = Me.__BuildControl__control94()
        __ctrl.Add(errorCell)
    End Sub

    Private Function __BuildControl__control90() As HtmlTableRow
        Dim __ctrl As HtmlTableRow = New HtmlTableRow()
        Me.__BuildControl__control91(__ctrl.Cells)
        Return __ctrl
    End Function

    ''' <summary>
    ''' Shows the Delete command, which runs the Downloads DeleteCommand for the clicked row.
    ''' </summary>
    Private Sub __BuildControl__control100(ByVal __ctrl As GridViewCommandColumnButton)
        __ctrl.Visible = True
    End Sub

    ''' <summary>
    ''' VisibleIndex 0 puts the command column first. ID, TaskID and FileName share index 1, but
    ''' only FileName is visible.
    ''' </summary>
    Private Function __BuildControl__control99() As GridViewCommandColumn
        Dim __ctrl As GridViewCommandColumn = New GridViewCommandColumn()
        __ctrl.VisibleIndex = 0
        __ctrl.Width = New Unit(50, UnitType.Pixel)
        Me.__BuildControl__control100(__ctrl.DeleteButton)
        Return __ctrl
    End Function

    ''' <summary>
    ''' Keeps the ID column out of the grid's edit form. The column still stays in the grid's column
    ''' set.
    ''' </summary>
    Private Sub __BuildControl__control102(ByVal __ctrl As GridColumnEditFormSettings)
        __ctrl.Visible = DefaultBoolean.False
    End Sub

    ''' <summary>
    ''' ID stays in the column set even though it is hidden and read-only, and it is kept out of the
    ''' edit form.
    ''' </summary>
    Private Function __BuildControl__control101() As GridViewDataTextColumn
        ' The grid's key column. It is read-only, and hidden both from the visible columns and
        ' from the edit form.
        Dim __ctrl As GridViewDataTextColumn = New GridViewDataTextColumn()
        __ctrl.FieldName = "ID"
        __ctrl.ReadOnly = True
        __ctrl.Visible = False
        __ctrl.VisibleIndex = 1
        Me.__BuildControl__control102(__ctrl.EditFormSettings)
        Return __ctrl
    End Function

    Private Sub __BuildControl__control104(ByVal __ctrl As GridColumnEditFormSettings)
        __ctrl.Visible = DefaultBoolean.False
    End Sub

    ''' <summary>
    ''' TaskID is hidden from view and from the edit form but, unlike ID, is not marked read-only.
    ''' </summary>
    Private Function __BuildControl__control103() As GridViewDataTextColumn
        Dim __ctrl As GridViewDataTextColumn = New GridViewDataTextColumn()
        __ctrl.FieldName = "TaskID"
        __ctrl.Visible = False
        __ctrl.VisibleIndex = 1
        Me.__BuildControl__control104(__ctrl.EditFormSettings)
        Return __ctrl
    End Function

    Private Function __BuildControl__control107() As DataBoundLiteralControl
        ' Holds three static strings interleaved with two data-bound strings: static 0, bound 0,
        ' static 1, bound 1, static 2. The result is <a
        ' href="javascript:openpopup('PATH')">NAME</a>, where PATH is bound string 0 and NAME is
        ' bound string 1. The indexes in SetStaticString and SetDataBoundString must follow this
        ' order.
        Dim __ctrl As DataBoundLiteralControl = New DataBoundLiteralControl(3, 2)
        __ctrl.TemplateControl = Me
        __ctrl.SetStaticString(0, vbCrLf & "                                                                    <a href=""javascript:openpopup('")
        __ctrl.SetStaticString(1, "')"">" & vbCrLf & "                                                                        ")
        __ctrl.SetStaticString(2, vbCrLf & "                                                                    </a>" & vbCrLf & "                                                                ")
        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBind__control107
        Return __ctrl
    End Function

    ''' <summary>
    ''' Binds the attachment link for one Downloads row of the grid.
    ''' </summary>
    Public Sub __DataBind__control107(ByVal sender As Object, ByVal e As EventArgs)
        ' The cast expects the literal to sit inside a grid data cell. Used in any other
        ' container, it fails with InvalidCastException before any string is set.
        Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
        Dim templateContainer As GridViewDataItemTemplateContainer = CType(target.BindingContainer, GridViewDataItemTemplateContainer)
        ' The stored FileName loses its first character before it reaches openpopup, so a
        ' 12-character name passes 11 characters to the script. FileName must be a non-empty
        ' string here. Substring(1) on an empty string throws ArgumentOutOfRangeException, and a
        ' DBNull value has no Substring member to call.
        target.SetDataBoundString(0, EncodeScriptString(Convert.ToString(Me.Eval("FileName").Substring(1), CultureInfo.CurrentCulture)))
        ' The link text is only the last path segment of FileName, HTML-encoded, so "docs/a&b.txt"
        ' shows as a&amp;b.txt. Path.GetFileName throws ArgumentException when the name contains
        ' characters that are invalid in a path.
        target.SetDataBoundString(1, System.Web.HttpUtility.HtmlEncode(Convert.ToString(Path.GetFileName(CStr(Me.Eval("FileName"))), CultureInfo.CurrentCulture)))
    End Sub

    Private Shared Function EncodeScriptString(ByVal value As String) As String
        If String.IsNullOrEmpty(value) Then
            Return String.Empty
        End If
        ' The capacity starts at the input length. Each escaped character adds five more
        ' characters, and the builder grows as needed.
        Dim sb As New System.Text.StringBuilder(value.Length)
        For Each c As Char In value
            ' AscW returns the UTF-16 code unit. A character outside the Basic Multilingual Plane
            ' arrives as two surrogate units, and neither matches a test below, so both are copied
            ' unchanged.
            Dim code As Integer = AscW(c)
            ' Backslash and both quote marks could end or change the literal. <, > and & matter to
            ' the HTML parser around it. % matters because the browser percent-decodes a
            ' javascript: URL before running it, so "%27" would otherwise turn into a quote. Codes
            ' below 32 include CR and LF, and U+2028/U+2029 count as line terminators in
            ' JavaScript; any of these would break the literal.
            If c = "\"c OrElse c = "'"c OrElse c = """"c OrElse c = "<"c OrElse c = ">"c OrElse c = "&"c OrElse c = "%"c _
                OrElse code < 32 OrElse code = &H2028 OrElse code = &H2029 Then
                sb.Append("\u").Append(code.ToString("x4", CultureInfo.InvariantCulture))
            Else
                sb.Append(c)
            End If
        Next
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' The FileName cell template holds only the data-bound link literal, with no surrounding
    ''' controls.
    ''' </summary>
    Private Sub __BuildControl__control106(ByVal __ctrl As Control)
        Dim fileLink As DataBoundLiteralControl = Me.__BuildControl__control107()
        Dim __parser As IParserAccessor = __ctrl
        __parser.AddParsedSubObject(fileLink)
    End Sub

    ''' <summary>
    ''' Keeps FileName out of the grid's edit form, so its value is never edited in the grid.
    ''' </summary>
    Private Sub __BuildControl__control108(ByVal __ctrl As GridColumnEditFormSettings)
        __ctrl.Visible = DefaultBoolean.False
    End Sub

    ''' <summary>
    ''' Builds the only visible data column. Its cell content is the openpopup link from the
    ''' template, and FieldName ties the column to the FileName value.
    ''' </summary>
    Private Function __BuildControl__control105() As GridViewDataTextColumn
        Dim __ctrl As GridViewDataTextColumn = New GridViewDataTextColumn()
        ' The cell content comes from the link template, not from the raw FileName text.
        __ctrl.DataItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control106))
        __ctrl.FieldName = "FileName"
        __ctrl.VisibleIndex = 1
        Me.__BuildControl__control108(__ctrl.EditFormSettings)
        Return __ctrl
    End Function

    ''' <summary>
    ''' Builds the hidden Position column. It is not excluded from the edit form, unlike ID, TaskID
    ''' and FileName.
    ''' </summary>
    Private Function __BuildControl__control109() As GridViewDataTextColumn
        Dim __ctrl As GridViewDataTextColumn = New GridViewDataTextColumn()
        __ctrl.FieldName = "Position"
        __ctrl.Visible = False
        ' Position stays in the column set even though it is hidden.
        __ctrl.VisibleIndex = 2
        Return __ctrl
    End Function

    ''' <summary>
    ''' Adds the columns in this order: Delete command, ID, TaskID, FileName, Position. Visibility
    ''' and VisibleIndex then decide what is shown.
    ''' </summary>
    Private Sub __BuildControl__control98(ByVal __ctrl As GridViewColumnCollection)
        Dim commandColumn As GridViewCommandColumn = Me.__BuildControl__control99()
        __ctrl.Add(commandColumn)
        Dim idColumn As GridViewDataTextColumn = Me.__BuildControl__control101()
        __ctrl.Add(idColumn)
        Dim taskIdColumn As GridViewDataTextColumn = Me.__BuildControl__control103()
        __ctrl.Add(taskIdColumn)
        Dim fileNameColumn As GridViewDataTextColumn = Me.__BuildControl__control105()
        __ctrl.Add(fileNameColumn)
        Dim positionColumn As GridViewDataTextColumn = Me.__BuildControl__control109()
        __ctrl.Add(positionColumn)
    End Sub

    ''' <summary>
    ''' Points the grid's images at the BlackGlass theme folder, like the combo boxes.
    ''' </summary>
    Private Sub __BuildControl__control110(ByVal __ctrl As GridViewImages)
        __ctrl.ImageFolder = "~/App_Themes/BlackGlass/{0}/"
    End Sub

    ''' <summary>
    ''' Sets 5 px gaps between the header text, its image and the sort glyph.
    ''' </summary>
    Private Sub __BuildControl__control112(ByVal __ctrl As GridViewHeaderStyle)
        __ctrl.ImageSpacing = New Unit(5, UnitType.Pixel)
        __ctrl.SortingImageSpacing = New Unit(5, UnitType.Pixel)
    End Sub

    Private Sub __BuildControl__control111(ByVal __ctrl As GridViewStyles)
        __ctrl.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
        __ctrl.CssPostfix = "BlackGlass"
        Me.__BuildControl__control112(__ctrl.Header)
    End Sub

    ''' <summary>
    ''' Builds the attachment grid. It is bound to the Downloads source, keyed by ID, and uses full
    ''' postbacks for its actions.
    ''' </summary>
    Private Function __BuildControlgrDownloads() As Global.DevExpress.Web.ASPxGridView.ASPxGridView
        Dim __ctrl As Global.DevExpress.Web.ASPxGridView.ASPxGridView = New Global.DevExpress.Web.ASPxGridView.ASPxGridView()
        Me.grDownloads = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "grDownloads"
        ' With generation off, only the five columns built in __BuildControl__control98 appear.
        ' Extra columns in Downloads are not shown.
        __ctrl.AutoGenerateColumns = False
        ' Must equal the ID given to the Downloads data source.
        __ctrl.DataSourceID = "Downloads"
        ' Rows are identified by ID, the same column that DeleteCommand matches through
        ' @original_ID.
        __ctrl.KeyFieldName = "ID"
        __ctrl.Width = New Unit(100, UnitType.Percentage)
        __ctrl.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
        __ctrl.CssPostfix = "BlackGlass"
        ' With callbacks off, grid actions such as Delete cause a full page postback. The whole
        ' page, including the task edit form, is posted and rendered again.
        __ctrl.EnableCallBacks = False
        Me.__BuildControl__control98(__ctrl.Columns)
        Me.__BuildControl__control110(__ctrl.Images)
        Me.__BuildControl__control111(__ctrl.Styles)
        Return __ctrl
    End Function

    ''' <summary>
    ''' Builds the full-width cell that holds grDownloads, below the upload row.
    ''' </summary>
    Private Function __BuildControl__control97() As HtmlTableCell
        Dim __ctrl As HtmlTableCell = New HtmlTableCell("td")
        ' Spans the three cells of the upload row above: file input, button and error label.
        __ctrl.ColSpan = 3
        __ctrl.Width = "100%"
        Dim __parser As IParserAccessor = __ctrl
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    "))
        Dim downloadsGrid As Global.DevExpress.Web.ASPxGridView.ASPxGridView = Me.__BuildControlgrDownloads()
        __parser.AddParsedSubObject(downloadsGrid)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
        Return __ctrl
    End Function

    Private Sub __BuildControl__control96(ByVal __ctrl As HtmlTableCellCollection)
        Dim cell As HtmlTableCell = Me.__BuildControl__control97()
        __ctrl.Add(cell)
    End Sub

    Private Function __BuildControl__control95() As HtmlTableRow
        Dim __ctrl As HtmlTableRow = New HtmlTableRow()
        Me.__BuildControl__control96(__ctrl.Cells)
        Return __ctrl
    End Function

    ''' <summary>
    ''' Adds the upload row first, then the grid row, so the file input appears above the attachment
    ''' list.
    ''' </summary>
    Private Sub __BuildControl__control89(ByVal __ctrl As HtmlTableRowCollection)
        Dim uploadRow As HtmlTableRow = Me.__BuildControl__control90()
        __ctrl.Add(uploadRow)
        Dim gridRow As HtmlTableRow = Me.__BuildControl__control95()
        __ctrl.Add(gridRow)
    End Sub

    ''' <summary>
    ''' Builds the attachments table. It is nested inside the second row of Table1 and has 4 px of
    ''' cell padding.
    ''' </summary>
    Private Function __BuildControlTable2() As HtmlTable
        Dim __ctrl As HtmlTable = New HtmlTable()
        Me.Table2 = __ctrl
        __ctrl.ID = "Table2"
        __ctrl.CellPadding = 4
        __ctrl.Width = "100%"
        Me.__BuildControl__control89(__ctrl.Rows)
        Return __ctrl
    End Function

    ''' <summary>
    ''' Builds the attachments cell content in this order: resource slice, Attachments label,
    ''' resource slice, Table2, then trailing whitespace.
    ''' </summary>
    Private Function __BuildControl__control88() As HtmlTableCell
        Dim __ctrl As HtmlTableCell = New HtmlTableCell("td")
        Dim attachmentsLabel As ASPxLabel
        Dim attachmentsTable As HtmlTable
        Dim __parser As IParserAccessor = __ctrl
        ' The offset 859 starts right where the separator slice, from offset 0 with length 859,
        ' ends. Its 737 characters run to 1596.
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(859, 737, True))
        attachmentsLabel = Me.__BuildControllblAttachments()
        __parser.AddParsedSubObject(attachmentsLabel)
        ' This slice starts at 1596 = 859 + 737 and is 319 long, so it ends at 1915. That is
        ' exactly where the first WriteUTF8ResourceString slice in __RenderContent1 begins.
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(1596, 319, True))
        attachmentsTable = Me.__BuildControlTable2()
        __parser.AddParsedSubObject(attachmentsTable)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
        Return __ctrl
    End Function

    Private Sub __BuildControl__control87(ByVal __ctrl As HtmlTableCellCollection)
        Dim cell As HtmlTableCell = Me.__BuildControl__control88()
        __ctrl.Add(cell)
    End Sub

    Private Function __BuildControl__control86() As HtmlTableRow
        Dim __ctrl As HtmlTableRow = New HtmlTableRow()
        Me.__BuildControl__control87(__ctrl.Cells)
        Return __ctrl
    End Function

    ''' <summary>
    ''' Table1 has two rows: the task edit form first, then the attachments section.
    ''' </summary>
    Private Sub __BuildControl__control23(ByVal __ctrl As HtmlTableRowCollection)
        Dim editRow As HtmlTableRow = Me.__BuildControl__control24()
        __ctrl.Add(editRow)
        Dim attachmentsRow As HtmlTableRow = Me.__BuildControl__control86()
        __ctrl.Add(attachmentsRow)
    End Sub

    ''' <summary>
    ''' Builds the outer layout table at full width, with no padding, border or spacing.
    ''' __RenderContent1 renders it as child 6.
    ''' </summary>
    Private Function __BuildControlTable1() As HtmlTable
        Dim __ctrl As HtmlTable = New HtmlTable()
        Me.Table1 = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "Table1"
        __ctrl.CellPadding = 0
        __ctrl.Border = 0
        __ctrl.CellSpacing = 0
        __ctrl.Width = "100%"
        Me.__BuildControl__control23(__ctrl.Rows)
        Return __ctrl
    End Function

    ''' <summary>
    ''' Adds the content's children in a fixed order, and __RenderContent1 depends on these
    ''' positions.
    ''' </summary>
    Private Sub __BuildControlContent1(ByVal __ctrl As Control)
        ' The four data sources are created first and come before every visual control. That is
        ' why __RenderContent1 finds them at indexes 0 to 3.
        Dim tasksSource As SqlDataSource = Me.__BuildControldsTasks()
        Dim prioritySource As SqlDataSource
        Dim typeSource As SqlDataSource
        Dim downloadsSource As SqlDataSource
        Dim loginLabel As ASPxLabel
        Dim helpLink As ASPxHyperLink
        Dim mainTable As HtmlTable
        Dim __parser As IParserAccessor = __ctrl
        __parser.AddParsedSubObject(tasksSource)
        prioritySource = Me.__BuildControldsPriority()
        __parser.AddParsedSubObject(prioritySource)
        typeSource = Me.__BuildControldsType()
        __parser.AddParsedSubObject(typeSource)
        downloadsSource = Me.__BuildControlDownloads()
        __parser.AddParsedSubObject(downloadsSource)
        loginLabel = Me.__BuildControllblLogin()
        __parser.AddParsedSubObject(loginLabel)
        helpLink = Me.__BuildControlhlHelp()
        __parser.AddParsedSubObject(helpLink)
        mainTable = Me.__BuildControlTable1()
        __parser.AddParsedSubObject(mainTable)
        ' From this point the container renders through __RenderContent1 instead of looping over
        ' its children. Any control added above must also be rendered there by index, or it will
        ' not appear.
        __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf Me.__RenderContent1))
    End Sub

    ''' <summary>
    ''' Renders the content area. parameterContainer is the container filled in
    ''' __BuildControlContent1, and its children are rendered by index between fixed markup and
    ''' resource slices.
    ''' </summary>
    Private Sub __RenderContent1(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
        ' openpopup is the target of the attachment links built in __DataBind__control107.
        ' RaiseClientValidation validates the editors that have no validation group set.
        __w.Write(vbCrLf & vbCrLf & "    <script language=""javascript"" type=""text/javascript"">   " & vbCrLf & vbCrLf & "function RaiseClientValidation() {" & vbCrLf & "    return ASPxClientEdit.ValidateGroup("""");" & vbCrLf & "}" & vbCrLf & "function openpopup(wnd)" & vbCrLf & "{" & vbCrLf & "    window.open(wnd);" & vbCrLf & "}" & vbCrLf & "    </script>" & vbCrLf & vbCrLf & "    ")
        ' Child indexes follow the order of the AddParsedSubObject calls in
        ' __BuildControlContent1: 0 dsTasks, 1 dsPriority, 2 dsType, 3 Downloads, 4 lblLogin, 5
        ' hlHelp, 6 Table1. Adding, removing or reordering a child there shifts every later index
        ' here.
        parameterContainer.Controls(0).RenderControl(__w)
        __w.Write(vbCrLf & "    ")
        parameterContainer.Controls(1).RenderControl(__w)
        __w.Write(vbCrLf & "    ")
        parameterContainer.Controls(2).RenderControl(__w)
        __w.Write(vbCrLf & "    ")
        parameterContainer.Controls(3).RenderControl(__w)
        ' The static markup comes from the page's string resource at the given offset and length.
        ' It relies on the pointer set in FrameworkInitialize.
        Me.WriteUTF8ResourceString(__w, 1915, 351, True)
        __w.Write(Session("ID"))
        ' The offset 2266 = 1915 + 351 continues right after the previous slice. With length 2495,
        ' this slice ends at 4761.
        Me.WriteUTF8ResourceString(__w, 2266, 2495, True)
        parameterContainer.Controls(4).RenderControl(__w)
        ' Closes the cell that holds lblLogin and opens a right-aligned cell for the help link.
        __w.Write(vbCrLf & "                                                </td>" & vbCrLf & "                                                <td align=""right"">" & vbCrLf & "                                                    ")
        parameterContainer.Controls(5).RenderControl(__w)
        ' The offset 4761 = 2266 + 2495 continues the sequence. With length 842, the last slice
        ' ends at 5603.
        Me.WriteUTF8ResourceString(__w, 4761, 842, True)
        parameterContainer.Controls(6).RenderControl(__w)
        ' Closes the table cells, rows and tables opened in the earlier resource slices, after
        ' Table1 has been rendered.
        __w.Write(vbCrLf & "                        </td>" & vbCrLf & "                    </tr>" & vbCrLf & "                </table>" & vbCrLf & "                " & vbCrLf & "                <br />" & vbCrLf & "            </td>" & vbCrLf & "        </tr>" & vbCrLf & "    </table>" & vbCrLf)
    End Sub

    ''' <summary>
    ''' Builds the page-level tree: master page, culture and the single content template.
    ''' </summary>
    Private Sub __BuildControlTree(ByVal __ctrl As taskdescription_aspx)
        ' The master page must be assigned this early; assigning it after PreInit throws.
        __ctrl.MasterPageFile = "~/Main.master"
        ' Runs before the content template is registered, so the culture it sets is in effect for
        ' later CurrentCulture formatting on this request.
        Me.InitializeCulture()
        ' The key must match a ContentPlaceHolder ID in Main.master.
        Me.AddContentTemplate("ContentPlaceHolder1", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControlContent1)))
        Dim __parser As IParserAccessor = __ctrl
        ' The page's only direct child is this newline literal. All visible content comes through
        ' the master page and the content template.
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf))
    End Sub

    ''' <summary>
    ''' The order matters here: resource pointer, then control tree, then file dependencies, then
    ''' request validation.
    ''' </summary>
    Protected Overrides Sub FrameworkInitialize()
        ' The base initialization runs first, before the resource pointer and the control tree are
        ' set up.
        MyBase.FrameworkInitialize()
        ' This must run before __BuildControlTree, because CreateResourceBasedLiteralControl and
        ' WriteUTF8ResourceString read from this resource by offset.
        Me.SetStringResourcePointer(__stringResource, 0)
        Me.__BuildControlTree(Me)
        ' Registers the four files from the constructor with this instance, using the shared
        ' wrapped list instead of building it again.
        Me.AddWrappedFileDependencies(__fileDependencies)
        ' Turns on request validation. Reading form, query string or cookie values that look like
        ' markup, such as a description containing "<b", throws HttpRequestValidationException.
        Me.Request.ValidateInput()
    End Sub

    Public Overrides Function GetTypeHashCode() As Integer
        ' Identifies this page class when view state is saved and loaded. If the value changes,
        ' view state from pages rendered with the old value no longer matches.
        Return -485083166
    End Function

    ''' <summary>
    ''' Delegates the whole request to the base page processing. This is the IHttpHandler entry
    ''' point the runtime calls.
    ''' </summary>
    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        MyBase.ProcessRequest(context)
    End Sub

End Class
End Namespace
