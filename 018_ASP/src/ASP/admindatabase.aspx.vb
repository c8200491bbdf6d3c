' Builds the control tree for the backup and restore admin page on top of the AdminDatabase base
' class, whose fields each builder assigns so the base class can reach the controls. The framework
' calls FrameworkInitialize, which points the page at a shared string resource and then runs
' __BuildControlTree. That method sets the master page and registers a content template whose
' builder, __BuildControlContent1, lays out the title, help link, Back Up button, backups grid,
' upload row and acknowledgement label in markup order. The grid's three columns use item
' templates, and their link and buttons take per-row values from the "BackUp" field during data
' binding. Shared fields cache the string resource and file dependencies so that only the first
' constructed instance loads them.
Namespace ASP

    <System.Runtime.CompilerServices.CompilerGlobalScope()> _
    Public Class admindatabase_aspx
        Inherits Global.AdminDatabase
        Implements System.Web.IHttpHandler

        ''' <summary>
        ''' All instances share this field and the two below. It stays False until the first
        ''' constructor run has filled the two caches, and while it is False each new instance
        ''' reloads them.
        ''' </summary>
        Private Shared __initialized As Boolean

        ''' <summary>
        ''' Raw literal markup store. FrameworkInitialize hands it to SetStringResourcePointer so
        ''' that the resource-based literal controls can read slices of it.
        ''' </summary>
        Private Shared __stringResource As Object

        ''' <summary>
        ''' Wrapped form of the four dependency paths. Each instance adds it in FrameworkInitialize,
        ''' so changes to the page, its master page or their code files are tracked.
        ''' </summary>
        Private Shared __fileDependencies As Object

        ''' <summary>
        ''' Sets per-instance state on every construction, fills the shared caches only on the
        ''' first, and raises the script timeout for this request.
        ''' </summary>
        Public Sub New()
            Dim dependencies() As String
            ' AppRelativeVirtualPath is instance state, so it is assigned outside the once-only
            ' block.
            Me.AppRelativeVirtualPath = "~/AdminDatabase.aspx"
            If (Global.ASP.admindatabase_aspx.__initialized = False) Then
                Global.ASP.admindatabase_aspx.__stringResource = Me.ReadStringResource()
                ' New String(3) allocates four slots, indexes 0 to 3, one for each path below.
                dependencies = New String(3) {}
                dependencies(0) = "~/AdminDatabase.aspx"
                dependencies(1) = "~/Main.master"
                dependencies(2) = "~/Main.master.vb"
                dependencies(3) = "~/AdminDatabase.aspx.vb"
                ' Wrapped once here and then reused by every later instance through the shared
                ' field.
                Global.ASP.admindatabase_aspx.__fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                Global.ASP.admindatabase_aspx.__initialized = True
            End If
            ' ScriptTimeout is measured in seconds, so 30000000 is about 347 days (30000000 /
            ' 86400), which keeps the request time limit from ending long-running work on this
            ' page.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' False means handlers are not attached to page events by method name, so any
        ''' Page_Load-style handler in the base class must be wired explicitly.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Page heading label, stored in the base class field lblTitle, with a fixed 11 point bold
        ''' font.
        ''' </summary>
        Private Function __BuildControllblTitle() As Global.DevExpress.Web.ASPxEditors.ASPxLabel
            Dim __ctrl As Global.DevExpress.Web.ASPxEditors.ASPxLabel
            __ctrl = New Global.DevExpress.Web.ASPxEditors.ASPxLabel()
            Me.lblTitle = __ctrl
            __ctrl.TemplateControl = Me
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "lblTitle"
            ' VB string literals do not treat the backslash as an escape, so it renders exactly as
            ' typed between the two words.
            __ctrl.Text = "Options \ BackUp Restore"
            __ctrl.Font.Size = New System.Web.UI.WebControls.FontUnit(New System.Web.UI.WebControls.Unit(11, System.Web.UI.WebControls.UnitType.Point))
            __ctrl.Font.Bold = True
            Return __ctrl
        End Function

        ''' <summary>
        ''' Help link with fixed text and address. Target _blank makes it open in a new browser
        ''' window.
        ''' </summary>
        Private Function __BuildControlhlHelp() As Global.DevExpress.Web.ASPxEditors.ASPxHyperLink
            Dim __ctrl As Global.DevExpress.Web.ASPxEditors.ASPxHyperLink
            __ctrl = New Global.DevExpress.Web.ASPxEditors.ASPxHyperLink()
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
        ''' Back Up button exposed as btnBackUp. AutoPostBack True makes a click post the form back
        ''' so a server-side handler can respond.
        ''' </summary>
        Private Function __BuildControlbtnBackUp() As Global.DevExpress.Web.ASPxEditors.ASPxButton
            Dim __ctrl As Global.DevExpress.Web.ASPxEditors.ASPxButton
            __ctrl = New Global.DevExpress.Web.ASPxEditors.ASPxButton()
            Me.btnBackUp = __ctrl
            __ctrl.TemplateControl = Me
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "btnBackUp"
            __ctrl.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            __ctrl.CssPostfix = "BlackGlass"
            __ctrl.Text = "Back Up"
            __ctrl.AutoPostBack = True
            __ctrl.Width = New System.Web.UI.WebControls.Unit(90, System.Web.UI.WebControls.UnitType.Pixel)
            Return __ctrl
        End Function

        ''' <summary>
        ''' Link for each grid row. The (3, 2) sizes mean three static strings and two data-bound
        ''' strings, rendered alternately as static 0, bound 0, static 1, bound 1, static 2, which
        ''' forms an anchor whose href and text are filled in per row.
        ''' </summary>
        Private Function __BuildControl__control5() As System.Web.UI.DataBoundLiteralControl
            Dim __ctrl As System.Web.UI.DataBoundLiteralControl
            __ctrl = New System.Web.UI.DataBoundLiteralControl(3, 2)
            __ctrl.TemplateControl = Me
            __ctrl.SetStaticString(0, vbCrLf & "                                            <a href='")
            __ctrl.SetStaticString(1, "'>" & vbCrLf & "                                                ")
            __ctrl.SetStaticString(2, vbCrLf & "                                            </a>" & vbCrLf & "                                        ")
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBind__control5
            Return __ctrl
        End Function

        ''' <summary>
        ''' Runs as each row's link is bound. Me.Eval reads that row's BackUp value, CStr turns it
        ''' into text and Path.GetFileName drops any directory part. A value of
        ''' D:\Data\BackUp\db_1.bak therefore gives href Downloads/BackUp/db_1.bak and link text
        ''' db_1.bak. A DBNull field value makes CStr throw InvalidCastException.
        ''' </summary>
        Public Sub __DataBind__control5(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim __ctrl As System.Web.UI.DataBoundLiteralControl
            __ctrl = CType(sender, System.Web.UI.DataBoundLiteralControl)
            Dim Container As Global.DevExpress.Web.ASPxGridView.GridViewDataItemTemplateContainer
            Container = CType(__ctrl.BindingContainer, Global.DevExpress.Web.ASPxGridView.GridViewDataItemTemplateContainer)
            __ctrl.SetDataBoundString(0, System.Convert.ToString("Downloads/BackUp/" & System.IO.Path.GetFileName(CStr(Me.Eval("BackUp"))), System.Globalization.CultureInfo.CurrentCulture))
            __ctrl.SetDataBoundString(1, System.Convert.ToString(System.IO.Path.GetFileName(CStr(Me.Eval("BackUp"))), System.Globalization.CultureInfo.CurrentCulture))
        End Sub

        ''' <summary>
        ''' Template body for the first column. It runs once per row and adds a fresh link control
        ''' to that row's container.
        ''' </summary>
        Private Sub __BuildControl__control4(ByVal __ctrl As System.Web.UI.Control)
            Dim __parser As System.Web.UI.IParserAccessor = CType(__ctrl, System.Web.UI.IParserAccessor)
            __parser.AddParsedSubObject(Me.__BuildControl__control5())
        End Sub

        ''' <summary>
        ''' First displayed column (VisibleIndex 0), tied to the BackUp field. Its DataItemTemplate
        ''' replaces the plain text cell with the link from __BuildControl__control5.
        ''' </summary>
        Private Function __BuildControl__control3() As Global.DevExpress.Web.ASPxGridView.GridViewDataTextColumn
            Dim __ctrl As Global.DevExpress.Web.ASPxGridView.GridViewDataTextColumn
            __ctrl = New Global.DevExpress.Web.ASPxGridView.GridViewDataTextColumn()
            ' CompiledTemplateBuilder calls __BuildControl__control4 each time the grid
            ' instantiates the template for a row.
            __ctrl.DataItemTemplate = New System.Web.UI.CompiledTemplateBuilder(New System.Web.UI.BuildTemplateMethod(AddressOf Me.__BuildControl__control4))
            __ctrl.FieldName = "BackUp"
            __ctrl.VisibleIndex = 0
            __ctrl.Width = New System.Web.UI.WebControls.Unit(500, System.Web.UI.WebControls.UnitType.Pixel)
            Return __ctrl
        End Function

        ''' <summary>
        ''' Restore button placed in each row. Every row gets its own instance, and its post target
        ''' is set only when that instance is data-bound.
        ''' </summary>
        Private Function __BuildControl__control8() As Global.DevExpress.Web.ASPxEditors.ASPxButton
            Dim __ctrl As Global.DevExpress.Web.ASPxEditors.ASPxButton
            __ctrl = New Global.DevExpress.Web.ASPxEditors.ASPxButton()
            __ctrl.TemplateControl = Me
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "btnRestore"
            __ctrl.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            __ctrl.CssPostfix = "BlackGlass"
            __ctrl.Text = "Restore"
            __ctrl.Width = New System.Web.UI.WebControls.Unit(70, System.Web.UI.WebControls.UnitType.Pixel)
            __ctrl.AutoPostBack = True
            ' DataBinding fires separately for each row's button, so each button ends up with a
            ' target for its own row's file.
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control8
            Return __ctrl
        End Function

        ''' <summary>
        ''' Makes the button post to AdminDatabase.aspx with a Restore query value holding the row's
        ''' file name. For BackUp = D:\Data\BackUp\db_1.bak the target becomes
        ''' AdminDatabase.aspx?Restore=db_1.bak. As with the link, a DBNull value makes CStr throw.
        ''' </summary>
        Public Sub __DataBinding__control8(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim __ctrl As Global.DevExpress.Web.ASPxEditors.ASPxButton
            __ctrl = CType(sender, Global.DevExpress.Web.ASPxEditors.ASPxButton)
            Dim Container As Global.DevExpress.Web.ASPxGridView.GridViewDataItemTemplateContainer
            Container = CType(__ctrl.BindingContainer, Global.DevExpress.Web.ASPxGridView.GridViewDataItemTemplateContainer)
            __ctrl.PostBackUrl = System.Convert.ToString("AdminDatabase.aspx?Restore=" & System.IO.Path.GetFileName(CStr(Me.Eval("BackUp"))), System.Globalization.CultureInfo.CurrentCulture)
        End Sub

        ''' <summary>
        ''' Template body for the second column. It holds the Restore button between whitespace
        ''' literals that keep the rendered markup indented.
        ''' </summary>
        Private Sub __BuildControl__control7(ByVal __ctrl As System.Web.UI.Control)
            Dim __parser As System.Web.UI.IParserAccessor = CType(__ctrl, System.Web.UI.IParserAccessor)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                            "))
            __parser.AddParsedSubObject(Me.__BuildControl__control8())
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                        "))
        End Sub

        ''' <summary>
        ''' Second displayed column (VisibleIndex 1), captioned # and 20 pixels wide. It has no
        ''' FieldName and only hosts the per-row Restore button.
        ''' </summary>
        Private Function __BuildControl__control6() As Global.DevExpress.Web.ASPxGridView.GridViewDataTextColumn
            Dim __ctrl As Global.DevExpress.Web.ASPxGridView.GridViewDataTextColumn
            __ctrl = New Global.DevExpress.Web.ASPxGridView.GridViewDataTextColumn()
            __ctrl.DataItemTemplate = New System.Web.UI.CompiledTemplateBuilder(New System.Web.UI.BuildTemplateMethod(AddressOf Me.__BuildControl__control7))
            __ctrl.Caption = "#"
            __ctrl.VisibleIndex = 1
            __ctrl.Width = New System.Web.UI.WebControls.Unit(20, System.Web.UI.WebControls.UnitType.Pixel)
            Return __ctrl
        End Function

        ''' <summary>
        ''' Per-row Delete button, built the same way as the Restore button but with its own
        ''' data-binding handler.
        ''' </summary>
        Private Function __BuildControl__control11() As Global.DevExpress.Web.ASPxEditors.ASPxButton
            Dim __ctrl As Global.DevExpress.Web.ASPxEditors.ASPxButton
            __ctrl = New Global.DevExpress.Web.ASPxEditors.ASPxButton()
            __ctrl.TemplateControl = Me
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "btnDelete"
            __ctrl.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            __ctrl.CssPostfix = "BlackGlass"
            __ctrl.Text = "Delete"
            __ctrl.Width = New System.Web.UI.WebControls.Unit(70, System.Web.UI.WebControls.UnitType.Pixel)
            __ctrl.AutoPostBack = True
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control11
            Return __ctrl
        End Function

        ''' <summary>
        ''' Same pattern as the Restore binding but with a Delete query value, so db_1.bak yields
        ''' AdminDatabase.aspx?Delete=db_1.bak.
        ''' </summary>
        Public Sub __DataBinding__control11(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim __ctrl As Global.DevExpress.Web.ASPxEditors.ASPxButton
            __ctrl = CType(sender, Global.DevExpress.Web.ASPxEditors.ASPxButton)
            Dim Container As Global.DevExpress.Web.ASPxGridView.GridViewDataItemTemplateContainer
            Container = CType(__ctrl.BindingContainer, Global.DevExpress.Web.ASPxGridView.GridViewDataItemTemplateContainer)
            __ctrl.PostBackUrl = System.Convert.ToString("AdminDatabase.aspx?Delete=" & System.IO.Path.GetFileName(CStr(Me.Eval("BackUp"))), System.Globalization.CultureInfo.CurrentCulture)
        End Sub

        ''' <summary>
        ''' Template body for the third column, holding the Delete button between whitespace
        ''' literals.
        ''' </summary>
        Private Sub __BuildControl__control10(ByVal __ctrl As System.Web.UI.Control)
            Dim __parser As System.Web.UI.IParserAccessor = CType(__ctrl, System.Web.UI.IParserAccessor)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                            "))
            __parser.AddParsedSubObject(Me.__BuildControl__control11())
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                        "))
        End Sub

        ''' <summary>
        ''' Third displayed column (VisibleIndex 2), also captioned # and not tied to a field.
        ''' </summary>
        Private Function __BuildControl__control9() As Global.DevExpress.Web.ASPxGridView.GridViewDataTextColumn
            Dim __ctrl As Global.DevExpress.Web.ASPxGridView.GridViewDataTextColumn
            __ctrl = New Global.DevExpress.Web.ASPxGridView.GridViewDataTextColumn()
            __ctrl.DataItemTemplate = New System.Web.UI.CompiledTemplateBuilder(New System.Web.UI.BuildTemplateMethod(AddressOf Me.__BuildControl__control10))
            __ctrl.Caption = "#"
            __ctrl.VisibleIndex = 2
            __ctrl.Width = New System.Web.UI.WebControls.Unit(20, System.Web.UI.WebControls.UnitType.Pixel)
            Return __ctrl
        End Function

        ''' <summary>
        ''' Adds the columns in link, Restore, Delete order. The VisibleIndex values 0, 1 and 2 set
        ''' the displayed order, so changing those values reorders the grid without touching this
        ''' list.
        ''' </summary>
        Private Sub __BuildControl__control2(ByVal __ctrl As Global.DevExpress.Web.ASPxGridView.GridViewColumnCollection)
            Dim __ctrl1 As Global.DevExpress.Web.ASPxGridView.GridViewDataTextColumn
            __ctrl1 = Me.__BuildControl__control3()
            __ctrl.Add(__ctrl1)
            __ctrl1 = Me.__BuildControl__control6()
            __ctrl.Add(__ctrl1)
            __ctrl1 = Me.__BuildControl__control9()
            __ctrl.Add(__ctrl1)
        End Sub

        ''' <summary>
        ''' Theme image folder for the grid, using the same BlackGlass path pattern as the buttons
        ''' and styles.
        ''' </summary>
        Private Sub __BuildControl__control12(ByVal __ctrl As Global.DevExpress.Web.ASPxGridView.GridViewImages)
            __ctrl.ImageFolder = "~/App_Themes/BlackGlass/{0}/"
        End Sub

        ''' <summary>
        ''' Five pixels between header text and header images, including the sort indicator.
        ''' </summary>
        Private Sub __BuildControl__control14(ByVal __ctrl As Global.DevExpress.Web.ASPxGridView.GridViewHeaderStyle)
            __ctrl.ImageSpacing = New System.Web.UI.WebControls.Unit(5, System.Web.UI.WebControls.UnitType.Pixel)
            __ctrl.SortingImageSpacing = New System.Web.UI.WebControls.Unit(5, System.Web.UI.WebControls.UnitType.Pixel)
        End Sub

        ''' <summary>
        ''' Applies the theme stylesheet to the grid's styles, then sets the header sub-style
        ''' through __BuildControl__control14.
        ''' </summary>
        Private Sub __BuildControl__control13(ByVal __ctrl As Global.DevExpress.Web.ASPxGridView.GridViewStyles)
            __ctrl.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            __ctrl.CssPostfix = "BlackGlass"
            Me.__BuildControl__control14(__ctrl.Header)
        End Sub

        ''' <summary>
        ''' Backups grid, exposed as grBackUps. No data source is set here, so rows appear only
        ''' after code supplies data and binds the grid.
        ''' </summary>
        Private Function __BuildControlgrBackUps() As Global.DevExpress.Web.ASPxGridView.ASPxGridView
            Dim __ctrl As Global.DevExpress.Web.ASPxGridView.ASPxGridView
            __ctrl = New Global.DevExpress.Web.ASPxGridView.ASPxGridView()
            Me.grBackUps = __ctrl
            __ctrl.TemplateControl = Me
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "grBackUps"
            ' With automatic columns off, only the three columns added below are shown, whatever
            ' other fields the data carries.
            __ctrl.AutoGenerateColumns = False
            __ctrl.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            __ctrl.CssPostfix = "BlackGlass"
            __ctrl.Width = New System.Web.UI.WebControls.Unit(400, System.Web.UI.WebControls.UnitType.Pixel)
            Me.__BuildControl__control2(__ctrl.Columns)
            Me.__BuildControl__control12(__ctrl.Images)
            Me.__BuildControl__control13(__ctrl.Styles)
            Return __ctrl
        End Function

        ''' <summary>
        ''' One cell, 30 high, containing a horizontal rule that separates the grid from the upload
        ''' section below.
        ''' </summary>
        Private Function __BuildControl__control18() As System.Web.UI.HtmlControls.HtmlTableCell
            Dim __ctrl As System.Web.UI.HtmlControls.HtmlTableCell
            __ctrl = New System.Web.UI.HtmlControls.HtmlTableCell("td")
            __ctrl.Height = "30"
            Dim __parser As System.Web.UI.IParserAccessor = CType(__ctrl, System.Web.UI.IParserAccessor)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                        <hr />" & vbCrLf & "                                        " & vbCrLf & "                                    "))
            Return __ctrl
        End Function

        ''' <summary>
        ''' Puts the rule cell into its row.
        ''' </summary>
        Private Sub __BuildControl__control17(ByVal __ctrl As System.Web.UI.HtmlControls.HtmlTableCellCollection)
            Dim __ctrl1 As System.Web.UI.HtmlControls.HtmlTableCell
            __ctrl1 = Me.__BuildControl__control18()
            __ctrl.Add(__ctrl1)
        End Sub

        ''' <summary>
        ''' Table row that wraps the rule cell.
        ''' </summary>
        Private Function __BuildControl__control16() As System.Web.UI.HtmlControls.HtmlTableRow
            Dim __ctrl As System.Web.UI.HtmlControls.HtmlTableRow
            __ctrl = New System.Web.UI.HtmlControls.HtmlTableRow()
            Me.__BuildControl__control17(__ctrl.Cells)
            Return __ctrl
        End Function

        ''' <summary>
        ''' Adds the single row to the tblDown table.
        ''' </summary>
        Private Sub __BuildControl__control15(ByVal __ctrl As System.Web.UI.HtmlControls.HtmlTableRowCollection)
            Dim __ctrl1 As System.Web.UI.HtmlControls.HtmlTableRow
            __ctrl1 = Me.__BuildControl__control16()
            __ctrl.Add(__ctrl1)
        End Sub

        ''' <summary>
        ''' Full-width server table, exposed as tblDown, holding only the separator row.
        ''' </summary>
        Private Function __BuildControltblDown() As System.Web.UI.HtmlControls.HtmlTable
            Dim __ctrl As System.Web.UI.HtmlControls.HtmlTable
            __ctrl = New System.Web.UI.HtmlControls.HtmlTable()
            Me.tblDown = __ctrl
            __ctrl.TemplateControl = Me
            __ctrl.ID = "tblDown"
            __ctrl.Width = "100%"
            Me.__BuildControl__control15(__ctrl.Rows)
            Return __ctrl
        End Function

        ''' <summary>
        ''' Caption for the upload section. Its text is fixed here.
        ''' </summary>
        Private Function __BuildControllblSubTitle() As Global.DevExpress.Web.ASPxEditors.ASPxLabel
            Dim __ctrl As Global.DevExpress.Web.ASPxEditors.ASPxLabel
            __ctrl = New Global.DevExpress.Web.ASPxEditors.ASPxLabel()
            Me.lblSubTitle = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "lblSubTitle"
            __ctrl.Text = "Upload a backup"
            Return __ctrl
        End Function

        ''' <summary>
        ''' Cell 30 high and 200 wide that holds the upload caption between whitespace literals.
        ''' </summary>
        Private Function __BuildControl__control22() As System.Web.UI.HtmlControls.HtmlTableCell
            Dim __ctrl As System.Web.UI.HtmlControls.HtmlTableCell
            __ctrl = New System.Web.UI.HtmlControls.HtmlTableCell("td")
            __ctrl.Height = "30"
            __ctrl.Width = "200"
            Dim __parser As System.Web.UI.IParserAccessor = CType(__ctrl, System.Web.UI.IParserAccessor)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                        "))
            __parser.AddParsedSubObject(Me.__BuildControllblSubTitle())
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                    "))
            Return __ctrl
        End Function

        ''' <summary>
        ''' Puts the caption cell into its row.
        ''' </summary>
        Private Sub __BuildControl__control21(ByVal __ctrl As System.Web.UI.HtmlControls.HtmlTableCellCollection)
            Dim __ctrl1 As System.Web.UI.HtmlControls.HtmlTableCell
            __ctrl1 = Me.__BuildControl__control22()
            __ctrl.Add(__ctrl1)
        End Sub

        ''' <summary>
        ''' Table row that wraps the caption cell.
        ''' </summary>
        Private Function __BuildControl__control20() As System.Web.UI.HtmlControls.HtmlTableRow
            Dim __ctrl As System.Web.UI.HtmlControls.HtmlTableRow
            __ctrl = New System.Web.UI.HtmlControls.HtmlTableRow()
            Me.__BuildControl__control21(__ctrl.Cells)
            Return __ctrl
        End Function

        ''' <summary>
        ''' Adds the single caption row to Table1.
        ''' </summary>
        Private Sub __BuildControl__control19(ByVal __ctrl As System.Web.UI.HtmlControls.HtmlTableRowCollection)
            Dim __ctrl1 As System.Web.UI.HtmlControls.HtmlTableRow
            __ctrl1 = Me.__BuildControl__control20()
            __ctrl.Add(__ctrl1)
        End Sub

        ''' <summary>
        ''' Full-width server table, exposed as Table1, holding only the caption row.
        ''' </summary>
        Private Function __BuildControlTable1() As System.Web.UI.HtmlControls.HtmlTable
            Dim __ctrl As System.Web.UI.HtmlControls.HtmlTable
            __ctrl = New System.Web.UI.HtmlControls.HtmlTable()
            Me.Table1 = __ctrl
            __ctrl.TemplateControl = Me
            __ctrl.ID = "Table1"
            __ctrl.Width = "100%"
            Me.__BuildControl__control19(__ctrl.Rows)
            Return __ctrl
        End Function

        ''' <summary>
        ''' Standard file input for choosing a backup to upload. The FileUpload field lets page code
        ''' read the posted file.
        ''' </summary>
        Private Function __BuildControlFileUpload() As System.Web.UI.WebControls.FileUpload
            Dim __ctrl As System.Web.UI.WebControls.FileUpload
            __ctrl = New System.Web.UI.WebControls.FileUpload()
            Me.FileUpload = __ctrl
            __ctrl.TemplateControl = Me
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "FileUpload"
            __ctrl.Height = New System.Web.UI.WebControls.Unit(22, System.Web.UI.WebControls.UnitType.Pixel)
            Return __ctrl
        End Function

        ''' <summary>
        ''' Upload button placed beside the file input in the same plain table row.
        ''' </summary>
        Private Function __BuildControlbtnUploadBackUp() As Global.DevExpress.Web.ASPxEditors.ASPxButton
            Dim __ctrl As Global.DevExpress.Web.ASPxEditors.ASPxButton
            __ctrl = New Global.DevExpress.Web.ASPxEditors.ASPxButton()
            Me.btnUploadBackUp = __ctrl
            __ctrl.TemplateControl = Me
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "btnUploadBackUp"
            __ctrl.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            __ctrl.CssPostfix = "BlackGlass"
            __ctrl.Text = "Upload"
            Return __ctrl
        End Function

        ''' <summary>
        ''' Label exposed as lblAcnowledge. No Text is set here, so it renders empty until code
        ''' assigns one.
        ''' </summary>
        Private Function __BuildControllblAcnowledge() As Global.DevExpress.Web.ASPxEditors.ASPxLabel
            Dim __ctrl As Global.DevExpress.Web.ASPxEditors.ASPxLabel
            __ctrl = New Global.DevExpress.Web.ASPxEditors.ASPxLabel()
            Me.lblAcnowledge = __ctrl
            __ctrl.TemplateControl = Me
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "lblAcnowledge"
            __ctrl.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            __ctrl.CssPostfix = "BlackGlass"
            Return __ctrl
        End Function

        ''' <summary>
        ''' Fills the ContentPlaceHolder1 region. Literals and controls are added strictly in markup
        ''' order, so reordering these calls changes the rendered HTML and can split its table tags.
        ''' The first resource literal reads 965 characters from offset 0. The second starts at
        ''' offset 965 and spans 984 characters, ending at offset 1948.
        ''' </summary>
        Private Sub __BuildControlContent1(ByVal __ctrl As System.Web.UI.Control)
            Dim __parser As System.Web.UI.IParserAccessor = CType(__ctrl, System.Web.UI.IParserAccessor)
            __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 965, True))
            __parser.AddParsedSubObject(Me.__BuildControllblTitle())
            ' Ends the title cell and opens a right-aligned cell, so the help link sits opposite
            ' the heading.
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                                </td>" & vbCrLf & "                                                <td align=""right"">" & vbCrLf & "                                                    "))
            __parser.AddParsedSubObject(Me.__BuildControlhlHelp())
            __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(965, 984, True))
            __parser.AddParsedSubObject(Me.__BuildControlbtnBackUp())
            ' Ends the header table. The &nbsp; adds a gap before the grid.
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                            </table>" & vbCrLf & "                            &nbsp;" & vbCrLf & "                            "))
            __parser.AddParsedSubObject(Me.__BuildControlgrBackUps())
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                            "))
            __parser.AddParsedSubObject(Me.__BuildControltblDown())
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                            "))
            __parser.AddParsedSubObject(Me.__BuildControlTable1())
            ' Plain table holding the file input and the upload button side by side in two 100
            ' pixel cells.
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                            <table>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td style=""width: 100px"" valign=""top"">" & vbCrLf & "                                        "))
            __parser.AddParsedSubObject(Me.__BuildControlFileUpload())
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl("</td>" & vbCrLf & "                                    <td style=""width: 100px"">" & vbCrLf & "                                        "))
            __parser.AddParsedSubObject(Me.__BuildControlbtnUploadBackUp())
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                            </table>" & vbCrLf & "                            "))
            __parser.AddParsedSubObject(Me.__BuildControllblAcnowledge())
            ' Final literal, which closes the remaining cells, rows and tables of the content
            ' region after the acknowledgement label.
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                            <br />" & vbCrLf & "                        </td>" & vbCrLf & "                    </tr>" & vbCrLf & "                </table>" & vbCrLf & "            </td>" & vbCrLf & "            " & vbCrLf & "        </tr>" & vbCrLf & "    </table>" & vbCrLf))
        End Sub

        ''' <summary>
        ''' Sets the master page first, then registers the content template under the master's
        ''' placeholder name. The page's only direct child is a line-break literal, because all
        ''' visible content lives in the template.
        ''' </summary>
        Private Sub __BuildControlTree(ByVal __ctrl As Global.ASP.admindatabase_aspx)
            __ctrl.MasterPageFile = "~/Main.master"
            ' Called here so that culture settings take effect before any control is built.
            Me.InitializeCulture()
            Me.AddContentTemplate("ContentPlaceHolder1", New System.Web.UI.CompiledTemplateBuilder(New System.Web.UI.BuildTemplateMethod(AddressOf Me.__BuildControlContent1)))
            Dim __parser As System.Web.UI.IParserAccessor = CType(__ctrl, System.Web.UI.IParserAccessor)
            __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf))
        End Sub

        ''' <summary>
        ''' Order matters. The string resource pointer must be set before the tree is built, because
        ''' the resource-based literals in __BuildControlContent1 read from it. Dependencies are
        ''' added after the tree. ValidateInput turns on request validation for form, query string
        ''' and cookie values that are read later.
        ''' </summary>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.SetStringResourcePointer(Global.ASP.admindatabase_aspx.__stringResource, 0)
            Me.__BuildControlTree(Me)
            Me.AddWrappedFileDependencies(Global.ASP.admindatabase_aspx.__fileDependencies)
            Me.Request.ValidateInput()
        End Sub

        ''' <summary>
        ''' Fixed value that identifies this page type to the page framework.
        ''' </summary>
        Public Overrides Function GetTypeHashCode() As Integer
            Return 626804347
        End Function

        ''' <summary>
        ''' Passes the request straight to the base page's processing pipeline.
        ''' </summary>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace

Namespace __ASP

    ''' <summary>
    ''' Factory whose only other member creates the page. The private constructor prevents
    ''' instances, so it is used only through its shared method.
    ''' </summary>
    Friend Class FastObjectFactory_app_web_admindatabase_aspx_cdcab7d2

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Returns a new page on each call. Because of the shared fields, only the first page ever
        ''' created loads the resource and dependency caches.
        ''' </summary>
        Public Shared Function Create_ASP_admindatabase_aspx() As Object
            Return New Global.ASP.admindatabase_aspx()
        End Function
    End Class
End Namespace
