' Builds the task search page in code. The constructor records the page path and does one-time
' setup that loads a shared string resource and a list of file dependencies. FrameworkInitialize
' then points each instance at that resource and builds the control tree, which registers one
' content template for the master page. In document order, that template adds a SQL data source
' selecting the latest version of each undeleted task, a heading label, a help link, a text box
' with a button, a hidden search label, a grid bound to the data source and a hidden error label,
' with literal markup between them. Two of the grid's six fixed columns render per-row links to
' the task description page through templates whose DataBinding handlers fill in the values.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace ASP
    ''' <summary>
    ''' Page type for the task search: the latest version of each undeleted task in a grid, plus a
    ''' box and button for searching the tasks.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()> _
    Public Class search_aspx
        Inherits Global.Search
        Implements System.Web.IHttpHandler

        ''' <summary>
        ''' Shared by every instance. It is set once the constructor has filled the two fields
        ''' below, so later constructions skip that work.
        ''' </summary>
        Private Shared __initialized As Boolean

        ''' <summary>
        ''' Read once and shared. FrameworkInitialize hands it to each instance, and the
        ''' resource-based literal controls in the content template take their markup from it by
        ''' offset and length.
        ''' </summary>
        Private Shared __stringResource As Object

        ''' <summary>
        ''' Wrapped list of this page's file dependencies. It is built once in the constructor and
        ''' added to every instance in FrameworkInitialize.
        ''' </summary>
        Private Shared __fileDependencies As Object

        Public Sub New()
            MyBase.New()
            Me.AppRelativeVirtualPath = "~/Search.aspx"
            ' One-time setup. The string resource must be loaded before any instance builds its
            ' tree, because FrameworkInitialize passes it on before the resource-based literals
            ' are created.
            If (search_aspx.__initialized = False) Then
                search_aspx.__stringResource = Me.ReadStringResource()
                ' An upper bound of 3 gives four slots: the page, the master page and the code
                ' file of each.
                Dim dependencies(3) As String
                dependencies(0) = "~/Search.aspx"
                dependencies(1) = "~/Main.master"
                dependencies(2) = "~/Main.master.vb"
                dependencies(3) = "~/Search.aspx.vb"
                search_aspx.__fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                search_aspx.__initialized = True
            End If
            ' This sits outside the one-time block, so it runs on every construction and each
            ' request's page instance gets the timeout.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False turns off wiring of page event handlers by method name, such as
        ''' Page_Load. Any handler must be attached explicitly.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Builds the source the grid reads. Its ID, set below, must stay equal to the grid's
        ''' DataSourceID or the grid finds no data.
        ''' </summary>
        Private Function __BuildControldsTasks() As Global.System.Web.UI.WebControls.SqlDataSource
            Dim ctrl As SqlDataSource = New SqlDataSource()
            Me.dsTasks = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "dsTasks"
            ctrl.SelectParameters.Clear() ' Mono 6.8's SqlDataSourceView.LoadViewState throws on postback for parameters added in code unless touched here
            ctrl.ConflictDetection = ConflictOptions.CompareAllValues
            ctrl.OldValuesParameterFormatString = "original_{0}"
            ' t1 holds the highest VerID for each TaskID. Joining on both TaskID and VerID keeps
            ' exactly that version row, so each task appears at most once. For task 7 with
            ' versions 1, 2 and 3, only version 3 is kept. The Deleted test is applied after that
            ' choice: if version 3 has Deleted = 1, task 7 disappears rather than falling back to
            ' version 2. A NULL Deleted also fails the test, and the inner joins drop any task
            ' whose user, status or priority has no matching row.
            ctrl.SelectCommand = "SELECT Tasks.ID, Tasks.TaskID, TaskPriorities.Name as Priority," & vbCrLf & _
                "Users.FirstName + ' ' + Users.LastName AS FullName, TaskStatuses.Name as Status, " & vbCrLf & _
                "Tasks.Date, Tasks.Title " & vbCrLf & _
                "FROM Tasks, Users, TaskStatuses, TaskPriorities, " & vbCrLf & _
                "(SELECT TaskID As TaskID, MAX(VerID) as VerID FROM Tasks GROUP BY TaskID) t1  " & vbCrLf & _
                "WHERE" & vbCrLf & _
                "Tasks.VerID = t1.VerID " & vbCrLf & _
                "AND Tasks.AssignedToID = Users.ID" & vbCrLf & _
                "AND Tasks.StatusID = TaskStatuses.ID" & vbCrLf & _
                "AND Tasks.PriorityID = TaskPriorities.ID" & vbCrLf & _
                "AND Tasks.TaskID = t1.TaskID" & vbCrLf & _
                "AND Tasks.Deleted <> 1 "
            ' The named connection string is looked up in configuration each time this data source
            ' is built.
            ctrl.ConnectionString = System.Convert.ToString(System.Web.Compilation.ConnectionStringsExpressionBuilder.GetConnectionString("IssueTrackingConnectionString"), System.Globalization.CultureInfo.CurrentCulture)
            Return ctrl
        End Function

        ''' <summary>
        ''' Bold 11-point heading label with the text "Search".
        ''' </summary>
        Private Function __BuildControllblLogin() As Global.DevExpress.Web.ASPxEditors.ASPxLabel
            Dim ctrl As Global.DevExpress.Web.ASPxEditors.ASPxLabel = New Global.DevExpress.Web.ASPxEditors.ASPxLabel()
            Me.lblLogin = ctrl
            ctrl.TemplateControl = Me
            ' The skin is applied before the properties below are set, so every explicit value
            ' here overrides the skin's value for the same property. The other controls follow the
            ' same order.
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblLogin"
            ctrl.Text = "Search"
            ctrl.Font.Size = New FontUnit(New Unit(11, UnitType.Point))
            ctrl.Font.Bold = True
            Return ctrl
        End Function

        Private Function __BuildControlhlHelp() As Global.DevExpress.Web.ASPxEditors.ASPxHyperLink
            Dim ctrl As Global.DevExpress.Web.ASPxEditors.ASPxHyperLink = New Global.DevExpress.Web.ASPxEditors.ASPxHyperLink()
            Me.hlHelp = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ' Help opens in a new window, so the search stays open.
            ctrl.Target = "_blank"
            ctrl.ID = "hlHelp"
            ctrl.NavigateUrl = "http://www.vendor.example/Products/ITM/Documentation.aspx"
            ctrl.Text = "Online Help"
            Return ctrl
        End Function

        ''' <summary>
        ''' Input box for the search. It starts empty each time the tree is built and is 182 pixels
        ''' wide.
        ''' </summary>
        Private Function __BuildControltbTaskID() As Global.DevExpress.Web.ASPxEditors.ASPxTextBox
            Dim ctrl As Global.DevExpress.Web.ASPxEditors.ASPxTextBox = New Global.DevExpress.Web.ASPxEditors.ASPxTextBox()
            Me.tbTaskID = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "tbTaskID"
            ctrl.Text = ""
            ctrl.Width = New Unit(182, UnitType.Pixel)
            Return ctrl
        End Function

        ''' <summary>
        ''' Uses the same BlackGlass CSS path and postfix as the grid, so the button and the grid
        ''' draw from one theme.
        ''' </summary>
        Private Function __BuildControlbtnOpen() As Global.DevExpress.Web.ASPxEditors.ASPxButton
            Dim ctrl As Global.DevExpress.Web.ASPxEditors.ASPxButton = New Global.DevExpress.Web.ASPxEditors.ASPxButton()
            Me.btnOpen = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "btnOpen"
            ctrl.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            ctrl.CssPostfix = "BlackGlass"
            ctrl.Text = "Search"
            Return ctrl
        End Function

        ''' <summary>
        ''' Starts hidden and empty. A hidden control renders nothing, so showing it also needs text
        ''' to be set.
        ''' </summary>
        Private Function __BuildControllblSearch() As Global.DevExpress.Web.ASPxEditors.ASPxLabel
            Dim ctrl As Global.DevExpress.Web.ASPxEditors.ASPxLabel = New Global.DevExpress.Web.ASPxEditors.ASPxLabel()
            Me.lblSearch = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblSearch"
            ctrl.Text = ""
            ctrl.Visible = False
            Return ctrl
        End Function

        Private Function __BuildControl__control5() As Global.System.Web.UI.DataBoundLiteralControl
            ' Three static strings and two bound strings alternate. For ID 42 of task 7 the output is
            ' <a href='TaskDescription.aspx?ID=42'>7</a>.
            Dim ctrl As DataBoundLiteralControl = New DataBoundLiteralControl(3, 2)
            ctrl.TemplateControl = Me
            ctrl.SetStaticString(0, vbCrLf & "                                            <a href='TaskDescription.aspx?ID=")
            ctrl.SetStaticString(1, "'>" & vbCrLf & "                                                ")
            ctrl.SetStaticString(2, vbCrLf & "                                            </a>" & vbCrLf & "                                        ")
            ' The handler fills the two bound strings when the grid binds the row holding this
            ' literal.
            AddHandler ctrl.DataBinding, AddressOf Me.__DataBind__control5
            Return ctrl
        End Function

        ''' <summary>
        ''' Me.Eval reads from the data item currently being bound, which is the grid row that owns
        ''' this template instance.
        ''' </summary>
        Public Sub __DataBind__control5(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim Container As Global.DevExpress.Web.ASPxGridView.GridViewDataItemTemplateContainer
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Container = CType(target.BindingContainer, Global.DevExpress.Web.ASPxGridView.GridViewDataItemTemplateContainer)
            ' The link target is ID, the key of the version row; the link text is the task number,
            ' TaskID, which the column's FieldName binds, sorts and filters by.
            target.SetDataBoundString(0, System.Convert.ToString(Me.Eval("ID"), System.Globalization.CultureInfo.CurrentCulture))
            target.SetDataBoundString(1, System.Convert.ToString(Me.Eval("TaskID"), System.Globalization.CultureInfo.CurrentCulture))
        End Sub

        ''' <summary>
        ''' Template build method. The grid calls it for each row with that row's cell container, so
        ''' every row gets its own literal and its own DataBinding handler.
        ''' </summary>
        Private Sub __BuildControl__control4(ByVal __ctrl As Global.System.Web.UI.Control)
            Dim __ctrl1 As DataBoundLiteralControl = Me.__BuildControl__control5()
            Dim __parser As IParserAccessor = __ctrl
            __parser.AddParsedSubObject(__ctrl1)
        End Sub

        ''' <summary>
        ''' First grid column. It shows the task number, and its template replaces the plain cell
        ''' text with a link.
        ''' </summary>
        Private Function __BuildControl__control3() As Global.DevExpress.Web.ASPxGridView.GridViewDataTextColumn
            Dim column As Global.DevExpress.Web.ASPxGridView.GridViewDataTextColumn = New Global.DevExpress.Web.ASPxGridView.GridViewDataTextColumn()
            column.DataItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control4))
            column.Caption = "ID"
            column.FieldName = "TaskID"
            column.VisibleIndex = 0
            column.Width = New Unit(20, UnitType.Pixel)
            Return column
        End Function

        ''' <summary>
        ''' Same three static strings as the first column's literal, so both columns link to the
        ''' same page; only the link text differs.
        ''' </summary>
        Private Function __BuildControl__control8() As Global.System.Web.UI.DataBoundLiteralControl
            Dim ctrl As DataBoundLiteralControl = New DataBoundLiteralControl(3, 2)
            ctrl.TemplateControl = Me
            ctrl.SetStaticString(0, vbCrLf & "                                            <a href='TaskDescription.aspx?ID=")
            ctrl.SetStaticString(1, "'>" & vbCrLf & "                                                ")
            ctrl.SetStaticString(2, vbCrLf & "                                            </a>" & vbCrLf & "                                        ")
            AddHandler ctrl.DataBinding, AddressOf Me.__DataBind__control8
            Return ctrl
        End Function

        Public Sub __DataBind__control8(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim Container As Global.DevExpress.Web.ASPxGridView.GridViewDataItemTemplateContainer
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Container = CType(target.BindingContainer, Global.DevExpress.Web.ASPxGridView.GridViewDataItemTemplateContainer)
            target.SetDataBoundString(0, System.Convert.ToString(Me.Eval("ID"), System.Globalization.CultureInfo.CurrentCulture))
            ' The title is HTML-encoded before output. For ID 42 with title A<B, the cell renders
            ' <a href='TaskDescription.aspx?ID=42'>A&lt;B</a>.
            target.SetDataBoundString(1, System.Web.HttpUtility.HtmlEncode(System.Convert.ToString(Me.Eval("Title"), System.Globalization.CultureInfo.CurrentCulture)))
        End Sub

        Private Sub __BuildControl__control7(ByVal __ctrl As Global.System.Web.UI.Control)
            Dim __ctrl1 As DataBoundLiteralControl = Me.__BuildControl__control8()
            Dim __parser As IParserAccessor = __ctrl
            __parser.AddParsedSubObject(__ctrl1)
        End Sub

        ''' <summary>
        ''' Second column. Sorting and filtering use the Title field, while the template only
        ''' changes how the cell is drawn.
        ''' </summary>
        Private Function __BuildControl__control6() As Global.DevExpress.Web.ASPxGridView.GridViewDataTextColumn
            Dim column As Global.DevExpress.Web.ASPxGridView.GridViewDataTextColumn = New Global.DevExpress.Web.ASPxGridView.GridViewDataTextColumn()
            column.DataItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control7))
            column.Caption = "Title"
            column.FieldName = "Title"
            column.VisibleIndex = 1
            column.Width = New Unit(200, UnitType.Pixel)
            Return column
        End Function

        ''' <summary>
        ''' Columns without a template, like this one, show the field value as plain text.
        ''' </summary>
        Private Function __BuildControl__control9() As Global.DevExpress.Web.ASPxGridView.GridViewDataTextColumn
            Dim column As Global.DevExpress.Web.ASPxGridView.GridViewDataTextColumn = New Global.DevExpress.Web.ASPxGridView.GridViewDataTextColumn()
            column.Caption = "Priority"
            column.FieldName = "Priority"
            column.VisibleIndex = 2
            column.Width = New Unit(50, UnitType.Pixel)
            Return column
        End Function

        ''' <summary>
        ''' FullName is computed by the query as first name, a space and last name. The column is
        ''' read-only because no single table field backs it.
        ''' </summary>
        Private Function __BuildControl__control10() As Global.DevExpress.Web.ASPxGridView.GridViewDataTextColumn
            Dim column As Global.DevExpress.Web.ASPxGridView.GridViewDataTextColumn = New Global.DevExpress.Web.ASPxGridView.GridViewDataTextColumn()
            column.Caption = "Current Owner"
            column.FieldName = "FullName"
            column.ReadOnly = True
            column.VisibleIndex = 3
            column.Width = New Unit(50, UnitType.Pixel)
            Return column
        End Function

        Private Function __BuildControl__control11() As Global.DevExpress.Web.ASPxGridView.GridViewDataTextColumn
            Dim column As Global.DevExpress.Web.ASPxGridView.GridViewDataTextColumn = New Global.DevExpress.Web.ASPxGridView.GridViewDataTextColumn()
            column.Caption = "Current Status"
            column.FieldName = "Status"
            column.VisibleIndex = 4
            column.Width = New Unit(50, UnitType.Pixel)
            Return column
        End Function

        ''' <summary>
        ''' Date column bound to Tasks.Date, 30 pixels wide.
        ''' </summary>
        Private Function __BuildControl__control12() As Global.DevExpress.Web.ASPxGridView.GridViewDataDateColumn
            Dim column As Global.DevExpress.Web.ASPxGridView.GridViewDataDateColumn = New Global.DevExpress.Web.ASPxGridView.GridViewDataDateColumn()
            column.Caption = "Date"
            column.FieldName = "Date"
            column.VisibleIndex = 5
            column.Width = New Unit(30, UnitType.Pixel)
            Return column
        End Function

        ''' <summary>
        ''' Adds the six columns. The add order and the VisibleIndex values 0 to 5 agree, so the
        ''' display order is ID, Title, Priority, Current Owner, Current Status, Date.
        ''' </summary>
        Private Sub __BuildControl__control2(ByVal __ctrl As Global.DevExpress.Web.ASPxGridView.GridViewColumnCollection)
            Dim __ctrl1 As Global.DevExpress.Web.ASPxGridView.GridViewDataTextColumn = Me.__BuildControl__control3()
            __ctrl.Add(__ctrl1)
            Dim __ctrl2 As Global.DevExpress.Web.ASPxGridView.GridViewDataTextColumn = Me.__BuildControl__control6()
            __ctrl.Add(__ctrl2)
            Dim __ctrl3 As Global.DevExpress.Web.ASPxGridView.GridViewDataTextColumn = Me.__BuildControl__control9()
            __ctrl.Add(__ctrl3)
            Dim __ctrl4 As Global.DevExpress.Web.ASPxGridView.GridViewDataTextColumn = Me.__BuildControl__control10()
            __ctrl.Add(__ctrl4)
            Dim __ctrl5 As Global.DevExpress.Web.ASPxGridView.GridViewDataTextColumn = Me.__BuildControl__control11()
            __ctrl.Add(__ctrl5)
            Dim __ctrl6 As Global.DevExpress.Web.ASPxGridView.GridViewDataDateColumn = Me.__BuildControl__control12()
            __ctrl.Add(__ctrl6)
        End Sub

        ''' <summary>
        ''' Folder for the grid's images, under the same BlackGlass theme path as its CSS.
        ''' </summary>
        Private Sub __BuildControl__control13(ByVal __ctrl As Global.DevExpress.Web.ASPxGridView.GridViewImages)
            __ctrl.ImageFolder = "~/App_Themes/BlackGlass/{0}/"
        End Sub

        ''' <summary>
        ''' Puts 5 pixels between each header caption and its images, including the sort arrow.
        ''' </summary>
        Private Sub __BuildControl__control15(ByVal __ctrl As Global.DevExpress.Web.ASPxGridView.GridViewHeaderStyle)
            __ctrl.ImageSpacing = New Unit(5, UnitType.Pixel)
            __ctrl.SortingImageSpacing = New Unit(5, UnitType.Pixel)
        End Sub

        ''' <summary>
        ''' Grid styles take the shared theme CSS, then the header settings above are applied to the
        ''' Header style.
        ''' </summary>
        Private Sub __BuildControl__control14(ByVal __ctrl As Global.DevExpress.Web.ASPxGridView.GridViewStyles)
            __ctrl.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            __ctrl.CssPostfix = "BlackGlass"
            Me.__BuildControl__control15(__ctrl.Header)
        End Sub

        ''' <summary>
        ''' Builds the results grid, bound by ID to dsTasks.
        ''' </summary>
        Private Function __BuildControlgrTasks() As Global.DevExpress.Web.ASPxGridView.ASPxGridView
            Dim ctrl As Global.DevExpress.Web.ASPxGridView.ASPxGridView = New Global.DevExpress.Web.ASPxGridView.ASPxGridView()
            Me.grTasks = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "grTasks"
            ctrl.ClientInstanceName = "grTaskClient"
            ' Resolved by ID at binding time. Renaming either side breaks the link.
            ctrl.DataSourceID = "dsTasks"
            ctrl.Width = New Unit(100, UnitType.Percentage)
            ' With generation off, only the six columns added below appear, whatever fields the
            ' query returns.
            ctrl.AutoGenerateColumns = False
            ctrl.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            ctrl.CssPostfix = "BlackGlass"
            ' Rows are keyed by the version row's ID, not TaskID. The query yields one row per
            ' task, so this key is unique within the grid.
            ctrl.KeyFieldName = "ID"
            Me.__BuildControl__control2(ctrl.Columns)
            Me.__BuildControl__control13(ctrl.Images)
            Me.__BuildControl__control14(ctrl.Styles)
            Return ctrl
        End Function

        ''' <summary>
        ''' Error label, hidden at build with text "Error Message". It renders nothing until made
        ''' visible.
        ''' </summary>
        Private Function __BuildControllblError() As Global.DevExpress.Web.ASPxEditors.ASPxLabel
            Dim ctrl As Global.DevExpress.Web.ASPxEditors.ASPxLabel = New Global.DevExpress.Web.ASPxEditors.ASPxLabel()
            Me.lblError = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblError"
            ctrl.Text = "Error Message"
            ctrl.Visible = False
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds the master page's placeholder content. Controls and markup are added in the exact
        ''' order they must render, so moving a call moves that output.
        ''' </summary>
        Private Sub __BuildControlContent1(ByVal __ctrl As Global.System.Web.UI.Control)
            Dim __ctrl1 As SqlDataSource
            Dim __ctrl2 As Global.DevExpress.Web.ASPxEditors.ASPxLabel
            Dim __ctrl3 As Global.DevExpress.Web.ASPxEditors.ASPxHyperLink
            Dim __ctrl4 As Global.DevExpress.Web.ASPxEditors.ASPxTextBox
            Dim __ctrl5 As Global.DevExpress.Web.ASPxEditors.ASPxButton
            Dim __ctrl6 As Global.DevExpress.Web.ASPxEditors.ASPxLabel
            Dim __ctrl7 As Global.DevExpress.Web.ASPxGridView.ASPxGridView
            Dim __ctrl8 As Global.DevExpress.Web.ASPxEditors.ASPxLabel
            Dim __parser As IParserAccessor = __ctrl
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            __ctrl1 = Me.__BuildControldsTasks()
            __parser.AddParsedSubObject(__ctrl1)
            ' Markup taken from the string resource, 952 characters from offset 0. The next
            ' resource chunk starts at offset 952, where this one ends.
            __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 952, True))
            __ctrl2 = Me.__BuildControllblLogin()
            __parser.AddParsedSubObject(__ctrl2)
            ' Closes the heading cell and opens the right-aligned cell that holds the help link.
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                </td>" & vbCrLf & "                                                <td align=""right"">" & vbCrLf & "                                                    "))
            __ctrl3 = Me.__BuildControlhlHelp()
            __parser.AddParsedSubObject(__ctrl3)
            ' Resource markup of length 1065 starting at offset 952. It lies between the help link
            ' and the text box.
            __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(952, 1065, True))
            __ctrl4 = Me.__BuildControltbTaskID()
            __parser.AddParsedSubObject(__ctrl4)
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                    <td align=""left"" colspan=""1"" valign=""top"" width=""300"">" & vbCrLf & "                                        "))
            __ctrl5 = Me.__BuildControlbtnOpen()
            __parser.AddParsedSubObject(__ctrl5)
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td colspan=""3"" align=""center"">" & vbCrLf & "                                        "))
            __ctrl6 = Me.__BuildControllblSearch()
            __parser.AddParsedSubObject(__ctrl6)
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                            </table>" & vbCrLf & "                            "))
            __ctrl7 = Me.__BuildControlgrTasks()
            __parser.AddParsedSubObject(__ctrl7)
            ' Closes the nested layout tables before the error label, so that label renders below
            ' the whole layout.
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        </td>" & vbCrLf & "                    </tr>" & vbCrLf & "                </table>" & vbCrLf & "            </td>" & vbCrLf & "        </tr>" & vbCrLf & "    </table>" & vbCrLf & "    "))
            __ctrl8 = Me.__BuildControllblError()
            __parser.AddParsedSubObject(__ctrl8)
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        End Sub

        ''' <summary>
        ''' The master page file must be set before the content template is registered and the page
        ''' builds its tree.
        ''' </summary>
        Private Sub __BuildControlTree(ByVal __ctrl As search_aspx)
            __ctrl.MasterPageFile = "~/Main.master"
            Me.InitializeCulture()
            ' The placeholder name must match a ContentPlaceHolder in Main.master. The content is
            ' built only when the master instantiates this template.
            Me.AddContentTemplate("ContentPlaceHolder1", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControlContent1)))
            Dim __parser As IParserAccessor = __ctrl
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        End Sub

        ''' <summary>
        ''' The string resource pointer is set before the tree is built, because the resource-based
        ''' literals read it while being created.
        ''' </summary>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.SetStringResourcePointer(search_aspx.__stringResource, 0)
            Me.__BuildControlTree(Me)
            ' Ties this instance to the four files listed in the constructor.
            Me.AddWrappedFileDependencies(search_aspx.__fileDependencies)
            ' Turns on request validation for this request's input collections as they are read.
            Me.Request.ValidateInput()
        End Sub

        ''' <summary>
        ''' Fixed value, so every instance of this type reports the same one.
        ''' </summary>
        Public Overrides Function GetTypeHashCode() As Integer
            Return 684085945
        End Function

        ''' <summary>
        ''' Passes the request straight to the base page.
        ''' </summary>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
