' Builds the AdminMessages page, where one project message is edited at a time inside the
' Main.master layout. A project combo box, filled from the Projects table, posts back when the
' user changes it. Its integer value becomes the ProjectID filter of a Messages data source. A
' DetailsView fixed in edit mode shows that data source and sends Update commands back through it,
' using the original_ parameters for conflict checks. The controls are built in a fixed order: the
' string resource pointer is set in FrameworkInitialize before the tree is built, because the
' literal HTML between controls is sliced out of that resource.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace ASP

    ''' <summary>
    ''' Page handler class that extends the AdminMessages code-behind. It builds the declared
    ''' control tree in code, so the fields it assigns (dsMessages, dsProjects, lblTitle, hlHelp,
    ''' lblProjects, cbxProjects, dvEdit) are the ones the code-behind reads.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class adminmessages_aspx
        Inherits AdminMessages
        Implements System.Web.IHttpHandler

        ''' <summary>
        ''' Shared by every instance of the page. It is set once the first constructor has filled
        ''' the string resource and the file dependency list, so later requests reuse both.
        ''' </summary>
        Private Shared __initialized As Boolean

        ''' <summary>
        ''' Page text resource that CreateResourceBasedLiteralControl slices by start offset and
        ''' length. It must be loaded before FrameworkInitialize hands it to
        ''' SetStringResourcePointer.
        ''' </summary>
        Private Shared __stringResource As Object

        ''' <summary>
        ''' Wrapped list of the files this page depends on. FrameworkInitialize registers it on
        ''' every instance, so a change to any of these files invalidates the page.
        ''' </summary>
        Private Shared __fileDependencies As Object

        ''' <summary>
        ''' Sets the page's virtual path. On the first construction only, it also loads the shared
        ''' string resource and dependency list. The server script timeout is set on every
        ''' construction.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.AppRelativeVirtualPath = "~/AdminMessages.aspx"
            If Not adminmessages_aspx.__initialized Then
                adminmessages_aspx.__stringResource = Me.ReadStringResource()
                ' VB gives the upper bound here, so dependencies(3) holds four entries, indexes 0
                ' to 3: the markup, the master page, and both code-behind files.
                Dim dependencies(3) As String
                dependencies(0) = "~/AdminMessages.aspx"
                dependencies(1) = "~/Main.master"
                dependencies(2) = "~/Main.master.vb"
                dependencies(3) = "~/AdminMessages.aspx.vb"
                adminmessages_aspx.__fileDependencies = GetWrappedFileDependencies(dependencies)
                adminmessages_aspx.__initialized = True
            End If
            ' Raises the request execution time limit, in seconds, for each request that
            ' constructs this page. It applies only while debug compilation is off.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returns False, so page events such as Page_Load are not wired up by method name.
        ''' Handlers in the code-behind must be attached explicitly, for example with Handles
        ''' clauses.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        Private Function __BuildControl__control3() As ControlParameter
            Dim __ctrl As ControlParameter
            __ctrl = New ControlParameter()
            __ctrl.ControlID = "cbxProjects"
            ' Used when the combo box value is null, such as before the project list has bound.
            ' The filter then falls back to ProjectID 1.
            __ctrl.DefaultValue = "1"
            __ctrl.Name = "ProjectID"
            __ctrl.PropertyName = "Value"
            __ctrl.Type = System.TypeCode.Int32
            Return __ctrl
        End Function

        ''' <summary>
        ''' Fills dsMessages.SelectParameters with the single ProjectID control parameter.
        ''' </summary>
        Private Sub __BuildControl__control2(ByVal __ctrl As ParameterCollection)
            Dim __ctrl1 As ControlParameter = Me.__BuildControl__control3()
            __ctrl.Add(__ctrl1)
        End Sub

        ''' <summary>
        ''' First of the delete parameters. Their names follow OldValuesParameterFormatString
        ''' ("original_{0}"), so the data source fills them from the values the row held when it was
        ''' read, not from the edited values.
        ''' </summary>
        Private Function __BuildControl__control5() As Parameter
            Dim __ctrl As Parameter
            __ctrl = New Parameter()
            __ctrl.Name = "original_ID"
            __ctrl.Type = System.TypeCode.Int32
            Return __ctrl
        End Function

        Private Function __BuildControl__control6() As Parameter
            Dim __ctrl As Parameter
            __ctrl = New Parameter()
            __ctrl.Name = "original_Message"
            __ctrl.Type = System.TypeCode.String
            Return __ctrl
        End Function

        Private Function __BuildControl__control7() As Parameter
            Dim __ctrl As Parameter
            __ctrl = New Parameter()
            __ctrl.Name = "original_ProjectID"
            __ctrl.Type = System.TypeCode.Int32
            Return __ctrl
        End Function

        Private Function __BuildControl__control8() As Parameter
            Dim __ctrl As Parameter
            __ctrl = New Parameter()
            __ctrl.Name = "original_Active"
            __ctrl.Type = System.TypeCode.Boolean
            Return __ctrl
        End Function

        ''' <summary>
        ''' Adds the four original_ parameters in the same order as their placeholders in
        ''' DeleteCommand: ID, Message, ProjectID, Active.
        ''' </summary>
        Private Sub __BuildControl__control4(ByVal __ctrl As ParameterCollection)
            Dim __ctrl1 As Parameter = Me.__BuildControl__control5()
            __ctrl.Add(__ctrl1)
            Dim __ctrl2 As Parameter = Me.__BuildControl__control6()
            __ctrl.Add(__ctrl2)
            Dim __ctrl3 As Parameter = Me.__BuildControl__control7()
            __ctrl.Add(__ctrl3)
            Dim __ctrl4 As Parameter = Me.__BuildControl__control8()
            __ctrl.Add(__ctrl4)
        End Sub

        ''' <summary>
        ''' New-value update parameters. Message and Active come from the edit template extractors.
        ''' ProjectID is declared but the UPDATE statement does not set it.
        ''' </summary>
        Private Function __BuildControl__control10() As Parameter
            Dim __ctrl As Parameter
            __ctrl = New Parameter()
            __ctrl.Name = "Message"
            __ctrl.Type = System.TypeCode.String
            Return __ctrl
        End Function

        Private Function __BuildControl__control11() As Parameter
            Dim __ctrl As Parameter
            __ctrl = New Parameter()
            __ctrl.Name = "ProjectID"
            __ctrl.Type = System.TypeCode.Int32
            Return __ctrl
        End Function

        Private Function __BuildControl__control12() As Parameter
            Dim __ctrl As Parameter
            __ctrl = New Parameter()
            __ctrl.Name = "Active"
            __ctrl.Type = System.TypeCode.Boolean
            Return __ctrl
        End Function

        Private Function __BuildControl__control13() As Parameter
            Dim __ctrl As Parameter
            __ctrl = New Parameter()
            __ctrl.Name = "original_ID"
            __ctrl.Type = System.TypeCode.Int32
            Return __ctrl
        End Function

        Private Function __BuildControl__control14() As Parameter
            Dim __ctrl As Parameter
            __ctrl = New Parameter()
            __ctrl.Name = "original_Message"
            __ctrl.Type = System.TypeCode.String
            Return __ctrl
        End Function

        Private Function __BuildControl__control15() As Parameter
            Dim __ctrl As Parameter
            __ctrl = New Parameter()
            __ctrl.Name = "original_ProjectID"
            __ctrl.Type = System.TypeCode.Int32
            Return __ctrl
        End Function

        Private Function __BuildControl__control16() As Parameter
            Dim __ctrl As Parameter
            __ctrl = New Parameter()
            __ctrl.Name = "original_Active"
            __ctrl.Type = System.TypeCode.Boolean
            Return __ctrl
        End Function

        Private Sub __BuildControl__control9(ByVal __ctrl As ParameterCollection)
            Dim __ctrl1 As Parameter = Me.__BuildControl__control10()
            __ctrl.Add(__ctrl1)
            Dim __ctrl2 As Parameter = Me.__BuildControl__control11()
            __ctrl.Add(__ctrl2)
            Dim __ctrl3 As Parameter = Me.__BuildControl__control12()
            __ctrl.Add(__ctrl3)
            Dim __ctrl4 As Parameter = Me.__BuildControl__control13()
            __ctrl.Add(__ctrl4)
            Dim __ctrl5 As Parameter = Me.__BuildControl__control14()
            __ctrl.Add(__ctrl5)
            Dim __ctrl6 As Parameter = Me.__BuildControl__control15()
            __ctrl.Add(__ctrl6)
            Dim __ctrl7 As Parameter = Me.__BuildControl__control16()
            __ctrl.Add(__ctrl7)
        End Sub

        ''' <summary>
        ''' Insert parameters hold the new values only, with no original_ entries, because an insert
        ''' has no prior row to compare against.
        ''' </summary>
        Private Function __BuildControl__control18() As Parameter
            Dim __ctrl As Parameter
            __ctrl = New Parameter()
            __ctrl.Name = "Message"
            __ctrl.Type = System.TypeCode.String
            Return __ctrl
        End Function

        Private Function __BuildControl__control19() As Parameter
            Dim __ctrl As Parameter
            __ctrl = New Parameter()
            __ctrl.Name = "ProjectID"
            __ctrl.Type = System.TypeCode.Int32
            Return __ctrl
        End Function

        Private Function __BuildControl__control20() As Parameter
            Dim __ctrl As Parameter
            __ctrl = New Parameter()
            __ctrl.Name = "Active"
            __ctrl.Type = System.TypeCode.Boolean
            Return __ctrl
        End Function

        ''' <summary>
        ''' Fills dsMessages.InsertParameters with Message, ProjectID and Active, in the column
        ''' order used by InsertCommand.
        ''' </summary>
        Private Sub __BuildControl__control17(ByVal __ctrl As ParameterCollection)
            Dim __ctrl1 As Parameter = Me.__BuildControl__control18()
            __ctrl.Add(__ctrl1)
            Dim __ctrl2 As Parameter = Me.__BuildControl__control19()
            __ctrl.Add(__ctrl2)
            Dim __ctrl3 As Parameter = Me.__BuildControl__control20()
            __ctrl.Add(__ctrl3)
        End Sub

        ''' <summary>
        ''' Messages data source that dvEdit binds to by ID. It holds all four SQL statements and
        ''' their parameter lists, and reads its connection string from the
        ''' IssueTrackingConnectionString configuration entry.
        ''' </summary>
        Private Function __BuildControldsMessages() As SqlDataSource
            Dim __ctrl As SqlDataSource
            __ctrl = New SqlDataSource()
            Me.dsMessages = __ctrl
            __ctrl.TemplateControl = Me
            __ctrl.ID = "dsMessages"
            ' Maps each old key or field value to a parameter name with this pattern. For example,
            ' the data key ID becomes @original_ID, which is how UpdateCommand finds the row being
            ' edited.
            __ctrl.OldValuesParameterFormatString = "original_{0}"
            __ctrl.SelectCommand = "SELECT * FROM [Messages] WHERE ([ProjectID] = @ProjectID)"
            ' Makes the data source pass old values for every field, not just the keys.
            ' DeleteCommand then matches on all four columns, so a row changed since it was read
            ' is not deleted.
            __ctrl.ConflictDetection = ConflictOptions.CompareAllValues
            __ctrl.DeleteCommand = "DELETE FROM [Messages] WHERE [ID] = @original_ID AND [Message] = @original_Message AND [ProjectID] = @original_ProjectID AND [Active] = @original_Active"
            __ctrl.InsertCommand = "INSERT INTO [Messages] ([Message], [ProjectID], [Active]) VALUES (@Message, @ProjectID, @Active)"
            ' ProjectID is absent from the SET list, so an update never moves a message to another
            ' project. The row is found by its ID alone.
            __ctrl.UpdateCommand = "UPDATE [Messages] SET [Message] = @Message, [Active] = @Active WHERE [ID] = @original_ID"
            ' Each helper fills one of the data source's parameter collections: select, delete,
            ' update and insert, in that order.
            Me.__BuildControl__control2(__ctrl.SelectParameters)
            Me.__BuildControl__control4(__ctrl.DeleteParameters)
            Me.__BuildControl__control9(__ctrl.UpdateParameters)
            Me.__BuildControl__control17(__ctrl.InsertParameters)
            ' Resolves the named connection string from configuration when the control is built.
            ' The project data source below uses the same entry.
            __ctrl.ConnectionString = System.Convert.ToString(System.Web.Compilation.ConnectionStringsExpressionBuilder.GetConnectionString("IssueTrackingConnectionString"), System.Globalization.CultureInfo.CurrentCulture)
            Return __ctrl
        End Function

        ''' <summary>
        ''' Project list for the combo box, selecting every row of Projects with no filter or
        ''' parameters.
        ''' </summary>
        Private Function __BuildControldsProjects() As SqlDataSource
            Dim __ctrl As SqlDataSource
            __ctrl = New SqlDataSource()
            Me.dsProjects = __ctrl
            __ctrl.TemplateControl = Me
            __ctrl.ID = "dsProjects"
            __ctrl.SelectCommand = "SELECT * FROM [Projects]"
            __ctrl.ConnectionString = System.Convert.ToString(System.Web.Compilation.ConnectionStringsExpressionBuilder.GetConnectionString("IssueTrackingConnectionString"), System.Globalization.CultureInfo.CurrentCulture)
            Return __ctrl
        End Function

        ''' <summary>
        ''' Page heading label, shown in 11 point bold.
        ''' </summary>
        Private Function __BuildControllblTitle() As DevExpress.Web.ASPxEditors.ASPxLabel
            Dim __ctrl As DevExpress.Web.ASPxEditors.ASPxLabel
            __ctrl = New DevExpress.Web.ASPxEditors.ASPxLabel()
            Me.lblTitle = __ctrl
            __ctrl.TemplateControl = Me
            ' Applies the page theme's skin for this control type before the explicit properties
            ' below, so the values set here win over the skin.
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "lblTitle"
            __ctrl.Text = "Options \ Project Messages"
            __ctrl.Font.Size = New FontUnit(New Unit(11, UnitType.Point))
            __ctrl.Font.Bold = True
            Return __ctrl
        End Function

        ''' <summary>
        ''' Help link. Target "_blank" opens the online help in a new browser window.
        ''' </summary>
        Private Function __BuildControlhlHelp() As DevExpress.Web.ASPxEditors.ASPxHyperLink
            Dim __ctrl As DevExpress.Web.ASPxEditors.ASPxHyperLink
            __ctrl = New DevExpress.Web.ASPxEditors.ASPxHyperLink()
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
        ''' Caption label shown beside the project combo box.
        ''' </summary>
        Private Function __BuildControllblProjects() As DevExpress.Web.ASPxEditors.ASPxLabel
            Dim __ctrl As DevExpress.Web.ASPxEditors.ASPxLabel
            __ctrl = New DevExpress.Web.ASPxEditors.ASPxLabel()
            Me.lblProjects = __ctrl
            __ctrl.TemplateControl = Me
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "lblProjects"
            __ctrl.Text = "Project:"
            Return __ctrl
        End Function

        ''' <summary>
        ''' Styles the combo box drop-down button with a pointer cursor and a width of 11 px.
        ''' </summary>
        Private Sub __BuildControl__control21(ByVal __ctrl As DevExpress.Web.ASPxEditors.EditButtonStyle)
            __ctrl.Cursor = "pointer"
            __ctrl.Width = New Unit(11, UnitType.Pixel)
        End Sub

        Private Sub __BuildControl__control24(ByVal __ctrl As DevExpress.Web.ASPxClasses.Paddings)
            __ctrl.PaddingLeft = New Unit(4, UnitType.Pixel)
        End Sub

        ''' <summary>
        ''' Sets a 4 px gap between the error image and the error text, and a 4 px left padding on
        ''' the text.
        ''' </summary>
        Private Sub __BuildControl__control23(ByVal __ctrl As DevExpress.Web.ASPxEditors.ErrorFrameStyle)
            __ctrl.ImageSpacing = New Unit(4, UnitType.Pixel)
            Me.__BuildControl__control24(__ctrl.ErrorTextPaddings)
        End Sub

        ''' <summary>
        ''' Error icon for the combo box, taken from the BlackGlass theme folder and sized 14 by 14
        ''' px.
        ''' </summary>
        Private Sub __BuildControl__control25(ByVal __ctrl As DevExpress.Web.ASPxClasses.ImageProperties)
            __ctrl.Height = New Unit(14, UnitType.Pixel)
            __ctrl.Url = "~/App_Themes/BlackGlass/Editors/Error.gif"
            __ctrl.Width = New Unit(14, UnitType.Pixel)
        End Sub

        ''' <summary>
        ''' Validation look for the combo box: default error text, frame spacing and error icon.
        ''' </summary>
        Private Sub __BuildControl__control22(ByVal __ctrl As DevExpress.Web.ASPxEditors.ValidationSettings)
            __ctrl.ErrorText = "Error has occurred"
            Me.__BuildControl__control23(__ctrl.ErrorFrameStyle)
            Me.__BuildControl__control25(__ctrl.ErrorImage)
        End Sub

        ''' <summary>
        ''' Project selector. Its Value is the integer ID of the chosen project, and the Messages
        ''' select parameter reads it by control ID.
        ''' </summary>
        Private Function __BuildControlcbxProjects() As DevExpress.Web.ASPxEditors.ASPxComboBox
            Dim __ctrl As DevExpress.Web.ASPxEditors.ASPxComboBox
            __ctrl = New DevExpress.Web.ASPxEditors.ASPxComboBox()
            Me.cbxProjects = __ctrl
            __ctrl.TemplateControl = Me
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "cbxProjects"
            ' Each change of project posts the page back, so dsMessages runs its select again with
            ' the new ProjectID and dvEdit shows that project's message.
            __ctrl.AutoPostBack = True
            __ctrl.DataSourceID = "dsProjects"
            ' Starts on the first item the Projects select returns, so the first project is shown
            ' when the page opens.
            __ctrl.SelectedIndex = 0
            __ctrl.TextField = "Name"
            __ctrl.ValueField = "ID"
            ' Typing the value as Integer keeps Value as an Int32, which matches the Int32 type of
            ' the ProjectID control parameter.
            __ctrl.ValueType = GetType(Integer)
            __ctrl.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            __ctrl.CssPostfix = "BlackGlass"
            __ctrl.ImageFolder = "~/App_Themes/BlackGlass/{0}/"
            Me.__BuildControl__control21(__ctrl.ButtonStyle)
            Me.__BuildControl__control22(__ctrl.ValidationSettings)
            Return __ctrl
        End Function

        ''' <summary>
        ''' Hidden, read-only ID column. It is left out of insert mode, and its value reaches the
        ''' update through DataKeyNames rather than from this field.
        ''' </summary>
        Private Function __BuildControl__control27() As BoundField
            Dim __ctrl As BoundField
            __ctrl = New BoundField()
            __ctrl.DataField = "ID"
            __ctrl.HeaderText = "ID"
            __ctrl.InsertVisible = False
            __ctrl.ReadOnly = True
            __ctrl.SortExpression = "ID"
            __ctrl.Visible = False
            Return __ctrl
        End Function

        ''' <summary>
        ''' Static "Message:" caption placed in the edit template of the first template field.
        ''' </summary>
        Private Function __BuildControl__control30() As DevExpress.Web.ASPxEditors.ASPxLabel
            Dim __ctrl As DevExpress.Web.ASPxEditors.ASPxLabel
            __ctrl = New DevExpress.Web.ASPxEditors.ASPxLabel()
            __ctrl.TemplateControl = Me
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "ASPxLabel1"
            __ctrl.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            __ctrl.CssPostfix = "BlackGlass"
            __ctrl.Text = "Message:"
            Return __ctrl
        End Function

        ''' <summary>
        ''' Template body for that caption: whitespace literal, label, whitespace literal.
        ''' </summary>
        Private Sub __BuildControl__control29(ByVal __ctrl As Control)
            Dim __ctrl1 As DevExpress.Web.ASPxEditors.ASPxLabel
            Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        "))
            __ctrl1 = Me.__BuildControl__control30()
            __parser.AddParsedSubObject(__ctrl1)
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    "))
        End Sub

        Private Sub __BuildControl__control31(ByVal __ctrl As TableItemStyle)
            __ctrl.Height = New Unit(20, UnitType.Pixel)
        End Sub

        ''' <summary>
        ''' Caption-only field. It has no value extractor (Nothing), so it supplies no values to the
        ''' update. Its row is fixed at 20 px high.
        ''' </summary>
        Private Function __BuildControl__control28() As TemplateField
            Dim __ctrl As TemplateField
            __ctrl = New TemplateField()
            __ctrl.EditItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control29), Nothing)
            __ctrl.ShowHeader = False
            Me.__BuildControl__control31(__ctrl.ItemStyle)
            Return __ctrl
        End Function

        ''' <summary>
        ''' Error icon for the memo's validation settings, set by URL only.
        ''' </summary>
        Private Sub __BuildControl__control36(ByVal __ctrl As DevExpress.Web.ASPxClasses.ImageProperties)
            __ctrl.Url = "~/App_Themes/BlackGlass/Editors/Error.gif"
        End Sub

        Private Sub __BuildControl__control35(ByVal __ctrl As DevExpress.Web.ASPxEditors.ValidationSettings)
            __ctrl.ErrorText = "Error has occurred"
            Me.__BuildControl__control36(__ctrl.ErrorImage)
        End Sub

        ''' <summary>
        ''' Client-side KeyPress handler. It cuts the memo text to its first 450 characters on each
        ''' keystroke; for example, pasted text of 452 characters is trimmed to 450 on the next key
        ''' press. It finds the editor through the client instance name "clientMemo".
        ''' </summary>
        Private Sub __BuildControl__control37(ByVal __ctrl As DevExpress.Web.ASPxEditors.TextEditClientSideEvents)
            __ctrl.KeyPress = "function(s, e) {" & vbCrLf & vbTab & "clientMemo.SetText(clientMemo.GetText().substring(0,450));" & vbCrLf & "}"
        End Sub

        ''' <summary>
        ''' Multi-line editor for the message text, 380 by 120 px. Its ID memoEdit is how the value
        ''' extractor finds it again on update.
        ''' </summary>
        Private Function __BuildControl__control34() As DevExpress.Web.ASPxEditors.ASPxMemo
            Dim __ctrl As DevExpress.Web.ASPxEditors.ASPxMemo
            __ctrl = New DevExpress.Web.ASPxEditors.ASPxMemo()
            __ctrl.TemplateControl = Me
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "memoEdit"
            __ctrl.Height = New Unit(120, UnitType.Pixel)
            __ctrl.Width = New Unit(380, UnitType.Pixel)
            __ctrl.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            __ctrl.CssPostfix = "BlackGlass"
            ' Must match the name used in the KeyPress script above; renaming either side breaks
            ' the length limit.
            __ctrl.ClientInstanceName = "clientMemo"
            __ctrl.EnableClientSideAPI = True
            Me.__BuildControl__control35(__ctrl.ValidationSettings)
            Me.__BuildControl__control37(__ctrl.ClientSideEvents)
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control34
            Return __ctrl
        End Function

        ''' <summary>
        ''' Fills the memo from the current record's Message column during data binding.
        ''' </summary>
        Public Sub __DataBinding__control34(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim Container As IDataItemContainer
            Dim target As DevExpress.Web.ASPxEditors.ASPxMemo = CType(sender, DevExpress.Web.ASPxEditors.ASPxMemo)
            Container = CType(target.BindingContainer, IDataItemContainer)
            ' Skips the assignment when there is no current data item, so the memo keeps whatever
            ' text it already had.
            If Me.Page.GetDataItem() IsNot Nothing Then
                target.Text = System.Convert.ToString(Me.Eval("Message"), System.Globalization.CultureInfo.CurrentCulture)
            End If
        End Sub

        ''' <summary>
        ''' Edit template body that holds the message memo between whitespace literals.
        ''' </summary>
        Private Sub __BuildControl__control33(ByVal __ctrl As Control)
            Dim __ctrl1 As DevExpress.Web.ASPxEditors.ASPxMemo
            Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        "))
            __ctrl1 = Me.__BuildControl__control34()
            __parser.AddParsedSubObject(__ctrl1)
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    "))
        End Sub

        Public Function __ExtractValues__control33(ByVal __container As Control) As System.Collections.Specialized.IOrderedDictionary
            Dim __table As System.Collections.Specialized.OrderedDictionary
            Dim memoEdit As DevExpress.Web.ASPxEditors.ASPxMemo = CType(__container.FindControl("memoEdit"), DevExpress.Web.ASPxEditors.ASPxMemo)
            __table = New System.Collections.Specialized.OrderedDictionary()
            If memoEdit IsNot Nothing Then
                __table("Message") = memoEdit.Text
            End If
            Return __table
        End Function

        ''' <summary>
        ''' Insert template for the message field. It holds only a non-breaking space and no editor,
        ''' so no message value is extracted in insert mode.
        ''' </summary>
        Private Sub __BuildControl__control38(ByVal __ctrl As Control)
            Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        &nbsp;" & vbCrLf & "                                                    "))
        End Sub

        ''' <summary>
        ''' Read-only label that shows the message text when the view is not in edit mode.
        ''' </summary>
        Private Function __BuildControl__control40() As DevExpress.Web.ASPxEditors.ASPxLabel
            Dim __ctrl As DevExpress.Web.ASPxEditors.ASPxLabel
            __ctrl = New DevExpress.Web.ASPxEditors.ASPxLabel()
            __ctrl.TemplateControl = Me
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "lblItem"
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control40
            Return __ctrl
        End Function

        ''' <summary>
        ''' Always evaluates Message for the label, with no check for a missing data item, unlike
        ''' the memo and checkbox handlers.
        ''' </summary>
        Public Sub __DataBinding__control40(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim Container As IDataItemContainer
            Dim target As DevExpress.Web.ASPxEditors.ASPxLabel = CType(sender, DevExpress.Web.ASPxEditors.ASPxLabel)
            Container = CType(target.BindingContainer, IDataItemContainer)
            target.Text = System.Convert.ToString(Me.Eval("Message"), System.Globalization.CultureInfo.CurrentCulture)
        End Sub

        Private Sub __BuildControl__control39(ByVal __ctrl As Control)
            Dim __ctrl1 As DevExpress.Web.ASPxEditors.ASPxLabel
            Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        "))
            __ctrl1 = Me.__BuildControl__control40()
            __parser.AddParsedSubObject(__ctrl1)
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    "))
        End Sub

        ''' <summary>
        ''' Header cells of the message field: top-aligned and 60 px wide.
        ''' </summary>
        Private Sub __BuildControl__control41(ByVal __ctrl As TableItemStyle)
            __ctrl.VerticalAlign = VerticalAlign.Top
            __ctrl.Width = New Unit(60, UnitType.Pixel)
        End Sub

        ''' <summary>
        ''' Item cells of the message field: 200 px wide.
        ''' </summary>
        Private Sub __BuildControl__control42(ByVal __ctrl As TableItemStyle)
            __ctrl.Width = New Unit(200, UnitType.Pixel)
        End Sub

        ''' <summary>
        ''' Message field. The edit template holds the memo and its extractor, the insert template
        ''' holds a blank placeholder, and the item template holds the read-only label. Only the
        ''' edit template returns values.
        ''' </summary>
        Private Function __BuildControl__control32() As TemplateField
            Dim __ctrl As TemplateField
            __ctrl = New TemplateField()
            __ctrl.EditItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control33), New ExtractTemplateValuesMethod(AddressOf Me.__ExtractValues__control33))
            __ctrl.InsertItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control38), Nothing)
            __ctrl.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control39), Nothing)
            __ctrl.HeaderText = "Message :  "
            __ctrl.SortExpression = "Message"
            __ctrl.ShowHeader = False
            Me.__BuildControl__control41(__ctrl.HeaderStyle)
            Me.__BuildControl__control42(__ctrl.ItemStyle)
            Return __ctrl
        End Function

        Private Sub __BuildControl__control44(ByVal __ctrl As TableItemStyle)
            __ctrl.Width = New Unit(100, UnitType.Pixel)
        End Sub

        Private Sub __BuildControl__control45(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Center
        End Sub

        ''' <summary>
        ''' Hidden, read-only ProjectID column. The project is chosen with the combo box, not edited
        ''' in the view.
        ''' </summary>
        Private Function __BuildControl__control43() As BoundField
            Dim __ctrl As BoundField
            __ctrl = New BoundField()
            __ctrl.DataField = "ProjectID"
            __ctrl.HeaderText = "ProjectID"
            __ctrl.SortExpression = "ProjectID"
            __ctrl.ReadOnly = True
            __ctrl.Visible = False
            Me.__BuildControl__control44(__ctrl.HeaderStyle)
            Me.__BuildControl__control45(__ctrl.ItemStyle)
            Return __ctrl
        End Function

        ''' <summary>
        ''' Insert template for the Active field, holding only a non-breaking space.
        ''' </summary>
        Private Sub __BuildControl__control47(ByVal __ctrl As Control)
            Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        &nbsp;" & vbCrLf & "                                                    "))
        End Sub

        ''' <summary>
        ''' Label that shows the Active value as text in item mode.
        ''' </summary>
        Private Function __BuildControl__control49() As Label
            Dim __ctrl As Label
            __ctrl = New Label()
            __ctrl.TemplateControl = Me
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "Label1"
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control49
            Return __ctrl
        End Function

        ''' <summary>
        ''' Writes the Active column as culture-formatted text, for example "True". It only does so
        ''' when a data item exists.
        ''' </summary>
        Public Sub __DataBinding__control49(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim Container As IDataItemContainer
            Dim target As Label = CType(sender, Label)
            Container = CType(target.BindingContainer, IDataItemContainer)
            If Me.Page.GetDataItem() IsNot Nothing Then
                target.Text = System.Convert.ToString(Me.Eval("Active"), System.Globalization.CultureInfo.CurrentCulture)
            End If
        End Sub

        ''' <summary>
        ''' Item template body that holds the Active label between whitespace literals.
        ''' </summary>
        Private Sub __BuildControl__control48(ByVal __ctrl As Control)
            Dim __ctrl1 As Label
            Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        "))
            __ctrl1 = Me.__BuildControl__control49()
            __parser.AddParsedSubObject(__ctrl1)
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    "))
        End Sub

        ''' <summary>
        ''' Extractor for the item template. It returns the label's text under "Active", so it
        ''' yields a string rather than a Boolean.
        ''' </summary>
        Public Function __ExtractValues__control48(ByVal __container As Control) As System.Collections.Specialized.IOrderedDictionary
            Dim __table As System.Collections.Specialized.OrderedDictionary
            Dim Label1 As Label = CType(__container.FindControl("Label1"), Label)
            __table = New System.Collections.Specialized.OrderedDictionary()
            If Label1 IsNot Nothing Then
                __table("Active") = Label1.Text
            End If
            Return __table
        End Function

        ''' <summary>
        ''' Error icon for the Active checkbox, 14 by 14 px.
        ''' </summary>
        Private Sub __BuildControl__control53(ByVal __ctrl As DevExpress.Web.ASPxClasses.ImageProperties)
            __ctrl.Height = New Unit(14, UnitType.Pixel)
            __ctrl.Url = "~/App_Themes/BlackGlass/Editors/Error.gif"
            __ctrl.Width = New Unit(14, UnitType.Pixel)
        End Sub

        ''' <summary>
        ''' Validation settings for the Active checkbox: error text plus the error icon.
        ''' </summary>
        Private Sub __BuildControl__control52(ByVal __ctrl As DevExpress.Web.ASPxEditors.ValidationSettings)
            __ctrl.ErrorText = "Error has ocurredd"
            Me.__BuildControl__control53(__ctrl.ErrorImage)
        End Sub

        ''' <summary>
        ''' Edit-mode checkbox for the Active flag. The extractor below finds it by the ID
        ''' cbxActive.
        ''' </summary>
        Private Function __BuildControl__control51() As DevExpress.Web.ASPxEditors.ASPxCheckBox
            Dim __ctrl As DevExpress.Web.ASPxEditors.ASPxCheckBox
            __ctrl = New DevExpress.Web.ASPxEditors.ASPxCheckBox()
            __ctrl.TemplateControl = Me
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "cbxActive"
            __ctrl.Text = "Is Active"
            __ctrl.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            __ctrl.CssPostfix = "BlackGlass"
            Me.__BuildControl__control52(__ctrl.ValidationSettings)
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control51
            Return __ctrl
        End Function

        ''' <summary>
        ''' Sets the checkbox from the record's Active value while binding, skipping the step when
        ''' no data item is present.
        ''' </summary>
        Public Sub __DataBinding__control51(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim Container As IDataItemContainer
            Dim target As DevExpress.Web.ASPxEditors.ASPxCheckBox = CType(sender, DevExpress.Web.ASPxEditors.ASPxCheckBox)
            Container = CType(target.BindingContainer, IDataItemContainer)
            If Me.Page.GetDataItem() IsNot Nothing Then
                target.Value = Me.Eval("Active")
            End If
        End Sub

        ''' <summary>
        ''' Edit template body that holds the Active checkbox between whitespace literals.
        ''' </summary>
        Private Sub __BuildControl__control50(ByVal __ctrl As Control)
            Dim __ctrl1 As DevExpress.Web.ASPxEditors.ASPxCheckBox
            Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        "))
            __ctrl1 = Me.__BuildControl__control51()
            __parser.AddParsedSubObject(__ctrl1)
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    "))
        End Sub

        Public Function __ExtractValues__control50(ByVal __container As Control) As System.Collections.Specialized.IOrderedDictionary
            Dim __table As System.Collections.Specialized.OrderedDictionary
            Dim cbxActive As DevExpress.Web.ASPxEditors.ASPxCheckBox = CType(__container.FindControl("cbxActive"), DevExpress.Web.ASPxEditors.ASPxCheckBox)
            __table = New System.Collections.Specialized.OrderedDictionary()
            If cbxActive IsNot Nothing Then
                __table("Active") = cbxActive.Value
            End If
            Return __table
        End Function

        Private Function __BuildControl__control46() As TemplateField
            Dim __ctrl As TemplateField
            __ctrl = New TemplateField()
            __ctrl.InsertItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control47), Nothing)
            __ctrl.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control48), New ExtractTemplateValuesMethod(AddressOf Me.__ExtractValues__control48))
            __ctrl.EditItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control50), New ExtractTemplateValuesMethod(AddressOf Me.__ExtractValues__control50))
            __ctrl.SortExpression = "Active"
            __ctrl.ShowHeader = False
            Return __ctrl
        End Function

        ''' <summary>
        ''' Its CommandName "Update" makes the DetailsView extract the field values and run
        ''' dsMessages' UpdateCommand.
        ''' </summary>
        Private Function __BuildControl__control56() As DevExpress.Web.ASPxEditors.ASPxButton
            Dim __ctrl As DevExpress.Web.ASPxEditors.ASPxButton
            __ctrl = New DevExpress.Web.ASPxEditors.ASPxButton()
            __ctrl.TemplateControl = Me
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "btnUpdate"
            __ctrl.Text = "Update"
            __ctrl.CommandName = "Update"
            __ctrl.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            __ctrl.CssPostfix = "BlackGlass"
            Return __ctrl
        End Function

        ''' <summary>
        ''' Its CommandName "Cancel" makes the DetailsView drop the pending edits. The view then
        ''' rebinds in its default edit mode.
        ''' </summary>
        Private Function __BuildControl__control57() As DevExpress.Web.ASPxEditors.ASPxButton
            Dim __ctrl As DevExpress.Web.ASPxEditors.ASPxButton
            __ctrl = New DevExpress.Web.ASPxEditors.ASPxButton()
            __ctrl.TemplateControl = Me
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "btnCancel"
            __ctrl.Text = "Cancel"
            __ctrl.CommandName = "Cancel"
            __ctrl.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            __ctrl.CssPostfix = "BlackGlass"
            Return __ctrl
        End Function

        ''' <summary>
        ''' Button row for edit mode. The surrounding table markup comes from two slices of the page
        ''' string resource, and a literal between the two buttons closes one table cell and opens
        ''' the next.
        ''' </summary>
        Private Sub __BuildControl__control55(ByVal __ctrl As Control)
            Dim __ctrl1 As DevExpress.Web.ASPxEditors.ASPxButton
            Dim __ctrl2 As DevExpress.Web.ASPxEditors.ASPxButton
            Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            ' Emits the string resource span starting at offset 0, 263 characters long, as a
            ' literal before the Update button.
            __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 263, True))
            __ctrl1 = Me.__BuildControl__control56()
            __parser.AddParsedSubObject(__ctrl1)
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                            </td>" & vbCrLf & "                                                            <td>" & vbCrLf & "                                                    "))
            __ctrl2 = Me.__BuildControl__control57()
            __parser.AddParsedSubObject(__ctrl2)
            __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(263, 302, True))
        End Sub

        ''' <summary>
        ''' Centers the contents of the button row.
        ''' </summary>
        Private Sub __BuildControl__control58(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Center
        End Sub

        ''' <summary>
        ''' Buttons field. It has no extractor, so it adds nothing to the update values.
        ''' </summary>
        Private Function __BuildControl__control54() As TemplateField
            Dim __ctrl As TemplateField
            __ctrl = New TemplateField()
            __ctrl.EditItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control55), Nothing)
            __ctrl.ShowHeader = False
            Me.__BuildControl__control58(__ctrl.ItemStyle)
            Return __ctrl
        End Function

        ''' <summary>
        ''' Fields are added in this order, and the DetailsView renders its rows in the same order:
        ''' hidden ID, caption, message, hidden ProjectID, Active, buttons.
        ''' </summary>
        Private Sub __BuildControl__control26(ByVal __ctrl As DataControlFieldCollection)
            Dim __ctrl1 As BoundField = Me.__BuildControl__control27()
            __ctrl.Add(__ctrl1)
            Dim __ctrl2 As TemplateField = Me.__BuildControl__control28()
            __ctrl.Add(__ctrl2)
            Dim __ctrl3 As TemplateField = Me.__BuildControl__control32()
            __ctrl.Add(__ctrl3)
            Dim __ctrl4 As BoundField = Me.__BuildControl__control43()
            __ctrl.Add(__ctrl4)
            Dim __ctrl5 As TemplateField = Me.__BuildControl__control46()
            __ctrl.Add(__ctrl5)
            Dim __ctrl6 As TemplateField = Me.__BuildControl__control54()
            __ctrl.Add(__ctrl6)
        End Sub

        ''' <summary>
        ''' Single-record editor bound to dsMessages. Automatic row generation is off, so only the
        ''' fields added above appear.
        ''' </summary>
        Private Function __BuildControldvEdit() As DetailsView
            Dim __ctrl As DetailsView
            __ctrl = New DetailsView()
            Me.dvEdit = __ctrl
            __ctrl.TemplateControl = Me
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "dvEdit"
            __ctrl.AutoGenerateRows = False
            Dim keyNames(0) As String
            keyNames(0) = "ID"
            ' ID is the data key. The view keeps it and passes it to the data source as
            ' @original_ID, which the UPDATE and DELETE statements use to find the row.
            __ctrl.DataKeyNames = keyNames
            __ctrl.DataSourceID = "dsMessages"
            ' Opens directly in edit mode. No paging is set here, so the view edits the first
            ' message the select returns for the chosen project.
            __ctrl.DefaultMode = DetailsViewMode.Edit
            __ctrl.BorderStyle = BorderStyle.None
            __ctrl.BorderWidth = New Unit(0, UnitType.Pixel)
            __ctrl.Width = New Unit(300, UnitType.Pixel)
            Me.__BuildControl__control26(__ctrl.Fields)
            Return __ctrl
        End Function

        ''' <summary>
        ''' Builds the content placed into the master page. It adds, in order, the two data sources,
        ''' the title and help link, the project label and combo box, and the details view. The
        ''' literal HTML layout between them is taken from resource slices given as start offset and
        ''' length.
        ''' </summary>
        Private Sub __BuildControlContent1(ByVal __ctrl As Control)
            Dim __ctrl1 As SqlDataSource
            Dim __ctrl2 As SqlDataSource
            Dim __ctrl3 As DevExpress.Web.ASPxEditors.ASPxLabel
            Dim __ctrl4 As DevExpress.Web.ASPxEditors.ASPxHyperLink
            Dim __ctrl5 As DevExpress.Web.ASPxEditors.ASPxLabel
            Dim __ctrl6 As DevExpress.Web.ASPxEditors.ASPxComboBox
            Dim __ctrl7 As DetailsView
            Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            __ctrl1 = Me.__BuildControldsMessages()
            __parser.AddParsedSubObject(__ctrl1)
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            __ctrl2 = Me.__BuildControldsProjects()
            __parser.AddParsedSubObject(__ctrl2)
            ' Resource slice of 986 characters starting at offset 565. It holds the layout markup
            ' before the title label.
            __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(565, 986, True))
            __ctrl3 = Me.__BuildControllblTitle()
            __parser.AddParsedSubObject(__ctrl3)
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                </td>" & vbCrLf & "                                                <td align=""right"" style=""height: 17px"">" & vbCrLf & "                                                    "))
            __ctrl4 = Me.__BuildControlhlHelp()
            __parser.AddParsedSubObject(__ctrl4)
            __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(1551, 932, True))
            __ctrl5 = Me.__BuildControllblProjects()
            __parser.AddParsedSubObject(__ctrl5)
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                </td>" & vbCrLf & "                                                <td width=""150"">" & vbCrLf & "                                                    "))
            __ctrl6 = Me.__BuildControlcbxProjects()
            __parser.AddParsedSubObject(__ctrl6)
            __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(2483, 498, True))
            __ctrl7 = Me.__BuildControldvEdit()
            __parser.AddParsedSubObject(__ctrl7)
            __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(2981, 268, True))
        End Sub

        ''' <summary>
        ''' Assigns the master page, runs culture initialization, and registers the content builder
        ''' for ContentPlaceHolder1. The content controls are created when the master page
        ''' instantiates that template, not in this method.
        ''' </summary>
        Private Sub __BuildControlTree(ByVal __ctrl As adminmessages_aspx)
            ' Must be set during this early initialization, before content templates are bound to
            ' the master page's placeholders.
            __ctrl.MasterPageFile = "~/Main.master"
            Me.InitializeCulture()
            ' The placeholder ID must match a ContentPlaceHolder in Main.master, or the content
            ' has nowhere to go.
            Me.AddContentTemplate("ContentPlaceHolder1", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControlContent1)))
            Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        End Sub

        ''' <summary>
        ''' Points the page at the shared string resource, then builds the control tree and
        ''' registers the file dependencies. The resource pointer comes first because every
        ''' CreateResourceBasedLiteralControl call during tree building reads from it.
        ''' </summary>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.SetStringResourcePointer(adminmessages_aspx.__stringResource, 0)
            Me.__BuildControlTree(Me)
            Me.AddWrappedFileDependencies(adminmessages_aspx.__fileDependencies)
            ' Turns on request validation, so the form, query string and cookie values are checked
            ' for potentially dangerous markup when they are read.
            Me.Request.ValidateInput()
        End Sub

        ''' <summary>
        ''' Returns a fixed value, so every instance of this page reports the same type hash.
        ''' </summary>
        Public Overrides Function GetTypeHashCode() As Integer
            Return -772574021
        End Function

        ''' <summary>
        ''' Handles the request through the base page pipeline without extra work.
        ''' </summary>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
