' Renders the active-sessions admin page on top of the AdminSession code-behind, placing its
' content inside the master page's ContentPlaceHolder1. The first constructor call fills the
' shared string resource and dependency list, and every instance reuses them. FrameworkInitialize
' points the page at that resource, then builds the tree through __BuildControlTree. That method
' registers __BuildControlContent1 as the placeholder template, which creates the data source,
' heading label, help link and grid in render order, with literal markup between them. The grid
' reaches its rows only through the data source's ID, so the two IDs must stay equal.
Namespace ASP

    <System.Runtime.CompilerServices.CompilerGlobalScope()> _
    Public Class adminsession_aspx
        Inherits Global.AdminSession
        Implements System.Web.IHttpHandler

        ''' <summary>
        ''' Guards the one-time setup of the two shared fields below. It is set only after both are
        ''' assigned, so later instances skip the block with both values already present.
        ''' </summary>
        Private Shared __initialized As Boolean

        ''' <summary>
        ''' Shared string resource that FrameworkInitialize hands to SetStringResourcePointer, so
        ''' that the resource-based literals in the content template can cut their markup out of it.
        ''' </summary>
        Private Shared __stringResource As Object

        ''' <summary>
        ''' Wrapped list of files this page depends on, built once and attached to each instance in
        ''' FrameworkInitialize.
        ''' </summary>
        Private Shared __fileDependencies As Object

        Public Sub New()
            MyBase.New()
            Me.AppRelativeVirtualPath = "~/AdminSession.aspx"
            If Not adminsession_aspx.__initialized Then
                adminsession_aspx.__stringResource = Me.ReadStringResource()
                ' In VB, dependencies(3) declares four slots, indexes 0 to 3, one for each file.
                Dim dependencies(3) As String
                dependencies(0) = "~/AdminSession.aspx"
                dependencies(1) = "~/Main.master"
                dependencies(2) = "~/Main.master.vb"
                dependencies(3) = "~/AdminSession.aspx.vb"
                adminsession_aspx.__fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                adminsession_aspx.__initialized = True
            End If
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' False stops the framework from wiring handlers by method name, so the code-behind must
        ''' attach its load handler with Handles, as Page_Load does.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        Private Function __BuildControl__control3() As System.Web.UI.WebControls.Parameter
            Dim __ctrl As New System.Web.UI.WebControls.Parameter()
            __ctrl.Name = "original_ID"
            __ctrl.Type = System.TypeCode.Int32
            Return __ctrl
        End Function

        Private Sub __BuildControl__control2(ByVal __ctrl As System.Web.UI.WebControls.ParameterCollection)
            Dim parameter1 As System.Web.UI.WebControls.Parameter = Me.__BuildControl__control3()
            __ctrl.Add(parameter1)
        End Sub

        Private Function __BuildControl__control5() As System.Web.UI.WebControls.Parameter
            Dim __ctrl As New System.Web.UI.WebControls.Parameter()
            __ctrl.Name = "Name"
            __ctrl.Type = System.TypeCode.String
            Return __ctrl
        End Function

        Private Function __BuildControl__control6() As System.Web.UI.WebControls.Parameter
            Dim __ctrl As New System.Web.UI.WebControls.Parameter()
            __ctrl.Name = "ProjectID"
            __ctrl.Type = System.TypeCode.Int32
            Return __ctrl
        End Function

        Private Function __BuildControl__control7() As System.Web.UI.WebControls.Parameter
            Dim __ctrl As New System.Web.UI.WebControls.Parameter()
            __ctrl.Name = "original_ID"
            __ctrl.Type = System.TypeCode.Int32
            Return __ctrl
        End Function

        ''' <summary>
        ''' Adds the update parameters in the order Name, ProjectID, original_ID. Each builder
        ''' returns a new Parameter, so no instance is shared with the insert or delete sets.
        ''' </summary>
        Private Sub __BuildControl__control4(ByVal __ctrl As System.Web.UI.WebControls.ParameterCollection)
            Dim parameter1 As System.Web.UI.WebControls.Parameter = Me.__BuildControl__control5()
            __ctrl.Add(parameter1)
            Dim parameter2 As System.Web.UI.WebControls.Parameter = Me.__BuildControl__control6()
            __ctrl.Add(parameter2)
            Dim parameter3 As System.Web.UI.WebControls.Parameter = Me.__BuildControl__control7()
            __ctrl.Add(parameter3)
        End Sub

        Private Function __BuildControl__control9() As System.Web.UI.WebControls.Parameter
            Dim __ctrl As New System.Web.UI.WebControls.Parameter()
            __ctrl.Name = "Name"
            __ctrl.Type = System.TypeCode.String
            Return __ctrl
        End Function

        Private Function __BuildControl__control10() As System.Web.UI.WebControls.Parameter
            Dim __ctrl As New System.Web.UI.WebControls.Parameter()
            __ctrl.Name = "ProjectID"
            __ctrl.Type = System.TypeCode.Int32
            Return __ctrl
        End Function

        ''' <summary>
        ''' The insert set has only Name and ProjectID because the insert command takes no key
        ''' value.
        ''' </summary>
        Private Sub __BuildControl__control8(ByVal __ctrl As System.Web.UI.WebControls.ParameterCollection)
            Dim parameter1 As System.Web.UI.WebControls.Parameter = Me.__BuildControl__control9()
            __ctrl.Add(parameter1)
            Dim parameter2 As System.Web.UI.WebControls.Parameter = Me.__BuildControl__control10()
            __ctrl.Add(parameter2)
        End Sub

        ''' <summary>
        ''' The field is assigned before configuration and the ID is set to dsSessions. The grid
        ''' finds this control by that ID alone, so renaming either side breaks the binding.
        ''' </summary>
        Private Function __BuildControldsSessions() As System.Web.UI.WebControls.SqlDataSource
            Dim __ctrl As New System.Web.UI.WebControls.SqlDataSource()
            Me.dsSessions = __ctrl
            __ctrl.TemplateControl = Me
            __ctrl.ID = "dsSessions"
            ' First and last name are joined with a space into Fullname, which the third grid
            ' column reads. The WHERE join keeps only sessions whose UserID matches a user row.
            __ctrl.SelectCommand = "SELECT Session.ID, Session.Timeout, (Users.FirstName + ' ' + Users.LastName) as Fullname FROM Session, Users WHERE Session.UserID = Users.ID"
            ' CompareAllValues makes updates and deletes pass the old value of every field as an
            ' original_ parameter, named with the format string set below.
            __ctrl.ConflictDetection = System.Web.UI.ConflictOptions.CompareAllValues
            __ctrl.DeleteCommand = "DELETE FROM [TaskStatuses] WHERE [ID] = @original_ID"
            __ctrl.InsertCommand = "INSERT INTO [TaskStatuses] ([Name], [ProjectID]) VALUES (@Name, @ProjectID)"
            __ctrl.OldValuesParameterFormatString = "original_{0}"
            __ctrl.UpdateCommand = "UPDATE [TaskStatuses] SET [Name] = @Name, [ProjectID] = @ProjectID WHERE [ID] = @original_ID"
            Me.__BuildControl__control2(__ctrl.DeleteParameters)
            Me.__BuildControl__control4(__ctrl.UpdateParameters)
            Me.__BuildControl__control8(__ctrl.InsertParameters)
            ' The connection string is looked up by name in configuration each time this data
            ' source is built.
            __ctrl.ConnectionString = System.Convert.ToString(System.Web.Compilation.ConnectionStringsExpressionBuilder.GetConnectionString("IssueTrackingConnectionString"), System.Globalization.CultureInfo.CurrentCulture)
            Return __ctrl
        End Function

        ''' <summary>
        ''' ApplyStyleSheetSkin runs before the explicit Text and Font values, so those values
        ''' override anything the skin sets. The label is the 11-point bold heading of the page.
        ''' </summary>
        Private Function __BuildControllblLogin() As DevExpress.Web.ASPxEditors.ASPxLabel
            Dim __ctrl As New DevExpress.Web.ASPxEditors.ASPxLabel()
            Me.lblLogin = __ctrl
            __ctrl.TemplateControl = Me
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "lblLogin"
            __ctrl.Text = "Active Sessions"
            __ctrl.Font.Size = New System.Web.UI.WebControls.FontUnit(New System.Web.UI.WebControls.Unit(11.0R, System.Web.UI.WebControls.UnitType.Point))
            __ctrl.Font.Bold = True
            Return __ctrl
        End Function

        ''' <summary>
        ''' The target _blank opens the help page in a new browser window, leaving the admin page in
        ''' place.
        ''' </summary>
        Private Function __BuildControlhlHelp() As DevExpress.Web.ASPxEditors.ASPxHyperLink
            Dim __ctrl As New DevExpress.Web.ASPxEditors.ASPxHyperLink()
            Me.hlHelp = __ctrl
            __ctrl.TemplateControl = Me
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.Target = "_blank"
            __ctrl.ID = "hlHelp"
            __ctrl.NavigateUrl = "http://www.vendor.example/Products/ITM/Documentation.aspx"
            __ctrl.Text = "Online Help"
            Return __ctrl
        End Function

        ''' <summary>
        ''' Name gives the key column an identifier that is separate from its displayed caption.
        ''' </summary>
        Private Function __BuildControl__control12() As DevExpress.Web.ASPxGridView.GridViewDataTextColumn
            Dim __ctrl As New DevExpress.Web.ASPxGridView.GridViewDataTextColumn()
            __ctrl.Caption = "Opened Sessios ID"
            __ctrl.FieldName = "ID"
            __ctrl.Name = "Session ID"
            __ctrl.VisibleIndex = 0
            Return __ctrl
        End Function

        ''' <summary>
        ''' Shows the day, abbreviated month and four-digit year separated by "/ ", then a 24-hour
        ''' time with seconds. The month abbreviation follows the current culture.
        ''' </summary>
        Private Sub __BuildControl__control14(ByVal __ctrl As DevExpress.Web.ASPxEditors.TextBoxProperties)
            __ctrl.DisplayFormatString = "dd/ MMM/ yyyy - HH:mm:ss"
        End Sub

        Private Function __BuildControl__control13() As DevExpress.Web.ASPxGridView.GridViewDataTextColumn
            Dim __ctrl As New DevExpress.Web.ASPxGridView.GridViewDataTextColumn()
            __ctrl.Caption = "Last Action in"
            __ctrl.FieldName = "Timeout"
            __ctrl.VisibleIndex = 1
            Me.__BuildControl__control14(__ctrl.PropertiesTextEdit)
            Return __ctrl
        End Function

        ''' <summary>
        ''' Marked read-only because Fullname is computed by the select query and has no table
        ''' column to write back to.
        ''' </summary>
        Private Function __BuildControl__control15() As DevExpress.Web.ASPxGridView.GridViewDataTextColumn
            Dim __ctrl As New DevExpress.Web.ASPxGridView.GridViewDataTextColumn()
            __ctrl.FieldName = "Fullname"
            __ctrl.ReadOnly = True
            __ctrl.VisibleIndex = 2
            Return __ctrl
        End Function

        ''' <summary>
        ''' Columns are added in the same order as their VisibleIndex values 0, 1 and 2.
        ''' </summary>
        Private Sub __BuildControl__control11(ByVal __ctrl As DevExpress.Web.ASPxGridView.GridViewColumnCollection)
            Dim column1 As DevExpress.Web.ASPxGridView.GridViewDataTextColumn = Me.__BuildControl__control12()
            __ctrl.Add(column1)
            Dim column2 As DevExpress.Web.ASPxGridView.GridViewDataTextColumn = Me.__BuildControl__control13()
            __ctrl.Add(column2)
            Dim column3 As DevExpress.Web.ASPxGridView.GridViewDataTextColumn = Me.__BuildControl__control15()
            __ctrl.Add(column3)
        End Sub

        ''' <summary>
        ''' Theme paths keep a {0} placeholder for the grid to expand. The grid's own CSS path and
        ''' postfix repeat the same BlackGlass values, so images and styles come from one theme.
        ''' </summary>
        Private Sub __BuildControl__control16(ByVal __ctrl As DevExpress.Web.ASPxGridView.GridViewImages)
            __ctrl.ImageFolder = "~/App_Themes/BlackGlass/{0}/"
        End Sub

        Private Sub __BuildControl__control18(ByVal __ctrl As DevExpress.Web.ASPxGridView.GridViewHeaderStyle)
            __ctrl.ImageSpacing = New System.Web.UI.WebControls.Unit(5.0R, System.Web.UI.WebControls.UnitType.Pixel)
            __ctrl.SortingImageSpacing = New System.Web.UI.WebControls.Unit(5.0R, System.Web.UI.WebControls.UnitType.Pixel)
        End Sub

        Private Sub __BuildControl__control17(ByVal __ctrl As DevExpress.Web.ASPxGridView.GridViewStyles)
            __ctrl.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            __ctrl.CssPostfix = "BlackGlass"
            Me.__BuildControl__control18(__ctrl.Header)
        End Sub

        Private Sub __BuildControl__control19(ByVal __ctrl As DevExpress.Web.ASPxGridView.ASPxGridViewPagerSettings)
            __ctrl.ShowSeparators = True
        End Sub

        ''' <summary>
        ''' AutoGenerateColumns is False, so only the three columns built in
        ''' __BuildControl__control11 appear. DataSourceID must equal the ID given in
        ''' __BuildControldsSessions, and that data source sits in the same content container.
        ''' </summary>
        Private Function __BuildControlgrSession() As DevExpress.Web.ASPxGridView.ASPxGridView
            Dim __ctrl As New DevExpress.Web.ASPxGridView.ASPxGridView()
            Me.grSession = __ctrl
            __ctrl.TemplateControl = Me
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "grSession"
            __ctrl.AutoGenerateColumns = False
            __ctrl.DataSourceID = "dsSessions"
            __ctrl.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            __ctrl.CssPostfix = "BlackGlass"
            __ctrl.Width = New System.Web.UI.WebControls.Unit(100.0R, System.Web.UI.WebControls.UnitType.Percentage)
            Me.__BuildControl__control11(__ctrl.Columns)
            Me.__BuildControl__control16(__ctrl.Images)
            Me.__BuildControl__control17(__ctrl.Styles)
            Me.__BuildControl__control19(__ctrl.SettingsPager)
            Return __ctrl
        End Function

        ''' <summary>
        ''' Controls render in the order they are added here, so the literal markup slices must stay
        ''' between the controls they wrap.
        ''' </summary>
        Private Sub __BuildControlContent1(ByVal __ctrl As System.Web.UI.Control)
            Dim dataSource As System.Web.UI.WebControls.SqlDataSource
            Dim label As DevExpress.Web.ASPxEditors.ASPxLabel
            Dim link As DevExpress.Web.ASPxEditors.ASPxHyperLink
            Dim grid As DevExpress.Web.ASPxGridView.ASPxGridView
            Dim __parser As System.Web.UI.IParserAccessor = __ctrl
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf))
            dataSource = Me.__BuildControldsSessions()
            __parser.AddParsedSubObject(dataSource)
            ' The resource slices are offset 0 with length 948, then 948 with 1090, ending at
            ' 2038, where the last 286-character slice starts. The three slices therefore run back
            ' to back through the resource.
            __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 948, True))
            label = Me.__BuildControllblLogin()
            __parser.AddParsedSubObject(label)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                                </td>" & vbCrLf & "                                                <td align=""right"">" & vbCrLf & "                                                    "))
            link = Me.__BuildControlhlHelp()
            __parser.AddParsedSubObject(link)
            __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(948, 1090, True))
            grid = Me.__BuildControlgrSession()
            __parser.AddParsedSubObject(grid)
            __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(2038, 286, True))
        End Sub

        ''' <summary>
        ''' MasterPageFile must be set this early, because the master page can no longer be changed
        ''' once PreInit has passed. The placeholder template is registered before the page's own
        ''' literal is added.
        ''' </summary>
        Private Sub __BuildControlTree(ByVal __ctrl As adminsession_aspx)
            __ctrl.MasterPageFile = "~/Main.master"
            __ctrl.Title = "Untitled Page"
            Me.InitializeCulture()
            Me.AddContentTemplate("ContentPlaceHolder1", New System.Web.UI.CompiledTemplateBuilder(New System.Web.UI.BuildTemplateMethod(AddressOf Me.__BuildControlContent1)))
            Dim __parser As System.Web.UI.IParserAccessor = __ctrl
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & vbCrLf))
        End Sub

        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            ' The resource pointer must be set before the tree is built, since the resource-based
            ' literals inside the content template read from it.
            Me.SetStringResourcePointer(adminsession_aspx.__stringResource, 0)
            Me.__BuildControlTree(Me)
            Me.AddWrappedFileDependencies(adminsession_aspx.__fileDependencies)
            ' Marks request values such as form fields and the query string for validation, which
            ' takes place when they are first read.
            Me.Request.ValidateInput()
        End Sub

        Public Overrides Function GetTypeHashCode() As Integer
            Return 2079801311
        End Function

        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
