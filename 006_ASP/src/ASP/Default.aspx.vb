' Builds the task list page's control tree at run time and places it into the master page's
' ContentPlaceHolder1. The tree holds four SQL data sources, a status filter, a hidden user picker
' with its labels, a six-column task grid and a modal message popup. FrameworkInitialize drives
' the build. It first points the page at a shared string resource, because some static markup is
' read from that resource by offset and length. It then calls __BuildControlTree, which registers
' __BuildControlContent1 as the content template; that method calls each builder and adds the
' results in render order. Shared fields, filled by the first constructor only, carry the resource
' and file dependencies to every later instance.
Imports System.Globalization
Imports System.Web.Compilation
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports DevExpress.Web.ASPxClasses
Imports DevExpress.Web.ASPxEditors
Imports ValidationSettings = DevExpress.Web.ASPxEditors.ValidationSettings
Imports DevExpress.Web.ASPxGridView
Imports DevExpress.Web.ASPxPager
Imports DevExpress.Web.ASPxPopupControl

Namespace ASP
''' <summary>
''' The inherited Default_aspx supplies the control fields this class assigns, such as dsTasks,
''' grTasks and PopUpMessage, and the btnClose_Click handler.
''' </summary>
<System.Runtime.CompilerServices.CompilerGlobalScope()>
Public Class _default_aspx
    Inherits Default_aspx
    Implements System.Web.IHttpHandler

    ''' <summary>
    ''' Shared by all instances of the page. It is set True only after both fields below are stored,
    ''' so later constructors skip that work.
    ''' </summary>
    Private Shared __initialized As Boolean
    ''' <summary>
    ''' Passed to SetStringResourcePointer in FrameworkInitialize. It must be in place before any
    ''' CreateResourceBasedLiteralControl call reads markup from it.
    ''' </summary>
    Private Shared __stringResource As Object
    ''' <summary>
    ''' Wrapped once from the four paths below, then attached to each instance in
    ''' FrameworkInitialize.
    ''' </summary>
    Private Shared __fileDependencies As Object

    Public Sub New()
        ' Set on every instance, unlike the shared fields, which are filled only on the first
        ' construction.
        Me.AppRelativeVirtualPath = "~/Default.aspx"
        If Not __initialized Then
            __stringResource = Me.ReadStringResource()
            ' A VB array bound of 3 gives four slots, 0 to 3, one for each file listed.
            Dim dependencies(3) As String
            dependencies(0) = "~/Default.aspx"
            dependencies(1) = "~/Main.master"
            dependencies(2) = "~/Main.master.vb"
            dependencies(3) = "~/Default.aspx.vb"
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
        ' Runs on every construction, outside the first-time guard, so each request gets this
        ' ScriptTimeout, which is in seconds.
        Me.Server.ScriptTimeout = 30000000
    End Sub

    ''' <summary>
    ''' False stops ASP.NET from wiring handlers such as Page_Load by method name, so page event
    ''' handlers must be attached explicitly.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' The new source is stored in the inherited dsTasks field before it is configured, so that
    ''' field and the tree entry are the same object. grTasks binds to it through DataSourceID
    ''' "dsTasks".
    ''' </summary>
    Private Function __BuildControldsTasks() As SqlDataSource
        Dim dataSource As New SqlDataSource()
        dsTasks = dataSource
        dataSource.TemplateControl = Me
        dataSource.ID = "dsTasks"
        dataSource.SelectParameters.Clear() ' Mono 6.8's SqlDataSourceView.LoadViewState throws on postback for parameters added in code unless touched here
        ' With CompareAllValues, updates and deletes pass each column's old value as its own
        ' parameter, named by the format below; for example, Title's old value goes in as
        ' original_Title.
        dataSource.ConflictDetection = ConflictOptions.CompareAllValues
        dataSource.OldValuesParameterFormatString = "original_{0}"
        ' The derived table t1 keeps the highest VerID for each TaskID, so each task appears once,
        ' in its latest version. If task 7 has rows with VerID 1, 2 and 3, only the VerID 3 row
        ' joins. The Deleted test is applied after that choice, so a task whose latest version is
        ' marked deleted drops out entirely. A NULL Deleted also fails the <> test under SQL
        ' rules.
        dataSource.SelectCommand = "SELECT Tasks.ID, Tasks.TaskID, TaskPriorities.Name as Prioroty," & vbCrLf &
            "Users.FirstName + ' ' + Users.LastName AS FullName, TaskStatuses.Name as Status, " & vbCrLf &
            "Tasks.Date, Tasks.Title " & vbCrLf &
            "FROM Tasks, Users, TaskStatuses, TaskPriorities, " & vbCrLf &
            "(SELECT TaskID As TaskID, MAX(VerID) as VerID FROM Tasks GROUP BY TaskID) t1  " & vbCrLf &
            "WHERE" & vbCrLf &
            "Tasks.VerID = t1.VerID " & vbCrLf &
            "AND Tasks.AssignedToID = Users.ID" & vbCrLf &
            "AND Tasks.StatusID = TaskStatuses.ID" & vbCrLf &
            "AND Tasks.PriorityID = TaskPriorities.ID" & vbCrLf &
            "AND Tasks.TaskID = t1.TaskID" & vbCrLf &
            "AND Tasks.Deleted <> 1 "
        ' The named connection string is looked up from configuration when the control is built.
        ' Each of the four data sources repeats the same lookup.
        dataSource.ConnectionString = System.Convert.ToString(ConnectionStringsExpressionBuilder.GetConnectionString("IssueTrackingConnectionString"), CultureInfo.CurrentCulture)
        Return dataSource
    End Function

    ''' <summary>
    ''' Fills the Status column's combo box editor, which refers to this source as "dsStatus".
    ''' </summary>
    Private Function __BuildControldsStatus() As SqlDataSource
        Dim dataSource As New SqlDataSource()
        dsStatus = dataSource
        dataSource.TemplateControl = Me
        dataSource.ID = "dsStatus"
        dataSource.SelectCommand = "SELECT * FROM [TaskStatuses]"
        dataSource.ConnectionString = System.Convert.ToString(ConnectionStringsExpressionBuilder.GetConnectionString("IssueTrackingConnectionString"), CultureInfo.CurrentCulture)
        Return dataSource
    End Function

    ''' <summary>
    ''' Fills cbUsers. FullName is built in SQL from the first and last names joined by one space.
    ''' </summary>
    Private Function __BuildControldsUsers() As SqlDataSource
        Dim dataSource As New SqlDataSource()
        dsUsers = dataSource
        dataSource.TemplateControl = Me
        dataSource.ID = "dsUsers"
        dataSource.SelectCommand = "SELECT ID, FirstName + ' ' + LastName AS FullName FROM Users"
        dataSource.ConnectionString = System.Convert.ToString(ConnectionStringsExpressionBuilder.GetConnectionString("IssueTrackingConnectionString"), CultureInfo.CurrentCulture)
        Return dataSource
    End Function

    Private Function __BuildControl__control3() As SessionParameter
        Dim parameter As New SessionParameter()
        parameter.DefaultValue = "1"
        parameter.Name = "ProjectID"
        parameter.SessionField = "ProjectID"
        parameter.Type = TypeCode.Int32
        Return parameter
    End Function

    Private Sub __BuildControl__control2(ByVal __ctrl As ParameterCollection)
        Dim parameter As SessionParameter = __BuildControl__control3()
        __ctrl.Add(parameter)
    End Sub

    Private Function __BuildControldsMessages() As SqlDataSource
        Dim dataSource As New SqlDataSource()
        dsMessages = dataSource
        dataSource.TemplateControl = Me
        dataSource.ID = "dsMessages"
        dataSource.SelectCommand = "SELECT [Message] FROM [Messages] WHERE ([ProjectID] = @ProjectID)"
        __BuildControl__control2(dataSource.SelectParameters)
        dataSource.ConnectionString = System.Convert.ToString(ConnectionStringsExpressionBuilder.GetConnectionString("IssueTrackingConnectionString"), CultureInfo.CurrentCulture)
        Return dataSource
    End Function

    Private Function __BuildControl__control5() As ListEditItem
        Dim item As New ListEditItem()
        item.Text = "Open"
        item.ValueString = "0"
        Return item
    End Function

    Private Function __BuildControl__control6() As ListEditItem
        Dim item As New ListEditItem()
        item.Text = "Closed"
        item.ValueString = "1"
        Return item
    End Function

    Private Function __BuildControl__control7() As ListEditItem
        Dim item As New ListEditItem()
        item.Text = "All"
        item.ValueString = "2"
        Return item
    End Function

    ''' <summary>
    ''' The items' order is their index: Open is 0, Closed is 1 and All is 2. Their values are the
    ''' strings "0", "1" and "2".
    ''' </summary>
    Private Sub __BuildControl__control4(ByVal __ctrl As ListEditItemCollection)
        Dim openItem As ListEditItem = __BuildControl__control5()
        __ctrl.Add(openItem)
        Dim closedItem As ListEditItem = __BuildControl__control6()
        __ctrl.Add(closedItem)
        Dim allItem As ListEditItem = __BuildControl__control7()
        __ctrl.Add(allItem)
    End Sub

    Private Sub __BuildControl__control8(ByVal __ctrl As EditButtonStyle)
        __ctrl.Cursor = "pointer"
    End Sub

    Private Sub __BuildControl__control11(ByVal __ctrl As Paddings)
        __ctrl.PaddingLeft = New Unit(4.0R, UnitType.Pixel)
    End Sub

    Private Sub __BuildControl__control10(ByVal __ctrl As ErrorFrameStyle)
        __ctrl.ImageSpacing = New Unit(4.0R, UnitType.Pixel)
        __BuildControl__control11(__ctrl.ErrorTextPaddings)
    End Sub

    Private Sub __BuildControl__control12(ByVal __ctrl As ImageProperties)
        __ctrl.Url = "~/App_Themes/BlackGlass/Editors/Error.gif"
    End Sub

    ''' <summary>
    ''' Sets the error text, the 4 px frame spacing and padding, and the Error.gif image for
    ''' cbStatus. __BuildControl__control14 repeats the same settings for cbUsers.
    ''' </summary>
    Private Sub __BuildControl__control9(ByVal __ctrl As ValidationSettings)
        __ctrl.ErrorText = "Error has occurred"
        __BuildControl__control10(__ctrl.ErrorFrameStyle)
        __BuildControl__control12(__ctrl.ErrorImage)
    End Sub

    Private Function __BuildControlcbStatus() As ASPxComboBox
        Dim comboBox As New ASPxComboBox()
        cbStatus = comboBox
        comboBox.TemplateControl = Me
        comboBox.ApplyStyleSheetSkin(Me)
        comboBox.ID = "cbStatus"
        ' Index 0 is the Open item added by __BuildControl__control4, so Open is selected when the
        ' page first loads.
        comboBox.SelectedIndex = 0
        ' Changing the selection posts the page back to the server at once.
        comboBox.AutoPostBack = True
        comboBox.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
        comboBox.CssPostfix = "BlackGlass"
        comboBox.ImageFolder = "~/App_Themes/BlackGlass/{0}/"
        __BuildControl__control4(comboBox.Items)
        __BuildControl__control8(comboBox.ButtonStyle)
        __BuildControl__control9(comboBox.ValidationSettings)
        Return comboBox
    End Function

    ''' <summary>
    ''' Hidden until other code sets Visible. In the layout it sits in the right-aligned cell just
    ''' before the cbUsers cell.
    ''' </summary>
    Private Function __BuildControllblAdminAccess() As ASPxLabel
        Dim label As New ASPxLabel()
        lblAdminAccess = label
        label.TemplateControl = Me
        label.ApplyStyleSheetSkin(Me)
        label.ID = "lblAdminAccess"
        label.Text = "Current Owner: "
        label.Visible = False
        Return label
    End Function

    Private Sub __BuildControl__control13(ByVal __ctrl As EditButtonStyle)
        __ctrl.Cursor = "pointer"
    End Sub

    Private Sub __BuildControl__control16(ByVal __ctrl As Paddings)
        __ctrl.PaddingLeft = New Unit(4.0R, UnitType.Pixel)
    End Sub

    Private Sub __BuildControl__control15(ByVal __ctrl As ErrorFrameStyle)
        __ctrl.ImageSpacing = New Unit(4.0R, UnitType.Pixel)
        __BuildControl__control16(__ctrl.ErrorTextPaddings)
    End Sub

    Private Sub __BuildControl__control17(ByVal __ctrl As ImageProperties)
        __ctrl.Url = "~/App_Themes/BlackGlass/Editors/Error.gif"
    End Sub

    Private Sub __BuildControl__control14(ByVal __ctrl As ValidationSettings)
        __ctrl.ErrorText = "Error has occurred"
        __BuildControl__control15(__ctrl.ErrorFrameStyle)
        __BuildControl__control17(__ctrl.ErrorImage)
    End Sub

    Private Function __BuildControlcbUsers() As ASPxComboBox
        Dim comboBox As New ASPxComboBox()
        cbUsers = comboBox
        comboBox.TemplateControl = Me
        comboBox.ApplyStyleSheetSkin(Me)
        comboBox.ID = "cbUsers"
        comboBox.DataSourceID = "dsUsers"
        ' TextField and ValueField name columns in the dsUsers result: the display name and the
        ' user ID.
        comboBox.TextField = "Fullname"
        comboBox.ValueField = "ID"
        comboBox.AutoPostBack = True
        ' Starts hidden, like lblAdminAccess beside it.
        comboBox.Visible = False
        ' Callback mode loads list items on demand through callbacks instead of sending every user
        ' with the page.
        comboBox.EnableCallbackMode = True
        comboBox.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
        comboBox.CssPostfix = "BlackGlass"
        comboBox.ImageFolder = "~/App_Themes/BlackGlass/{0}/"
        __BuildControl__control13(comboBox.ButtonStyle)
        __BuildControl__control14(comboBox.ValidationSettings)
        Return comboBox
    End Function

    ''' <summary>
    ''' Hidden by default; its text is fixed here.
    ''' </summary>
    Private Function __BuildControllblEmptyMsg() As ASPxLabel
        Dim label As New ASPxLabel()
        lblEmptyMsg = label
        label.TemplateControl = Me
        label.ApplyStyleSheetSkin(Me)
        label.ID = "lblEmptyMsg"
        label.Text = "User does not have any tasks."
        label.Visible = False
        Return label
    End Function

    Private Function __BuildControl__control21() As DataBoundLiteralControl
        ' The 3 static strings and 2 bound strings render interleaved as static0, bound0, static1,
        ' bound1, static2. For ID 42 with TaskID 7 this gives <a href='TaskDescription.aspx?ID=42'>7</a>,
        ' wrapped in whitespace.
        Dim literal As New DataBoundLiteralControl(3, 2)
        literal.TemplateControl = Me
        literal.SetStaticString(0, vbCrLf & "                                <a href='TaskDescription.aspx?ID=")
        literal.SetStaticString(1, "'>" & vbCrLf & "                                    ")
        literal.SetStaticString(2, vbCrLf & "                                </a>" & vbCrLf & "                            ")
        AddHandler literal.DataBinding, AddressOf __DataBind__control21
        Return literal
    End Function

    ''' <summary>
    ''' Runs once for each grid row when that row binds. Me.Eval reads the current row's fields, and
    ''' the results fill the two bound slots between the static strings.
    ''' </summary>
    Public Sub __DataBind__control21(ByVal sender As Object, ByVal e As EventArgs)
        Dim Container As GridViewDataItemTemplateContainer
        Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
        Container = CType(target.BindingContainer, GridViewDataItemTemplateContainer)
        ' The link goes to the row's ID; its text is the task number, TaskID, which the column's
        ' FieldName also sorts by.
        target.SetDataBoundString(0, System.Convert.ToString(Me.Eval("ID"), CultureInfo.CurrentCulture))
        target.SetDataBoundString(1, System.Convert.ToString(Me.Eval("TaskID"), CultureInfo.CurrentCulture))
    End Sub

    ''' <summary>
    ''' Makes the literal the template's only child. The template runs once per row container, so
    ''' each row gets its own literal.
    ''' </summary>
    Private Sub __BuildControl__control20(ByVal __ctrl As Control)
        Dim literal As DataBoundLiteralControl = __BuildControl__control21()
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(literal)
    End Sub

    Private Sub __BuildControl__control22(ByVal __ctrl As GridViewHeaderStyle)
        __ctrl.HorizontalAlign = WebControls.HorizontalAlign.Center
    End Sub

    ''' <summary>
    ''' FieldName TaskID drives sorting, while the template replaces the cell's display with the
    ''' link.
    ''' </summary>
    Private Function __BuildControl__control19() As GridViewDataTextColumn
        Dim column As New GridViewDataTextColumn()
        column.DataItemTemplate = New CompiledTemplateBuilder(AddressOf __BuildControl__control20)
        column.Caption = "Issue ID"
        column.FieldName = "TaskID"
        column.VisibleIndex = 0
        column.Width = New Unit(50.0R, UnitType.Pixel)
        __BuildControl__control22(column.HeaderStyle)
        Return column
    End Function

    ''' <summary>
    ''' Uses the same three-static, two-bound layout as __BuildControl__control21, but the link text
    ''' here is the task title.
    ''' </summary>
    Private Function __BuildControl__control25() As DataBoundLiteralControl
        Dim literal As New DataBoundLiteralControl(3, 2)
        literal.TemplateControl = Me
        literal.SetStaticString(0, vbCrLf & "                                <a href='TaskDescription.aspx?ID=")
        literal.SetStaticString(1, "'>" & vbCrLf & "                                    ")
        literal.SetStaticString(2, vbCrLf & "                                </a>" & vbCrLf & "                            ")
        AddHandler literal.DataBinding, AddressOf __DataBind__control25
        Return literal
    End Function

    Public Sub __DataBind__control25(ByVal sender As Object, ByVal e As EventArgs)
        Dim Container As GridViewDataItemTemplateContainer
        Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
        Container = CType(target.BindingContainer, GridViewDataItemTemplateContainer)
        target.SetDataBoundString(0, System.Convert.ToString(Me.Eval("ID"), CultureInfo.CurrentCulture))
        ' The title is HTML-encoded before insertion, so a title such as A<B renders as the text
        ' A&lt;B rather than as markup.
        target.SetDataBoundString(1, System.Web.HttpUtility.HtmlEncode(System.Convert.ToString(Me.Eval("Title"), CultureInfo.CurrentCulture)))
    End Sub

    Private Sub __BuildControl__control24(ByVal __ctrl As Control)
        Dim literal As DataBoundLiteralControl = __BuildControl__control25()
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(literal)
    End Sub

    Private Function __BuildControl__control23() As GridViewDataTextColumn
        Dim column As New GridViewDataTextColumn()
        column.DataItemTemplate = New CompiledTemplateBuilder(AddressOf __BuildControl__control24)
        column.Caption = "Title"
        column.FieldName = "Title"
        column.VisibleIndex = 1
        column.Width = New Unit(200.0R, UnitType.Pixel)
        Return column
    End Function

    ''' <summary>
    ''' Value mode orders rows by the field's value rather than by its displayed text.
    ''' </summary>
    Private Sub __BuildControl__control27(ByVal __ctrl As GridViewDataColumnSettings)
        __ctrl.SortMode = DevExpress.XtraGrid.ColumnSortMode.Value
    End Sub

    Private Function __BuildControl__control26() As GridViewDataTextColumn
        Dim column As New GridViewDataTextColumn()
        column.Caption = "Priority"
        ' Prioroty must stay spelled exactly like the alias in the dsTasks SELECT, or the column
        ' finds no data.
        column.FieldName = "Prioroty"
        column.VisibleIndex = 2
        column.Width = New Unit(60.0R, UnitType.Pixel)
        __BuildControl__control27(column.Settings)
        Return column
    End Function

    Private Function __BuildControl__control28() As GridViewDataTextColumn
        Dim column As New GridViewDataTextColumn()
        column.Caption = "Current Owner"
        column.FieldName = "FullName"
        ' ReadOnly keeps this column out of row editing, such as the edit started by the
        ' double-click script.
        column.ReadOnly = True
        column.VisibleIndex = 3
        column.Width = New Unit(100.0R, UnitType.Pixel)
        Return column
    End Function

    ''' <summary>
    ''' The editor's list comes from dsStatus: it shows each Name, stores the ID, and types the
    ''' values as String.
    ''' </summary>
    Private Sub __BuildControl__control30(ByVal __ctrl As ComboBoxProperties)
        __ctrl.DataSourceID = "dsStatus"
        __ctrl.TextField = "Name"
        __ctrl.ValueField = "ID"
        __ctrl.ValueType = GetType(String)
    End Sub

    Private Sub __BuildControl__control31(ByVal __ctrl As GridViewDataColumnSettings)
        __ctrl.SortMode = DevExpress.XtraGrid.ColumnSortMode.Value
    End Sub

    Private Function __BuildControl__control29() As GridViewDataComboBoxColumn
        Dim column As New GridViewDataComboBoxColumn()
        column.Caption = "Status"
        ' The cell shows the Status name that dsTasks returns, while the editor offers the rows of
        ' dsStatus.
        column.FieldName = "Status"
        column.VisibleIndex = 4
        column.Width = New Unit(100.0R, UnitType.Pixel)
        __BuildControl__control30(column.PropertiesComboBox)
        __BuildControl__control31(column.Settings)
        Return column
    End Function

    Private Sub __BuildControl__control33(ByVal __ctrl As GridViewHeaderStyle)
        __ctrl.HorizontalAlign = WebControls.HorizontalAlign.Center
    End Sub

    Private Function __BuildControl__control32() As GridViewDataDateColumn
        Dim column As New GridViewDataDateColumn()
        column.Caption = "Date Submitted"
        column.FieldName = "Date"
        column.VisibleIndex = 5
        column.Width = New Unit(60.0R, UnitType.Pixel)
        __BuildControl__control33(column.HeaderStyle)
        Return column
    End Function

    ''' <summary>
    ''' Adds the columns in the same order as their VisibleIndex values, 0 through 5.
    ''' </summary>
    Private Sub __BuildControl__control18(ByVal __ctrl As GridViewColumnCollection)
        Dim idColumn As GridViewDataTextColumn = __BuildControl__control19()
        __ctrl.Add(idColumn)
        Dim titleColumn As GridViewDataTextColumn = __BuildControl__control23()
        __ctrl.Add(titleColumn)
        Dim priorityColumn As GridViewDataTextColumn = __BuildControl__control26()
        __ctrl.Add(priorityColumn)
        Dim ownerColumn As GridViewDataTextColumn = __BuildControl__control28()
        __ctrl.Add(ownerColumn)
        Dim statusColumn As GridViewDataComboBoxColumn = __BuildControl__control29()
        __ctrl.Add(statusColumn)
        Dim dateColumn As GridViewDataDateColumn = __BuildControl__control32()
        __ctrl.Add(dateColumn)
    End Sub

    Private Sub __BuildControl__control34(ByVal __ctrl As GridViewImages)
        __ctrl.ImageFolder = "~/App_Themes/BlackGlass/{0}/"
    End Sub

    Private Sub __BuildControl__control36(ByVal __ctrl As GridViewHeaderStyle)
        Dim spacing As New Unit(5.0R, UnitType.Pixel)
        __ctrl.ImageSpacing = spacing
        spacing = New Unit(5.0R, UnitType.Pixel)
        __ctrl.SortingImageSpacing = spacing
    End Sub

    Private Sub __BuildControl__control37(ByVal __ctrl As GridViewCellStyle)
        __ctrl.BackColor = System.Drawing.Color.White
    End Sub

    Private Sub __BuildControl__control35(ByVal __ctrl As GridViewStyles)
        __ctrl.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
        __ctrl.CssPostfix = "BlackGlass"
        __BuildControl__control36(__ctrl.Header)
        __BuildControl__control37(__ctrl.Cell)
    End Sub

    ''' <summary>
    ''' Eleven rows make a page, and AlwaysShowPager keeps the pager visible even when all rows fit
    ''' on one page. PageNumberFormat pads each number with spaces, so page 3 shows as " 3 ".
    ''' </summary>
    Private Sub __BuildControl__control38(ByVal __ctrl As ASPxGridViewPagerSettings)
        __ctrl.AlwaysShowPager = True
        __ctrl.PageNumberFormat = " {0} "
        __ctrl.PageSize = 11
    End Sub

    Private Sub __BuildControl__control39(ByVal __ctrl As ASPxGridViewSettings)
        __ctrl.ShowGroupButtons = False
        __ctrl.ShowStatusBar = GridViewStatusBarMode.Hidden
    End Sub

    Private Sub __BuildControl__control42(ByVal __ctrl As Paddings)
        Dim padding As New Unit(3.0R, UnitType.Pixel)
        __ctrl.PaddingLeft = padding
        padding = New Unit(3.0R, UnitType.Pixel)
        __ctrl.PaddingRight = padding
    End Sub

    Private Sub __BuildControl__control41(ByVal __ctrl As PagerTextStyle)
        __ctrl.Width = New Unit(1.0R, UnitType.Pixel)
        __BuildControl__control42(__ctrl.Paddings)
    End Sub

    Private Sub __BuildControl__control43(ByVal __ctrl As PagerTextStyle)
        __ctrl.Width = New Unit(1.0R, UnitType.Pixel)
    End Sub

    Private Sub __BuildControl__control44(ByVal __ctrl As PagerButtonStyle)
        __ctrl.Width = New Unit(1.0R, UnitType.Pixel)
    End Sub

    Private Sub __BuildControl__control45(ByVal __ctrl As PagerButtonStyle)
        __ctrl.Width = New Unit(1.0R, UnitType.Pixel)
        __ctrl.Wrap = DefaultBoolean.False
    End Sub

    ''' <summary>
    ''' Gives page numbers, the current number, disabled buttons and buttons a 1 px width. Plain
    ''' page numbers also get 3 px side padding, and buttons stop wrapping.
    ''' </summary>
    Private Sub __BuildControl__control40(ByVal __ctrl As GridViewPagerStyles)
        __BuildControl__control41(__ctrl.PageNumber)
        __BuildControl__control43(__ctrl.CurrentPageNumber)
        __BuildControl__control44(__ctrl.DisabledButton)
        __BuildControl__control45(__ctrl.Button)
    End Sub

    ''' <summary>
    ''' Grouping is turned off here, and the group buttons are hidden in __BuildControl__control39.
    ''' </summary>
    Private Sub __BuildControl__control46(ByVal __ctrl As ASPxGridViewBehaviorSettings)
        __ctrl.AllowGroup = False
    End Sub

    ''' <summary>
    ''' Cookies let the grid keep its state, such as the current page and sort order, between
    ''' visits.
    ''' </summary>
    Private Sub __BuildControl__control47(ByVal __ctrl As ASPxGridViewCookiesSettings)
        __ctrl.Enabled = True
    End Sub

    ''' <summary>
    ''' ClientInstanceName grTaskClient is the name the OnRowDoubleClick script calls. KeyFieldName
    ''' ID makes each row version's ID the grid's row key.
    ''' </summary>
    Private Function __BuildControlgrTasks() As ASPxGridView
        Dim grid As New ASPxGridView()
        grTasks = grid
        grid.TemplateControl = Me
        grid.ApplyStyleSheetSkin(Me)
        grid.ID = "grTasks"
        grid.ClientInstanceName = "grTaskClient"
        grid.DataSourceID = "dsTasks"
        ' The width is 97 percent of the containing element.
        grid.Width = New Unit(97.0R, UnitType.Percentage)
        grid.AutoGenerateColumns = False
        grid.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
        grid.CssPostfix = "BlackGlass"
        grid.KeyFieldName = "ID"
        __BuildControl__control18(grid.Columns)
        __BuildControl__control34(grid.Images)
        __BuildControl__control35(grid.Styles)
        __BuildControl__control38(grid.SettingsPager)
        __BuildControl__control39(grid.Settings)
        __BuildControl__control40(grid.StylesPager)
        __BuildControl__control46(grid.SettingsBehavior)
        __BuildControl__control47(grid.SettingsCookies)
        Return grid
    End Function

    Private Function __BuildControllblMessage() As ASPxLabel
        Dim label As New ASPxLabel()
        lblMessage = label
        label.ApplyStyleSheetSkin(Me)
        label.ID = "lblMessage"
        label.Text = "ASPxLabel"
        Return label
    End Function

    ''' <summary>
    ''' btnClose_Click is not defined in this class, so the inherited page provides it. Click posts
    ''' back to that handler.
    ''' </summary>
    Private Function __BuildControlbtnClose() As ASPxButton
        Dim button As New ASPxButton()
        btnClose = button
        button.ApplyStyleSheetSkin(Me)
        button.ID = "btnClose"
        button.Text = "Close"
        button.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
        button.CssPostfix = "BlackGlass"
        AddHandler button.Click, AddressOf btnClose_Click
        Return button
    End Function

    ''' <summary>
    ''' Lays out the popup body as a 300 px wide table cell. The cell holds the message label, a
    ''' resource chunk of markup and the Close button, in that order.
    ''' </summary>
    Private Function __BuildControlpnlMessage() As Panel
        Dim panel As New Panel()
        pnlMessage = panel
        panel.ApplyStyleSheetSkin(Me)
        panel.ID = "pnlMessage"
        Dim messageLabel As ASPxLabel
        Dim closeButton As ASPxButton
        Dim parser As IParserAccessor = panel
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            <table cellpadding=""0"" cellspacing=""0"" width=""300"">" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        "))
        messageLabel = __BuildControllblMessage()
        parser.AddParsedSubObject(messageLabel)
        ' Reads 393 characters of static markup from the shared string resource, starting at
        ' offset 0. The True flag marks that text as ASCII only.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 393, True))
        closeButton = __BuildControlbtnClose()
        parser.AddParsedSubObject(closeButton)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                            </table>" & vbCrLf & "                        "))
        Return panel
    End Function

    Private Sub __BuildControl__control48(ByVal __ctrl As ControlCollection)
        Dim panel As Panel = __BuildControlpnlMessage()
        __ctrl.Add(panel)
    End Sub

    Private Sub __BuildControl__control49(ByVal __ctrl As PopupWindowContentStyle)
        __ctrl.HorizontalAlign = WebControls.HorizontalAlign.Left
        __ctrl.VerticalAlign = WebControls.VerticalAlign.Top
    End Sub

    Private Sub __BuildControl__control50(ByVal __ctrl As ImageProperties)
        Dim size As New Unit(12.0R, UnitType.Pixel)
        __ctrl.Height = size
        __ctrl.Url = "~/App_Themes/BlackGlass/Web/pcSizeGrip.gif"
        size = New Unit(12.0R, UnitType.Pixel)
        __ctrl.Width = size
    End Sub

    Private Sub __BuildControl__control52(ByVal __ctrl As Paddings)
        Dim padding As New Unit(6.0R, UnitType.Pixel)
        __ctrl.PaddingBottom = padding
        padding = New Unit(15.0R, UnitType.Pixel)
        __ctrl.PaddingLeft = padding
        padding = New Unit(6.0R, UnitType.Pixel)
        __ctrl.PaddingRight = padding
        padding = New Unit(3.0R, UnitType.Pixel)
        __ctrl.PaddingTop = padding
    End Sub

    Private Sub __BuildControl__control51(ByVal __ctrl As PopupWindowStyle)
        __BuildControl__control52(__ctrl.Paddings)
    End Sub

    Private Sub __BuildControl__control53(ByVal __ctrl As CloseButtonImageProperties)
        __ctrl.Url = "~/App_Themes/BlackGlass/web/pcItemCloseButton.gif"
    End Sub

    ''' <summary>
    ''' The popup is modal, centered in the window, and closed only by its close button; client
    ''' script reaches it as pcMessage. View state is off, so its settings are not carried across
    ''' postbacks.
    ''' </summary>
    Private Function __BuildControlPopUpMessage() As ASPxPopupControl
        Dim popup As New ASPxPopupControl()
        PopUpMessage = popup
        popup.TemplateControl = Me
        popup.ApplyStyleSheetSkin(Me)
        popup.ID = "PopUpMessage"
        popup.CloseAction = CloseAction.CloseButton
        popup.Modal = True
        popup.PopupHorizontalAlign = PopupHorizontalAlign.WindowCenter
        popup.PopupVerticalAlign = PopupVerticalAlign.WindowCenter
        popup.ClientInstanceName = "pcMessage"
        popup.AllowDragging = True
        popup.EnableAnimation = False
        popup.EnableViewState = False
        popup.HeaderText = "Message from administrator"
        ' The width goes out as a raw HTML attribute through IAttributeAccessor, not through the
        ' Width property.
        CType(popup, IAttributeAccessor).SetAttribute("width", "300")
        popup.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
        popup.CssPostfix = "BlackGlass"
        popup.ImageFolder = "~/App_Themes/BlackGlass/{0}/"
        __BuildControl__control48(popup.Controls)
        __BuildControl__control49(popup.ContentStyle)
        __BuildControl__control50(popup.SizeGripImage)
        __BuildControl__control51(popup.HeaderStyle)
        __BuildControl__control53(popup.CloseButtonImage)
        Return popup
    End Function

    ''' <summary>
    ''' Fills ContentPlaceHolder1. Children render in the order they are added: the script, the four
    ''' data sources, the filter row, the empty-message label, the grid and the popup. Literal
    ''' controls supply the table markup between them.
    ''' </summary>
    Private Sub __BuildControlContent1(ByVal __ctrl As Control)
        Dim tasksSource As SqlDataSource
        Dim popup As ASPxPopupControl
        Dim statusSource, usersSource, messagesSource As SqlDataSource
        Dim statusCombo As ASPxComboBox
        Dim adminLabel As ASPxLabel
        Dim usersCombo As ASPxComboBox
        Dim emptyLabel As ASPxLabel
        Dim tasksGrid As ASPxGridView
        Dim parser As IParserAccessor = __ctrl
        ' OnRowDoubleClick calls StartEditRow on grTaskClient, the ClientInstanceName given to
        ' grTasks. Renaming either one breaks the script.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "    <script language=""javascript"" type=""text/javascript""><!--" & vbCrLf & "// <!CDATA[" & vbCrLf & "function OnRowDoubleClick(rowid) {" & vbCrLf & "   grTaskClient.StartEditRow(rowid);" & vbCrLf & "}" & vbCrLf & vbCrLf & "//--></script>" & vbCrLf & vbCrLf & "    "))
        tasksSource = __BuildControldsTasks()
        parser.AddParsedSubObject(tasksSource)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
        statusSource = __BuildControldsStatus()
        parser.AddParsedSubObject(statusSource)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
        usersSource = __BuildControldsUsers()
        parser.AddParsedSubObject(usersSource)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
        messagesSource = __BuildControldsMessages()
        parser.AddParsedSubObject(messagesSource)
        ' This chunk, at offset 393 with length 549, starts exactly where the popup's chunk
        ' (offset 0, length 393) ends. Both chunks therefore share one resource string without
        ' overlapping.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(393, 549, True))
        statusCombo = __BuildControlcbStatus()
        parser.AddParsedSubObject(statusCombo)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        </td>" & vbCrLf & "                        <td align=""right"" width=""100%"">" & vbCrLf & "                            "))
        adminLabel = __BuildControllblAdminAccess()
        parser.AddParsedSubObject(adminLabel)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        </td>" & vbCrLf & "                        <td align=""left"" style=""clip: rect(auto 5px auto auto)"">" & vbCrLf & "                            "))
        usersCombo = __BuildControlcbUsers()
        parser.AddParsedSubObject(usersCombo)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        </td>" & vbCrLf & "                    </tr>" & vbCrLf & "                </table>" & vbCrLf & "                "))
        emptyLabel = __BuildControllblEmptyMsg()
        parser.AddParsedSubObject(emptyLabel)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                &nbsp;<br />" & vbCrLf & "                "))
        tasksGrid = __BuildControlgrTasks()
        parser.AddParsedSubObject(tasksGrid)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
        popup = __BuildControlPopUpMessage()
        parser.AddParsedSubObject(popup)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                " & vbCrLf & "            </td>" & vbCrLf & "        </tr>" & vbCrLf & "    </table>" & vbCrLf))
    End Sub

    ''' <summary>
    ''' ASP.NET accepts MasterPageFile only before PreInit ends, so it is set here during
    ''' FrameworkInitialize. The content is registered as a template, not built now;
    ''' __BuildControlContent1 runs when the master page instantiates ContentPlaceHolder1.
    ''' </summary>
    Private Sub __BuildControlTree(ByVal __ctrl As _default_aspx)
        __ctrl.MasterPageFile = "~/Main.master"
        Me.InitializeCulture()
        Me.AddContentTemplate("ContentPlaceHolder1", New CompiledTemplateBuilder(AddressOf __BuildControlContent1))
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf))
    End Sub

    ''' <summary>
    ''' Order matters. The base call runs first, then the resource pointer is set, which
    ''' resource-based literals need. The tree is built next, and the shared dependencies are
    ''' attached last.
    ''' </summary>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        Me.SetStringResourcePointer(__stringResource, 0)
        __BuildControlTree(Me)
        Me.AddWrappedFileDependencies(__fileDependencies)
        ' Turns on request validation, so later reads of form, query string or cookie values that
        ' look like markup or script raise an exception.
        Me.Request.ValidateInput()
    End Sub

    ''' <summary>
    ''' Returns a fixed value, so every instance of this page type reports the same one. ASP.NET
    ''' mixes it into view state checks, so it must stay stable for the page to accept its own
    ''' postbacks.
    ''' </summary>
    Public Overrides Function GetTypeHashCode() As Integer
        Return 1326499193
    End Function

    ''' <summary>
    ''' Hands the request straight to the base Page pipeline.
    ''' </summary>
    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
