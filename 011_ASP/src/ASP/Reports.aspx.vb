Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports DevExpress.Web.ASPxClasses
Imports DevExpress.Web.ASPxEditors
Imports ValidationSettings = DevExpress.Web.ASPxEditors.ValidationSettings
Imports DevExpress.XtraReports.Web

Namespace ASP

    <System.Runtime.CompilerServices.CompilerGlobalScope()> _
    Partial Public Class reports_aspx
        Inherits Reports
        Implements System.Web.IHttpHandler

        ''' <summary>
        ''' Shared across every instance in the application domain. It becomes True once the
        ''' constructor has filled both shared fields below, and it stays True for the life of the
        ''' domain, so the setup block runs on the first construction only.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' Holds the object returned by ReadStringResource. FrameworkInitialize passes it to
        ''' SetStringResourcePointer on every request, and the offset and length pairs given to
        ''' CreateResourceBasedLiteralControl in the content builder are positions inside it.
        ''' </summary>
        Private Shared __stringResource As Object
        ''' <summary>
        ''' Holds the wrapped list of the four dependency paths. FrameworkInitialize hands it to
        ''' AddWrappedFileDependencies on every request, so each page instance registers the same
        ''' dependency list without rebuilding it.
        ''' </summary>
        Private Shared __fileDependencies As Object

        ''' <summary>
        ''' The constructor fixes the page's virtual path and registers its file dependencies before
        ''' any request runs.
        ''' </summary>
        Public Sub New()
            ' This assignment sits outside the one-time block, so every page object gets the path,
            ' not only the first one constructed.
            Me.AppRelativeVirtualPath = "~/Reports.aspx"
            ' The shared fields are filled once per application domain, on the first construction
            ' of this page. Later instances reuse the same string resource and dependency list.
            If Not __initialized Then
                ' Runs only inside the one-time block. Because the result goes into a Shared
                ' field, every later page instance reads its resource-based literals from this
                ' same object.
                __stringResource = Me.ReadStringResource()
                ' A change to any of these four files invalidates the compiled page. That includes
                ' the master page and its code-behind.
                Dim dependencies(3) As String
                ' VB array bounds give the upper index, so dependencies(3) has exactly four slots,
                ' 0 to 3. Adding a fifth dependency means raising that bound as well as adding an
                ' assignment.
                dependencies(0) = "~/Reports.aspx"
                dependencies(1) = "~/Main.master"
                dependencies(2) = "~/Main.master.vb"
                dependencies(3) = "~/Reports.aspx.vb"
                ' The wrapped form is what AddWrappedFileDependencies accepts later. The raw
                ' string array is not kept after this call.
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                ' The flag is set only after both shared fields are assigned, so a later
                ' constructor that sees True finds the resource and the dependency list already
                ' filled.
                __initialized = True
            End If
            ' ScriptTimeout is in seconds, so 30000000 is roughly 347 days (30000000 / 86400).
            ' ASP.NET applies it only when debug compilation is off.
            Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False means Page_Load and similar methods are not wired up by name. Page
        ''' events need an explicit Handles clause or AddHandler to run.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        Private Function __BuildControl__control3() As SessionParameter
            Dim param As New SessionParameter()
            ' When Session("ProjectID") is missing, the query runs with ProjectID = 1 instead of
            ' failing. The lists then show project 1's entries.
            param.DefaultValue = "1"
            ' Renaming the parameter here without renaming @ProjectID in the SelectCommand, or the
            ' reverse, leaves the placeholder without a value.
            param.Name = "ProjectID"
            ' SessionParameter reads the session at select time, not when the parameter is built,
            ' so a ProjectID stored in session earlier in the request is the one used.
            param.SessionField = "ProjectID"
            Return param
        End Function

        ''' <summary>
        ''' Takes the SelectParameters collection of dsPriority and adds exactly one parameter to
        ''' it. The parameter is built fresh by the call above.
        ''' </summary>
        Private Sub __BuildControl__control2(ByVal __ctrl As ParameterCollection)
            ' Each data source gets its own SessionParameter instance rather than sharing one
            ' object across the four parameter collections.
            Dim param As SessionParameter = __BuildControl__control3()
            __ctrl.Add(param)
        End Sub

        ''' <summary>
        ''' This lists the priorities of the current project. It feeds cbxPriority through its ID
        ''' and Name columns.
        ''' </summary>
        Private Function __BuildControldsPriority() As SqlDataSource
            ' Creates the source that cbxPriority binds to through DataSourceID "dsPriority". The
            ' ID set below must match that string.
            Dim ctrl As New SqlDataSource()
            ' Assigning the page field first means code working with dsPriority refers to the same
            ' object that is later added to the content tree.
            dsPriority = ctrl
            ' TemplateControl ties the control to this page, so relative paths and control lookups
            ' resolve against the page.
            ctrl.TemplateControl = Me
            ctrl.ID = "dsPriority"
            ' The format string only names the old-value parameters of update and delete commands.
            ' This source defines only a SelectCommand.
            ctrl.OldValuesParameterFormatString = "original_{0}"
            ' SELECT * returns every column of TaskPriorities. cbxPriority reads only ID and Name,
            ' so those two column names must stay present in the table.
            ctrl.SelectCommand = "SELECT * FROM [TaskPriorities] WHERE ProjectID = @ProjectID"
            ' Parameters are matched to placeholders by name when the select runs, so adding them
            ' after the command text is fine.
            __BuildControl__control2(ctrl.SelectParameters)
            ' The connection string is read by name from the connectionStrings section of the
            ' configuration. All five sources use the same entry.
            ctrl.ConnectionString = Convert.ToString(System.Web.Compilation.ConnectionStringsExpressionBuilder.GetConnectionString("IssueTrackingConnectionString"), System.Globalization.CultureInfo.CurrentCulture)
            Return ctrl
        End Function

        ''' <summary>
        ''' Same settings as the dsPriority parameter, built as a separate object for dsStatus:
        ''' ProjectID from session, default "1".
        ''' </summary>
        Private Function __BuildControl__control5() As SessionParameter
            Dim param As New SessionParameter()
            param.DefaultValue = "1"
            param.Name = "ProjectID"
            param.SessionField = "ProjectID"
            Return param
        End Function

        ''' <summary>
        ''' Adds the single ProjectID parameter to the SelectParameters of dsStatus.
        ''' </summary>
        Private Sub __BuildControl__control4(ByVal __ctrl As ParameterCollection)
            Dim param As SessionParameter = __BuildControl__control5()
            __ctrl.Add(param)
        End Sub

        ''' <summary>
        ''' This lists the statuses of the current project. It feeds cbxStatus through its ID and
        ''' Name columns.
        ''' </summary>
        Private Function __BuildControldsStatus() As SqlDataSource
            ' Creates the source that cbxStatus binds to by the ID "dsStatus".
            Dim ctrl As New SqlDataSource()
            dsStatus = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "dsStatus"
            ctrl.OldValuesParameterFormatString = "original_{0}"
            ' Same shape as the dsPriority query, but against TaskStatuses. cbxStatus reads its ID
            ' and Name columns.
            ctrl.SelectCommand = "SELECT * FROM [TaskStatuses] WHERE ProjectID = @ProjectID"
            __BuildControl__control4(ctrl.SelectParameters)
            ctrl.ConnectionString = Convert.ToString(System.Web.Compilation.ConnectionStringsExpressionBuilder.GetConnectionString("IssueTrackingConnectionString"), System.Globalization.CultureInfo.CurrentCulture)
            Return ctrl
        End Function

        ''' <summary>
        ''' A third ProjectID parameter, identical in settings, used only by dsUsers.
        ''' </summary>
        Private Function __BuildControl__control7() As SessionParameter
            Dim param As New SessionParameter()
            param.DefaultValue = "1"
            param.Name = "ProjectID"
            param.SessionField = "ProjectID"
            Return param
        End Function

        ''' <summary>
        ''' Adds the ProjectID parameter to the SelectParameters of dsUsers.
        ''' </summary>
        Private Sub __BuildControl__control6(ByVal __ctrl As ParameterCollection)
            Dim param As SessionParameter = __BuildControl__control7()
            __ctrl.Add(param)
        End Sub

        ''' <summary>
        ''' This lists only users who are members of the current project. It feeds cbUsers with ID
        ''' as the value and Fullname as the text.
        ''' </summary>
        Private Function __BuildControldsUsers() As SqlDataSource
            ' Creates the source for cbUsers. It returns only two columns, ID and Fullname, which
            ' are the exact names cbUsers uses as ValueField and TextField.
            Dim ctrl As New SqlDataSource()
            dsUsers = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "dsUsers"
            ' Under SQL Server's default settings, a NULL FirstName or LastName makes the whole
            ' Fullname NULL. The same applies to CreatorFullName and OwnerFullName in dsTasks.
            ctrl.SelectCommand = "select ID,  (FirstName + ' ' + LastName) as Fullname from Users WHERE ID in (SELECT UserID  FROM ProjectMembers WHERE ProjectID = @ProjectID)"
            ' The query matches users through IN over ProjectMembers rather than joining to it. A
            ' user listed twice for the same project, for example user 5 with two ProjectMembers
            ' rows for project 1, still yields one row.
            __BuildControl__control6(ctrl.SelectParameters)
            ctrl.ConnectionString = Convert.ToString(System.Web.Compilation.ConnectionStringsExpressionBuilder.GetConnectionString("IssueTrackingConnectionString"), System.Globalization.CultureInfo.CurrentCulture)
            Return ctrl
        End Function

        ''' <summary>
        ''' A fourth ProjectID parameter with the same settings, used only by dsTypes.
        ''' </summary>
        Private Function __BuildControl__control9() As SessionParameter
            Dim param As New SessionParameter()
            param.DefaultValue = "1"
            param.Name = "ProjectID"
            param.SessionField = "ProjectID"
            Return param
        End Function

        ''' <summary>
        ''' Adds the ProjectID parameter to the SelectParameters of dsTypes.
        ''' </summary>
        Private Sub __BuildControl__control8(ByVal __ctrl As ParameterCollection)
            Dim param As SessionParameter = __BuildControl__control9()
            __ctrl.Add(param)
        End Sub

        ''' <summary>
        ''' This lists the task types of the current project. It feeds cbxType through its ID and
        ''' Name columns.
        ''' </summary>
        Private Function __BuildControldsTypes() As SqlDataSource
            Dim ctrl As New SqlDataSource()
            dsTypes = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "dsTypes"
            ' Unlike dsPriority and dsStatus, no OldValuesParameterFormatString is set. With only
            ' a SelectCommand, the two setups behave the same.
            ctrl.SelectCommand = "SELECT * FROM [TaskTypes] WHERE ProjectID = @ProjectID"
            __BuildControl__control8(ctrl.SelectParameters)
            ctrl.ConnectionString = Convert.ToString(System.Web.Compilation.ConnectionStringsExpressionBuilder.GetConnectionString("IssueTrackingConnectionString"), System.Globalization.CultureInfo.CurrentCulture)
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds the task query source. Each row carries the raw foreign keys and also the
        ''' looked-up names (Type, Priority, Status) plus CreatorFullName and OwnerFullName, so a
        ''' consumer can show names without further lookups. The column aliased Owner holds
        ''' AssignReasons.Name, while the assignee's name is in OwnerFullName.
        ''' </summary>
        Private Function __BuildControldsTasks() As SqlDataSource
            Dim ctrl As New SqlDataSource()
            dsTasks = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "dsTasks"
            ' This query takes no parameters, so it does not limit results by ProjectID. The
            ' derived table t1 keeps only the row with the highest VerID for each TaskID. For
            ' example, versions 1, 2 and 3 of task 7 yield only version 3. Because every join is
            ' INNER, a task with no matching reason, priority, status, type, assignee or creator
            ' row is left out. If two rows share a TaskID and its top VerID, both appear.
            ctrl.SelectCommand = "SELECT     dbo.Tasks.ID, dbo.Tasks.TaskID, dbo.Tasks.VerID, dbo.Tasks.Title, dbo.Tasks.TypeID, dbo.Tasks.PriorityID, dbo.Tasks.StatusID, dbo.Tasks.ReasonID, " & vbCrLf & _
                "                      dbo.Tasks.AssignedToID, dbo.Tasks.CreatedByID, dbo.Tasks.Date, dbo.Tasks.Description, dbo.Tasks.StartDate, dbo.Tasks.EndDate, " & vbCrLf & _
                "                      dbo.Tasks.Deleted, dbo.Tasks.Closed, dbo.Tasks.RemainderDate, Users_1.FirstName + ' ' + Users_1.LastName AS CreatorFullName, " & vbCrLf & _
                "                      dbo.Users.FirstName + ' ' + dbo.Users.LastName AS OwnerFullName, dbo.TaskTypes.Name AS Type, dbo.AssignReasons.Name AS Owner, " & vbCrLf & _
                "                      dbo.TaskPriorities.Name AS Priority, dbo.TaskStatuses.Name AS Status" & vbCrLf & _
                "FROM         dbo.Tasks INNER JOIN" & vbCrLf & _
                "                      dbo.AssignReasons ON dbo.Tasks.ReasonID = dbo.AssignReasons.ID INNER JOIN" & vbCrLf & _
                "                      dbo.TaskPriorities ON dbo.Tasks.PriorityID = dbo.TaskPriorities.ID INNER JOIN" & vbCrLf & _
                "                      dbo.TaskStatuses ON dbo.Tasks.StatusID = dbo.TaskStatuses.ID INNER JOIN" & vbCrLf & _
                "                      dbo.TaskTypes ON dbo.Tasks.TypeID = dbo.TaskTypes.ID INNER JOIN" & vbCrLf & _
                "                      dbo.Users ON dbo.Tasks.AssignedToID = dbo.Users.ID INNER JOIN" & vbCrLf & _
                "                      dbo.Users AS Users_1 ON dbo.Tasks.CreatedByID = Users_1.ID INNER JOIN" & vbCrLf & _
                "                          (SELECT     TaskID, MAX(VerID) AS VerID" & vbCrLf & _
                "                            FROM          dbo.Tasks AS Tasks_1" & vbCrLf & _
                "                            GROUP BY TaskID) AS t1 ON dbo.Tasks.TaskID = t1.TaskID AND dbo.Tasks.VerID = t1.VerID"
            ' Same named connection string as the four lookup sources, so tasks and lookups always
            ' come from one database.
            ctrl.ConnectionString = Convert.ToString(System.Web.Compilation.ConnectionStringsExpressionBuilder.GetConnectionString("IssueTrackingConnectionString"), System.Globalization.CultureInfo.CurrentCulture)
            Return ctrl
        End Function

        ''' <summary>
        ''' The label's text is the page heading "Reports". Its size and weight are set in code
        ''' rather than left to the theme.
        ''' </summary>
        Private Function __BuildControllblLogin() As ASPxLabel
            Dim ctrl As New ASPxLabel()
            lblLogin = ctrl
            ctrl.TemplateControl = Me
            ' ApplyStyleSheetSkin runs before the explicit settings below, so values set here
            ' override the theme skin.
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblLogin"
            ctrl.Text = "Reports"
            ' FontUnit wraps a point-based Unit, so the size is absolute: 11pt regardless of the
            ' parent element's font size.
            ctrl.Font.Size = New FontUnit(New Unit(11, UnitType.Point))
            ctrl.Font.Bold = True
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds the help link shown in the right-aligned header cell next to the heading.
        ''' </summary>
        Private Function __BuildControlhlHelp() As ASPxHyperLink
            Dim ctrl As New ASPxHyperLink()
            hlHelp = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ' The help link opens in a new browser window, so the report page stays open.
            ctrl.Target = "_blank"
            ctrl.ID = "hlHelp"
            ' The address is absolute, so it is used as written and not resolved against the
            ' application root the way "~" paths are.
            ctrl.NavigateUrl = "http://www.itm-vendor.example/Products/ITM/Documentation.aspx"
            ctrl.Text = "Online Help"
            Return ctrl
        End Function

        ''' <summary>
        ''' Caption for the detail-level combo that sits in the next cell of the same row.
        ''' </summary>
        Private Function __BuildControllblDetailLevel() As ASPxLabel
            Dim ctrl As New ASPxLabel()
            lblDetailLevel = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblDetailLevel"
            ' ChrW(160) is a non-breaking space, which keeps the label text on one line inside its
            ' narrow table cell.
            ctrl.Text = "Details" & ChrW(160) & "Level:"
            Return ctrl
        End Function

        ''' <summary>
        ''' Shows a hand cursor over the drop-down button of cbDetails.
        ''' </summary>
        Private Sub __BuildControl__control10(ByVal __ctrl As EditButtonStyle)
            __ctrl.Cursor = "pointer"
        End Sub

        ''' <summary>
        ''' Adds 4px of space on the left of the error text, between it and the error image.
        ''' </summary>
        Private Sub __BuildControl__control13(ByVal __ctrl As Paddings)
            __ctrl.PaddingLeft = New Unit(4, UnitType.Pixel)
        End Sub

        ''' <summary>
        ''' ImageSpacing and the padding below together set the gap between the error icon and the
        ''' message. Both are 4px.
        ''' </summary>
        Private Sub __BuildControl__control12(ByVal __ctrl As ErrorFrameStyle)
            __ctrl.ImageSpacing = New Unit(4, UnitType.Pixel)
            __BuildControl__control13(__ctrl.ErrorTextPaddings)
        End Sub

        ''' <summary>
        ''' The "~" path is resolved against the application root when the image renders. The icon
        ''' lives under the BlackGlass theme's Editors folder.
        ''' </summary>
        Private Sub __BuildControl__control14(ByVal __ctrl As ImageProperties)
            __ctrl.Url = "~/App_Themes/BlackGlass/Editors/Error.gif"
        End Sub

        ''' <summary>
        ''' Sets only how a validation error looks for cbDetails: message, frame spacing and icon.
        ''' Nothing in this method sets a rule, so these visuals appear only if validation fails for
        ''' some other reason.
        ''' </summary>
        Private Sub __BuildControl__control11(ByVal __ctrl As ValidationSettings)
            __ctrl.ErrorText = "Error has occurred"
            __BuildControl__control12(__ctrl.ErrorFrameStyle)
            __BuildControl__control14(__ctrl.ErrorImage)
        End Sub

        ''' <summary>
        ''' Builds the first detail-level item. ValueString uses the "type:value" form, so the part
        ''' after "System.String:" becomes the item's Value as a String.
        ''' </summary>
        Private Function __BuildControl__control16() As ListEditItem
            Dim item As New ListEditItem()
            item.Text = "Short"
            ' The stored values are the strings "short" and "Long", which differ in case. Any
            ' comparison on cbDetails.Value has to match each spelling exactly.
            item.ValueString = "System.String:short"
            Return item
        End Function

        ''' <summary>
        ''' The caption "Extended" differs from the stored value "Long". Code that tests the
        ''' selection compares against "Long", not the caption.
        ''' </summary>
        Private Function __BuildControl__control17() As ListEditItem
            Dim item As New ListEditItem()
            item.Text = "Extended"
            item.ValueString = "System.String:Long"
            Return item
        End Function

        ''' <summary>
        ''' Item order sets the display order: Short first, then Extended.
        ''' </summary>
        Private Sub __BuildControl__control15(ByVal __ctrl As ListEditItemCollection)
            Dim shortItem As ListEditItem = __BuildControl__control16()
            __ctrl.Add(shortItem)
            Dim extendedItem As ListEditItem = __BuildControl__control17()
            __ctrl.Add(extendedItem)
        End Sub

        ''' <summary>
        ''' The detail-level combo has a fixed list of two items, not a data source.
        ''' </summary>
        Private Function __BuildControlcbDetails() As ASPxComboBox
            ' Builds the detail-level combo. Its items are fixed in code, so it needs no data
            ' source and shows the same two choices for every project.
            Dim ctrl As New ASPxComboBox()
            cbDetails = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "cbDetails"
            ' A fixed 100px width, while the Type, Priority and Status combos use 100% of their
            ' cells.
            ctrl.Width = New Unit(100, UnitType.Pixel)
            ' {0} is a placeholder the control fills with its own subfolder name. That lets one
            ' pattern serve labels, editors and toolbars across the theme folder.
            ctrl.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            ' The postfix is appended to the theme's CSS class names, so the styles in the file
            ' above apply to this control.
            ctrl.CssPostfix = "BlackGlass"
            ctrl.ImageFolder = "~/App_Themes/BlackGlass/{0}/"
            ' The button style, the validation settings and then the items are filled in that
            ' order. None of the three depends on another.
            __BuildControl__control10(ctrl.ButtonStyle)
            __BuildControl__control11(ctrl.ValidationSettings)
            __BuildControl__control15(ctrl.Items)
            Return ctrl
        End Function

        ''' <summary>
        ''' Caption for cbUsers. It shares that control's hidden starting state.
        ''' </summary>
        Private Function __BuildControllblAdminAccess() As ASPxLabel
            Dim ctrl As New ASPxLabel()
            lblAdminAccess = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblAdminAccess"
            ' The label and the cbUsers combo start hidden. They appear only if code sets Visible
            ' to True.
            ctrl.Text = "Current" & ChrW(160) & "Owner" & ChrW(160) & ":"
            ctrl.Visible = False
            Return ctrl
        End Function

        ''' <summary>
        ''' Same hand cursor as cbDetails, applied to the drop-down button of cbUsers.
        ''' </summary>
        Private Sub __BuildControl__control18(ByVal __ctrl As EditButtonStyle)
            __ctrl.Cursor = "pointer"
        End Sub

        ''' <summary>
        ''' Same 4px error-text padding as the other combos.
        ''' </summary>
        Private Sub __BuildControl__control21(ByVal __ctrl As Paddings)
            __ctrl.PaddingLeft = New Unit(4, UnitType.Pixel)
        End Sub

        ''' <summary>
        ''' Same 4px spacing between error icon and text as cbDetails.
        ''' </summary>
        Private Sub __BuildControl__control20(ByVal __ctrl As ErrorFrameStyle)
            __ctrl.ImageSpacing = New Unit(4, UnitType.Pixel)
            __BuildControl__control21(__ctrl.ErrorTextPaddings)
        End Sub

        ''' <summary>
        ''' Same theme error icon as cbDetails, with no explicit size.
        ''' </summary>
        Private Sub __BuildControl__control22(ByVal __ctrl As ImageProperties)
            __ctrl.Url = "~/App_Themes/BlackGlass/Editors/Error.gif"
        End Sub

        ''' <summary>
        ''' Validation visuals for cbUsers, identical to those of cbDetails. As there, no rule is
        ''' set.
        ''' </summary>
        Private Sub __BuildControl__control19(ByVal __ctrl As ValidationSettings)
            __ctrl.ErrorText = "Error has occurred"
            __BuildControl__control20(__ctrl.ErrorFrameStyle)
            __BuildControl__control22(__ctrl.ErrorImage)
        End Sub

        ''' <summary>
        ''' Builds the owner combo bound to dsUsers. Each item shows a member's full name and holds
        ''' the user ID as its value.
        ''' </summary>
        Private Function __BuildControlcbUsers() As ASPxComboBox
            Dim ctrl As New ASPxComboBox()
            cbUsers = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "cbUsers"
            ' DataSourceID must equal the ID of a data source in the same naming container.
            ' Renaming "dsUsers" requires changing both places.
            ctrl.DataSourceID = "dsUsers"
            ' "Fullname" must match the column alias in the dsUsers query exactly, including case.
            ' If the query alias changes, this has to change with it.
            ctrl.TextField = "Fullname"
            ' Unlike cbxType, cbxPriority and cbxStatus, no ValueType is set here, so code reading
            ' cbUsers.Value should not assume it gets an Integer.
            ctrl.ValueField = "ID"
            ctrl.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            ctrl.CssPostfix = "BlackGlass"
            ctrl.ImageFolder = "~/App_Themes/BlackGlass/{0}/"
            ' Hidden controls still keep their DataSourceID. The combo does not render while
            ' Visible is False.
            ctrl.Visible = False
            __BuildControl__control18(ctrl.ButtonStyle)
            __BuildControl__control19(ctrl.ValidationSettings)
            Return ctrl
        End Function

        ''' <summary>
        ''' Heading over the title box. The four column headings (Title, Type, Priority, Status)
        ''' share one pattern: theme CSS, white text and a fixed caption. Only the ID and Text
        ''' differ.
        ''' </summary>
        Private Function __BuildControllbtitle() As ASPxLabel
            Dim ctrl As New ASPxLabel()
            lbtitle = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lbtitle"
            ctrl.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            ctrl.CssPostfix = "BlackGlass"
            ' White text here is readable only against the darker header cells supplied by the
            ' resource-based markup around these labels.
            ctrl.ForeColor = System.Drawing.Color.White
            ctrl.Text = "Title"
            Return ctrl
        End Function

        ''' <summary>
        ''' Heading over cbxType, second in the row of four.
        ''' </summary>
        Private Function __BuildControllblType() As ASPxLabel
            Dim ctrl As New ASPxLabel()
            lblType = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblType"
            ctrl.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            ctrl.CssPostfix = "BlackGlass"
            ctrl.ForeColor = System.Drawing.Color.White
            ctrl.Text = "Type"
            Return ctrl
        End Function

        ''' <summary>
        ''' Heading over cbxPriority, third in the row.
        ''' </summary>
        Private Function __BuildControllblPriorityID() As ASPxLabel
            Dim ctrl As New ASPxLabel()
            lblPriorityID = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblPriorityID"
            ctrl.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            ctrl.CssPostfix = "BlackGlass"
            ctrl.ForeColor = System.Drawing.Color.White
            ctrl.Text = "Priority"
            Return ctrl
        End Function

        ''' <summary>
        ''' Heading over cbxStatus, last in the row.
        ''' </summary>
        Private Function __BuildControllblStatusID() As ASPxLabel
            Dim ctrl As New ASPxLabel()
            lblStatusID = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblStatusID"
            ctrl.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            ctrl.CssPostfix = "BlackGlass"
            ctrl.ForeColor = System.Drawing.Color.White
            ctrl.Text = "Status"
            Return ctrl
        End Function

        ''' <summary>
        ''' 4px left padding on the error text of the title box.
        ''' </summary>
        Private Sub __BuildControl__control25(ByVal __ctrl As Paddings)
            __ctrl.PaddingLeft = New Unit(4, UnitType.Pixel)
        End Sub

        ''' <summary>
        ''' Error frame spacing for the title box, matching the combos.
        ''' </summary>
        Private Sub __BuildControl__control24(ByVal __ctrl As ErrorFrameStyle)
            __ctrl.ImageSpacing = New Unit(4, UnitType.Pixel)
            __BuildControl__control25(__ctrl.ErrorTextPaddings)
        End Sub

        ''' <summary>
        ''' Only the height of the error icon is fixed here, at 14px. Its width is left to the image
        ''' or theme.
        ''' </summary>
        Private Sub __BuildControl__control26(ByVal __ctrl As ImageProperties)
            __ctrl.Height = New Unit(14, UnitType.Pixel)
            __ctrl.Url = "~/App_Themes/BlackGlass/Editors/Error.gif"
        End Sub

        ''' <summary>
        ''' Unlike the other editors, no ErrorText is set here, so the title box uses the editor's
        ''' default error text.
        ''' </summary>
        Private Sub __BuildControl__control23(ByVal __ctrl As ValidationSettings)
            __BuildControl__control24(__ctrl.ErrorFrameStyle)
            __BuildControl__control26(__ctrl.ErrorImage)
        End Sub

        ''' <summary>
        ''' The free-text title filter. Its 100% width fills the first editor cell.
        ''' </summary>
        Private Function __BuildControltbxTitle() As ASPxTextBox
            Dim ctrl As New ASPxTextBox()
            tbxTitle = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "tbxTitle"
            ' A percentage width follows the cell size, so the box resizes with the filter table.
            ctrl.Width = New Unit(100, UnitType.Percentage)
            ctrl.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            ctrl.CssPostfix = "BlackGlass"
            __BuildControl__control23(ctrl.ValidationSettings)
            Return ctrl
        End Function

        ''' <summary>
        ''' The drop-down button of cbxType is fixed at 11px wide and shows a hand cursor.
        ''' </summary>
        Private Sub __BuildControl__control27(ByVal __ctrl As EditButtonStyle)
            __ctrl.Cursor = "pointer"
            __ctrl.Width = New Unit(11, UnitType.Pixel)
        End Sub

        ''' <summary>
        ''' 4px left padding on the error text of cbxType.
        ''' </summary>
        Private Sub __BuildControl__control30(ByVal __ctrl As Paddings)
            __ctrl.PaddingLeft = New Unit(4, UnitType.Pixel)
        End Sub

        ''' <summary>
        ''' Error frame spacing for cbxType.
        ''' </summary>
        Private Sub __BuildControl__control29(ByVal __ctrl As ErrorFrameStyle)
            __ctrl.ImageSpacing = New Unit(4, UnitType.Pixel)
            __BuildControl__control30(__ctrl.ErrorTextPaddings)
        End Sub

        ''' <summary>
        ''' Both sides of the error icon are fixed at 14px for cbxType, unlike the title box, which
        ''' fixes only the height.
        ''' </summary>
        Private Sub __BuildControl__control31(ByVal __ctrl As ImageProperties)
            __ctrl.Height = New Unit(14, UnitType.Pixel)
            __ctrl.Width = New Unit(14, UnitType.Pixel)
            __ctrl.Url = "~/App_Themes/BlackGlass/Editors/Error.gif"
        End Sub

        ''' <summary>
        ''' Validation visuals for cbxType: message, frame and a 14x14 icon.
        ''' </summary>
        Private Sub __BuildControl__control28(ByVal __ctrl As ValidationSettings)
            __ctrl.ErrorText = "Error has occurred"
            __BuildControl__control29(__ctrl.ErrorFrameStyle)
            __BuildControl__control31(__ctrl.ErrorImage)
        End Sub

        ''' <summary>
        ''' The image shown while the combo waits for items. The path is resolved against the
        ''' application root, outside the theme folder.
        ''' </summary>
        Private Sub __BuildControl__control32(ByVal __ctrl As ImageProperties)
            __ctrl.Url = "~/images/buttons/m1.gif"
        End Sub

        ''' <summary>
        ''' Builds the task-type filter bound to dsTypes. It shows Name and returns the ID as an
        ''' Integer.
        ''' </summary>
        Private Function __BuildControlcbxType() As ASPxComboBox
            Dim ctrl As New ASPxComboBox()
            cbxType = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "cbxType"
            ' Must equal the ID given to the data source in its builder. A mismatch means the
            ' combo finds no source when it binds.
            ctrl.DataSourceID = "dsTypes"
            ctrl.TextField = "Name"
            ctrl.ValueField = "ID"
            ' With ValueType set to Integer, the selected value comes back as an Integer, taken
            ' from the ID column, rather than as a string.
            ctrl.ValueType = GetType(Integer)
            ctrl.Width = New Unit(100, UnitType.Percentage)
            ctrl.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            ctrl.CssPostfix = "BlackGlass"
            ctrl.ImageFolder = "~/App_Themes/BlackGlass/{0}/"
            __BuildControl__control27(ctrl.ButtonStyle)
            __BuildControl__control28(ctrl.ValidationSettings)
            ' The loading-panel image is set only on the type combo.
            __BuildControl__control32(ctrl.LoadingPanelImage)
            Return ctrl
        End Function

        ''' <summary>
        ''' Same 11px, hand-cursor drop-down button as cbxType.
        ''' </summary>
        Private Sub __BuildControl__control33(ByVal __ctrl As EditButtonStyle)
            __ctrl.Cursor = "pointer"
            __ctrl.Width = New Unit(11, UnitType.Pixel)
        End Sub

        ''' <summary>
        ''' 4px left padding on the error text of cbxPriority.
        ''' </summary>
        Private Sub __BuildControl__control36(ByVal __ctrl As Paddings)
            __ctrl.PaddingLeft = New Unit(4, UnitType.Pixel)
        End Sub

        ''' <summary>
        ''' Error frame spacing for cbxPriority.
        ''' </summary>
        Private Sub __BuildControl__control35(ByVal __ctrl As ErrorFrameStyle)
            __ctrl.ImageSpacing = New Unit(4, UnitType.Pixel)
            __BuildControl__control36(__ctrl.ErrorTextPaddings)
        End Sub

        ''' <summary>
        ''' 14x14 error icon for cbxPriority, as for cbxType.
        ''' </summary>
        Private Sub __BuildControl__control37(ByVal __ctrl As ImageProperties)
            __ctrl.Height = New Unit(14, UnitType.Pixel)
            __ctrl.Width = New Unit(14, UnitType.Pixel)
            __ctrl.Url = "~/App_Themes/BlackGlass/Editors/Error.gif"
        End Sub

        ''' <summary>
        ''' Validation visuals for cbxPriority.
        ''' </summary>
        Private Sub __BuildControl__control34(ByVal __ctrl As ValidationSettings)
            __ctrl.ErrorText = "Error has occurred"
            __BuildControl__control35(__ctrl.ErrorFrameStyle)
            __BuildControl__control37(__ctrl.ErrorImage)
        End Sub

        ''' <summary>
        ''' Builds the priority filter bound to dsPriority. Like cbxType, it shows Name and returns
        ''' the ID as an Integer.
        ''' </summary>
        Private Function __BuildControlcbxPriority() As ASPxComboBox
            Dim ctrl As New ASPxComboBox()
            cbxPriority = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "cbxPriority"
            ctrl.DataSourceID = "dsPriority"
            ctrl.TextField = "Name"
            ctrl.ValueField = "ID"
            ' Values come back as Integer, so comparing them against database IDs needs no string
            ' conversion.
            ctrl.ValueType = GetType(Integer)
            ctrl.Width = New Unit(100, UnitType.Percentage)
            ctrl.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            ctrl.CssPostfix = "BlackGlass"
            ctrl.ImageFolder = "~/App_Themes/BlackGlass/{0}/"
            __BuildControl__control33(ctrl.ButtonStyle)
            __BuildControl__control34(ctrl.ValidationSettings)
            Return ctrl
        End Function

        ''' <summary>
        ''' Only the cursor is set here. The status combo's button keeps its theme width instead of
        ''' the fixed 11px used by cbxType and cbxPriority.
        ''' </summary>
        Private Sub __BuildControl__control38(ByVal __ctrl As EditButtonStyle)
            __ctrl.Cursor = "pointer"
        End Sub

        ''' <summary>
        ''' 4px left padding on the error text of cbxStatus.
        ''' </summary>
        Private Sub __BuildControl__control41(ByVal __ctrl As Paddings)
            __ctrl.PaddingLeft = New Unit(4, UnitType.Pixel)
        End Sub

        ''' <summary>
        ''' Error frame spacing for cbxStatus.
        ''' </summary>
        Private Sub __BuildControl__control40(ByVal __ctrl As ErrorFrameStyle)
            __ctrl.ImageSpacing = New Unit(4, UnitType.Pixel)
            __BuildControl__control41(__ctrl.ErrorTextPaddings)
        End Sub

        ''' <summary>
        ''' Only the height of the error icon is fixed here, as for the title box.
        ''' </summary>
        Private Sub __BuildControl__control42(ByVal __ctrl As ImageProperties)
            __ctrl.Height = New Unit(14, UnitType.Pixel)
            __ctrl.Url = "~/App_Themes/BlackGlass/Editors/Error.gif"
        End Sub

        ''' <summary>
        ''' Validation visuals for cbxStatus.
        ''' </summary>
        Private Sub __BuildControl__control39(ByVal __ctrl As ValidationSettings)
            __ctrl.ErrorText = "Error has occurred"
            __BuildControl__control40(__ctrl.ErrorFrameStyle)
            __BuildControl__control42(__ctrl.ErrorImage)
        End Sub

        ''' <summary>
        ''' Builds the status filter bound to dsStatus, with an Integer value taken from the ID
        ''' column.
        ''' </summary>
        Private Function __BuildControlcbxStatus() As ASPxComboBox
            Dim ctrl As New ASPxComboBox()
            cbxStatus = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "cbxStatus"
            ctrl.DataSourceID = "dsStatus"
            ctrl.TextField = "Name"
            ctrl.ValueField = "ID"
            ctrl.ValueType = GetType(Integer)
            ctrl.Width = New Unit(100, UnitType.Percentage)
            ctrl.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            ctrl.CssPostfix = "BlackGlass"
            ctrl.ImageFolder = "~/App_Themes/BlackGlass/{0}/"
            __BuildControl__control38(ctrl.ButtonStyle)
            __BuildControl__control39(ctrl.ValidationSettings)
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds the Generate button under the filter table. This method attaches no Click
        ''' handler, and with auto event wiring off, a method named btnGenerate_Click would not run
        ''' by name alone.
        ''' </summary>
        Private Function __BuildControlbtnGenerate() As ASPxButton
            Dim ctrl As New ASPxButton()
            btnGenerate = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "btnGenerate"
            ctrl.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            ctrl.CssPostfix = "BlackGlass"
            ctrl.Text = "Generate"
            Return ctrl
        End Function

        ''' <summary>
        ''' The red label placed after the Generate button. Its cell is followed by a literal
        ''' non-breaking space, so the cell keeps some content while the label is empty.
        ''' </summary>
        Private Function __BuildControllblNoData() As ASPxLabel
            Dim ctrl As New ASPxLabel()
            lblNoData = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblNoData"
            ctrl.ForeColor = System.Drawing.Color.Red
            ' No text is set here, so the label renders empty until code assigns Text.
            Return ctrl
        End Function

        ''' <summary>
        ''' Top toolbar, Search button. ItemKind picks the built-in viewer command the button
        ''' triggers; ToolTip is only the hover text.
        ''' </summary>
        Private Function __BuildControl__control48() As ReportToolbarButton
            Dim item As New ReportToolbarButton()
            item.ItemKind = ReportToolbarItemKind.Search
            item.ToolTip = "Display the search window"
            Return item
        End Function

        ''' <summary>
        ''' A separator has no settings of its own. It is drawn with the toolbar's SeparatorColor,
        ''' SeparatorWidth and SeparatorHeight.
        ''' </summary>
        Private Function __BuildControl__control49() As ReportToolbarSeparator
            Dim item As New ReportToolbarSeparator()
            Return item
        End Function

        ''' <summary>
        ''' Prints the whole report, while the next button prints only the page being shown.
        ''' </summary>
        Private Function __BuildControl__control50() As ReportToolbarButton
            Dim item As New ReportToolbarButton()
            item.ItemKind = ReportToolbarItemKind.PrintReport
            item.ToolTip = "Print the report"
            Return item
        End Function

        Private Function __BuildControl__control51() As ReportToolbarButton
            Dim item As New ReportToolbarButton()
            item.ItemKind = ReportToolbarItemKind.PrintPage
            item.ToolTip = "Print the current page"
            Return item
        End Function

        Private Function __BuildControl__control52() As ReportToolbarSeparator
            Dim item As New ReportToolbarSeparator()
            Return item
        End Function

        ''' <summary>
        ''' The first paging button.
        ''' </summary>
        Private Function __BuildControl__control53() As ReportToolbarButton
            Dim item As New ReportToolbarButton()
            ' First and Previous start disabled because the viewer opens on page one.
            item.Enabled = False
            item.ItemKind = ReportToolbarItemKind.FirstPage
            item.ToolTip = "First Page"
            Return item
        End Function

        Private Function __BuildControl__control54() As ReportToolbarButton
            Dim item As New ReportToolbarButton()
            item.Enabled = False
            item.ItemKind = ReportToolbarItemKind.PreviousPage
            item.ToolTip = "Previous Page"
            Return item
        End Function

        ''' <summary>
        ''' Static text placed before the page-number combo, so the group reads "Page [n] of
        ''' [count]".
        ''' </summary>
        Private Function __BuildControl__control55() As ReportToolbarLabel
            Dim item As New ReportToolbarLabel()
            item.Text = "Page"
            Return item
        End Function

        ''' <summary>
        ''' The page-number selector, 65px wide, for jumping directly to a page.
        ''' </summary>
        Private Function __BuildControl__control56() As ReportToolbarComboBox
            Dim item As New ReportToolbarComboBox()
            item.ItemKind = ReportToolbarItemKind.PageNumber
            item.Width = New Unit(65, UnitType.Pixel)
            Return item
        End Function

        ''' <summary>
        ''' Static text between the page number and the page count.
        ''' </summary>
        Private Function __BuildControl__control57() As ReportToolbarLabel
            Dim item As New ReportToolbarLabel()
            item.Text = "of"
            Return item
        End Function

        ''' <summary>
        ''' Shows the total page count. This is the top toolbar's version of the box.
        ''' </summary>
        Private Function __BuildControl__control58() As ReportToolbarTextBox
            Dim item As New ReportToolbarTextBox()
            item.ItemKind = ReportToolbarItemKind.PageCount
            Return item
        End Function

        ''' <summary>
        ''' Next and Last are enabled when built, unlike First and Previous.
        ''' </summary>
        Private Function __BuildControl__control59() As ReportToolbarButton
            Dim item As New ReportToolbarButton()
            item.ItemKind = ReportToolbarItemKind.NextPage
            item.ToolTip = "Next Page"
            Return item
        End Function

        Private Function __BuildControl__control60() As ReportToolbarButton
            Dim item As New ReportToolbarButton()
            item.ItemKind = ReportToolbarItemKind.LastPage
            item.ToolTip = "Last Page"
            Return item
        End Function

        Private Function __BuildControl__control61() As ReportToolbarSeparator
            Dim item As New ReportToolbarSeparator()
            Return item
        End Function

        ''' <summary>
        ''' Saves an export of the report. It works with the SaveFormat combo built below, which
        ''' supplies the chosen format.
        ''' </summary>
        Private Function __BuildControl__control62() As ReportToolbarButton
            Dim item As New ReportToolbarButton()
            item.ItemKind = ReportToolbarItemKind.SaveToDisk
            item.ToolTip = "Export a report and save it to the disk"
            Return item
        End Function

        ''' <summary>
        ''' Exports the report and shows it in a new browser window instead of saving it.
        ''' </summary>
        Private Function __BuildControl__control63() As ReportToolbarButton
            Dim item As New ReportToolbarButton()
            item.ItemKind = ReportToolbarItemKind.SaveToWindow
            item.ToolTip = "Export a report and show it in a new window"
            Return item
        End Function

        ''' <summary>
        ''' Each export element pairs a format key (Value) with a caption (Text). Only the caption
        ''' can change without affecting which format is produced.
        ''' </summary>
        Private Function __BuildControl__control66() As ListElement
            Dim element As New ListElement()
            element.Value = "pdf"
            element.Text = "Pdf"
            Return element
        End Function

        Private Function __BuildControl__control67() As ListElement
            Dim element As New ListElement()
            element.Value = "xls"
            element.Text = "Xls"
            Return element
        End Function

        Private Function __BuildControl__control68() As ListElement
            Dim element As New ListElement()
            element.Value = "rtf"
            element.Text = "Rtf"
            Return element
        End Function

        Private Function __BuildControl__control69() As ListElement
            Dim element As New ListElement()
            element.Value = "mht"
            element.Text = "Mht"
            Return element
        End Function

        ''' <summary>
        ''' The value "txt" is shown with the caption "Text".
        ''' </summary>
        Private Function __BuildControl__control70() As ListElement
            Dim element As New ListElement()
            element.Value = "txt"
            element.Text = "Text"
            Return element
        End Function

        ''' <summary>
        ''' The value "png" is shown with the caption "Image", so image export produces PNG.
        ''' </summary>
        Private Function __BuildControl__control71() As ListElement
            Dim element As New ListElement()
            element.Value = "png"
            element.Text = "Image"
            Return element
        End Function

        Private Function __BuildControl__control72() As ListElement
            Dim element As New ListElement()
            element.Value = "csv"
            element.Text = "Csv"
            Return element
        End Function

        ''' <summary>
        ''' The export formats appear in the order added. Each Value is a file-type key and each
        ''' Text is the label shown.
        ''' </summary>
        Private Sub __BuildControl__control65(ByVal __ctrl As ListElementCollection)
            Dim pdfElement As ListElement = __BuildControl__control66()
            __ctrl.Add(pdfElement)
            Dim xlsElement As ListElement = __BuildControl__control67()
            __ctrl.Add(xlsElement)
            Dim rtfElement As ListElement = __BuildControl__control68()
            __ctrl.Add(rtfElement)
            Dim mhtElement As ListElement = __BuildControl__control69()
            __ctrl.Add(mhtElement)
            Dim txtElement As ListElement = __BuildControl__control70()
            __ctrl.Add(txtElement)
            Dim pngElement As ListElement = __BuildControl__control71()
            __ctrl.Add(pngElement)
            Dim csvElement As ListElement = __BuildControl__control72()
            __ctrl.Add(csvElement)
        End Sub

        ''' <summary>
        ''' The export-format selector, 70px wide, filled with the seven formats by the method
        ''' above.
        ''' </summary>
        Private Function __BuildControl__control64() As ReportToolbarComboBox
            Dim item As New ReportToolbarComboBox()
            item.ItemKind = ReportToolbarItemKind.SaveFormat
            item.Width = New Unit(70, UnitType.Pixel)
            __BuildControl__control65(item.Elements)
            Return item
        End Function

        ''' <summary>
        ''' The top toolbar has search, print, paging and export groups separated by separators. The
        ''' bottom toolbar repeats the same layout.
        ''' </summary>
        Private Sub __BuildControl__control47(ByVal __ctrl As ReportToolbarItemCollection)
            Dim searchButton As ReportToolbarButton = __BuildControl__control48()
            __ctrl.Add(searchButton)
            Dim firstSeparator As ReportToolbarSeparator = __BuildControl__control49()
            __ctrl.Add(firstSeparator)
            Dim printReportButton As ReportToolbarButton = __BuildControl__control50()
            __ctrl.Add(printReportButton)
            Dim printPageButton As ReportToolbarButton = __BuildControl__control51()
            __ctrl.Add(printPageButton)
            Dim secondSeparator As ReportToolbarSeparator = __BuildControl__control52()
            __ctrl.Add(secondSeparator)
            Dim firstPageButton As ReportToolbarButton = __BuildControl__control53()
            __ctrl.Add(firstPageButton)
            Dim previousPageButton As ReportToolbarButton = __BuildControl__control54()
            __ctrl.Add(previousPageButton)
            Dim pageLabel As ReportToolbarLabel = __BuildControl__control55()
            __ctrl.Add(pageLabel)
            Dim pageNumberBox As ReportToolbarComboBox = __BuildControl__control56()
            __ctrl.Add(pageNumberBox)
            Dim ofLabel As ReportToolbarLabel = __BuildControl__control57()
            __ctrl.Add(ofLabel)
            Dim pageCountBox As ReportToolbarTextBox = __BuildControl__control58()
            __ctrl.Add(pageCountBox)
            Dim nextPageButton As ReportToolbarButton = __BuildControl__control59()
            __ctrl.Add(nextPageButton)
            Dim lastPageButton As ReportToolbarButton = __BuildControl__control60()
            __ctrl.Add(lastPageButton)
            Dim thirdSeparator As ReportToolbarSeparator = __BuildControl__control61()
            __ctrl.Add(thirdSeparator)
            Dim saveToDiskButton As ReportToolbarButton = __BuildControl__control62()
            __ctrl.Add(saveToDiskButton)
            Dim saveToWindowButton As ReportToolbarButton = __BuildControl__control63()
            __ctrl.Add(saveToWindowButton)
            Dim saveFormatBox As ReportToolbarComboBox = __BuildControl__control64()
            __ctrl.Add(saveFormatBox)
        End Sub

        ''' <summary>
        ''' 2px side margins for text boxes in the top toolbar, such as the page-count box.
        ''' </summary>
        Private Sub __BuildControl__control75(ByVal __ctrl As Margins)
            __ctrl.MarginLeft = New Unit(2, UnitType.Pixel)
            __ctrl.MarginRight = New Unit(2, UnitType.Pixel)
        End Sub

        ''' <summary>
        ''' Applies the margins above to the toolbar's text-box style.
        ''' </summary>
        Private Sub __BuildControl__control74(ByVal __ctrl As ReportToolbarBoxStyle)
            __BuildControl__control75(__ctrl.Margins)
        End Sub

        ''' <summary>
        ''' Centres the toolbar buttons vertically against the taller combo and text boxes.
        ''' </summary>
        Private Sub __BuildControl__control76(ByVal __ctrl As AppearanceStyleBase)
            __ctrl.VerticalAlign = System.Web.UI.WebControls.VerticalAlign.Middle
        End Sub

        ''' <summary>
        ''' Labels get 3px side margins, 1px more than the boxes, so "Page" and "of" stand apart
        ''' from their neighbours.
        ''' </summary>
        Private Sub __BuildControl__control78(ByVal __ctrl As Margins)
            __ctrl.MarginLeft = New Unit(3, UnitType.Pixel)
            __ctrl.MarginRight = New Unit(3, UnitType.Pixel)
        End Sub

        ''' <summary>
        ''' Labels are white, to stand out against the dark toolbar theme.
        ''' </summary>
        Private Sub __BuildControl__control77(ByVal __ctrl As ReportToolbarLabelStyle)
            __ctrl.ForeColor = System.Drawing.Color.White
            __BuildControl__control78(__ctrl.Margins)
        End Sub

        ''' <summary>
        ''' 2px side margins for the toolbar's combo boxes, matching the text boxes.
        ''' </summary>
        Private Sub __BuildControl__control80(ByVal __ctrl As Margins)
            __ctrl.MarginLeft = New Unit(2, UnitType.Pixel)
            __ctrl.MarginRight = New Unit(2, UnitType.Pixel)
        End Sub

        ''' <summary>
        ''' Applies those margins to the combo-box style of the top toolbar.
        ''' </summary>
        Private Sub __BuildControl__control79(ByVal __ctrl As ReportToolbarBoxStyle)
            __BuildControl__control80(__ctrl.Margins)
        End Sub

        ''' <summary>
        ''' The CSS path and postfix must match the theme folder layout used by the other editors,
        ''' so the toolbar takes the same look.
        ''' </summary>
        Private Sub __BuildControl__control73(ByVal __ctrl As ReportToolbarStyles)
            __ctrl.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            __ctrl.CssPostfix = "BlackGlass"
            __BuildControl__control74(__ctrl.TextBoxStyle)
            __BuildControl__control76(__ctrl.ButtonStyle)
            __BuildControl__control77(__ctrl.LabelStyle)
            __BuildControl__control79(__ctrl.ComboBoxStyle)
        End Sub

        ''' <summary>
        ''' A 1px solid frame around the top toolbar.
        ''' </summary>
        Private Sub __BuildControl__control81(ByVal __ctrl As BorderWrapper)
            ' The border colour matches SeparatorColor, so the separators blend with the frame.
            __ctrl.BorderColor = System.Drawing.Color.FromArgb(22, 23, 27)
            __ctrl.BorderStyle = System.Web.UI.WebControls.BorderStyle.Solid
            __ctrl.BorderWidth = New Unit(1, UnitType.Pixel)
        End Sub

        ''' <summary>
        ''' The toolbar's icons come from the theme folder; {0} is filled with the toolbar's own
        ''' subfolder.
        ''' </summary>
        Private Sub __BuildControl__control82(ByVal __ctrl As ReportToolbarImages)
            __ctrl.ImageFolder = "~/App_Themes/BlackGlass/{0}/"
        End Sub

        ''' <summary>
        ''' Builds the toolbar above the viewer. Items, styles, border and images are applied in
        ''' that order, and the viewer link is made only later, during data binding.
        ''' </summary>
        Private Function __BuildControlReportToolbar1() As ReportToolbar
            Dim ctrl As New ReportToolbar()
            ReportToolbar1 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "ReportToolbar1"
            ' View state is off for the toolbar and the viewer, so their state is not carried
            ' between postbacks through view state.
            ctrl.EnableViewState = False
            ctrl.Width = New Unit(100, UnitType.Percentage)
            ' A single-font list, so Tahoma is the only family requested.
            ctrl.Font.Names = New String() {"Tahoma"}
            ctrl.ItemSpacing = New Unit(2, UnitType.Pixel)
            ctrl.SeparatorColor = System.Drawing.Color.FromArgb(22, 23, 27)
            ' 100% height makes each separator span the full toolbar height.
            ctrl.SeparatorHeight = New Unit(100, UnitType.Percentage)
            ctrl.SeparatorWidth = New Unit(1, UnitType.Pixel)
            ' 9pt text for all toolbar items, smaller than the 11pt page heading.
            ctrl.Font.Size = New FontUnit(New Unit(9, UnitType.Point))
            __BuildControl__control47(ctrl.Items)
            __BuildControl__control73(ctrl.Styles)
            __BuildControl__control81(ctrl.Border)
            __BuildControl__control82(ctrl.Images)
            ' The toolbar is tied to the viewer only when its DataBinding event fires. If DataBind
            ' is never called on the toolbar or an ancestor, the toolbar has no ReportViewer.
            AddHandler ctrl.DataBinding, AddressOf __DataBindingReportToolbar1
            Return ctrl
        End Function

        ''' <summary>
        ''' Points the toolbar at the viewer field Report. Both toolbars get the same viewer, so
        ''' either one pages and exports the same report.
        ''' </summary>
        Public Sub __DataBindingReportToolbar1(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim container As Control
            ' The cast assumes the sender is a ReportToolbar, which holds because this handler is
            ' attached only to ReportToolbar1's DataBinding event.
            Dim toolbar As ReportToolbar = CType(sender, ReportToolbar)
            container = toolbar.BindingContainer
            ' Report must already be built when this runs. The viewer sits in the table row after
            ' this toolbar's row, and data binding happens after the whole tree exists.
            toolbar.ReportViewer = Report
        End Sub

        ''' <summary>
        ''' Whitespace literals surround the toolbar so the rendered markup keeps the page's
        ''' indentation. They have no effect on layout.
        ''' </summary>
        Private Function __BuildControl__control46() As HtmlTableCell
            ' Creates a td cell, the single cell of the top toolbar row.
            Dim cell As New HtmlTableCell("td")
            Dim toolbar As ReportToolbar
            ' AddParsedSubObject appends children in call order, so whitespace, then the toolbar,
            ' then whitespace, is also the render order.
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
            toolbar = __BuildControlReportToolbar1()
            parser.AddParsedSubObject(toolbar)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            Return cell
        End Function

        ''' <summary>
        ''' Puts the one toolbar cell into the row's cell collection.
        ''' </summary>
        Private Sub __BuildControl__control45(ByVal __ctrl As HtmlTableCellCollection)
            Dim cell As HtmlTableCell = __BuildControl__control46()
            __ctrl.Add(cell)
        End Sub

        ''' <summary>
        ''' The first of the three rows in tblReport.
        ''' </summary>
        Private Function __BuildControl__control44() As HtmlTableRow
            Dim row As New HtmlTableRow()
            __BuildControl__control45(row.Cells)
            Return row
        End Function

        ''' <summary>
        ''' Builds the report viewer that both toolbars control. Unlike the labels and editors, the
        ''' viewer and toolbars get no TemplateControl assignment in their builders.
        ''' </summary>
        Private Function __BuildControlReport() As ReportViewer
            Dim ctrl As New ReportViewer()
            ' The data-binding handlers of both toolbars read this field, so it must be set before
            ' DataBind runs on them.
            Report = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Report"
            ' The style is set as a raw attribute so the viewer fills its cell. Setting Width or
            ' Height properties would have a different effect.
            DirectCast(ctrl, IAttributeAccessor).SetAttribute("Style", "width: 100%; height: 100%")
            ' Client script reaches the viewer through the global name "Report". Changing this
            ' name breaks any script that uses it.
            ctrl.ClientInstanceName = "Report"
            ' As with the toolbars, view state is off for the viewer.
            ctrl.EnableViewState = False
            Return ctrl
        End Function

        ''' <summary>
        ''' The viewer is wrapped in an inner table with a white cell so report pages show on white
        ''' against the dark theme.
        ''' </summary>
        Private Function __BuildControl__control85() As HtmlTableCell
            ' The literal before the viewer opens a table, row and white cell, and the literal
            ' after it closes them. The two must stay paired around the viewer.
            Dim cell As New HtmlTableCell("td")
            Dim viewer As ReportViewer
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            <table width=""100%"">" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td style=""background-color: white"">" & vbCrLf & "                                        "))
            viewer = __BuildControlReport()
            parser.AddParsedSubObject(viewer)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                            </table>" & vbCrLf & "                        "))
            Return cell
        End Function

        ''' <summary>
        ''' Puts the viewer cell into the second row.
        ''' </summary>
        Private Sub __BuildControl__control84(ByVal __ctrl As HtmlTableCellCollection)
            Dim cell As HtmlTableCell = __BuildControl__control85()
            __ctrl.Add(cell)
        End Sub

        ''' <summary>
        ''' The middle row of tblReport, holding the viewer.
        ''' </summary>
        Private Function __BuildControl__control83() As HtmlTableRow
            Dim row As New HtmlTableRow()
            __BuildControl__control84(row.Cells)
            Return row
        End Function

        ''' <summary>
        ''' Bottom toolbar, Search button. Each bottom item matches its top counterpart in kind,
        ''' tooltip and enabled state; the page-count box is the one difference.
        ''' </summary>
        Private Function __BuildControl__control90() As ReportToolbarButton
            Dim item As New ReportToolbarButton()
            item.ItemKind = ReportToolbarItemKind.Search
            item.ToolTip = "Display the search window"
            Return item
        End Function

        ''' <summary>
        ''' First separator of the bottom toolbar.
        ''' </summary>
        Private Function __BuildControl__control91() As ReportToolbarSeparator
            Dim item As New ReportToolbarSeparator()
            Return item
        End Function

        ''' <summary>
        ''' Prints the whole report, as on the top toolbar.
        ''' </summary>
        Private Function __BuildControl__control92() As ReportToolbarButton
            Dim item As New ReportToolbarButton()
            item.ItemKind = ReportToolbarItemKind.PrintReport
            item.ToolTip = "Print the report"
            Return item
        End Function

        ''' <summary>
        ''' Prints the current page only.
        ''' </summary>
        Private Function __BuildControl__control93() As ReportToolbarButton
            Dim item As New ReportToolbarButton()
            item.ItemKind = ReportToolbarItemKind.PrintPage
            item.ToolTip = "Print the current page"
            Return item
        End Function

        ''' <summary>
        ''' Second separator, before the paging group.
        ''' </summary>
        Private Function __BuildControl__control94() As ReportToolbarSeparator
            Dim item As New ReportToolbarSeparator()
            Return item
        End Function

        ''' <summary>
        ''' First starts disabled, as on the top toolbar.
        ''' </summary>
        Private Function __BuildControl__control95() As ReportToolbarButton
            Dim item As New ReportToolbarButton()
            item.Enabled = False
            item.ItemKind = ReportToolbarItemKind.FirstPage
            item.ToolTip = "First Page"
            Return item
        End Function

        ''' <summary>
        ''' Previous starts disabled, as on the top toolbar.
        ''' </summary>
        Private Function __BuildControl__control96() As ReportToolbarButton
            Dim item As New ReportToolbarButton()
            item.Enabled = False
            item.ItemKind = ReportToolbarItemKind.PreviousPage
            item.ToolTip = "Previous Page"
            Return item
        End Function

        ''' <summary>
        ''' "Page" label of the bottom paging group.
        ''' </summary>
        Private Function __BuildControl__control97() As ReportToolbarLabel
            Dim item As New ReportToolbarLabel()
            item.Text = "Page"
            Return item
        End Function

        ''' <summary>
        ''' Page-number selector, 65px, as on the top toolbar.
        ''' </summary>
        Private Function __BuildControl__control98() As ReportToolbarComboBox
            Dim item As New ReportToolbarComboBox()
            item.ItemKind = ReportToolbarItemKind.PageNumber
            item.Width = New Unit(65, UnitType.Pixel)
            Return item
        End Function

        ''' <summary>
        ''' "of" label between page number and page count.
        ''' </summary>
        Private Function __BuildControl__control99() As ReportToolbarLabel
            Dim item As New ReportToolbarLabel()
            item.Text = "of"
            Return item
        End Function

        ''' <summary>
        ''' Page-count box of the bottom toolbar.
        ''' </summary>
        Private Function __BuildControl__control100() As ReportToolbarTextBox
            Dim item As New ReportToolbarTextBox()
            ' Only the bottom toolbar marks the page-count box read-only. The top toolbar's box
            ' has no such setting.
            item.IsReadOnly = True
            item.ItemKind = ReportToolbarItemKind.PageCount
            Return item
        End Function

        ''' <summary>
        ''' Next Page, enabled when built.
        ''' </summary>
        Private Function __BuildControl__control101() As ReportToolbarButton
            Dim item As New ReportToolbarButton()
            item.ItemKind = ReportToolbarItemKind.NextPage
            item.ToolTip = "Next Page"
            Return item
        End Function

        ''' <summary>
        ''' Last Page, enabled when built.
        ''' </summary>
        Private Function __BuildControl__control102() As ReportToolbarButton
            Dim item As New ReportToolbarButton()
            item.ItemKind = ReportToolbarItemKind.LastPage
            item.ToolTip = "Last Page"
            Return item
        End Function

        ''' <summary>
        ''' Third separator, before the export group.
        ''' </summary>
        Private Function __BuildControl__control103() As ReportToolbarSeparator
            Dim item As New ReportToolbarSeparator()
            Return item
        End Function

        ''' <summary>
        ''' Save-to-disk export, using the format chosen in this toolbar's own format combo.
        ''' </summary>
        Private Function __BuildControl__control104() As ReportToolbarButton
            Dim item As New ReportToolbarButton()
            item.ItemKind = ReportToolbarItemKind.SaveToDisk
            item.ToolTip = "Export a report and save it to the disk"
            Return item
        End Function

        ''' <summary>
        ''' Export shown in a new window.
        ''' </summary>
        Private Function __BuildControl__control105() As ReportToolbarButton
            Dim item As New ReportToolbarButton()
            item.ItemKind = ReportToolbarItemKind.SaveToWindow
            item.ToolTip = "Export a report and show it in a new window"
            Return item
        End Function

        ''' <summary>
        ''' The bottom export list repeats the top one element for element: same seven values,
        ''' captions and order.
        ''' </summary>
        Private Function __BuildControl__control108() As ListElement
            Dim element As New ListElement()
            element.Value = "pdf"
            element.Text = "Pdf"
            Return element
        End Function

        Private Function __BuildControl__control109() As ListElement
            Dim element As New ListElement()
            element.Value = "xls"
            element.Text = "Xls"
            Return element
        End Function

        Private Function __BuildControl__control110() As ListElement
            Dim element As New ListElement()
            element.Value = "rtf"
            element.Text = "Rtf"
            Return element
        End Function

        Private Function __BuildControl__control111() As ListElement
            Dim element As New ListElement()
            element.Value = "mht"
            element.Text = "Mht"
            Return element
        End Function

        Private Function __BuildControl__control112() As ListElement
            Dim element As New ListElement()
            element.Value = "txt"
            element.Text = "Text"
            Return element
        End Function

        Private Function __BuildControl__control113() As ListElement
            Dim element As New ListElement()
            element.Value = "png"
            element.Text = "Image"
            Return element
        End Function

        Private Function __BuildControl__control114() As ListElement
            Dim element As New ListElement()
            element.Value = "csv"
            element.Text = "Csv"
            Return element
        End Function

        ''' <summary>
        ''' Fills the bottom toolbar's format combo in the same order as the top one, pdf first and
        ''' csv last.
        ''' </summary>
        Private Sub __BuildControl__control107(ByVal __ctrl As ListElementCollection)
            Dim pdfElement As ListElement = __BuildControl__control108()
            __ctrl.Add(pdfElement)
            Dim xlsElement As ListElement = __BuildControl__control109()
            __ctrl.Add(xlsElement)
            Dim rtfElement As ListElement = __BuildControl__control110()
            __ctrl.Add(rtfElement)
            Dim mhtElement As ListElement = __BuildControl__control111()
            __ctrl.Add(mhtElement)
            Dim txtElement As ListElement = __BuildControl__control112()
            __ctrl.Add(txtElement)
            Dim pngElement As ListElement = __BuildControl__control113()
            __ctrl.Add(pngElement)
            Dim csvElement As ListElement = __BuildControl__control114()
            __ctrl.Add(csvElement)
        End Sub

        ''' <summary>
        ''' Bottom export-format selector, 70px, as on the top toolbar.
        ''' </summary>
        Private Function __BuildControl__control106() As ReportToolbarComboBox
            Dim item As New ReportToolbarComboBox()
            item.ItemKind = ReportToolbarItemKind.SaveFormat
            item.Width = New Unit(70, UnitType.Pixel)
            __BuildControl__control107(item.Elements)
            Return item
        End Function

        ''' <summary>
        ''' The bottom toolbar builds its own copies of every item, because an item object belongs
        ''' to a single toolbar's collection.
        ''' </summary>
        Private Sub __BuildControl__control89(ByVal __ctrl As ReportToolbarItemCollection)
            Dim searchButton As ReportToolbarButton = __BuildControl__control90()
            __ctrl.Add(searchButton)
            Dim firstSeparator As ReportToolbarSeparator = __BuildControl__control91()
            __ctrl.Add(firstSeparator)
            Dim printReportButton As ReportToolbarButton = __BuildControl__control92()
            __ctrl.Add(printReportButton)
            Dim printPageButton As ReportToolbarButton = __BuildControl__control93()
            __ctrl.Add(printPageButton)
            Dim secondSeparator As ReportToolbarSeparator = __BuildControl__control94()
            __ctrl.Add(secondSeparator)
            Dim firstPageButton As ReportToolbarButton = __BuildControl__control95()
            __ctrl.Add(firstPageButton)
            Dim previousPageButton As ReportToolbarButton = __BuildControl__control96()
            __ctrl.Add(previousPageButton)
            Dim pageLabel As ReportToolbarLabel = __BuildControl__control97()
            __ctrl.Add(pageLabel)
            Dim pageNumberBox As ReportToolbarComboBox = __BuildControl__control98()
            __ctrl.Add(pageNumberBox)
            Dim ofLabel As ReportToolbarLabel = __BuildControl__control99()
            __ctrl.Add(ofLabel)
            Dim pageCountBox As ReportToolbarTextBox = __BuildControl__control100()
            __ctrl.Add(pageCountBox)
            Dim nextPageButton As ReportToolbarButton = __BuildControl__control101()
            __ctrl.Add(nextPageButton)
            Dim lastPageButton As ReportToolbarButton = __BuildControl__control102()
            __ctrl.Add(lastPageButton)
            Dim thirdSeparator As ReportToolbarSeparator = __BuildControl__control103()
            __ctrl.Add(thirdSeparator)
            Dim saveToDiskButton As ReportToolbarButton = __BuildControl__control104()
            __ctrl.Add(saveToDiskButton)
            Dim saveToWindowButton As ReportToolbarButton = __BuildControl__control105()
            __ctrl.Add(saveToWindowButton)
            Dim saveFormatBox As ReportToolbarComboBox = __BuildControl__control106()
            __ctrl.Add(saveFormatBox)
        End Sub

        ''' <summary>
        ''' 2px side margins for the bottom toolbar's text boxes.
        ''' </summary>
        Private Sub __BuildControl__control117(ByVal __ctrl As Margins)
            __ctrl.MarginLeft = New Unit(2, UnitType.Pixel)
            __ctrl.MarginRight = New Unit(2, UnitType.Pixel)
        End Sub

        Private Sub __BuildControl__control116(ByVal __ctrl As ReportToolbarBoxStyle)
            __BuildControl__control117(__ctrl.Margins)
        End Sub

        ''' <summary>
        ''' Vertical middle alignment for the bottom toolbar's buttons.
        ''' </summary>
        Private Sub __BuildControl__control118(ByVal __ctrl As AppearanceStyleBase)
            __ctrl.VerticalAlign = System.Web.UI.WebControls.VerticalAlign.Middle
        End Sub

        ''' <summary>
        ''' 3px label margins, as on the top toolbar.
        ''' </summary>
        Private Sub __BuildControl__control120(ByVal __ctrl As Margins)
            __ctrl.MarginLeft = New Unit(3, UnitType.Pixel)
            __ctrl.MarginRight = New Unit(3, UnitType.Pixel)
        End Sub

        ''' <summary>
        ''' White label text, as on the top toolbar.
        ''' </summary>
        Private Sub __BuildControl__control119(ByVal __ctrl As ReportToolbarLabelStyle)
            __ctrl.ForeColor = System.Drawing.Color.White
            __BuildControl__control120(__ctrl.Margins)
        End Sub

        ''' <summary>
        ''' 2px margins for the bottom toolbar's combo boxes.
        ''' </summary>
        Private Sub __BuildControl__control122(ByVal __ctrl As Margins)
            __ctrl.MarginLeft = New Unit(2, UnitType.Pixel)
            __ctrl.MarginRight = New Unit(2, UnitType.Pixel)
        End Sub

        Private Sub __BuildControl__control121(ByVal __ctrl As ReportToolbarBoxStyle)
            __BuildControl__control122(__ctrl.Margins)
        End Sub

        ''' <summary>
        ''' Same theme file and postfix as the top toolbar, so the two render alike.
        ''' </summary>
        Private Sub __BuildControl__control115(ByVal __ctrl As ReportToolbarStyles)
            __ctrl.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            __ctrl.CssPostfix = "BlackGlass"
            __BuildControl__control116(__ctrl.TextBoxStyle)
            __BuildControl__control118(__ctrl.ButtonStyle)
            __BuildControl__control119(__ctrl.LabelStyle)
            __BuildControl__control121(__ctrl.ComboBoxStyle)
        End Sub

        ''' <summary>
        ''' The same 1px solid frame and colour as the top toolbar.
        ''' </summary>
        Private Sub __BuildControl__control123(ByVal __ctrl As BorderWrapper)
            __ctrl.BorderColor = System.Drawing.Color.FromArgb(22, 23, 27)
            __ctrl.BorderStyle = System.Web.UI.WebControls.BorderStyle.Solid
            __ctrl.BorderWidth = New Unit(1, UnitType.Pixel)
        End Sub

        ''' <summary>
        ''' Icons for the bottom toolbar come from the same theme folder.
        ''' </summary>
        Private Sub __BuildControl__control124(ByVal __ctrl As ReportToolbarImages)
            __ctrl.ImageFolder = "~/App_Themes/BlackGlass/{0}/"
        End Sub

        ''' <summary>
        ''' Builds the toolbar below the viewer with the same settings as ReportToolbar1, but from
        ''' its own item, style and border objects.
        ''' </summary>
        Private Function __BuildControlReportToolbar2() As ReportToolbar
            Dim ctrl As New ReportToolbar()
            ReportToolbar2 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "ReportToolbar2"
            ctrl.EnableViewState = False
            ctrl.Width = New Unit(100, UnitType.Percentage)
            ctrl.Font.Names = New String() {"Tahoma"}
            ctrl.ItemSpacing = New Unit(2, UnitType.Pixel)
            ctrl.SeparatorColor = System.Drawing.Color.FromArgb(22, 23, 27)
            ctrl.SeparatorHeight = New Unit(100, UnitType.Percentage)
            ctrl.SeparatorWidth = New Unit(1, UnitType.Pixel)
            ctrl.Font.Size = New FontUnit(New Unit(9, UnitType.Point))
            __BuildControl__control89(ctrl.Items)
            __BuildControl__control115(ctrl.Styles)
            __BuildControl__control123(ctrl.Border)
            __BuildControl__control124(ctrl.Images)
            ' As for the top toolbar, the viewer link waits until DataBinding fires.
            AddHandler ctrl.DataBinding, AddressOf __DataBindingReportToolbar2
            Return ctrl
        End Function

        ''' <summary>
        ''' Same work as the top toolbar's handler: it assigns the shared Report viewer to the
        ''' bottom toolbar.
        ''' </summary>
        Public Sub __DataBindingReportToolbar2(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim container As Control
            Dim toolbar As ReportToolbar = CType(sender, ReportToolbar)
            container = toolbar.BindingContainer
            toolbar.ReportViewer = Report
        End Sub

        ''' <summary>
        ''' Creates the bottom toolbar's cell.
        ''' </summary>
        Private Function __BuildControl__control88() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            ' Only the bottom toolbar's cell is centred. The top toolbar's cell uses the default
            ' alignment.
            cell.Align = "center"
            Dim toolbar As ReportToolbar
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
            toolbar = __BuildControlReportToolbar2()
            parser.AddParsedSubObject(toolbar)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            Return cell
        End Function

        ''' <summary>
        ''' Puts the centred cell into the third row.
        ''' </summary>
        Private Sub __BuildControl__control87(ByVal __ctrl As HtmlTableCellCollection)
            Dim cell As HtmlTableCell = __BuildControl__control88()
            __ctrl.Add(cell)
        End Sub

        ''' <summary>
        ''' The last of the three rows in tblReport.
        ''' </summary>
        Private Function __BuildControl__control86() As HtmlTableRow
            Dim row As New HtmlTableRow()
            __BuildControl__control87(row.Cells)
            Return row
        End Function

        ''' <summary>
        ''' Fills tblReport.Rows with exactly three rows, each holding one cell.
        ''' </summary>
        Private Sub __BuildControl__control43(ByVal __ctrl As HtmlTableRowCollection)
            ' Row order sets the layout: the toolbar on top, the viewer in the middle and the
            ' second toolbar at the bottom.
            Dim topToolbarRow As HtmlTableRow = __BuildControl__control44()
            __ctrl.Add(topToolbarRow)
            Dim viewerRow As HtmlTableRow = __BuildControl__control83()
            __ctrl.Add(viewerRow)
            Dim bottomToolbarRow As HtmlTableRow = __BuildControl__control86()
            __ctrl.Add(bottomToolbarRow)
        End Sub

        ''' <summary>
        ''' Builds the table that holds the report area. Its field tblReport is the handle for
        ''' showing it.
        ''' </summary>
        Private Function __BuildControltblReport() As HtmlTable
            Dim ctrl As New HtmlTable()
            tblReport = ctrl
            ctrl.TemplateControl = Me
            ' HtmlTable.Width is a string attribute, so "100%" is written as text into the
            ' rendered markup.
            ctrl.Width = "100%"
            ctrl.ID = "tblReport"
            ' The table holding the viewer and both toolbars starts hidden. Hiding it also keeps
            ' all three from rendering until code shows the table.
            ctrl.Visible = False
            __BuildControl__control43(ctrl.Rows)
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds the content shown in the master page's placeholder: five data sources, then the
        ''' header and filter controls laid out with literal table markup, then the Generate button,
        ''' the no-data label and the report table. Children are appended in call order, and that
        ''' order is the order of the rendered markup.
        ''' </summary>
        Private Sub __BuildControlContent1(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            ' Whitespace-only literals between the data sources keep the markup indented. The data
            ' sources render no markup of their own.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            ' The five data sources are added before the editors that refer to them by ID. Each
            ' editor resolves its source when it binds.
            Dim priorityDataSource As SqlDataSource = __BuildControldsPriority()
            parser.AddParsedSubObject(priorityDataSource)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            Dim statusDataSource As SqlDataSource = __BuildControldsStatus()
            parser.AddParsedSubObject(statusDataSource)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            Dim usersDataSource As SqlDataSource = __BuildControldsUsers()
            parser.AddParsedSubObject(usersDataSource)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            Dim typesDataSource As SqlDataSource = __BuildControldsTypes()
            parser.AddParsedSubObject(typesDataSource)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            ' dsTasks is not bound by any control on this page, so its results are used only where
            ' code reads it directly.
            Dim tasksDataSource As SqlDataSource = __BuildControldsTasks()
            parser.AddParsedSubObject(tasksDataSource)
            ' The resource-based literals take an offset and a length into the page's string
            ' resource. Each slice starts where the previous one ended: 0 + 722 = 722, 722 + 787 =
            ' 1509, then 2067, 2349, 2631 and 2913. Changing one length shifts every later offset.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 722, True))
            ' The heading label follows the first resource slice, which supplies the opening
            ' markup of the page layout.
            Dim loginLabel As ASPxLabel = __BuildControllblLogin()
            parser.AddParsedSubObject(loginLabel)
            ' The literal markup closes and opens table cells around the server controls. Moving a
            ' control without its surrounding literals breaks the table structure.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                    <td align=""right"">" & vbCrLf & "                                        "))
            ' The help link sits in the right-aligned cell opened by the literal just before it,
            ' on the same row as the heading.
            Dim helpLink As ASPxHyperLink = __BuildControlhlHelp()
            parser.AddParsedSubObject(helpLink)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(722, 787, True))
            Dim detailLevelLabel As ASPxLabel = __BuildControllblDetailLevel()
            parser.AddParsedSubObject(detailLevelLabel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        </td>" & vbCrLf & "                        <td align=""left"" width=""50%"">" & vbCrLf & "                            "))
            ' The detail combo goes into the left-aligned, half-width cell opened just before it.
            Dim detailsCombo As ASPxComboBox = __BuildControlcbDetails()
            parser.AddParsedSubObject(detailsCombo)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        </td>" & vbCrLf & "                        <td align=""right"" width=""50%"">" & vbCrLf & "                            "))
            ' The owner caption and combo fill the second pair of half-width cells. Those cells
            ' are literal markup, so they still render while both controls are hidden.
            Dim adminAccessLabel As ASPxLabel = __BuildControllblAdminAccess()
            parser.AddParsedSubObject(adminAccessLabel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        </td>" & vbCrLf & "                        <td align=""left"" width=""50%"">" & vbCrLf & "                            "))
            Dim usersCombo As ASPxComboBox = __BuildControlcbUsers()
            parser.AddParsedSubObject(usersCombo)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(1509, 558, True))
            ' The headings are interleaved with resource slices that hold the markup between them;
            ' each heading follows the slice that ends where its cell begins.
            Dim titleLabel As ASPxLabel = __BuildControllbtitle()
            parser.AddParsedSubObject(titleLabel)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(2067, 282, True))
            Dim typeLabel As ASPxLabel = __BuildControllblType()
            parser.AddParsedSubObject(typeLabel)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(2349, 282, True))
            Dim priorityLabel As ASPxLabel = __BuildControllblPriorityID()
            parser.AddParsedSubObject(priorityLabel)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(2631, 282, True))
            Dim statusLabel As ASPxLabel = __BuildControllblStatusID()
            parser.AddParsedSubObject(statusLabel)
            ' This literal closes the heading row and opens the editor row, giving each editor
            ' cell a light background.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td style=""background-color: #eef2f5;"">" & vbCrLf & "                                        "))
            ' The editors follow the same left-to-right order as the headings: Title, Type,
            ' Priority, Status.
            Dim titleTextBox As ASPxTextBox = __BuildControltbxTitle()
            parser.AddParsedSubObject(titleTextBox)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                    <td style=""background-color: #eef2f5;"">" & vbCrLf & "                                        "))
            Dim typeCombo As ASPxComboBox = __BuildControlcbxType()
            parser.AddParsedSubObject(typeCombo)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                    <td style=""background-color: #eef2f5;"">" & vbCrLf & "                                        "))
            Dim priorityCombo As ASPxComboBox = __BuildControlcbxPriority()
            parser.AddParsedSubObject(priorityCombo)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                    <td style=""background-color: #eef2f5;"">" & vbCrLf & "                                        "))
            Dim statusCombo As ASPxComboBox = __BuildControlcbxStatus()
            parser.AddParsedSubObject(statusCombo)
            ' Closes the filter table and adds a line break, so the Generate button sits below the
            ' editors.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                            </table>" & vbCrLf & "                            <br />" & vbCrLf & "                            "))
            Dim generateButton As ASPxButton = __BuildControlbtnGenerate()
            parser.AddParsedSubObject(generateButton)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(2913, 621, True))
            ' The no-data label follows the last resource slice, which holds the markup between
            ' the button and the label's cell.
            Dim noDataLabel As ASPxLabel = __BuildControllblNoData()
            parser.AddParsedSubObject(noDataLabel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            &nbsp;" & vbCrLf & "                        </td>" & vbCrLf & "                    </tr>" & vbCrLf & "                </table>" & vbCrLf & "                "))
            ' The report table comes last, after the closing tags of the filter table, so it
            ' renders below the Generate button and the no-data label.
            Dim reportTable As HtmlTable = __BuildControltblReport()
            parser.AddParsedSubObject(reportTable)
            ' Closes the outer layout table opened in the first resource slice.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            </td>" & vbCrLf & "        </tr>" & vbCrLf & "    </table>" & vbCrLf))
        End Sub

        ''' <summary>
        ''' This sets up the page itself: master page, culture, and the single content template.
        ''' </summary>
        Private Sub __BuildControlTree(ByVal __ctrl As reports_aspx)
            ' The master page file has to be set before content templates are added. The content
            ' is placed into the master's "ContentPlaceHolder1", which must exist under that exact
            ' ID.
            __ctrl.MasterPageFile = "~/Main.master"
            ' The culture is initialized before any content is built, so later formatting uses the
            ' request's culture.
            Me.InitializeCulture()
            ' The content is built through a template, so its controls are created when the master
            ' page instantiates the placeholder, not during this call.
            Me.AddContentTemplate("ContentPlaceHolder1", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlContent1)))
            ' Only a newline literal is added directly to the page. All visible content arrives
            ' through the content template registered above.
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        End Sub

        ''' <summary>
        ''' Runs once per request, before the page lifecycle events. It sets up the string resource,
        ''' builds the control tree, registers file dependencies and validates input, in that order.
        ''' </summary>
        Protected Overrides Sub FrameworkInitialize()
            ' The base setup runs first, so the page is initialized before its own tree is built.
            MyBase.FrameworkInitialize()
            ' The string resource pointer must be set before the control tree is built, because
            ' the resource-based literal controls added in __BuildControlContent1 read their
            ' markup from it.
            Me.SetStringResourcePointer(__stringResource, 0)
            ' Builds the page-level tree. The content controls themselves are created later, when
            ' the placeholder instantiates the template.
            __BuildControlTree(Me)
            ' Registers the shared dependency list on this request's page, so the four files stay
            ' tied to the compiled page.
            Me.AddWrappedFileDependencies(__fileDependencies)
            ' Request validation is run here, after the control tree is built, so posted filter
            ' text or query values that look like markup raise an HttpRequestValidationException
            ' before any handler reads them.
            Me.Request.ValidateInput()
        End Sub

        ''' <summary>
        ''' Returns a fixed constant identifying this page type to the framework. It must stay the
        ''' same from request to request.
        ''' </summary>
        Public Overrides Function GetTypeHashCode() As Integer
            Return -1435885412
        End Function

        ''' <summary>
        ''' The request is passed unchanged to the base page handler.
        ''' </summary>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            ' The handler adds nothing of its own. It exists to satisfy IHttpHandler, so the page
            ' can be invoked as a handler.
            MyBase.ProcessRequest(context)
        End Sub
    End Class

End Namespace
