Imports System.Collections.Specialized
Imports System.Globalization
Imports System.Web.Compilation
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports DevExpress.Web.ASPxEditors

' Compiled page class of TaskClose.aspx, whose markup is lost: written from what TaskClose.aspx.vb uses.
Namespace ASP
    ''' <summary>
    ''' Serves "~/TaskClose.aspx" on top of the TaskClose class. It builds every control in code,
    ''' places them in Main.master's ContentPlaceHolder1 and renders them between fixed HTML taken
    ''' from a shared string resource.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()> _
    Public Class taskclose_aspx
        Inherits Global.TaskClose
        Implements System.Web.IHttpHandler

        ''' <summary>
        ''' These are shared by every instance in the application domain. The first constructor run
        ''' reads the string resource and file dependencies, and later instances reuse them.
        ''' </summary>
        Private Shared __initialized As Boolean
        Private Shared __stringResource As Object
        Private Shared __fileDependencies As Object

        Public Sub New()
            Me.AppRelativeVirtualPath = "~/TaskClose.aspx"
            ' Only the first instance does the reads below. The flag is set last, after both
            ' values are stored.
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                __fileDependencies = GetWrappedFileDependencies(New String() {"~/TaskClose.aspx", "~/Main.master", "~/Main.master.vb", "~/TaskClose.aspx.vb"})
                __initialized = True
            End If
            ' ScriptTimeout is in seconds, and this value is applied on every construction, not
            ' only the first.
            Server.ScriptTimeout = 30000000
        End Sub

        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                ' Returning False stops ASP.NET from binding Page_Load or other Page_ methods by
                ' name, so handlers in the base class run only if they are wired explicitly.
                Return False
            End Get
        End Property

        Private Function __BuildControldsTasks() As SqlDataSource
            Dim dataSource As New SqlDataSource()
            ' The new control is stored in the page's dsTasks field before it is configured, so
            ' the page's own code works with this same instance.
            dsTasks = dataSource
            dataSource.TemplateControl = Me
            dataSource.ID = "dsTasks"
            ' Any parameter for an old value is named from its column, so ID becomes original_ID.
            dataSource.OldValuesParameterFormatString = "original_{0}"
            ' There is no WHERE clause here. AssignedTo joins the owner's first and last name with
            ' one space, so "Ann" and "Lee" give "Ann Lee", and the "AssignedTo" label field binds
            ' to this alias.
            dataSource.SelectCommand = "SELECT Tasks.ID, Tasks.TaskID, Tasks.VerID, Tasks.Title, Tasks.StatusID, Tasks.CreatedByID, Tasks.Date, Tasks.Description, Tasks.StartDate, Tasks.EndDate, Users.FirstName + ' ' + Users.LastName AS AssignedTo FROM Tasks INNER JOIN Users ON Tasks.AssignedToID = Users.ID"
            ' Mono 6.8's SqlDataSourceView.LoadViewState throws on postback after Page_Load added parameters; touching them here avoids it.
            dataSource.SelectParameters.Clear()
            ' Reads the named entry from the connection strings configuration; dsStatus uses the
            ' same entry.
            dataSource.ConnectionString = Convert.ToString(ConnectionStringsExpressionBuilder.GetConnectionString("IssueTrackingConnectionString"), CultureInfo.CurrentCulture)
            Return dataSource
        End Function

        Private Function __BuildControldsStatus() As SqlDataSource
            Dim dataSource As New SqlDataSource()
            dsStatus = dataSource
            dataSource.TemplateControl = Me
            dataSource.ID = "dsStatus"
            ' Limits the status list to one project; the parameter below supplies @ProjectID.
            dataSource.SelectCommand = "SELECT * FROM [TaskStatuses] WHERE ProjectID = @ProjectID"
            ' Reads Session("ProjectID") when the select runs. When that entry is missing the
            ' default "1" is used, so the statuses of project 1 are listed.
            Dim parameter As New SessionParameter()
            parameter.DefaultValue = "1"
            parameter.Name = "ProjectID"
            parameter.SessionField = "ProjectID"
            dataSource.SelectParameters.Add(parameter)
            dataSource.ConnectionString = Convert.ToString(ConnectionStringsExpressionBuilder.GetConnectionString("IssueTrackingConnectionString"), CultureInfo.CurrentCulture)
            Return dataSource
        End Function

        Private Function __BuildControllblLogin() As ASPxLabel
            Dim label As New ASPxLabel()
            lblLogin = label
            label.TemplateControl = Me
            ' The skin is applied before the properties below are set, so those explicit values
            ' take precedence over it.
            label.ApplyStyleSheetSkin(Me)
            label.ID = "lblLogin"
            ' VB strings do not escape the backslash, so the text appears exactly as written.
            label.Text = "Tasks \ Close"
            label.Font.Size = New FontUnit(New Unit(11.0, UnitType.Point))
            label.Font.Bold = True
            Return label
        End Function

        Private Function __BuildControlhlHelp() As ASPxHyperLink
            Dim link As New ASPxHyperLink()
            hlHelp = link
            link.TemplateControl = Me
            link.ApplyStyleSheetSkin(Me)
            ' Opens the help page in a new browser window.
            link.Target = "_blank"
            link.ID = "hlHelp"
            link.NavigateUrl = "http://www.vendor.example/Products/ITM/Documentation.aspx"
            link.Text = "Online Help"
            Return link
        End Function

        ' A label field of dvEdit bound to one column; a page handler given also binds it and the label writes HTML.
        Private Function __BuildControlLabelField(ByVal id As String, ByVal column As String, ByVal header As String, Optional ByVal dataBinding As EventHandler = Nothing) As TemplateField
            Dim field As New TemplateField()
            ' Build and extract work as a pair: build creates the label with ID id, and extract
            ' finds it again by that same id. Both must keep using id.
            field.EditItemTemplate = New CompiledBindableTemplateBuilder(
                Sub(container As Control)
                    Dim label As New ASPxLabel()
                    label.TemplateControl = Me
                    label.ApplyStyleSheetSkin(Me)
                    label.ID = id
                    AddHandler label.DataBinding, Sub(sender As Object, e As EventArgs)
                                                      ' Eval reads column from the current data item. With
                                                      ' no data item the text stays unchanged, and a
                                                      ' database null becomes "" through Convert.ToString.
                                                      If Me.Page.GetDataItem() IsNot Nothing Then label.Text = Convert.ToString(Me.Eval(column), CultureInfo.CurrentCulture)
                                                  End Sub
                    ' A given handler is added after the default one, so it runs second and can
                    ' replace the text just set. EncodeHtml False lets that replacement render as
                    ' markup, as for Description.
                    If dataBinding IsNot Nothing Then
                        label.EncodeHtml = False
                        AddHandler label.DataBinding, dataBinding
                    End If
                    CType(container, IParserAccessor).AddParsedSubObject(label)
                End Sub,
                Function(container As Control) As IOrderedDictionary
                    Dim values As New OrderedDictionary()
                    ' If the template was never instantiated, FindControl returns Nothing and the
                    ' dictionary stays empty. Otherwise the label's current Text is returned under
                    ' the column name, and after a page handler that text may differ from the raw
                    ' column value.
                    Dim label As ASPxLabel = CType(container.FindControl(id), ASPxLabel)
                    If label IsNot Nothing Then values(column) = label.Text
                    Return values
                End Function)
            ' Sorting by this field uses the column name.
            field.SortExpression = column
            ' ChrW(160) is a non-breaking space, so "Title:" keeps a gap before the value cell
            ' that HTML will not collapse.
            field.HeaderText = header & ChrW(160)
            field.HeaderStyle.Width = New Unit(100.0, UnitType.Pixel)
            ' Headers are aligned right and top, beside values that may run over several lines.
            field.HeaderStyle.HorizontalAlign = HorizontalAlign.Right
            field.HeaderStyle.VerticalAlign = VerticalAlign.Top
            Return field
        End Function

        Private Sub __BuildControlSeparator(ByVal __ctrl As Control)
            ' Takes its literal text from the page's string resource at the given offset and
            ' length. This relies on SetStringResourcePointer in FrameworkInitialize having run
            ' before the template is built.
            CType(__ctrl, IParserAccessor).AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 6, True))
        End Sub

        Private Function __BuildControlcbStatus() As ASPxComboBox
            Dim comboBox As New ASPxComboBox()
            comboBox.TemplateControl = Me
            comboBox.ApplyStyleSheetSkin(Me)
            comboBox.ID = "cbStatus"
            ' Binds to dsStatus by ID, so the list holds the current project's statuses, showing
            ' Name and using ID as the value.
            comboBox.DataSourceID = "dsStatus"
            comboBox.TextField = "Name"
            comboBox.ValueField = "ID"
            ' Value is converted to Integer to match the StatusID that __DataBindingcbStatus
            ' assigns.
            comboBox.ValueType = GetType(Integer)
            ' Read only: the status selected from StatusID is shown but cannot be changed in the
            ' browser.
            comboBox.ReadOnly = True
            comboBox.Width = New Unit(200.0, UnitType.Pixel)
            AddHandler comboBox.DataBinding, AddressOf __DataBindingcbStatus
            Return comboBox
        End Function

        Public Sub __DataBindingcbStatus(ByVal sender As Object, ByVal e As EventArgs)
            ' Selects the item whose ID equals the current task's StatusID; this is skipped when
            ' there is no data item.
            If Me.Page.GetDataItem() IsNot Nothing Then CType(sender, ASPxComboBox).Value = Me.Eval("StatusID")
        End Sub

        Private Sub __BuildControlStatusTemplate(ByVal __ctrl As Control)
            CType(__ctrl, IParserAccessor).AddParsedSubObject(__BuildControlcbStatus())
        End Sub

        Public Function __ExtractValuesStatusTemplate(ByVal __container As Control) As IOrderedDictionary
            Dim values As New OrderedDictionary()
            Dim comboBox As ASPxComboBox = CType(__container.FindControl("cbStatus"), ASPxComboBox)
            ' The key matches the select's StatusID column, so two-way binding sees the combo's
            ' value under that name.
            If comboBox IsNot Nothing Then values("StatusID") = comboBox.Value
            Return values
        End Function

        Private Sub __BuildControlNotesTemplate(ByVal __ctrl As Control)
            Dim memo As New ASPxMemo()
            memo.TemplateControl = Me
            memo.ApplyStyleSheetSkin(Me)
            ' The memo is not stored in a page field, so code that needs the comment must find it
            ' by the ID "tbNotes". Its field passes no extract method, so the text is not among
            ' the extracted values.
            memo.ID = "tbNotes"
            memo.Width = New Unit(400.0, UnitType.Pixel)
            memo.Height = New Unit(103.0, UnitType.Pixel)
            CType(__ctrl, IParserAccessor).AddParsedSubObject(memo)
        End Sub

        Private Sub __BuildControlButtonTemplate(ByVal __ctrl As Control)
            Dim button As New ASPxButton()
            button.TemplateControl = Me
            button.ApplyStyleSheetSkin(Me)
            button.ID = "btnClose"
            button.Text = "Close"
            ' Clicking runs btnClose_Click of the base class.
            AddHandler button.Click, AddressOf btnClose_Click
            CType(__ctrl, IParserAccessor).AddParsedSubObject(button)
        End Sub

        Private Function __BuildControlField(ByVal header As String, ByVal build As BuildTemplateMethod, ByVal extract As ExtractTemplateValuesMethod) As TemplateField
            Dim field As New TemplateField()
            ' extract may be Nothing for fields that return no values.
            field.EditItemTemplate = New CompiledBindableTemplateBuilder(build, extract)
            field.HeaderText = header
            ' An empty header, as used for the separator and button rows, shows no header text.
            field.ShowHeader = header.Length > 0
            field.HeaderStyle.HorizontalAlign = HorizontalAlign.Right
            field.HeaderStyle.VerticalAlign = VerticalAlign.Top
            Return field
        End Function

        Private Function __BuildControldvEdit() As DetailsView
            Dim detailsView As New DetailsView()
            dvEdit = detailsView
            detailsView.TemplateControl = Me
            detailsView.ApplyStyleSheetSkin(Me)
            detailsView.Width = New Unit(100.0, UnitType.Percentage)
            detailsView.DataSourceID = "dsTasks"
            detailsView.ID = "dvEdit"
            detailsView.AutoGenerateRows = False
            ' ID is the row key of dvEdit.
            detailsView.DataKeyNames = New String() {"ID"}
            ' Edit is the default mode, which is why every field supplies only an
            ' EditItemTemplate.
            detailsView.DefaultMode = DetailsViewMode.Edit
            detailsView.GridLines = GridLines.None
            ' Rows appear top to bottom in the order the fields are added: four labels, a
            ' separator, status, comment and the Close button.
            detailsView.Fields.Add(__BuildControlLabelField("lblTaskID", "TaskID", "Task ID:"))
            detailsView.Fields.Add(__BuildControlLabelField("lblAssignedTo", "AssignedTo", "Current Owner:"))
            detailsView.Fields.Add(__BuildControlLabelField("lblTitle", "Title", "Title:"))
            detailsView.Fields.Add(__BuildControlLabelField("lblDescription", "Description", "Description:", AddressOf lblDescription_DataBinding))
            detailsView.Fields.Add(__BuildControlField("", AddressOf __BuildControlSeparator, Nothing))
            detailsView.Fields.Add(__BuildControlField("Current Status:" & ChrW(160), AddressOf __BuildControlStatusTemplate, AddressOf __ExtractValuesStatusTemplate))
            detailsView.Fields.Add(__BuildControlField("Comment:" & ChrW(160), AddressOf __BuildControlNotesTemplate, Nothing))
            detailsView.Fields.Add(__BuildControlField("", AddressOf __BuildControlButtonTemplate, Nothing))
            Return detailsView
        End Function

        Private Sub __BuildControlContent1(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            ' The order of addition fixes Controls indices 0 to 4. __RenderContent1 renders
            ' indices 2, 3 and 4 as lblLogin, hlHelp and dvEdit, so reordering these lines changes
            ' what is drawn. The two data sources are never rendered.
            parser.AddParsedSubObject(__BuildControldsTasks())
            parser.AddParsedSubObject(__BuildControldsStatus())
            parser.AddParsedSubObject(__BuildControllblLogin())
            parser.AddParsedSubObject(__BuildControlhlHelp())
            parser.AddParsedSubObject(__BuildControldvEdit())
            ' From here the container renders through __RenderContent1 instead of rendering its
            ' children in order.
            __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf __RenderContent1))
        End Sub

        Private Sub __RenderContent1(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
            ' Each resource write copies the given offset and length of the shared string
            ' resource. The hand-written closing tags further down must match what these slices
            ' open.
            Me.WriteUTF8ResourceString(__w, 6, 36, True)
            ' Writes the session's "ID" value as it is; when that entry is missing, nothing is
            ' written.
            __w.Write(Session("ID"))
            Me.WriteUTF8ResourceString(__w, 42, 28, True)
            parameterContainer.Controls(2).RenderControl(__w)
            __w.Write("</td><td align=""right"">")
            parameterContainer.Controls(3).RenderControl(__w)
            Me.WriteUTF8ResourceString(__w, 70, 31, True)
            parameterContainer.Controls(4).RenderControl(__w)
            __w.Write("</td></tr></table></td></tr></table>" & vbCrLf)
        End Sub

        Private Sub __BuildControlTree(ByVal __ctrl As taskclose_aspx)
            ' The master page must be set before content templates are added for its placeholder.
            __ctrl.MasterPageFile = "~/Main.master"
            InitializeCulture()
            ' The content is built when Main.master instantiates ContentPlaceHolder1, not at this
            ' point.
            AddContentTemplate("ContentPlaceHolder1", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlContent1)))
            CType(__ctrl, IParserAccessor).AddParsedSubObject(New LiteralControl(vbCrLf))
        End Sub

        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            ' This must run before any control build or render step that reads the string
            ' resource.
            Me.SetStringResourcePointer(__stringResource, 0)
            __BuildControlTree(Me)
            ' Changes to any of the four files listed in the constructor invalidate this page.
            AddWrappedFileDependencies(__fileDependencies)
            ' Enables request validation for this page; form, query string and cookie values are
            ' checked when they are first read.
            Request.ValidateInput()
        End Sub

        Public Overrides Function GetTypeHashCode() As Integer
            ' A fixed constant for this page's control tree that ASP.NET mixes into view state
            ' validation; TaskHistory returns a different one.
            Return 1250711012
        End Function

        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
