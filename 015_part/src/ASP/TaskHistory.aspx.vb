Imports System.Collections.Specialized
Imports System.Globalization
Imports System.Web.Compilation
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports DevExpress.Web.ASPxEditors
Imports DevExpress.Web.ASPxGridView
Imports DevExpress.Web.ASPxPopupControl

' Compiled page class of TaskHistory.aspx, written from its markup.
Namespace ASP
    ''' <summary>
    ''' Serves "~/TaskHistory.aspx" on top of TaskHistory, inside Main.master's ContentPlaceHolder1.
    ''' It shows the task's summary in dvEdit and its history log in a grid, where each Event link
    ''' opens a popup with the full comment.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()> _
    Public Class taskhistory_aspx
        Inherits Global.TaskHistory
        Implements System.Web.IHttpHandler

        ''' <summary>
        ''' Filled once by the first constructor run and reused by every later instance in the
        ''' application domain.
        ''' </summary>
        Private Shared __initialized As Boolean
        Private Shared __stringResource As Object
        Private Shared __fileDependencies As Object

        Public Sub New()
            Me.AppRelativeVirtualPath = "~/TaskHistory.aspx"
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                __fileDependencies = GetWrappedFileDependencies(New String() {"~/TaskHistory.aspx", "~/Main.master", "~/Main.master.vb", "~/TaskHistory.aspx.vb"})
                __initialized = True
            End If
            ' The timeout is in seconds and is set again on each construction.
            Server.ScriptTimeout = 30000000
        End Sub

        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                ' Page_ methods are not wired by name, so the base class must wire its own
                ' handlers.
                Return False
            End Get
        End Property

        Private Function __BuildControldsHistory() As SqlDataSource
            Dim dataSource As New SqlDataSource()
            ' Assigned first, so the page's dsHistory field refers to this instance.
            dsHistory = dataSource
            dataSource.TemplateControl = Me
            dataSource.ID = "dsHistory"
            ' Returns log rows with the author's name as Who and ShortComment for the grid's
            ' preview row. There is no WHERE clause here; the filtering parameters come from
            ' Page_Load, as the comment below says.
            dataSource.SelectCommand = "SELECT     HistoryLog.ID, HistoryLog.TaskID, HistoryLog.LogText, " & vbCrLf & _
                "HistoryLog.LogDate, HistoryLog.Comment, (Substring(HistoryLog.Comment, 0, 150) ) as ShortComment, HistoryLog.TaskVer, Tasks.CreatedByID," & vbCrLf & _
                "FirstName + ' ' + LastName as Who" & vbCrLf & _
                "FROM         HistoryLog , Tasks, Users"
            ' Page_Load adds the select parameters on every request: Mono 6.8 restores them from view state broken (a NullReferenceException on select).
            dataSource.EnableViewState = False
            ' Uses the same configured connection as dsTasks.
            dataSource.ConnectionString = Convert.ToString(ConnectionStringsExpressionBuilder.GetConnectionString("IssueTrackingConnectionString"), CultureInfo.CurrentCulture)
            Return dataSource
        End Function

        Private Function __BuildControldsTasks() As SqlDataSource
            Dim dataSource As New SqlDataSource()
            dsTasks = dataSource
            dataSource.TemplateControl = Me
            dataSource.ID = "dsTasks"
            dataSource.OldValuesParameterFormatString = "original_{0}"
            ' AssignedTo is built as the first name, a space and the last name, and the
            ' "AssignedTo" label field binds to that alias.
            dataSource.SelectCommand = "SELECT Tasks.ID, Tasks.TaskID, Tasks.VerID, Tasks.Title, Tasks.StatusID, Tasks.CreatedByID, Tasks.Date, Tasks.Description, Tasks.StartDate, Tasks.EndDate, Users.FirstName + ' ' + Users.LastName AS AssignedTo FROM Tasks INNER JOIN Users ON Tasks.AssignedToID = Users.ID"
            ' Like dsHistory, this keeps no view state, so its parameters come only from the
            ' current request.
            dataSource.EnableViewState = False
            dataSource.ConnectionString = Convert.ToString(ConnectionStringsExpressionBuilder.GetConnectionString("IssueTrackingConnectionString"), CultureInfo.CurrentCulture)
            Return dataSource
        End Function

        Private Function __BuildControllblLogin() As ASPxLabel
            Dim label As New ASPxLabel()
            lblLogin = label
            label.TemplateControl = Me
            ' The skin is applied first and explicit values are set after, so those values take
            ' precedence over it.
            label.ApplyStyleSheetSkin(Me)
            label.ID = "lblLogin"
            label.Text = "Tasks \ History"
            label.Font.Size = New FontUnit(New Unit(11.0, UnitType.Point))
            label.Font.Bold = True
            Return label
        End Function

        Private Function __BuildControlhlHelp() As ASPxHyperLink
            Dim link As New ASPxHyperLink()
            hlHelp = link
            link.TemplateControl = Me
            link.ApplyStyleSheetSkin(Me)
            link.ID = "hlHelp"
            link.NavigateUrl = "http://www.itm-vendor.example/Products/ITM/Documentation.aspx"
            ' Opens the help page in a new window.
            link.Target = "_blank"
            link.Text = "Online Help"
            Return link
        End Function

        ' A label field of dvEdit bound to one column; a page handler given also binds it and the label writes HTML.
        Private Function __BuildControlLabelField(ByVal id As String, ByVal column As String, ByVal header As String, Optional ByVal dataBinding As EventHandler = Nothing) As TemplateField
            Dim field As New TemplateField()
            ' Build creates the label with ID id, and extract finds it again by that id and
            ' returns the label's Text keyed by column. A template that was never instantiated
            ' gives an empty dictionary.
            field.EditItemTemplate = New CompiledBindableTemplateBuilder(
                Sub(container As Control)
                    Dim label As New ASPxLabel()
                    label.TemplateControl = Me
                    label.ApplyStyleSheetSkin(Me)
                    label.ID = id
                    AddHandler label.DataBinding, Sub(sender As Object, e As EventArgs)
                                                      ' Eval takes column from the current item. A
                                                      ' database null gives "", and with no data item the
                                                      ' Text is left unchanged.
                                                      If Me.Page.GetDataItem() IsNot Nothing Then label.Text = Convert.ToString(Me.Eval(column), CultureInfo.CurrentCulture)
                                                  End Sub
                    ' The page handler is added after the default one, so it may replace Text.
                    ' EncodeHtml False then renders that text as markup.
                    If dataBinding IsNot Nothing Then
                        label.EncodeHtml = False
                        AddHandler label.DataBinding, dataBinding
                    End If
                    CType(container, IParserAccessor).AddParsedSubObject(label)
                End Sub,
                Function(container As Control) As IOrderedDictionary
                    Dim values As New OrderedDictionary()
                    Dim label As ASPxLabel = CType(container.FindControl(id), ASPxLabel)
                    If label IsNot Nothing Then values(column) = label.Text
                    Return values
                End Function)
            field.SortExpression = column
            ' Appends a non-breaking space so the header keeps a gap from its value.
            field.HeaderText = header & ChrW(160)
            field.HeaderStyle.Width = New Unit(100.0, UnitType.Pixel)
            field.HeaderStyle.HorizontalAlign = HorizontalAlign.Right
            field.HeaderStyle.VerticalAlign = VerticalAlign.Top
            Return field
        End Function

        Private Sub __BuildControlSeparator(ByVal __ctrl As Control)
            ' The literal text comes from the string resource at offset 0 with length 6, so it
            ' needs the pointer set in FrameworkInitialize.
            CType(__ctrl, IParserAccessor).AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 6, True))
        End Sub

        Private Function __BuildControldvEdit() As DetailsView
            Dim detailsView As New DetailsView()
            dvEdit = detailsView
            detailsView.TemplateControl = Me
            detailsView.ApplyStyleSheetSkin(Me)
            detailsView.ID = "dvEdit"
            detailsView.AutoGenerateRows = False
            detailsView.BorderStyle = BorderStyle.None
            detailsView.BorderWidth = New Unit(0.0, UnitType.Pixel)
            detailsView.DataKeyNames = New String() {"ID"}
            detailsView.DataSourceID = "dsTasks"
            ' Edit as the default mode makes the DetailsView use each field's EditItemTemplate.
            detailsView.DefaultMode = DetailsViewMode.Edit
            detailsView.Font.Size = New FontUnit(New Unit(8.0, UnitType.Point))
            detailsView.GridLines = GridLines.None
            detailsView.Height = New Unit(100.0, UnitType.Pixel)
            detailsView.Width = New Unit(100.0, UnitType.Percentage)
            detailsView.Fields.Add(__BuildControlLabelField("lblTaskID", "TaskID", "Task ID:"))
            ' InsertVisible False hides the TaskID row only in Insert mode, which this view does
            ' not start in.
            detailsView.Fields(0).InsertVisible = False
            detailsView.Fields.Add(__BuildControlLabelField("lblAssignedTo", "AssignedTo", "Current Owner:"))
            detailsView.Fields.Add(__BuildControlLabelField("lblTitle", "Title", "Title:"))
            ' Only Description has a page handler, so only its label can render markup.
            detailsView.Fields.Add(__BuildControlLabelField("lblDescription", "Description", "Description:", AddressOf lblDescription_DataBinding))
            Dim separator As New TemplateField()
            separator.EditItemTemplate = New CompiledBindableTemplateBuilder(AddressOf __BuildControlSeparator, Nothing)
            separator.HeaderText = "Separator"
            separator.SortExpression = "Separator"
            ' The header text "Separator" is set, but ShowHeader False keeps it from showing.
            separator.ShowHeader = False
            detailsView.Fields.Add(separator)
            Return detailsView
        End Function

        ' The Event column's link: the comment with names resolved goes to the popup, the log text is shown.
        Private Sub __BuildControlEventTemplate(ByVal __ctrl As Control)
            ' Three static strings around two bound strings render as static0, bound0, static1,
            ' bound1, static2. A row therefore becomes <a href="#" onclick="OnMoreInfoClick(this,
            ' 'COMMENT');"> followed by LOGTEXT and </a>.
            Dim literal As New DataBoundLiteralControl(3, 2)
            literal.SetStaticString(0, vbCrLf & "<a href=""#"" onclick=""OnMoreInfoClick(this, '")
            literal.SetStaticString(1, "');"">" & vbCrLf)
            literal.SetStaticString(2, vbCrLf & "</a>" & vbCrLf)
            AddHandler literal.DataBinding, AddressOf __DataBindingEventTemplate
            CType(__ctrl, IParserAccessor).AddParsedSubObject(literal)
        End Sub

        Public Sub __DataBindingEventTemplate(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            ' The calls run from the inside out. The SQLexec.GetName result is HTML-encoded, each
            ' line feed becomes "<br>" and carriage returns are dropped; the text is then escaped
            ' for a single-quoted script string and finally for an HTML attribute, which matches
            ' where it lands: a script argument inside onclick. So "a\r\nb" reaches
            ' OnMoreInfoClick as "a<br>b".
            target.SetDataBoundString(0, Convert.ToString(HttpUtility.HtmlAttributeEncode(HttpUtility.JavaScriptStringEncode(HttpUtility.HtmlEncode(SQLexec.GetName(Eval("Comment"))).Replace(vbLf, "<br>").Replace(vbCr, ""))), CultureInfo.CurrentCulture))
            ' LogText is written without encoding as the link text.
            target.SetDataBoundString(1, Convert.ToString(Eval("LogText"), CultureInfo.CurrentCulture))
        End Sub

        Private Sub __BuildControlPreviewTemplate(ByVal __ctrl As Control)
            ' Two static strings around one bound string: a line break, the formatted
            ' ShortComment, then another line break.
            Dim literal As New DataBoundLiteralControl(2, 1)
            literal.SetStaticString(0, vbCrLf)
            literal.SetStaticString(1, vbCrLf)
            AddHandler literal.DataBinding, AddressOf __DataBindingPreviewTemplate
            CType(__ctrl, IParserAccessor).AddParsedSubObject(literal)
        End Sub

        Public Sub __DataBindingPreviewTemplate(ByVal sender As Object, ByVal e As EventArgs)
            ' Whatever TaskHistory.FormatExtension returns is written as is, with no HTML encoding
            ' here.
            CType(sender, DataBoundLiteralControl).SetDataBoundString(0, Convert.ToString(TaskHistory.FormatExtension(Eval("ShortComment")), CultureInfo.CurrentCulture))
        End Sub

        ''' <summary>
        ''' Sets the four common column properties and returns the same column object, so callers
        ''' can add type-specific settings.
        ''' </summary>
        Private Function __BuildControlColumn(ByVal column As GridViewDataColumn, ByVal caption As String, ByVal fieldName As String, ByVal visible As Boolean, ByVal visibleIndex As Integer) As GridViewDataColumn
            column.Caption = caption
            column.FieldName = fieldName
            column.Visible = visible
            column.VisibleIndex = visibleIndex
            Return column
        End Function

        Private Function __BuildControlASPxGridView1() As ASPxGridView
            Dim grid As New ASPxGridView()
            ASPxGridView1 = grid
            grid.TemplateControl = Me
            grid.ApplyStyleSheetSkin(Me)
            grid.ID = "ASPxGridView1"
            ' Client script can reach the grid as "grid".
            grid.ClientInstanceName = "grid"
            grid.AutoGenerateColumns = False
            grid.DataSourceID = "dsHistory"
            grid.Width = New Unit(100.0, UnitType.Percentage)
            grid.KeyFieldName = "ID"
            ' The preview row enabled below is drawn by the PreviewRow template set at the end of
            ' this method, which passes ShortComment through FormatExtension.
            grid.PreviewFieldName = "ShortComment"
            grid.Settings.ShowPreview = True
            ' The key column ID is hidden, read only and left out of the edit form; KeyFieldName
            ' refers to it.
            Dim id As GridViewDataColumn = __BuildControlColumn(New GridViewDataTextColumn(), Nothing, "ID", False, 0)
            id.ReadOnly = True
            id.EditFormSettings.Visible = DevExpress.Web.ASPxClasses.DefaultBoolean.False
            grid.Columns.Add(id)
            grid.Columns.Add(__BuildControlColumn(New GridViewDataTextColumn(), Nothing, "TaskID", False, 0))
            ' The visible columns appear in VisibleIndex order: Who at 0, When at 1 and Event at
            ' 2.
            grid.Columns.Add(__BuildControlColumn(New GridViewDataTextColumn(), "Who", "Who", True, 0))
            Dim logDate As New GridViewDataDateColumn()
            ' Shows the day before the month, then two spaces, then the time in 24-hour form.
            logDate.PropertiesDateEdit.DisplayFormatString = "dd/MM/yyyy  HH:mm"
            logDate.PropertiesDateEdit.EditFormat = EditFormat.DateTime
            grid.Columns.Add(__BuildControlColumn(logDate, "When", "LogDate", True, 1))
            Dim logText As GridViewDataColumn = __BuildControlColumn(New GridViewDataTextColumn(), "Event", "LogText", True, 2)
            ' The Event cell shows the link built by __BuildControlEventTemplate instead of the
            ' plain LogText.
            logText.DataItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlEventTemplate))
            grid.Columns.Add(logText)
            ' The Comment column stays hidden; users see the full text only through the Event
            ' link's popup.
            grid.Columns.Add(__BuildControlColumn(New GridViewDataTextColumn(), "Event Details", "Comment", False, 2))
            grid.Templates.PreviewRow = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlPreviewTemplate))
            Return grid
        End Function

        Private Function __BuildControlpopup() As ASPxPopupControl
            Dim control As New ASPxPopupControl()
            Me.popup = control
            control.TemplateControl = Me
            control.ApplyStyleSheetSkin(Me)
            control.ID = "popup"
            ' The script written by __RenderContent1 calls popup.ShowAtElement, so this client
            ' name and EnableClientSideAPI must stay as they are.
            control.ClientInstanceName = "popup"
            control.EnableClientSideAPI = True
            control.AllowDragging = True
            control.Width = New Unit(300.0, UnitType.Pixel)
            ' The popup appears outside the clicked link, to its right.
            control.PopupHorizontalAlign = PopupHorizontalAlign.OutsideRight
            control.HeaderText = "Coment"
            Dim label As New ASPxLabel()
            edAddress = label
            label.TemplateControl = Me
            label.ApplyStyleSheetSkin(Me)
            label.ID = "edAddress"
            ' The script fills this label through edAddress.SetText, so its client name must
            ' match.
            label.ClientInstanceName = "edAddress"
            label.Width = New Unit(100.0, UnitType.Percentage)
            label.EnableClientSideAPI = True
            ' This label is the popup's only content.
            control.Controls.Add(label)
            Return control
        End Function

        Private Sub __BuildControlContent1(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            ' The order of addition fixes Controls indices: 0 dsHistory, 1 dsTasks, 2 lblLogin, 3
            ' hlHelp, 4 dvEdit, 5 the grid and 6 the popup. __RenderContent1 renders indices 2 to
            ' 6 by these positions.
            parser.AddParsedSubObject(__BuildControldsHistory())
            parser.AddParsedSubObject(__BuildControldsTasks())
            parser.AddParsedSubObject(__BuildControllblLogin())
            parser.AddParsedSubObject(__BuildControlhlHelp())
            parser.AddParsedSubObject(__BuildControldvEdit())
            parser.AddParsedSubObject(__BuildControlASPxGridView1())
            parser.AddParsedSubObject(__BuildControlpopup())
            ' The container now renders through __RenderContent1 instead of rendering its children
            ' in order.
            __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf __RenderContent1))
        End Sub

        Private Sub __RenderContent1(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
            Me.WriteUTF8ResourceString(__w, 6, 36, True)
            ' Writes the session's "ID" value as it is; nothing is written when it is missing.
            __w.Write(Session("ID"))
            Me.WriteUTF8ResourceString(__w, 42, 28, True)
            parameterContainer.Controls(2).RenderControl(__w)
            __w.Write("</td><td align=""right"">")
            parameterContainer.Controls(3).RenderControl(__w)
            Me.WriteUTF8ResourceString(__w, 70, 31, True)
            parameterContainer.Controls(4).RenderControl(__w)
            ' The grid follows dvEdit in the same cell, before the tables close.
            parameterContainer.Controls(5).RenderControl(__w)
            __w.Write("</td></tr></table></td></tr></table>" & vbCrLf)
            ' The popup is rendered after the tables close, and the script that drives it follows.
            parameterContainer.Controls(6).RenderControl(__w)
            ' OnMoreInfoClick is the target of the Event links built in __BuildControlEventTemplate.
            __w.Write(vbCrLf & "<script type=""text/javascript"">" & vbCrLf & "function OnMoreInfoClick(element, comment) {" & vbCrLf & "    edAddress.SetText(comment);" & vbCrLf & "    popup.ShowAtElement(element);" & vbCrLf & "}" & vbCrLf & "</script>" & vbCrLf)
        End Sub

        Private Sub __BuildControlTree(ByVal __ctrl As taskhistory_aspx)
            ' Set before the placeholder's content template is added.
            __ctrl.MasterPageFile = "~/Main.master"
            InitializeCulture()
            ' The content is built by __BuildControlContent1 when the master instantiates
            ' ContentPlaceHolder1.
            AddContentTemplate("ContentPlaceHolder1", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlContent1)))
            CType(__ctrl, IParserAccessor).AddParsedSubObject(New LiteralControl(vbCrLf))
        End Sub

        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            ' This must come before any control is built, because the separator literal and the
            ' render writes read this resource.
            Me.SetStringResourcePointer(__stringResource, 0)
            __BuildControlTree(Me)
            AddWrappedFileDependencies(__fileDependencies)
            ' Enables request validation; values are checked when they are first read.
            Request.ValidateInput()
        End Sub

        Public Overrides Function GetTypeHashCode() As Integer
            ' A page-specific constant for view state validation, different from TaskClose's.
            Return 1250711015
        End Function

        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
