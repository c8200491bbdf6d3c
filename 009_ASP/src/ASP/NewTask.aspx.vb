' Builds the control tree of the new-task entry page at run time. It creates five SQL data
' sources, a heading label, a help link and a DetailsView whose template fields hold the editors
' for a task, and places them in the master page's ContentPlaceHolder1 region. FrameworkInitialize
' drives the work: it points literal markup at a string resource shared by all instances, then
' calls the tree builder. That builder registers a content template whose builder adds the data
' sources before the DetailsView that binds to them by ID. Each editable row pairs a build method
' that creates an editor with an extract method that reads it back by control ID into a dictionary
' keyed by field name, which the DetailsView passes to its insert. The lookup sources filter by
' the ProjectID held in session and fall back to 1 when it is absent.
Imports System.Drawing
Imports System.Globalization
Imports System.Collections.Specialized
Imports System.Web
Imports System.Web.Compilation
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports DevExpress.Web.ASPxClasses
Imports DevExpress.Web.ASPxEditors
Imports ValidationSettings = DevExpress.Web.ASPxEditors.ValidationSettings

Namespace ASP
<System.Runtime.CompilerServices.CompilerGlobalScope()> _
Partial Class newtask_aspx
    Inherits NewTask
    Implements System.Web.IHttpHandler

    ''' <summary>
    ''' Shared flag, set on the first construction, so the string resource and the dependency list
    ''' are read once per application domain and reused by every later instance of the page.
    ''' </summary>
    Private Shared __initialized As Boolean
    ''' <summary>
    ''' Shared handle to the page's string resource; FrameworkInitialize hands it to
    ''' SetStringResourcePointer so CreateResourceBasedLiteralControl can cut literal markup out of
    ''' it by offset and length.
    ''' </summary>
    Private Shared __stringResource As Object
    ''' <summary>
    ''' Shared wrapped list of the files this page depends on; AddWrappedFileDependencies registers
    ''' it on each request so that a change to any of those files invalidates the built page.
    ''' </summary>
    Private Shared __fileDependencies As Object

    Public Sub New()
        Me.AppRelativeVirtualPath = "~/NewTask.aspx"
        ' Only the first instance fills the shared fields; later instances skip straight to the
        ' timeout setting.
        If Not __initialized Then
            __stringResource = Me.ReadStringResource()
            ' The page markup, the master page and both code-behind files; a change to any of
            ' these four makes the framework rebuild the page.
            Dim dependencies As String() = New String() {"~/NewTask.aspx", "~/Main.master", "~/Main.master.vb", "~/NewTask.aspx.vb"}
            __fileDependencies = GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
        ' ScriptTimeout is in seconds, so 30000000 lets a request run about 347 days (30000000 /
        ' 86400) before the server aborts it; the setting takes effect only when debug compilation
        ' is off.
        Server.ScriptTimeout = 30000000
    End Sub

    ''' <summary>
    ''' False turns off name-based wiring of page and control events such as Page_Load, so every
    ''' handler in this class is attached explicitly with AddHandler.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Each builder from here to the IsForward one creates one typed insert parameter; its Name
    ''' must match an @ placeholder in the dsTasks InsertCommand, and its Type decides how the bound
    ''' value is converted, so an Int32 parameter given text that is not a number fails when the
    ''' insert runs.
    ''' </summary>
    Private Function __BuildControl__control3() As Parameter
        Dim param As New Parameter()
        param.Name = "TaskID"
        param.Type = TypeCode.Int32
        Return param
    End Function

    Private Function __BuildControl__control4() As Parameter
        Dim param As New Parameter()
        param.Name = "VerID"
        param.Type = TypeCode.Int32
        Return param
    End Function

    Private Function __BuildControl__control5() As Parameter
        Dim param As New Parameter()
        param.Name = "Title"
        param.Type = TypeCode.String
        Return param
    End Function

    Private Function __BuildControl__control6() As Parameter
        Dim param As New Parameter()
        param.Name = "TypeID"
        param.Type = TypeCode.Int32
        Return param
    End Function

    Private Function __BuildControl__control7() As Parameter
        Dim param As New Parameter()
        param.Name = "PriorityID"
        param.Type = TypeCode.Int32
        Return param
    End Function

    Private Function __BuildControl__control8() As Parameter
        Dim param As New Parameter()
        param.Name = "StatusID"
        param.Type = TypeCode.Int32
        Return param
    End Function

    Private Function __BuildControl__control9() As Parameter
        Dim param As New Parameter()
        param.Name = "ReasonID"
        param.Type = TypeCode.Int32
        Return param
    End Function

    Private Function __BuildControl__control10() As Parameter
        Dim param As New Parameter()
        param.Name = "AssignedToID"
        param.Type = TypeCode.Int32
        Return param
    End Function

    Private Function __BuildControl__control11() As Parameter
        Dim param As New Parameter()
        param.Name = "CreatedByID"
        param.Type = TypeCode.Int32
        Return param
    End Function

    ''' <summary>
    ''' None of the extract methods in this page writes a Date key, so the Date value stays empty
    ''' unless the inserting code sets it.
    ''' </summary>
    Private Function __BuildControl__control12() As Parameter
        Dim param As New Parameter()
        param.Name = "Date"
        param.Type = TypeCode.DateTime
        Return param
    End Function

    Private Function __BuildControl__control13() As Parameter
        Dim param As New Parameter()
        param.Name = "Description"
        param.Type = TypeCode.String
        Return param
    End Function

    Private Function __BuildControl__control14() As Parameter
        Dim param As New Parameter()
        param.Name = "StartDate"
        param.Type = TypeCode.DateTime
        Return param
    End Function

    Private Function __BuildControl__control15() As Parameter
        Dim param As New Parameter()
        param.Name = "EndDate"
        param.Type = TypeCode.DateTime
        Return param
    End Function

    ''' <summary>
    ''' Deleted and Closed, like SendEmail and IsForward further down, are typed Int32 rather than
    ''' Boolean, so any value given to them must convert to a whole number such as 0 or 1.
    ''' </summary>
    Private Function __BuildControl__control16() As Parameter
        Dim param As New Parameter()
        param.Name = "Deleted"
        param.Type = TypeCode.Int32
        Return param
    End Function

    Private Function __BuildControl__control17() As Parameter
        Dim param As New Parameter()
        param.Name = "Closed"
        param.Type = TypeCode.Int32
        Return param
    End Function

    Private Function __BuildControl__control18() As Parameter
        Dim param As New Parameter()
        ' The parameter is spelled RemainderDate to match the column and the deRemainderDate
        ' editor's extract key, not the Reminder caption shown on screen.
        param.Name = "RemainderDate"
        param.Type = TypeCode.DateTime
        Return param
    End Function

    Private Function __BuildControl__control19() As Parameter
        Dim param As New Parameter()
        param.Name = "SendEmail"
        param.Type = TypeCode.Int32
        Return param
    End Function

    Private Function __BuildControl__control20() As Parameter
        Dim param As New Parameter()
        param.Name = "IsForward"
        param.Type = TypeCode.Int32
        Return param
    End Function

    ''' <summary>
    ''' Adds all eighteen insert parameters in the same order as the InsertCommand column list; the
    ''' SQL client binds them by name, and a placeholder in the command with no parameter of that
    ''' name makes the insert fail.
    ''' </summary>
    Private Sub __BuildControl__control2(ByVal __ctrl As ParameterCollection)
        Dim taskIdParam As Parameter = __BuildControl__control3()
        __ctrl.Add(taskIdParam)
        Dim verIdParam As Parameter = __BuildControl__control4()
        __ctrl.Add(verIdParam)
        Dim titleParam As Parameter = __BuildControl__control5()
        __ctrl.Add(titleParam)
        Dim typeIdParam As Parameter = __BuildControl__control6()
        __ctrl.Add(typeIdParam)
        Dim priorityIdParam As Parameter = __BuildControl__control7()
        __ctrl.Add(priorityIdParam)
        Dim statusIdParam As Parameter = __BuildControl__control8()
        __ctrl.Add(statusIdParam)
        Dim reasonIdParam As Parameter = __BuildControl__control9()
        __ctrl.Add(reasonIdParam)
        Dim assignedToIdParam As Parameter = __BuildControl__control10()
        __ctrl.Add(assignedToIdParam)
        Dim createdByIdParam As Parameter = __BuildControl__control11()
        __ctrl.Add(createdByIdParam)
        Dim dateParam As Parameter = __BuildControl__control12()
        __ctrl.Add(dateParam)
        Dim descriptionParam As Parameter = __BuildControl__control13()
        __ctrl.Add(descriptionParam)
        Dim startDateParam As Parameter = __BuildControl__control14()
        __ctrl.Add(startDateParam)
        Dim endDateParam As Parameter = __BuildControl__control15()
        __ctrl.Add(endDateParam)
        Dim deletedParam As Parameter = __BuildControl__control16()
        __ctrl.Add(deletedParam)
        Dim closedParam As Parameter = __BuildControl__control17()
        __ctrl.Add(closedParam)
        Dim remainderDateParam As Parameter = __BuildControl__control18()
        __ctrl.Add(remainderDateParam)
        Dim sendEmailParam As Parameter = __BuildControl__control19()
        __ctrl.Add(sendEmailParam)
        Dim isForwardParam As Parameter = __BuildControl__control20()
        __ctrl.Add(isForwardParam)
    End Sub

    ''' <summary>
    ''' dsTasks feeds dvEdit. Its InsertCommand is not run: the page's ItemInserting handler
    ''' writes the task itself and cancels the insert.
    ''' </summary>
    Private Function __BuildControldsTasks() As SqlDataSource
        Dim source As New SqlDataSource()
        dsTasks = source
        source.TemplateControl = Me
        source.ID = "dsTasks"
        ' CompareAllValues and the original_{0} format shape update and delete commands, whose old
        ' values are named @original_Column; only Select and Insert commands are set on this
        ' source.
        source.ConflictDetection = ConflictOptions.CompareAllValues
        source.InsertCommand = "INSERT INTO [Tasks] ([TaskID], [VerID], [Title], [TypeID], [PriorityID], [StatusID], [ReasonID], [AssignedToID], [CreatedByID], [Date], [Description], [StartDate], [EndDate], [Deleted], [Closed], [RemainderDate], [SendEmail], [IsForward]) VALUES (@TaskID, @VerID, @Title, @TypeID, @PriorityID, @StatusID, @ReasonID, @AssignedToID, @CreatedByID, @Date, @Description, @StartDate, @EndDate, @Deleted, @Closed, @RemainderDate, @SendEmail, @IsForward)"
        source.OldValuesParameterFormatString = "original_{0}"
        ' Selects every row and column of Tasks; dvEdit keys rows by the ID column, so that column
        ' must be present in this result.
        source.SelectCommand = "SELECT * FROM [Tasks]"
        __BuildControl__control2(source.InsertParameters)
        ' Resolved by name from the connectionStrings section of configuration; all five data
        ' sources use this same entry, so renaming it means changing each of their builders.
        source.ConnectionString = Convert.ToString(ConnectionStringsExpressionBuilder.GetConnectionString("IssueTrackingConnectionString"), CultureInfo.CurrentCulture)
        Return source
    End Function

    ''' <summary>
    ''' Read from Session("ProjectID") when the query runs; DefaultValue "1" is used when that
    ''' session entry is null, so a user with no project in session sees project 1's lookup rows.
    ''' </summary>
    Private Function __BuildControl__control22() As SessionParameter
        Dim param As New SessionParameter()
        param.DefaultValue = "1"
        param.Name = "ProjectID"
        param.SessionField = "ProjectID"
        Return param
    End Function

    ''' <summary>
    ''' Gives dsPriority its own ProjectID parameter; each lookup source gets a separate parameter
    ''' object built the same way.
    ''' </summary>
    Private Sub __BuildControl__control21(ByVal __ctrl As ParameterCollection)
        Dim projectIdParam As SessionParameter = __BuildControl__control22()
        __ctrl.Add(projectIdParam)
    End Sub

    Private Function __BuildControldsPriority() As SqlDataSource
        Dim source As New SqlDataSource()
        dsPriority = source
        source.TemplateControl = Me
        source.ID = "dsPriority"
        ' Priorities are scoped per project: only rows whose ProjectID equals the session value
        ' fill cbPriority, which reads the Name and ID columns, so both must exist in
        ' TaskPriorities.
        source.SelectCommand = "SELECT * FROM [TaskPriorities] WHERE ProjectID = @ProjectID"
        source.ConflictDetection = ConflictOptions.CompareAllValues
        source.OldValuesParameterFormatString = "original_{0}"
        __BuildControl__control21(source.SelectParameters)
        source.ConnectionString = Convert.ToString(ConnectionStringsExpressionBuilder.GetConnectionString("IssueTrackingConnectionString"), CultureInfo.CurrentCulture)
        Return source
    End Function

    Private Function __BuildControl__control24() As SessionParameter
        Dim param As New SessionParameter()
        param.DefaultValue = "1"
        param.Name = "ProjectID"
        param.SessionField = "ProjectID"
        Return param
    End Function

    Private Sub __BuildControl__control23(ByVal __ctrl As ParameterCollection)
        Dim projectIdParam As SessionParameter = __BuildControl__control24()
        __ctrl.Add(projectIdParam)
    End Sub

    Private Function __BuildControldsType() As SqlDataSource
        Dim source As New SqlDataSource()
        dsType = source
        source.TemplateControl = Me
        source.ID = "dsType"
        ' Task types are filtered by project like priorities; cbType shows Name and keeps ID as
        ' its integer value.
        source.SelectCommand = "SELECT * FROM [TaskTypes] WHERE ProjectID = @ProjectID"
        source.ConflictDetection = ConflictOptions.CompareAllValues
        source.OldValuesParameterFormatString = "original_{0}"
        __BuildControl__control23(source.SelectParameters)
        source.ConnectionString = Convert.ToString(ConnectionStringsExpressionBuilder.GetConnectionString("IssueTrackingConnectionString"), CultureInfo.CurrentCulture)
        Return source
    End Function

    Private Function __BuildControl__control26() As SessionParameter
        Dim param As New SessionParameter()
        param.DefaultValue = "1"
        param.Name = "ProjectID"
        param.SessionField = "ProjectID"
        Return param
    End Function

    Private Sub __BuildControl__control25(ByVal __ctrl As ParameterCollection)
        Dim projectIdParam As SessionParameter = __BuildControl__control26()
        __ctrl.Add(projectIdParam)
    End Sub

    Private Function __BuildControldsStatus() As SqlDataSource
        Dim source As New SqlDataSource()
        dsStatus = source
        source.TemplateControl = Me
        source.ID = "dsStatus"
        ' Status rows for the current project; no conflict options or old-value format are set
        ' here, unlike dsPriority and dsType.
        source.SelectCommand = "SELECT * FROM [TaskStatuses] WHERE ProjectID = @ProjectID"
        __BuildControl__control25(source.SelectParameters)
        source.ConnectionString = Convert.ToString(ConnectionStringsExpressionBuilder.GetConnectionString("IssueTrackingConnectionString"), CultureInfo.CurrentCulture)
        Return source
    End Function

    Private Function __BuildControl__control28() As SessionParameter
        Dim param As New SessionParameter()
        param.DefaultValue = "1"
        param.Name = "ProjectID"
        param.SessionField = "ProjectID"
        Return param
    End Function

    Private Sub __BuildControl__control27(ByVal __ctrl As ParameterCollection)
        Dim projectIdParam As SessionParameter = __BuildControl__control28()
        __ctrl.Add(projectIdParam)
    End Sub

    Private Function __BuildControldsUsers() As SqlDataSource
        Dim source As New SqlDataSource()
        dsUsers = source
        source.TemplateControl = Me
        source.ID = "dsUsers"
        ' FullName is built in SQL as FirstName, a space and LastName; on SQL Server with default
        ' settings a NULL in either part makes the whole name NULL. The IN subquery limits the
        ' list to members of the session's project, and ID becomes the Assigned To value.
        source.SelectCommand = "select ID,  (FirstName + ' ' + LastName) as FullName from Users WHERE ID in (SELECT UserID  FROM ProjectMembers WHERE ProjectID = @ProjectID)"
        __BuildControl__control27(source.SelectParameters)
        source.ConnectionString = Convert.ToString(ConnectionStringsExpressionBuilder.GetConnectionString("IssueTrackingConnectionString"), CultureInfo.CurrentCulture)
        Return source
    End Function

    ''' <summary>
    ''' Heading of the content area; its ID is lblLogin but it displays the text New Task in 11 pt
    ''' bold.
    ''' </summary>
    Private Function __BuildControllblLogin() As ASPxLabel
        Dim loginLabel As New ASPxLabel()
        lblLogin = loginLabel
        loginLabel.TemplateControl = Me
        loginLabel.ApplyStyleSheetSkin(Me)
        loginLabel.ID = "lblLogin"
        loginLabel.Text = "New Task"
        ' The font size and weight are set after ApplyStyleSheetSkin, so they override whatever
        ' the theme skin gave the label.
        loginLabel.Font.Size = New FontUnit(New Unit(11.0, UnitType.Point))
        loginLabel.Font.Bold = True
        Return loginLabel
    End Function

    Private Function __BuildControlhlHelp() As ASPxHyperLink
        Dim helpLink As New ASPxHyperLink()
        hlHelp = helpLink
        helpLink.TemplateControl = Me
        helpLink.ApplyStyleSheetSkin(Me)
        ' Target _blank opens the help page in a new browser window or tab, leaving the unsaved
        ' form in place.
        helpLink.Target = "_blank"
        helpLink.ID = "hlHelp"
        helpLink.NavigateUrl = "http://www.vendor.example/Products/ITM/Documentation.aspx"
        helpLink.Text = "Online Help"
        Return helpLink
    End Function

    ''' <summary>
    ''' Fixes the header column of every DetailsView row at 95 px, so captions such as Description:
    ''' share one aligned left column.
    ''' </summary>
    Private Sub __BuildControl__control29(ByVal __ctrl As TableItemStyle)
        __ctrl.Width = New Unit(95.0, UnitType.Pixel)
    End Sub

    ''' <summary>
    ''' Every row is 30 px high with its content vertically centred.
    ''' </summary>
    Private Sub __BuildControl__control30(ByVal __ctrl As TableItemStyle)
        __ctrl.Height = New Unit(30.0, UnitType.Pixel)
        __ctrl.VerticalAlign = VerticalAlign.Middle
    End Sub

    ''' <summary>
    ''' Title is mandatory; an empty box fails validation and shows this message beside the editor.
    ''' </summary>
    Private Sub __BuildControl__control36(ByVal __ctrl As RequiredFieldValidationPattern)
        __ctrl.IsRequired = True
        __ctrl.ErrorText = "Title is required."
    End Sub

    Private Sub __BuildControl__control38(ByVal __ctrl As Paddings)
        __ctrl.Padding = New Unit(3.0, UnitType.Pixel)
        __ctrl.PaddingLeft = New Unit(4.0, UnitType.Pixel)
    End Sub

    Private Sub __BuildControl__control39(ByVal __ctrl As BackgroundImage)
        __ctrl.ImageUrl = "~/Images/bgError.png"
    End Sub

    Private Sub __BuildControl__control40(ByVal __ctrl As BorderWrapper)
        __ctrl.BorderColor = Color.FromArgb(253, 77, 62)
        __ctrl.BorderStyle = BorderStyle.Solid
        __ctrl.BorderWidth = New Unit(1.0, UnitType.Pixel)
    End Sub

    Private Sub __BuildControl__control41(ByVal __ctrl As Paddings)
        __ctrl.PaddingRight = New Unit(3.0, UnitType.Pixel)
    End Sub

    ''' <summary>
    ''' Error frame look repeated for every editor on the page: red text, padding, a background
    ''' image, a 1 px solid border and right padding on the error text.
    ''' </summary>
    Private Sub __BuildControl__control37(ByVal __ctrl As ErrorFrameStyle)
        __ctrl.ForeColor = Color.Red
        __BuildControl__control38(__ctrl.Paddings)
        __BuildControl__control39(__ctrl.BackgroundImage)
        __BuildControl__control40(__ctrl.Border)
        __BuildControl__control41(__ctrl.ErrorTextPaddings)
    End Sub

    Private Sub __BuildControl__control42(ByVal __ctrl As ImageProperties)
        __ctrl.Height = New Unit(14.0, UnitType.Pixel)
        __ctrl.Url = "~/App_Themes/BlackGlass/Editors/Error.gif"
    End Sub

    ''' <summary>
    ''' CausesValidation makes a change in the box trigger validation, and EnableCustomValidation
    ''' lets a Validation handler add rules on top of the required check.
    ''' </summary>
    Private Sub __BuildControl__control35(ByVal __ctrl As ValidationSettings)
        __ctrl.CausesValidation = True
        __ctrl.EnableCustomValidation = True
        __BuildControl__control36(__ctrl.RequiredField)
        __BuildControl__control37(__ctrl.ErrorFrameStyle)
        __BuildControl__control42(__ctrl.ErrorImage)
    End Sub

    ''' <summary>
    ''' tbTitle accepts at most 128 typed characters; its ClientInstanceName tbxTitle is the name
    ''' the Clear button's script uses to empty it, so the two must change together.
    ''' </summary>
    Private Function __BuildControl__control34() As ASPxTextBox
        Dim titleBox As New ASPxTextBox()
        titleBox.TemplateControl = Me
        ' ApplyStyleSheetSkin runs before the explicit properties, so each value set afterwards in
        ' these builders takes precedence over the theme's skin.
        titleBox.ApplyStyleSheetSkin(Me)
        titleBox.ID = "tbTitle"
        titleBox.Width = New Unit(200.0, UnitType.Pixel)
        titleBox.MaxLength = 128
        titleBox.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
        titleBox.CssPostfix = "BlackGlass"
        titleBox.ClientInstanceName = "tbxTitle"
        titleBox.EnableClientSideAPI = False
        __BuildControl__control35(titleBox.ValidationSettings)
        ' The binding handler lets a DataBind on the view fill the box from the current row's
        ' Title.
        AddHandler titleBox.DataBinding, AddressOf __DataBinding__control34
        Return titleBox
    End Function

    ''' <summary>
    ''' Loads Title into the box only when the page reports a current data item; otherwise the box
    ''' keeps its own posted or empty value.
    ''' </summary>
    Public Sub __DataBinding__control34(ByVal sender As Object, ByVal e As EventArgs)
        Dim titleBox As ASPxTextBox = CType(sender, ASPxTextBox)
        Dim container As IDataItemContainer = CType(titleBox.BindingContainer, IDataItemContainer)
        If Me.Page.GetDataItem() IsNot Nothing Then
            titleBox.Value = Me.Eval("Title")
        End If
    End Sub

    ''' <summary>
    ''' Body of the Title insert template: whitespace literals keep the markup's indentation around
    ''' the text box, and the parser calls add all three as children of the cell container the
    ''' DetailsView creates.
    ''' </summary>
    Private Sub __BuildControl__control33(ByVal __ctrl As Control)
        Dim titleBox As ASPxTextBox
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
        titleBox = __BuildControl__control34()
        parser.AddParsedSubObject(titleBox)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
    End Sub

    ''' <summary>
    ''' Read-back half of the Title template: on insert the DetailsView calls this with the row's
    ''' container, finds tbTitle by ID and returns its value under the key Title; if the ID is not
    ''' found, the dictionary comes back empty and no Title reaches the insert.
    ''' </summary>
    Public Function __ExtractValues__control33(ByVal __container As Control) As IOrderedDictionary
        Dim values As OrderedDictionary
        Dim titleBox As ASPxTextBox = CType(__container.FindControl("tbTitle"), ASPxTextBox)
        values = New OrderedDictionary()
        If titleBox IsNot Nothing Then
            values("Title") = titleBox.Value
        End If
        Return values
    End Function

    Private Sub __BuildControl__control43(ByVal __ctrl As TableItemStyle)
        __ctrl.HorizontalAlign = HorizontalAlign.Right
    End Sub

    ''' <summary>
    ''' CompiledBindableTemplateBuilder pairs the method that builds the editor with the method that
    ''' reads it back, which makes the row two-way bound; the header ends in character 160, a
    ''' non-breaking space that HTML does not collapse, leaving a gap before the editor.
    ''' </summary>
    Private Function __BuildControl__control32() As TemplateField
        Dim field As New TemplateField()
        field.InsertItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control33), New ExtractTemplateValuesMethod(AddressOf __ExtractValues__control33))
        field.SortExpression = "Title"
        field.HeaderText = "Title:" & ChrW(160)
        __BuildControl__control43(field.HeaderStyle)
        Return field
    End Function

    Private Sub __BuildControl__control48(ByVal __ctrl As RequiredFieldValidationPattern)
        __ctrl.ErrorText = "Type is required."
        __ctrl.IsRequired = True
    End Sub

    Private Sub __BuildControl__control50(ByVal __ctrl As Paddings)
        __ctrl.Padding = New Unit(3.0, UnitType.Pixel)
        __ctrl.PaddingLeft = New Unit(4.0, UnitType.Pixel)
    End Sub

    Private Sub __BuildControl__control51(ByVal __ctrl As BackgroundImage)
        __ctrl.ImageUrl = "~/Images/bgError.png"
    End Sub

    Private Sub __BuildControl__control52(ByVal __ctrl As BorderWrapper)
        __ctrl.BorderColor = Color.FromArgb(253, 77, 62)
        __ctrl.BorderStyle = BorderStyle.Solid
        __ctrl.BorderWidth = New Unit(1.0, UnitType.Pixel)
    End Sub

    Private Sub __BuildControl__control53(ByVal __ctrl As Paddings)
        __ctrl.PaddingRight = New Unit(3.0, UnitType.Pixel)
    End Sub

    Private Sub __BuildControl__control49(ByVal __ctrl As ErrorFrameStyle)
        __ctrl.ForeColor = Color.Red
        __BuildControl__control50(__ctrl.Paddings)
        __BuildControl__control51(__ctrl.BackgroundImage)
        __BuildControl__control52(__ctrl.Border)
        __BuildControl__control53(__ctrl.ErrorTextPaddings)
    End Sub

    Private Sub __BuildControl__control54(ByVal __ctrl As ImageProperties)
        __ctrl.Height = New Unit(14.0, UnitType.Pixel)
        __ctrl.Url = "~/App_Themes/BlackGlass/Editors/Error.gif"
    End Sub

    ''' <summary>
    ''' Unlike Title, the Type, Priority, Description and Assigned To editors also carry the generic
    ''' fallback text Error has occurred beside their required-field message.
    ''' </summary>
    Private Sub __BuildControl__control47(ByVal __ctrl As ValidationSettings)
        __ctrl.ErrorText = "Error has occurred"
        __BuildControl__control48(__ctrl.RequiredField)
        __BuildControl__control49(__ctrl.ErrorFrameStyle)
        __BuildControl__control54(__ctrl.ErrorImage)
    End Sub

    Private Sub __BuildControl__control55(ByVal __ctrl As EditButtonStyle)
        __ctrl.Cursor = "pointer"
    End Sub

    ''' <summary>
    ''' cbType lists dsType rows by Name; ValueType Integer makes the selected ID come back as an
    ''' Integer, or Nothing when no item is chosen.
    ''' </summary>
    Private Function __BuildControl__control46() As ASPxComboBox
        Dim typeCombo As New ASPxComboBox()
        typeCombo.TemplateControl = Me
        typeCombo.ApplyStyleSheetSkin(Me)
        typeCombo.ID = "cbType"
        typeCombo.DataSourceID = "dsType"
        typeCombo.TextField = "Name"
        typeCombo.ValueField = "ID"
        typeCombo.Width = New Unit(200.0, UnitType.Pixel)
        typeCombo.ValueType = GetType(Integer)
        typeCombo.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
        typeCombo.CssPostfix = "BlackGlass"
        typeCombo.ImageFolder = "~/App_Themes/BlackGlass/{0}/"
        typeCombo.ClientInstanceName = "cbxType"
        typeCombo.EnableClientSideAPI = False
        __BuildControl__control47(typeCombo.ValidationSettings)
        __BuildControl__control55(typeCombo.ButtonStyle)
        AddHandler typeCombo.DataBinding, AddressOf __DataBinding__control46
        Return typeCombo
    End Function

    ''' <summary>
    ''' Selects the stored TypeID when a data item exists; the value must match an ID in the
    ''' project's type list for an item to appear selected.
    ''' </summary>
    Public Sub __DataBinding__control46(ByVal sender As Object, ByVal e As EventArgs)
        Dim typeCombo As ASPxComboBox = CType(sender, ASPxComboBox)
        Dim container As IDataItemContainer = CType(typeCombo.BindingContainer, IDataItemContainer)
        If Me.Page.GetDataItem() IsNot Nothing Then
            typeCombo.Value = Me.Eval("TypeID")
        End If
    End Sub

    Private Sub __BuildControl__control45(ByVal __ctrl As Control)
        Dim typeCombo As ASPxComboBox
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
        typeCombo = __BuildControl__control46()
        parser.AddParsedSubObject(typeCombo)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
    End Sub

    ''' <summary>
    ''' Returns TypeID from cbType; the key must equal the insert parameter name TypeID for the
    ''' value to be bound.
    ''' </summary>
    Public Function __ExtractValues__control45(ByVal __container As Control) As IOrderedDictionary
        Dim values As OrderedDictionary
        Dim typeCombo As ASPxComboBox = CType(__container.FindControl("cbType"), ASPxComboBox)
        values = New OrderedDictionary()
        If typeCombo IsNot Nothing Then
            values("TypeID") = typeCombo.Value
        End If
        Return values
    End Function

    Private Sub __BuildControl__control56(ByVal __ctrl As TableItemStyle)
        __ctrl.HorizontalAlign = HorizontalAlign.Right
    End Sub

    Private Function __BuildControl__control44() As TemplateField
        Dim field As New TemplateField()
        field.InsertItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control45), New ExtractTemplateValuesMethod(AddressOf __ExtractValues__control45))
        field.SortExpression = "TypeID"
        field.HeaderText = "Type:" & ChrW(160)
        __BuildControl__control56(field.HeaderStyle)
        Return field
    End Function

    Private Sub __BuildControl__control61(ByVal __ctrl As RequiredFieldValidationPattern)
        __ctrl.ErrorText = "Priority is required."
        __ctrl.IsRequired = True
    End Sub

    Private Sub __BuildControl__control63(ByVal __ctrl As Paddings)
        __ctrl.Padding = New Unit(3.0, UnitType.Pixel)
        __ctrl.PaddingLeft = New Unit(4.0, UnitType.Pixel)
    End Sub

    Private Sub __BuildControl__control64(ByVal __ctrl As BackgroundImage)
        __ctrl.ImageUrl = "~/Images/bgError.png"
    End Sub

    Private Sub __BuildControl__control65(ByVal __ctrl As BorderWrapper)
        __ctrl.BorderColor = Color.FromArgb(253, 77, 62)
        __ctrl.BorderStyle = BorderStyle.Solid
        __ctrl.BorderWidth = New Unit(1.0, UnitType.Pixel)
    End Sub

    Private Sub __BuildControl__control66(ByVal __ctrl As Paddings)
        __ctrl.PaddingRight = New Unit(3.0, UnitType.Pixel)
    End Sub

    Private Sub __BuildControl__control62(ByVal __ctrl As ErrorFrameStyle)
        __ctrl.ForeColor = Color.Red
        __BuildControl__control63(__ctrl.Paddings)
        __BuildControl__control64(__ctrl.BackgroundImage)
        __BuildControl__control65(__ctrl.Border)
        __BuildControl__control66(__ctrl.ErrorTextPaddings)
    End Sub

    Private Sub __BuildControl__control67(ByVal __ctrl As ImageProperties)
        __ctrl.Height = New Unit(14.0, UnitType.Pixel)
        __ctrl.Url = "~/App_Themes/BlackGlass/Editors/Error.gif"
    End Sub

    Private Sub __BuildControl__control60(ByVal __ctrl As ValidationSettings)
        __ctrl.ErrorText = "Error has occurred"
        __BuildControl__control61(__ctrl.RequiredField)
        __BuildControl__control62(__ctrl.ErrorFrameStyle)
        __BuildControl__control67(__ctrl.ErrorImage)
    End Sub

    Private Sub __BuildControl__control68(ByVal __ctrl As EditButtonStyle)
        __ctrl.Cursor = "pointer"
    End Sub

    ''' <summary>
    ''' Built like cbType from dsPriority, except that EnableClientSideAPI is left at its default
    ''' here.
    ''' </summary>
    Private Function __BuildControl__control59() As ASPxComboBox
        Dim priorityCombo As New ASPxComboBox()
        priorityCombo.TemplateControl = Me
        priorityCombo.ApplyStyleSheetSkin(Me)
        priorityCombo.ID = "cbPriority"
        priorityCombo.DataSourceID = "dsPriority"
        priorityCombo.TextField = "Name"
        priorityCombo.ValueField = "ID"
        priorityCombo.Width = New Unit(200.0, UnitType.Pixel)
        priorityCombo.ValueType = GetType(Integer)
        priorityCombo.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
        priorityCombo.CssPostfix = "BlackGlass"
        priorityCombo.ImageFolder = "~/App_Themes/BlackGlass/{0}/"
        priorityCombo.ClientInstanceName = "cbxPriority"
        __BuildControl__control60(priorityCombo.ValidationSettings)
        __BuildControl__control68(priorityCombo.ButtonStyle)
        AddHandler priorityCombo.DataBinding, AddressOf __DataBinding__control59
        Return priorityCombo
    End Function

    Public Sub __DataBinding__control59(ByVal sender As Object, ByVal e As EventArgs)
        Dim priorityCombo As ASPxComboBox = CType(sender, ASPxComboBox)
        Dim container As IDataItemContainer = CType(priorityCombo.BindingContainer, IDataItemContainer)
        If Me.Page.GetDataItem() IsNot Nothing Then
            priorityCombo.Value = Me.Eval("PriorityID")
        End If
    End Sub

    Private Sub __BuildControl__control58(ByVal __ctrl As Control)
        Dim priorityCombo As ASPxComboBox
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
        priorityCombo = __BuildControl__control59()
        parser.AddParsedSubObject(priorityCombo)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
    End Sub

    ''' <summary>
    ''' Each extractor reads only its own editor, and the DetailsView merges the dictionaries
    ''' returned by all rows into one set of values for the insert, so a key returned twice would be
    ''' overwritten by the later row.
    ''' </summary>
    Public Function __ExtractValues__control58(ByVal __container As Control) As IOrderedDictionary
        Dim values As OrderedDictionary
        Dim priorityCombo As ASPxComboBox = CType(__container.FindControl("cbPriority"), ASPxComboBox)
        values = New OrderedDictionary()
        If priorityCombo IsNot Nothing Then
            values("PriorityID") = priorityCombo.Value
        End If
        Return values
    End Function

    Private Sub __BuildControl__control69(ByVal __ctrl As TableItemStyle)
        __ctrl.HorizontalAlign = HorizontalAlign.Right
    End Sub

    Private Function __BuildControl__control57() As TemplateField
        Dim field As New TemplateField()
        field.InsertItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control58), New ExtractTemplateValuesMethod(AddressOf __ExtractValues__control58))
        field.SortExpression = "PriorityID"
        field.HeaderText = "Priority:" & ChrW(160)
        __BuildControl__control69(field.HeaderStyle)
        Return field
    End Function

    ''' <summary>
    ''' Description is mandatory like Title; its error image sets no height, unlike the other
    ''' editors' 14 px icons.
    ''' </summary>
    Private Sub __BuildControl__control74(ByVal __ctrl As RequiredFieldValidationPattern)
        __ctrl.IsRequired = True
        __ctrl.ErrorText = "Description is required."
    End Sub

    Private Sub __BuildControl__control75(ByVal __ctrl As ImageProperties)
        __ctrl.Url = "~/App_Themes/BlackGlass/Editors/Error.gif"
    End Sub

    Private Sub __BuildControl__control77(ByVal __ctrl As Paddings)
        __ctrl.Padding = New Unit(3.0, UnitType.Pixel)
        __ctrl.PaddingLeft = New Unit(4.0, UnitType.Pixel)
    End Sub

    Private Sub __BuildControl__control78(ByVal __ctrl As BackgroundImage)
        __ctrl.ImageUrl = "~/Images/bgError.png"
    End Sub

    Private Sub __BuildControl__control79(ByVal __ctrl As BorderWrapper)
        __ctrl.BorderColor = Color.FromArgb(253, 77, 62)
        __ctrl.BorderStyle = BorderStyle.Solid
        __ctrl.BorderWidth = New Unit(1.0, UnitType.Pixel)
    End Sub

    Private Sub __BuildControl__control80(ByVal __ctrl As Paddings)
        __ctrl.PaddingRight = New Unit(3.0, UnitType.Pixel)
    End Sub

    Private Sub __BuildControl__control76(ByVal __ctrl As ErrorFrameStyle)
        __ctrl.ForeColor = Color.Red
        __BuildControl__control77(__ctrl.Paddings)
        __BuildControl__control78(__ctrl.BackgroundImage)
        __BuildControl__control79(__ctrl.Border)
        __BuildControl__control80(__ctrl.ErrorTextPaddings)
    End Sub

    Private Sub __BuildControl__control73(ByVal __ctrl As ValidationSettings)
        __ctrl.ErrorText = "Error has occurred"
        __BuildControl__control74(__ctrl.RequiredField)
        __BuildControl__control75(__ctrl.ErrorImage)
        __BuildControl__control76(__ctrl.ErrorFrameStyle)
    End Sub

    ''' <summary>
    ''' tbDescription is a 400 by 103 px multi-line memo; no MaxLength is set on it, unlike the
    ''' title box's 128.
    ''' </summary>
    Private Function __BuildControl__control72() As ASPxMemo
        Dim descriptionMemo As New ASPxMemo()
        descriptionMemo.TemplateControl = Me
        descriptionMemo.ApplyStyleSheetSkin(Me)
        descriptionMemo.ID = "tbDescription"
        descriptionMemo.Width = New Unit(400.0, UnitType.Pixel)
        descriptionMemo.Height = New Unit(103.0, UnitType.Pixel)
        descriptionMemo.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
        descriptionMemo.CssPostfix = "BlackGlass"
        descriptionMemo.ClientInstanceName = "memoDescription"
        descriptionMemo.EnableClientSideAPI = False
        __BuildControl__control73(descriptionMemo.ValidationSettings)
        AddHandler descriptionMemo.DataBinding, AddressOf __DataBinding__control72
        Return descriptionMemo
    End Function

    Public Sub __DataBinding__control72(ByVal sender As Object, ByVal e As EventArgs)
        Dim descriptionMemo As ASPxMemo = CType(sender, ASPxMemo)
        Dim container As IDataItemContainer = CType(descriptionMemo.BindingContainer, IDataItemContainer)
        If Me.Page.GetDataItem() IsNot Nothing Then
            descriptionMemo.Value = Me.Eval("Description")
        End If
    End Sub

    Private Sub __BuildControl__control71(ByVal __ctrl As Control)
        Dim descriptionMemo As ASPxMemo
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
        descriptionMemo = __BuildControl__control72()
        parser.AddParsedSubObject(descriptionMemo)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
    End Sub

    ''' <summary>
    ''' The key Description matches the insert parameter of the same name.
    ''' </summary>
    Public Function __ExtractValues__control71(ByVal __container As Control) As IOrderedDictionary
        Dim values As OrderedDictionary
        Dim descriptionMemo As ASPxMemo = CType(__container.FindControl("tbDescription"), ASPxMemo)
        values = New OrderedDictionary()
        If descriptionMemo IsNot Nothing Then
            values("Description") = descriptionMemo.Value
        End If
        Return values
    End Function

    Private Sub __BuildControl__control81(ByVal __ctrl As TableItemStyle)
        __ctrl.HorizontalAlign = HorizontalAlign.Right
    End Sub

    Private Function __BuildControl__control70() As TemplateField
        Dim field As New TemplateField()
        field.InsertItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control71), New ExtractTemplateValuesMethod(AddressOf __ExtractValues__control71))
        field.SortExpression = "Description"
        field.HeaderText = "Description:" & ChrW(160)
        __BuildControl__control81(field.HeaderStyle)
        Return field
    End Function

    ''' <summary>
    ''' The message text reads Forward is required., but the rule guards the cbAssignedTo selection:
    ''' a user must be chosen.
    ''' </summary>
    Private Sub __BuildControl__control86(ByVal __ctrl As RequiredFieldValidationPattern)
        __ctrl.ErrorText = "Forward is required."
        __ctrl.IsRequired = True
    End Sub

    Private Sub __BuildControl__control88(ByVal __ctrl As Paddings)
        __ctrl.Padding = New Unit(3.0, UnitType.Pixel)
        __ctrl.PaddingLeft = New Unit(4.0, UnitType.Pixel)
    End Sub

    Private Sub __BuildControl__control89(ByVal __ctrl As BackgroundImage)
        __ctrl.ImageUrl = "~/Images/bgError.png"
    End Sub

    Private Sub __BuildControl__control90(ByVal __ctrl As BorderWrapper)
        __ctrl.BorderColor = Color.FromArgb(253, 77, 62)
        __ctrl.BorderStyle = BorderStyle.Solid
        __ctrl.BorderWidth = New Unit(1.0, UnitType.Pixel)
    End Sub

    Private Sub __BuildControl__control91(ByVal __ctrl As Paddings)
        __ctrl.PaddingRight = New Unit(3.0, UnitType.Pixel)
    End Sub

    Private Sub __BuildControl__control87(ByVal __ctrl As ErrorFrameStyle)
        __ctrl.ForeColor = Color.Red
        __BuildControl__control88(__ctrl.Paddings)
        __BuildControl__control89(__ctrl.BackgroundImage)
        __BuildControl__control90(__ctrl.Border)
        __BuildControl__control91(__ctrl.ErrorTextPaddings)
    End Sub

    Private Sub __BuildControl__control92(ByVal __ctrl As ImageProperties)
        __ctrl.Url = "~/App_Themes/BlackGlass/Editors/Error.gif"
    End Sub

    Private Sub __BuildControl__control85(ByVal __ctrl As ValidationSettings)
        __ctrl.ErrorText = "Error has occurred"
        __BuildControl__control86(__ctrl.RequiredField)
        __BuildControl__control87(__ctrl.ErrorFrameStyle)
        __BuildControl__control92(__ctrl.ErrorImage)
    End Sub

    Private Sub __BuildControl__control93(ByVal __ctrl As EditButtonStyle)
        __ctrl.Cursor = "pointer"
    End Sub

    ''' <summary>
    ''' cbAssignedTo lists project members from dsUsers by FullName and keeps their integer user ID;
    ''' its client name cbxUsers is what the Clear script empties.
    ''' </summary>
    Private Function __BuildControl__control84() As ASPxComboBox
        Dim usersCombo As New ASPxComboBox()
        usersCombo.TemplateControl = Me
        usersCombo.ApplyStyleSheetSkin(Me)
        usersCombo.ID = "cbAssignedTo"
        usersCombo.DataSourceID = "dsUsers"
        usersCombo.TextField = "FullName"
        usersCombo.ValueField = "ID"
        usersCombo.Width = New Unit(200.0, UnitType.Pixel)
        usersCombo.ValueType = GetType(Integer)
        usersCombo.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
        usersCombo.CssPostfix = "BlackGlass"
        usersCombo.ImageFolder = "~/App_Themes/BlackGlass/{0}/"
        usersCombo.ClientInstanceName = "cbxUsers"
        usersCombo.EnableClientSideAPI = False
        __BuildControl__control85(usersCombo.ValidationSettings)
        __BuildControl__control93(usersCombo.ButtonStyle)
        AddHandler usersCombo.DataBinding, AddressOf __DataBinding__control84
        Return usersCombo
    End Function

    ''' <summary>
    ''' Preselects the assignee from AssignedToID; if that user is no longer a member of the
    ''' session's project, no item in the list matches the value.
    ''' </summary>
    Public Sub __DataBinding__control84(ByVal sender As Object, ByVal e As EventArgs)
        Dim usersCombo As ASPxComboBox = CType(sender, ASPxComboBox)
        Dim container As IDataItemContainer = CType(usersCombo.BindingContainer, IDataItemContainer)
        If Me.Page.GetDataItem() IsNot Nothing Then
            usersCombo.Value = Me.Eval("AssignedToID")
        End If
    End Sub

    Private Sub __BuildControl__control83(ByVal __ctrl As Control)
        Dim usersCombo As ASPxComboBox
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
        usersCombo = __BuildControl__control84()
        parser.AddParsedSubObject(usersCombo)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
    End Sub

    ''' <summary>
    ''' Returns the chosen user's ID under AssignedToID; the field's SortExpression AssignedTo
    ''' differs from this key, and only the key is passed to the insert.
    ''' </summary>
    Public Function __ExtractValues__control83(ByVal __container As Control) As IOrderedDictionary
        Dim values As OrderedDictionary
        Dim usersCombo As ASPxComboBox = CType(__container.FindControl("cbAssignedTo"), ASPxComboBox)
        values = New OrderedDictionary()
        If usersCombo IsNot Nothing Then
            values("AssignedToID") = usersCombo.Value
        End If
        Return values
    End Function

    Private Sub __BuildControl__control94(ByVal __ctrl As TableItemStyle)
        __ctrl.HorizontalAlign = HorizontalAlign.Right
    End Sub

    Private Function __BuildControl__control82() As TemplateField
        Dim field As New TemplateField()
        field.InsertItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control83), New ExtractTemplateValuesMethod(AddressOf __ExtractValues__control83))
        field.SortExpression = "AssignedTo"
        field.HeaderText = "Assigned To:" & ChrW(160)
        __BuildControl__control94(field.HeaderStyle)
        Return field
    End Function

    ''' <summary>
    ''' Separator row: the slice of the string resource at offset 0, 739 characters long, becomes
    ''' literal markup; with no extractor it adds nothing to the insert values.
    ''' </summary>
    Private Sub __BuildControl__control96(ByVal __ctrl As Control)
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 739, True))
    End Sub

    ''' <summary>
    ''' ShowHeader False hides the header cell of this row, so the separator markup stands without a
    ''' caption.
    ''' </summary>
    Private Function __BuildControl__control95() As TemplateField
        Dim field As New TemplateField()
        field.InsertItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control96), Nothing)
        field.ShowHeader = False
        field.HeaderText = "Separator"
        field.SortExpression = "Separator"
        Return field
    End Function

    Private Sub __BuildControl__control102(ByVal __ctrl As Paddings)
        __ctrl.Padding = New Unit(3.0, UnitType.Pixel)
        __ctrl.PaddingLeft = New Unit(4.0, UnitType.Pixel)
    End Sub

    Private Sub __BuildControl__control103(ByVal __ctrl As BackgroundImage)
        __ctrl.ImageUrl = "~/Images/bgError.png"
    End Sub

    Private Sub __BuildControl__control104(ByVal __ctrl As BorderWrapper)
        __ctrl.BorderColor = Color.FromArgb(253, 77, 62)
        __ctrl.BorderStyle = BorderStyle.Solid
        __ctrl.BorderWidth = New Unit(1.0, UnitType.Pixel)
    End Sub

    Private Sub __BuildControl__control105(ByVal __ctrl As Paddings)
        __ctrl.PaddingRight = New Unit(3.0, UnitType.Pixel)
    End Sub

    Private Sub __BuildControl__control101(ByVal __ctrl As ErrorFrameStyle)
        __ctrl.ForeColor = Color.Red
        __BuildControl__control102(__ctrl.Paddings)
        __BuildControl__control103(__ctrl.BackgroundImage)
        __BuildControl__control104(__ctrl.Border)
        __BuildControl__control105(__ctrl.ErrorTextPaddings)
    End Sub

    Private Sub __BuildControl__control106(ByVal __ctrl As ImageProperties)
        __ctrl.Height = New Unit(14.0, UnitType.Pixel)
        __ctrl.Url = "~/App_Themes/BlackGlass/Editors/Error.gif"
    End Sub

    ''' <summary>
    ''' Custom validation is enabled but no RequiredField pattern is set, so an empty start date
    ''' passes the built-in checks.
    ''' </summary>
    Private Sub __BuildControl__control100(ByVal __ctrl As ValidationSettings)
        __ctrl.CausesValidation = True
        __ctrl.EnableCustomValidation = True
        __BuildControl__control101(__ctrl.ErrorFrameStyle)
        __BuildControl__control106(__ctrl.ErrorImage)
    End Sub

    Private Sub __BuildControl__control107(ByVal __ctrl As EditButtonStyle)
        __ctrl.Cursor = "pointer"
    End Sub

    Private Sub __BuildControl__control109(ByVal __ctrl As CalendarHeaderFooterStyle)
        __ctrl.Spacing = New Unit(4.0, UnitType.Pixel)
    End Sub

    Private Sub __BuildControl__control110(ByVal __ctrl As CalendarHeaderFooterStyle)
        __ctrl.Spacing = New Unit(1.0, UnitType.Pixel)
    End Sub

    ''' <summary>
    ''' Calendar weeks start on Monday; the header and footer spacing values only affect the
    ''' drop-down calendar's layout.
    ''' </summary>
    Private Sub __BuildControl__control108(ByVal __ctrl As DateEditCalendarProperties)
        __ctrl.FirstDayOfWeek = System.Web.UI.WebControls.FirstDayOfWeek.Monday
        __BuildControl__control109(__ctrl.FooterStyle)
        __BuildControl__control110(__ctrl.HeaderStyle)
    End Sub

    ''' <summary>
    ''' EditFormat Custom with dd/MM/yyyy shows and parses dates day first: the fifth of March
    ''' appears as 05/03 followed by the year, so a month-first entry such as 03/05 is read as the
    ''' third of May.
    ''' </summary>
    Private Function __BuildControl__control99() As ASPxDateEdit
        Dim startDateEdit As New ASPxDateEdit()
        startDateEdit.TemplateControl = Me
        startDateEdit.ApplyStyleSheetSkin(Me)
        startDateEdit.ID = "deStartDate"
        startDateEdit.Width = New Unit(100.0, UnitType.Pixel)
        startDateEdit.EditFormatString = "dd/MM/yyyy"
        startDateEdit.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
        startDateEdit.CssPostfix = "BlackGlass"
        startDateEdit.ImageFolder = "~/App_Themes/BlackGlass/{0}/"
        startDateEdit.EditFormat = EditFormat.Custom
        startDateEdit.ClientInstanceName = "cbxStartDate"
        startDateEdit.EnableClientSideAPI = False
        __BuildControl__control100(startDateEdit.ValidationSettings)
        __BuildControl__control107(startDateEdit.ButtonStyle)
        __BuildControl__control108(startDateEdit.CalendarProperties)
        AddHandler startDateEdit.DataBinding, AddressOf __DataBinding__control99
        ' deStartDate_Load is attached here rather than by name, because SupportAutoEvents is
        ' False.
        AddHandler startDateEdit.Load, AddressOf deStartDate_Load
        Return startDateEdit
    End Function

    Public Sub __DataBinding__control99(ByVal sender As Object, ByVal e As EventArgs)
        Dim startDateEdit As ASPxDateEdit = CType(sender, ASPxDateEdit)
        Dim container As IDataItemContainer = CType(startDateEdit.BindingContainer, IDataItemContainer)
        If Me.Page.GetDataItem() IsNot Nothing Then
            startDateEdit.Value = Me.Eval("StartDate")
        End If
    End Sub

    Private Sub __BuildControl__control98(ByVal __ctrl As Control)
        Dim startDateEdit As ASPxDateEdit
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
        startDateEdit = __BuildControl__control99()
        parser.AddParsedSubObject(startDateEdit)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
    End Sub

    ''' <summary>
    ''' StartDate comes back as the editor's Value, a DateTime or Nothing when the box is empty, and
    ''' goes to the DateTime parameter of the same name.
    ''' </summary>
    Public Function __ExtractValues__control98(ByVal __container As Control) As IOrderedDictionary
        Dim values As OrderedDictionary
        Dim startDateEdit As ASPxDateEdit = CType(__container.FindControl("deStartDate"), ASPxDateEdit)
        values = New OrderedDictionary()
        If startDateEdit IsNot Nothing Then
            values("StartDate") = startDateEdit.Value
        End If
        Return values
    End Function

    Private Sub __BuildControl__control111(ByVal __ctrl As TableItemStyle)
        __ctrl.HorizontalAlign = HorizontalAlign.Right
    End Sub

    Private Function __BuildControl__control97() As TemplateField
        Dim field As New TemplateField()
        field.InsertItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control98), New ExtractTemplateValuesMethod(AddressOf __ExtractValues__control98))
        field.SortExpression = "StartDate"
        field.HeaderText = "Start Date:" & ChrW(160)
        __BuildControl__control111(field.HeaderStyle)
        Return field
    End Function

    Private Sub __BuildControl__control117(ByVal __ctrl As Paddings)
        __ctrl.Padding = New Unit(3.0, UnitType.Pixel)
        __ctrl.PaddingLeft = New Unit(4.0, UnitType.Pixel)
    End Sub

    Private Sub __BuildControl__control118(ByVal __ctrl As BackgroundImage)
        __ctrl.ImageUrl = "~/Images/bgError.png"
    End Sub

    Private Sub __BuildControl__control119(ByVal __ctrl As BorderWrapper)
        __ctrl.BorderColor = Color.FromArgb(253, 77, 62)
        __ctrl.BorderStyle = BorderStyle.Solid
        __ctrl.BorderWidth = New Unit(1.0, UnitType.Pixel)
    End Sub

    Private Sub __BuildControl__control120(ByVal __ctrl As Paddings)
        __ctrl.PaddingRight = New Unit(3.0, UnitType.Pixel)
    End Sub

    Private Sub __BuildControl__control116(ByVal __ctrl As ErrorFrameStyle)
        __ctrl.ForeColor = Color.Red
        __BuildControl__control117(__ctrl.Paddings)
        __BuildControl__control118(__ctrl.BackgroundImage)
        __BuildControl__control119(__ctrl.Border)
        __BuildControl__control120(__ctrl.ErrorTextPaddings)
    End Sub

    Private Sub __BuildControl__control121(ByVal __ctrl As ImageProperties)
        __ctrl.Height = New Unit(14.0, UnitType.Pixel)
        __ctrl.Url = "~/App_Themes/BlackGlass/Editors/Error.gif"
    End Sub

    Private Sub __BuildControl__control115(ByVal __ctrl As ValidationSettings)
        __ctrl.CausesValidation = True
        __ctrl.EnableCustomValidation = True
        __BuildControl__control116(__ctrl.ErrorFrameStyle)
        __BuildControl__control121(__ctrl.ErrorImage)
    End Sub

    Private Sub __BuildControl__control122(ByVal __ctrl As EditButtonStyle)
        __ctrl.Cursor = "pointer"
    End Sub

    Private Sub __BuildControl__control124(ByVal __ctrl As CalendarHeaderFooterStyle)
        __ctrl.Spacing = New Unit(4.0, UnitType.Pixel)
    End Sub

    Private Sub __BuildControl__control125(ByVal __ctrl As CalendarHeaderFooterStyle)
        __ctrl.Spacing = New Unit(1.0, UnitType.Pixel)
    End Sub

    Private Sub __BuildControl__control123(ByVal __ctrl As DateEditCalendarProperties)
        __ctrl.FirstDayOfWeek = System.Web.UI.WebControls.FirstDayOfWeek.Monday
        __BuildControl__control124(__ctrl.FooterStyle)
        __BuildControl__control125(__ctrl.HeaderStyle)
    End Sub

    ''' <summary>
    ''' deEndDate repeats deStartDate's format, calendar and validation; these settings place no
    ''' ordering rule between the two dates.
    ''' </summary>
    Private Function __BuildControl__control114() As ASPxDateEdit
        Dim endDateEdit As New ASPxDateEdit()
        endDateEdit.TemplateControl = Me
        endDateEdit.ApplyStyleSheetSkin(Me)
        endDateEdit.ID = "deEndDate"
        endDateEdit.Width = New Unit(100.0, UnitType.Pixel)
        endDateEdit.EditFormatString = "dd/MM/yyyy"
        endDateEdit.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
        endDateEdit.CssPostfix = "BlackGlass"
        endDateEdit.ImageFolder = "~/App_Themes/BlackGlass/{0}/"
        endDateEdit.EditFormat = EditFormat.Custom
        endDateEdit.ClientInstanceName = "cbxEndDate"
        endDateEdit.EnableClientSideAPI = False
        __BuildControl__control115(endDateEdit.ValidationSettings)
        __BuildControl__control122(endDateEdit.ButtonStyle)
        __BuildControl__control123(endDateEdit.CalendarProperties)
        AddHandler endDateEdit.DataBinding, AddressOf __DataBinding__control114
        ' deEndDate_Load is wired explicitly for the same reason as the start date's Load handler.
        AddHandler endDateEdit.Load, AddressOf deEndDate_Load
        Return endDateEdit
    End Function

    Public Sub __DataBinding__control114(ByVal sender As Object, ByVal e As EventArgs)
        Dim endDateEdit As ASPxDateEdit = CType(sender, ASPxDateEdit)
        Dim container As IDataItemContainer = CType(endDateEdit.BindingContainer, IDataItemContainer)
        If Me.Page.GetDataItem() IsNot Nothing Then
            endDateEdit.Value = Me.Eval("EndDate")
        End If
    End Sub

    Private Sub __BuildControl__control113(ByVal __ctrl As Control)
        Dim endDateEdit As ASPxDateEdit
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
        endDateEdit = __BuildControl__control114()
        parser.AddParsedSubObject(endDateEdit)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
    End Sub

    Public Function __ExtractValues__control113(ByVal __container As Control) As IOrderedDictionary
        Dim values As OrderedDictionary
        Dim endDateEdit As ASPxDateEdit = CType(__container.FindControl("deEndDate"), ASPxDateEdit)
        values = New OrderedDictionary()
        If endDateEdit IsNot Nothing Then
            values("EndDate") = endDateEdit.Value
        End If
        Return values
    End Function

    Private Sub __BuildControl__control126(ByVal __ctrl As TableItemStyle)
        __ctrl.HorizontalAlign = HorizontalAlign.Right
    End Sub

    Private Function __BuildControl__control112() As TemplateField
        Dim field As New TemplateField()
        field.InsertItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control113), New ExtractTemplateValuesMethod(AddressOf __ExtractValues__control113))
        field.SortExpression = "EndDate"
        field.HeaderText = "End Date:" & ChrW(160)
        __BuildControl__control126(field.HeaderStyle)
        Return field
    End Function

    ''' <summary>
    ''' Plain caption set between two resource slices; it carries no value to the insert.
    ''' </summary>
    Private Function __BuildControl__control129() As ASPxLabel
        Dim reminderLabel As New ASPxLabel()
        reminderLabel.TemplateControl = Me
        reminderLabel.ApplyStyleSheetSkin(Me)
        reminderLabel.ID = "lblReminder"
        reminderLabel.Text = "Reminder"
        Return reminderLabel
    End Function

    ''' <summary>
    ''' The label sits between resource slices at 739 (1318 characters) and 2057 (339 characters);
    ''' each slice starts where the previous one ends, 739 + 1318 = 2057, so an edit to that markup
    ''' shifts every later offset together.
    ''' </summary>
    Private Sub __BuildControl__control128(ByVal __ctrl As Control)
        Dim reminderLabel As ASPxLabel
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(739, 1318, True))
        reminderLabel = __BuildControl__control129()
        parser.AddParsedSubObject(reminderLabel)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(2057, 339, True))
    End Sub

    Private Function __BuildControl__control127() As TemplateField
        Dim field As New TemplateField()
        field.InsertItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control128), Nothing)
        field.ShowHeader = False
        field.HeaderText = "Separator"
        field.SortExpression = "Separator"
        Return field
    End Function

    Private Sub __BuildControl__control135(ByVal __ctrl As Paddings)
        __ctrl.Padding = New Unit(3.0, UnitType.Pixel)
        __ctrl.PaddingLeft = New Unit(4.0, UnitType.Pixel)
    End Sub

    Private Sub __BuildControl__control136(ByVal __ctrl As BackgroundImage)
        __ctrl.ImageUrl = "~/Images/bgError.png"
    End Sub

    Private Sub __BuildControl__control137(ByVal __ctrl As BorderWrapper)
        __ctrl.BorderColor = Color.FromArgb(253, 77, 62)
        __ctrl.BorderStyle = BorderStyle.Solid
        __ctrl.BorderWidth = New Unit(1.0, UnitType.Pixel)
    End Sub

    Private Sub __BuildControl__control138(ByVal __ctrl As Paddings)
        __ctrl.PaddingRight = New Unit(3.0, UnitType.Pixel)
    End Sub

    Private Sub __BuildControl__control134(ByVal __ctrl As ErrorFrameStyle)
        __ctrl.ForeColor = Color.Red
        __BuildControl__control135(__ctrl.Paddings)
        __BuildControl__control136(__ctrl.BackgroundImage)
        __BuildControl__control137(__ctrl.Border)
        __BuildControl__control138(__ctrl.ErrorTextPaddings)
    End Sub

    Private Sub __BuildControl__control139(ByVal __ctrl As ImageProperties)
        __ctrl.Height = New Unit(14.0, UnitType.Pixel)
        __ctrl.Url = "~/App_Themes/BlackGlass/Editors/Error.gif"
    End Sub

    Private Sub __BuildControl__control133(ByVal __ctrl As ValidationSettings)
        __ctrl.CausesValidation = True
        __ctrl.EnableCustomValidation = True
        __BuildControl__control134(__ctrl.ErrorFrameStyle)
        __BuildControl__control139(__ctrl.ErrorImage)
    End Sub

    Private Sub __BuildControl__control140(ByVal __ctrl As EditButtonStyle)
        __ctrl.Cursor = "pointer"
    End Sub

    Private Sub __BuildControl__control142(ByVal __ctrl As CalendarHeaderFooterStyle)
        __ctrl.Spacing = New Unit(4.0, UnitType.Pixel)
    End Sub

    Private Sub __BuildControl__control143(ByVal __ctrl As CalendarHeaderFooterStyle)
        __ctrl.Spacing = New Unit(1.0, UnitType.Pixel)
    End Sub

    Private Sub __BuildControl__control141(ByVal __ctrl As DateEditCalendarProperties)
        __ctrl.FirstDayOfWeek = System.Web.UI.WebControls.FirstDayOfWeek.Monday
        __BuildControl__control142(__ctrl.FooterStyle)
        __BuildControl__control143(__ctrl.HeaderStyle)
    End Sub

    ''' <summary>
    ''' deRemainderDate picks the reminder day in the same dd/MM/yyyy format; its ID and extract key
    ''' use the RemainderDate spelling while its client name is cbxReminderDate.
    ''' </summary>
    Private Function __BuildControl__control132() As ASPxDateEdit
        Dim reminderDateEdit As New ASPxDateEdit()
        reminderDateEdit.TemplateControl = Me
        reminderDateEdit.ApplyStyleSheetSkin(Me)
        reminderDateEdit.ID = "deRemainderDate"
        reminderDateEdit.Width = New Unit(100.0, UnitType.Pixel)
        reminderDateEdit.EditFormatString = "dd/MM/yyyy"
        reminderDateEdit.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
        reminderDateEdit.CssPostfix = "BlackGlass"
        reminderDateEdit.ImageFolder = "~/App_Themes/BlackGlass/{0}/"
        reminderDateEdit.EditFormat = EditFormat.Custom
        reminderDateEdit.ClientInstanceName = "cbxReminderDate"
        reminderDateEdit.EnableClientSideAPI = False
        __BuildControl__control133(reminderDateEdit.ValidationSettings)
        __BuildControl__control140(reminderDateEdit.ButtonStyle)
        __BuildControl__control141(reminderDateEdit.CalendarProperties)
        AddHandler reminderDateEdit.DataBinding, AddressOf __DataBinding__control132
        ' deRemainderDate_Load is attached explicitly, like the other two date editors' Load
        ' handlers.
        AddHandler reminderDateEdit.Load, AddressOf deRemainderDate_Load
        Return reminderDateEdit
    End Function

    ''' <summary>
    ''' Fills the reminder date from RemainderDate when a data item exists; the hour and minute
    ''' spinners never take a stored value.
    ''' </summary>
    Public Sub __DataBinding__control132(ByVal sender As Object, ByVal e As EventArgs)
        Dim reminderDateEdit As ASPxDateEdit = CType(sender, ASPxDateEdit)
        Dim container As IDataItemContainer = CType(reminderDateEdit.BindingContainer, IDataItemContainer)
        If Me.Page.GetDataItem() IsNot Nothing Then
            reminderDateEdit.Value = Me.Eval("RemainderDate")
        End If
    End Sub

    Private Sub __BuildControl__control131(ByVal __ctrl As Control)
        Dim reminderDateEdit As ASPxDateEdit
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
        reminderDateEdit = __BuildControl__control132()
        parser.AddParsedSubObject(reminderDateEdit)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
    End Sub

    ''' <summary>
    ''' Only the reminder's date is extracted; the hour and minute chosen in the next row are not
    ''' part of the returned values.
    ''' </summary>
    Public Function __ExtractValues__control131(ByVal __container As Control) As IOrderedDictionary
        Dim values As OrderedDictionary
        Dim reminderDateEdit As ASPxDateEdit = CType(__container.FindControl("deRemainderDate"), ASPxDateEdit)
        values = New OrderedDictionary()
        If reminderDateEdit IsNot Nothing Then
            values("RemainderDate") = reminderDateEdit.Value
        End If
        Return values
    End Function

    Private Sub __BuildControl__control144(ByVal __ctrl As TableItemStyle)
        __ctrl.HorizontalAlign = HorizontalAlign.Right
    End Sub

    Private Function __BuildControl__control130() As TemplateField
        Dim field As New TemplateField()
        field.InsertItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control131), New ExtractTemplateValuesMethod(AddressOf __ExtractValues__control131))
        field.SortExpression = "RemainderDate"
        ' The header reads only Date: because the reminder separator row above supplies the
        ' Reminder caption.
        field.HeaderText = "Date:" & ChrW(160)
        __BuildControl__control144(field.HeaderStyle)
        Return field
    End Function

    ''' <summary>
    ''' Hour spinner limited to 0 through 23; LargeIncrement 5 is the step for large jumps, while
    ''' single steps keep the default increment.
    ''' </summary>
    Private Function __BuildControl__control147() As ASPxSpinEdit
        Dim hoursEdit As New ASPxSpinEdit()
        hoursEdit.TemplateControl = Me
        hoursEdit.ApplyStyleSheetSkin(Me)
        hoursEdit.ID = "cbHours"
        hoursEdit.Height = New Unit(21.0, UnitType.Pixel)
        hoursEdit.LargeIncrement = 5D
        hoursEdit.MaxValue = 23D
        hoursEdit.MinValue = 0D
        hoursEdit.NumberType = SpinEditNumberType.Float
        hoursEdit.Width = New Unit(40.0, UnitType.Pixel)
        AddHandler hoursEdit.DataBinding, AddressOf __DataBinding__control147
        Return hoursEdit
    End Function

    ''' <summary>
    ''' Sets the spinner to the server's current hour on every data bind. Format {0:0#} pads to two
    ''' digits and CDec turns the text back into a number, so hour 7 becomes "07" and then 7D, and
    ''' the padding does not survive.
    ''' </summary>
    Public Sub __DataBinding__control147(ByVal sender As Object, ByVal e As EventArgs)
        Dim hoursEdit As ASPxSpinEdit = CType(sender, ASPxSpinEdit)
        Dim container As IDataItemContainer = CType(hoursEdit.BindingContainer, IDataItemContainer)
        hoursEdit.Number = CDec(String.Format("{0:0#}", Now.Hour))
    End Sub

    Private Function __BuildControl__control148() As ASPxSpinEdit
        Dim minutesEdit As New ASPxSpinEdit()
        minutesEdit.TemplateControl = Me
        minutesEdit.ApplyStyleSheetSkin(Me)
        minutesEdit.ID = "cbMinutes"
        minutesEdit.Height = New Unit(21.0, UnitType.Pixel)
        minutesEdit.Increment = 5D
        ' Minutes step by 5 up to 59. The value set in data binding is the current minute
        ' itself, not a multiple of 5.
        minutesEdit.MaxValue = 59D
        minutesEdit.MinValue = 0D
        ' The Float number type accepts fractional input, although data binding and the step of 5
        ' only produce whole minutes.
        minutesEdit.NumberType = SpinEditNumberType.Float
        minutesEdit.Width = New Unit(40.0, UnitType.Pixel)
        AddHandler minutesEdit.DataBinding, AddressOf __DataBinding__control148
        Return minutesEdit
    End Function

    ''' <summary>
    ''' At 9:05 the spinner shows 5, not 05, because the padded text is converted back to a Decimal,
    ''' just as in the hour binding.
    ''' </summary>
    Public Sub __DataBinding__control148(ByVal sender As Object, ByVal e As EventArgs)
        Dim minutesEdit As ASPxSpinEdit = CType(sender, ASPxSpinEdit)
        Dim container As IDataItemContainer = CType(minutesEdit.BindingContainer, IDataItemContainer)
        minutesEdit.Number = CDec(String.Format("{0:0#}", Now.Minute))
    End Sub

    ''' <summary>
    ''' Hour/Minute row: resource slices at 2396 (348 characters) and 2744 (386 characters) surround
    ''' the two spinners, and the closing literal ends the cell, row and table begun in that
    ''' resource markup.
    ''' </summary>
    Private Sub __BuildControl__control146(ByVal __ctrl As Control)
        Dim hoursEdit, minutesEdit As ASPxSpinEdit
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(2396, 348, True))
        hoursEdit = __BuildControl__control147()
        parser.AddParsedSubObject(hoursEdit)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(2744, 386, True))
        minutesEdit = __BuildControl__control148()
        parser.AddParsedSubObject(minutesEdit)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    </td>" & vbCrLf & "                                                </tr>" & vbCrLf & "                                            </table>" & vbCrLf & "                                        "))
    End Sub

    Private Sub __BuildControl__control149(ByVal __ctrl As TableItemStyle)
        __ctrl.HorizontalAlign = HorizontalAlign.Right
    End Sub

    ''' <summary>
    ''' No extractor is given, so the cbHours and cbMinutes values never reach the DetailsView's
    ''' insert values; code that needs them has to find the spinners by ID itself.
    ''' </summary>
    Private Function __BuildControl__control145() As TemplateField
        Dim field As New TemplateField()
        field.InsertItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control146), Nothing)
        field.SortExpression = "RemainderTime"
        ' Unlike the other editor rows, this header has no trailing non-breaking space.
        field.HeaderText = "Hour/Minute:"
        __BuildControl__control149(field.HeaderStyle)
        Return field
    End Function

    ''' <summary>
    ''' CommandName "Insert" makes the DetailsView validate the page, collect values through the
    ''' extract methods, and raise ItemInserting, where the page writes the task. No click handler
    ''' is needed for the insert itself.
    ''' </summary>
    Private Function __BuildControl__control152() As ASPxButton
        Dim insertButton As New ASPxButton()
        insertButton.TemplateControl = Me
        insertButton.ApplyStyleSheetSkin(Me)
        insertButton.ID = "btnInsert"
        insertButton.CommandName = "Insert"
        insertButton.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
        insertButton.CssPostfix = "BlackGlass"
        insertButton.Text = "Insert"
        insertButton.Width = New Unit(68.0, UnitType.Pixel)
        Return insertButton
    End Function

    ''' <summary>
    ''' Client-side Clear: empties each editor through its ClientInstanceName, so every name here
    ''' must match the one set in that editor's builder; the two time spinners are not in the list
    ''' and keep their values.
    ''' </summary>
    Private Sub __BuildControl__control154(ByVal __ctrl As ButtonClientSideEvents)
        __ctrl.Click = "function(s, e) {" & vbCrLf & _
            vbTab & "tbxTitle.SetText("""");" & vbCrLf & _
            vbTab & "cbxType.SetText("""");" & vbCrLf & _
            vbTab & "cbxPriority.SetText("""");" & vbCrLf & _
            vbTab & "memoDescription.SetText("""");" & vbCrLf & _
            vbTab & "cbxUsers.SetText("""");" & vbCrLf & _
            vbTab & "cbxStartDate.SetText("""");" & vbCrLf & _
            vbTab & "cbxEndDate.SetText("""");" & vbCrLf & _
            vbTab & "cbxReminderDate.SetText("""");" & vbCrLf & _
            "}"
    End Sub

    ''' <summary>
    ''' btnCancel is captioned Clear; AutoPostBack False keeps the click in the browser, so its
    ''' Cancel command does not reach the server, and CausesValidation False stops the required
    ''' checks from firing.
    ''' </summary>
    Private Function __BuildControl__control153() As ASPxButton
        Dim cancelButton As New ASPxButton()
        cancelButton.TemplateControl = Me
        cancelButton.ApplyStyleSheetSkin(Me)
        cancelButton.ID = "btnCancel"
        cancelButton.CausesValidation = False
        cancelButton.CommandName = "Cancel"
        cancelButton.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
        cancelButton.CssPostfix = "BlackGlass"
        cancelButton.Text = "Clear"
        cancelButton.Width = New Unit(68.0, UnitType.Pixel)
        cancelButton.AutoPostBack = False
        cancelButton.ClientInstanceName = "btClear"
        cancelButton.EnableClientSideAPI = False
        __BuildControl__control154(cancelButton.ClientSideEvents)
        Return cancelButton
    End Function

    ''' <summary>
    ''' Buttons row: a resource slice at 3130 (332 characters) opens the layout, and the closing
    ''' literal ends the table that holds both buttons.
    ''' </summary>
    Private Sub __BuildControl__control151(ByVal __ctrl As Control)
        Dim insertButton, cancelButton As ASPxButton
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(3130, 332, True))
        insertButton = __BuildControl__control152()
        parser.AddParsedSubObject(insertButton)
        ' The Clear button gets its own cell next to Insert, 35 px high with 3 px left padding.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    </td>" & vbCrLf & "                                                    <td align=""left"" style=""height: 35px; padding-left: 3px"">" & vbCrLf & "                                                        "))
        cancelButton = __BuildControl__control153()
        parser.AddParsedSubObject(cancelButton)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    </td>" & vbCrLf & "                                                </tr>" & vbCrLf & "                                            </table>" & vbCrLf & "                                        "))
    End Sub

    ''' <summary>
    ''' Holds only the buttons; with no header text, extractor or sort expression it serves as a
    ''' layout row.
    ''' </summary>
    Private Function __BuildControl__control150() As TemplateField
        Dim field As New TemplateField()
        field.InsertItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control151), Nothing)
        Return field
    End Function

    ''' <summary>
    ''' Fields are added in display order from top to bottom: Title, Type, Priority, Description,
    ''' Assigned To, a separator, Start Date, End Date, the reminder separator, the reminder Date,
    ''' Hour/Minute and the buttons, twelve rows in all; reordering these calls reorders the form.
    ''' </summary>
    Private Sub __BuildControl__control31(ByVal __ctrl As DataControlFieldCollection)
        Dim titleField As TemplateField = __BuildControl__control32()
        __ctrl.Add(titleField)
        Dim typeField As TemplateField = __BuildControl__control44()
        __ctrl.Add(typeField)
        Dim priorityField As TemplateField = __BuildControl__control57()
        __ctrl.Add(priorityField)
        Dim descriptionField As TemplateField = __BuildControl__control70()
        __ctrl.Add(descriptionField)
        Dim assignedToField As TemplateField = __BuildControl__control82()
        __ctrl.Add(assignedToField)
        Dim separatorField As TemplateField = __BuildControl__control95()
        __ctrl.Add(separatorField)
        Dim startDateField As TemplateField = __BuildControl__control97()
        __ctrl.Add(startDateField)
        Dim endDateField As TemplateField = __BuildControl__control112()
        __ctrl.Add(endDateField)
        Dim reminderSeparatorField As TemplateField = __BuildControl__control127()
        __ctrl.Add(reminderSeparatorField)
        Dim reminderDateField As TemplateField = __BuildControl__control130()
        __ctrl.Add(reminderDateField)
        Dim reminderTimeField As TemplateField = __BuildControl__control145()
        __ctrl.Add(reminderTimeField)
        Dim buttonsField As TemplateField = __BuildControl__control150()
        __ctrl.Add(buttonsField)
    End Sub

    ''' <summary>
    ''' dvEdit binds to dsTasks by ID; it opens in Insert mode, and each field defines only an
    ''' InsertItemTemplate, so in read-only or edit mode those rows render without their editors.
    ''' </summary>
    Private Function __BuildControldvEdit() As DetailsView
        Dim view As New DetailsView()
        dvEdit = view
        view.TemplateControl = Me
        view.ApplyStyleSheetSkin(Me)
        view.Height = New Unit(200.0, UnitType.Pixel)
        view.Font.Size = New FontUnit(New Unit(8.0, UnitType.Point))
        view.Width = New Unit(100.0, UnitType.Percentage)
        view.DataSourceID = "dsTasks"
        view.ID = "dvEdit"
        view.AutoGenerateRows = False
        view.DataKeyNames = New String() {"ID"}
        view.DefaultMode = DetailsViewMode.Insert
        view.BorderStyle = BorderStyle.None
        view.BorderWidth = New Unit(0.0, UnitType.Pixel)
        view.GridLines = GridLines.None
        ' FieldHeaderStyle and RowStyle apply to every row, including the separators and the
        ' buttons row.
        __BuildControl__control29(view.FieldHeaderStyle)
        __BuildControl__control30(view.RowStyle)
        __BuildControl__control31(view.Fields)
        Return view
    End Function

    ''' <summary>
    ''' Content for ContentPlaceHolder1: a client script, the five data sources, then the heading
    ''' and help link between resource slices at 3462 (957 characters) and 4419 (842 characters),
    ''' and finally dvEdit.
    ''' </summary>
    Private Sub __BuildControlContent1(ByVal __ctrl As Control)
        Dim tasksSource, prioritySource, typeSource, statusSource, usersSource As SqlDataSource
        Dim loginLabel As ASPxLabel
        Dim helpLink As ASPxHyperLink
        Dim editView As DetailsView
        Dim parser As IParserAccessor = __ctrl
        ' RaiseClientValidation validates every editor in the default, unnamed validation group on
        ' the client and returns whether all of them passed.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "    <script language=""javascript"">" & vbCrLf & "    " & vbCrLf & "        function RaiseClientValidation() {" & vbCrLf & "            return ASPxClientEdit.ValidateGroup("""");" & vbCrLf & "        }" & vbCrLf & vbCrLf & "    </script>" & vbCrLf & vbCrLf & "    "))
        ' The data sources are added to the content before dvEdit, so the IDs the view and the
        ' combos name as DataSourceID resolve in the same naming container when they bind.
        tasksSource = __BuildControldsTasks()
        parser.AddParsedSubObject(tasksSource)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
        prioritySource = __BuildControldsPriority()
        parser.AddParsedSubObject(prioritySource)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
        typeSource = __BuildControldsType()
        parser.AddParsedSubObject(typeSource)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
        statusSource = __BuildControldsStatus()
        parser.AddParsedSubObject(statusSource)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
        usersSource = __BuildControldsUsers()
        parser.AddParsedSubObject(usersSource)
        ' Markup between the last data source and the heading label comes from the resource slice
        ' at 3462, which ends where the next slice at 4419 begins (3462 + 957 = 4419).
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(3462, 957, True))
        loginLabel = __BuildControllblLogin()
        parser.AddParsedSubObject(loginLabel)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                </td>" & vbCrLf & "                                                <td align=""right"">" & vbCrLf & "                                                    "))
        helpLink = __BuildControlhlHelp()
        parser.AddParsedSubObject(helpLink)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(4419, 842, True))
        editView = __BuildControldvEdit()
        parser.AddParsedSubObject(editView)
        ' Closes the cells, rows and tables opened earlier in the resource markup, so that markup
        ' and this literal must change together.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        </td>" & vbCrLf & "                    </tr>" & vbCrLf & "                </table>" & vbCrLf & "            </td>" & vbCrLf & "        </tr>" & vbCrLf & "    </table>" & vbCrLf))
    End Sub

    ''' <summary>
    ''' Sets the master page, runs culture setup and registers the content builder; the name
    ''' ContentPlaceHolder1 must match a placeholder ID in Main.master or the page fails to load.
    ''' </summary>
    Private Sub __BuildControlTree(ByVal __ctrl As newtask_aspx)
        __ctrl.MasterPageFile = "~/Main.master"
        ' InitializeCulture runs before any control exists, so a culture set there applies to the
        ' parsing and formatting the editors do later.
        InitializeCulture()
        ' The content builder runs later, when the master page creates its placeholder, not at
        ' this call.
        AddContentTemplate("ContentPlaceHolder1", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlContent1)))
        Dim parser As IParserAccessor = __ctrl
        ' A single newline literal is the page's only direct child markup; all visible content
        ' comes from the content template.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf))
    End Sub

    ''' <summary>
    ''' Order matters: the resource pointer is set before the tree is built because the builders cut
    ''' literal markup from it, and the file dependencies are registered afterwards.
    ''' </summary>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        Me.SetStringResourcePointer(__stringResource, 0)
        __BuildControlTree(Me)
        AddWrappedFileDependencies(__fileDependencies)
        ' ValidateInput turns on request validation, so form, query string and cookie values are
        ' checked for potentially dangerous markup when code first reads them.
        Request.ValidateInput()
    End Sub

    ''' <summary>
    ''' Returns a fixed value the framework uses to tell this page type apart, for example when
    ''' checking view state.
    ''' </summary>
    Public Overrides Function GetTypeHashCode() As Integer
        Return 180993004
    End Function

    ''' <summary>
    ''' Delegates to Page.ProcessRequest, which runs the full page life cycle, including
    ''' FrameworkInitialize and the tree building above.
    ''' </summary>
    Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
        MyBase.ProcessRequest(context)
    End Sub

End Class
End Namespace
