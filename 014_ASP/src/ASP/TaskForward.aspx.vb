Namespace ASP
    <System.Runtime.CompilerServices.CompilerGlobalScope()> _
    Partial Class taskforward_aspx
        Inherits TaskForward
        Implements System.Web.IHttpHandler

        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Creates the dsTasks data source that supplies dvEdit with its record. The same instance
        ''' is stored in the dsTasks field and later added to the content tree by
        ''' __BuildControlContent1. Code in the base class and the content tree therefore see one
        ''' object. No select parameters are added here, so the query itself does not narrow the
        ''' result to a single task.
        ''' </summary>
        Private Function __BuildControldsTasks() As System.Web.UI.WebControls.SqlDataSource
            Dim __ctrl As System.Web.UI.WebControls.SqlDataSource

            __ctrl = New System.Web.UI.WebControls.SqlDataSource

            ' The field is assigned before any property is set, so anything reading dsTasks
            ' afterwards gets this fully configured instance rather than a second copy.
            Me.dsTasks = __ctrl

            Dim __parser As System.Web.UI.TemplateControl = Me

            ' Tying the control to this page makes relative paths and resource lookups resolve
            ' against TaskForward.aspx.
            __ctrl.TemplateControl = __parser
            __ctrl.ID = "dsTasks"
            ' Only a select command is configured. With this format, an update or delete command
            ' would receive prior key values under names such as original_ID.
            __ctrl.OldValuesParameterFormatString = "original_{0}"
            ' The inner join builds AssignedTo as a display name, so FirstName "Ann" and LastName
            ' "Lee" give "Ann Lee". AssignedToID keeps the numeric key that cbForwardTo
            ' preselects. A task whose AssignedToID matches no Users row is dropped from the
            ' result by the inner join.
            __ctrl.SelectCommand = "SELECT Tasks.ID, Tasks.TaskID, Tasks.VerID, Tasks.Title, Tasks.StatusID, Tasks.Creat" & _
                "edByID, Tasks.Date, Tasks.Description, Tasks.StartDate, Tasks.EndDate, Users.Fir" & _
                "stName + ' ' + Users.LastName AS AssignedTo, Tasks.AssignedToID, Tasks.ReasonID FROM Tasks INNER JOI" & _
                "N Users ON Tasks.AssignedToID = Users.ID"
            ' The connection string is looked up by the configured name each time the control tree
            ' is built. dsUsers and dsReasons use the same name, so all three queries hit one
            ' database.
            __ctrl.ConnectionString = System.Convert.ToString(System.Web.Compilation.ConnectionStringsExpressionBuilder.GetConnectionString("IssueTrackingConnectionString"), System.Globalization.CultureInfo.CurrentCulture)


            Return __ctrl
        End Function

        Private Function __BuildControl__control3() As System.Web.UI.WebControls.SessionParameter
            Dim __ctrl As System.Web.UI.WebControls.SessionParameter

            __ctrl = New System.Web.UI.WebControls.SessionParameter


            __ctrl.DefaultValue = "1"
            __ctrl.Name = "ProjectID"
            __ctrl.SessionField = "ProjectID"

            Return __ctrl
        End Function

        Private Sub __BuildControl__control2(ByVal __ctrl As System.Web.UI.WebControls.ParameterCollection)

            Dim p1 As System.Web.UI.WebControls.SessionParameter

            p1 = __BuildControl__control3()

            __ctrl.Add(p1)
        End Sub

        ''' <summary>
        ''' Creates dsUsers, the list of people a task can be forwarded to, and stores it in the
        ''' dsUsers field. cbForwardTo binds to it by the ID string "dsUsers", so that ID and the
        ''' combo box's DataSourceID must stay identical.
        ''' </summary>
        Private Function __BuildControldsUsers() As System.Web.UI.WebControls.SqlDataSource
            Dim __ctrl As System.Web.UI.WebControls.SqlDataSource

            __ctrl = New System.Web.UI.WebControls.SqlDataSource

            Me.dsUsers = __ctrl

            Dim __parser As System.Web.UI.TemplateControl = Me

            __ctrl.TemplateControl = __parser
            __ctrl.ID = "dsUsers"
            ' The subquery limits the list to users listed in ProjectMembers for the current
            ' project. The alias ForwardTo and the column ID are the exact names cbForwardTo uses
            ' for TextField and ValueField. Renaming either here requires the same change on the
            ' combo box.
            __ctrl.SelectCommand = "SELECT ID, FirstName + ' ' + LastName as ForwardTo FROM [Users] WHERE ID in (SELECT" & _
                " UserID  FROM ProjectMembers WHERE ProjectID = @ProjectID)"
            ' The parameter has to be in SelectParameters before the query runs. Otherwise
            ' @ProjectID would have no value supplied and the database would reject the command.
            __BuildControl__control2(__ctrl.SelectParameters)
            __ctrl.ConnectionString = System.Convert.ToString(System.Web.Compilation.ConnectionStringsExpressionBuilder.GetConnectionString("IssueTrackingConnectionString"), System.Globalization.CultureInfo.CurrentCulture)


            Return __ctrl
        End Function

        ''' <summary>
        ''' Builds a second ProjectID session parameter with the same settings as
        ''' __BuildControl__control3, this one for dsReasons. Each data source gets its own
        ''' parameter object.
        ''' </summary>
        Private Function __BuildControl__control5() As System.Web.UI.WebControls.SessionParameter
            Dim __ctrl As System.Web.UI.WebControls.SessionParameter

            __ctrl = New System.Web.UI.WebControls.SessionParameter


            __ctrl.DefaultValue = "1"
            __ctrl.Name = "ProjectID"
            __ctrl.SessionField = "ProjectID"

            Return __ctrl
        End Function

        Private Sub __BuildControl__control4(ByVal __ctrl As System.Web.UI.WebControls.ParameterCollection)

            Dim p1 As System.Web.UI.WebControls.SessionParameter

            p1 = __BuildControl__control5()

            __ctrl.Add(p1)
        End Sub

        ''' <summary>
        ''' Creates dsReasons, the forward reasons defined for the current project, and stores it in
        ''' the dsReasons field. cbReasonID finds it through DataSourceID "dsReasons".
        ''' </summary>
        Private Function __BuildControldsReasons() As System.Web.UI.WebControls.SqlDataSource
            Dim __ctrl As System.Web.UI.WebControls.SqlDataSource

            __ctrl = New System.Web.UI.WebControls.SqlDataSource

            Me.dsReasons = __ctrl

            Dim __parser As System.Web.UI.TemplateControl = Me

            __ctrl.TemplateControl = __parser
            __ctrl.ID = "dsReasons"
            ' SELECT * returns every column of AssignReasons. cbReasonID depends only on the Name
            ' column for display and the ID column for its value, so both must exist in that
            ' table.
            __ctrl.SelectCommand = "SELECT * FROM [AssignReasons] WHERE ProjectID = @ProjectID"
            __BuildControl__control4(__ctrl.SelectParameters)
            __ctrl.ConnectionString = System.Convert.ToString(System.Web.Compilation.ConnectionStringsExpressionBuilder.GetConnectionString("IssueTrackingConnectionString"), System.Globalization.CultureInfo.CurrentCulture)


            Return __ctrl
        End Function

        ''' <summary>
        ''' Builds the bold page heading label and stores it in lblLogin. It renders fourth in
        ''' __RenderContent1, as child index 3.
        ''' </summary>
        Private Function __BuildControllblLogin() As DevExpress.Web.ASPxEditors.ASPxLabel
            Dim __ctrl As DevExpress.Web.ASPxEditors.ASPxLabel

            __ctrl = New DevExpress.Web.ASPxEditors.ASPxLabel

            Me.lblLogin = __ctrl

            Dim __parser As System.Web.UI.TemplateControl = Me

            __ctrl.TemplateControl = __parser
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "lblLogin"
            __ctrl.Text = "Tasks \ Forward"
            ' The heading font is 11 points; dvEdit's text is 8 points.
            __ctrl.Font.Size = New System.Web.UI.WebControls.FontUnit(New System.Web.UI.WebControls.Unit(11, System.Web.UI.WebControls.UnitType.Point))
            __ctrl.Font.Bold = True

            Return __ctrl
        End Function

        ''' <summary>
        ''' Builds the help link stored in hlHelp. With Target "_blank", the browser opens it in a
        ''' new window or tab instead of leaving the form.
        ''' </summary>
        Private Function __BuildControlhlHelp() As DevExpress.Web.ASPxEditors.ASPxHyperLink
            Dim __ctrl As DevExpress.Web.ASPxEditors.ASPxHyperLink

            __ctrl = New DevExpress.Web.ASPxEditors.ASPxHyperLink

            Me.hlHelp = __ctrl

            Dim __parser As System.Web.UI.TemplateControl = Me

            __ctrl.TemplateControl = __parser
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.Target = "_blank"
            __ctrl.ID = "hlHelp"
            __ctrl.NavigateUrl = "http://www.product-help.example/Products/ITM/Documentation.aspx"
            __ctrl.Text = "Online Help"

            Return __ctrl
        End Function

        ''' <summary>
        ''' Builds the label showing the task number inside the TaskID row. It is not stored in a
        ''' page field because a new instance is created each time the template is instantiated.
        ''' __ExtractValues__control8 locates it again by its ID "lblTaskID" through FindControl.
        ''' </summary>
        Private Function __BuildControl__control9() As DevExpress.Web.ASPxEditors.ASPxLabel
            Dim __ctrl As DevExpress.Web.ASPxEditors.ASPxLabel

            __ctrl = New DevExpress.Web.ASPxEditors.ASPxLabel


            Dim __parser As System.Web.UI.TemplateControl = Me

            __ctrl.TemplateControl = __parser
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "lblTaskID"
            ' The label's text comes only from the data-binding handler. It stays empty until
            ' dvEdit binds its data.
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control9

            Return __ctrl
        End Function

        ''' <summary>
        ''' Runs when dvEdit data-binds. If the page has a current data item, it copies the TaskID
        ''' column into the label as a string. When there is no data item, for example when dsTasks
        ''' returned no rows, the text is left unchanged. Convert.ToString turns a DBNull column
        ''' into an empty string instead of failing.
        ''' </summary>
        Public Sub __DataBinding__control9(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim defaultNamingContainer As System.Web.UI.IDataItemContainer
            Dim target As DevExpress.Web.ASPxEditors.ASPxLabel
            target = CType(sender, DevExpress.Web.ASPxEditors.ASPxLabel)
            defaultNamingContainer = CType(target.BindingContainer, System.Web.UI.IDataItemContainer)

            If (Not Me.Page.GetDataItem() Is Nothing) Then
                target.Text = System.Convert.ToString(Eval("TaskID"), System.Globalization.CultureInfo.CurrentCulture)
            End If
        End Sub

        ''' <summary>
        ''' Instantiates the TaskID edit template in three steps: a whitespace literal, the label,
        ''' then another whitespace literal. They are added in that order, so the label renders
        ''' between the two literals.
        ''' </summary>
        Private Sub __BuildControl__control8(ByVal __ctrl As System.Web.UI.Control)

            Dim parser As System.Web.UI.IParserAccessor

            parser = CType(__ctrl, System.Web.UI.IParserAccessor)

            Dim child2 As DevExpress.Web.ASPxEditors.ASPxLabel

            parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                            "))
            child2 = __BuildControl__control9()
            parser.AddParsedSubObject(child2)
            parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                        "))
        End Sub

        ''' <summary>
        ''' Called when dvEdit collects edited values. It finds lblTaskID in the row container and
        ''' returns its text under the key "TaskID". If the label is not found, the dictionary comes
        ''' back empty and the row contributes nothing.
        ''' </summary>
        Public Function __ExtractValues__control8(ByVal __container As System.Web.UI.Control) As System.Collections.Specialized.IOrderedDictionary
            Dim __target As DevExpress.Web.ASPxEditors.ASPxLabel
            __target = CType(__container.FindControl("lblTaskID"), DevExpress.Web.ASPxEditors.ASPxLabel)
            Dim dictionary As New System.Collections.Specialized.OrderedDictionary
            If (Not __target Is Nothing) Then

                dictionary("TaskID") = __target.Text

            End If

            Return dictionary
        End Function

        ''' <summary>
        ''' Header cell for the TaskID row: 100 by 20 pixels, with the caption right-aligned so it
        ''' sits next to its value.
        ''' </summary>
        Private Sub __BuildControl__control10(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
            __ctrl.Width = New System.Web.UI.WebControls.Unit(100, System.Web.UI.WebControls.UnitType.Pixel)
            __ctrl.Height = New System.Web.UI.WebControls.Unit(20, System.Web.UI.WebControls.UnitType.Pixel)
            __ctrl.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Right
        End Sub

        ''' <summary>
        ''' Defines the Task ID row. Only an EditItemTemplate is set; this is the template used
        ''' because dvEdit's DefaultMode is Edit. InsertVisible False hides the row if the view ever
        ''' switches to insert mode.
        ''' </summary>
        Private Function __BuildControl__control7() As System.Web.UI.WebControls.TemplateField
            Dim __ctrl As System.Web.UI.WebControls.TemplateField

            __ctrl = New System.Web.UI.WebControls.TemplateField

            __ctrl.EditItemTemplate = New System.Web.UI.CompiledBindableTemplateBuilder(AddressOf Me.__BuildControl__control8, AddressOf Me.__ExtractValues__control8)
            __ctrl.SortExpression = "TaskID"
            ' ChrW(160) is a non-breaking space. It keeps a gap after the colon that HTML
            ' whitespace collapsing does not remove.
            __ctrl.HeaderText = "Task ID:" & ChrW(160)
            __ctrl.InsertVisible = False
            __BuildControl__control10(__ctrl.HeaderStyle)

            Return __ctrl
        End Function

        ''' <summary>
        ''' Builds the label that shows the task's current owner inside the Current Owner row. It is
        ''' found again by the ID "lblAssignedTo".
        ''' </summary>
        Private Function __BuildControl__control13() As DevExpress.Web.ASPxEditors.ASPxLabel
            Dim __ctrl As DevExpress.Web.ASPxEditors.ASPxLabel

            __ctrl = New DevExpress.Web.ASPxEditors.ASPxLabel


            Dim __parser As System.Web.UI.TemplateControl = Me

            __ctrl.TemplateControl = __parser
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "lblAssignedTo"
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control13

            Return __ctrl
        End Function

        ''' <summary>
        ''' Fills the owner label with the AssignedTo column, the first-name-plus-last-name string
        ''' built by the dsTasks query. It leaves the text unchanged when there is no current data
        ''' item.
        ''' </summary>
        Public Sub __DataBinding__control13(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim defaultNamingContainer As System.Web.UI.IDataItemContainer
            Dim target As DevExpress.Web.ASPxEditors.ASPxLabel
            target = CType(sender, DevExpress.Web.ASPxEditors.ASPxLabel)
            defaultNamingContainer = CType(target.BindingContainer, System.Web.UI.IDataItemContainer)

            If (Not Me.Page.GetDataItem() Is Nothing) Then
                target.Text = System.Convert.ToString(Eval("AssignedTo"), System.Globalization.CultureInfo.CurrentCulture)
            End If
        End Sub

        ''' <summary>
        ''' Instantiates the Current Owner template: whitespace, the lblAssignedTo label, then
        ''' whitespace. They are added in that order.
        ''' </summary>
        Private Sub __BuildControl__control12(ByVal __ctrl As System.Web.UI.Control)

            Dim parser As System.Web.UI.IParserAccessor

            parser = CType(__ctrl, System.Web.UI.IParserAccessor)

            Dim child2 As DevExpress.Web.ASPxEditors.ASPxLabel

            parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                            "))
            child2 = __BuildControl__control13()
            parser.AddParsedSubObject(child2)
            parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                        "))
        End Sub

        ''' <summary>
        ''' Returns the owner label's text under the key "AssignedTo" when dvEdit gathers values. It
        ''' returns an empty dictionary if the label cannot be found in the container.
        ''' </summary>
        Public Function __ExtractValues__control12(ByVal __container As System.Web.UI.Control) As System.Collections.Specialized.IOrderedDictionary
            Dim __target As DevExpress.Web.ASPxEditors.ASPxLabel
            __target = CType(__container.FindControl("lblAssignedTo"), DevExpress.Web.ASPxEditors.ASPxLabel)
            Dim dictionary As New System.Collections.Specialized.OrderedDictionary
            If (Not __target Is Nothing) Then

                dictionary("AssignedTo") = __target.Text

            End If

            Return dictionary
        End Function

        ''' <summary>
        ''' Header cell for the Current Owner row, using the same 100 by 20 pixel, right-aligned
        ''' layout as the other single-line rows.
        ''' </summary>
        Private Sub __BuildControl__control14(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
            __ctrl.Width = New System.Web.UI.WebControls.Unit(100, System.Web.UI.WebControls.UnitType.Pixel)
            __ctrl.Height = New System.Web.UI.WebControls.Unit(20, System.Web.UI.WebControls.UnitType.Pixel)
            __ctrl.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Right
        End Sub

        ''' <summary>
        ''' Defines the Current Owner row, which uses the same edit-template-only pattern as the
        ''' Task ID row. Unlike that row, it leaves InsertVisible at its default.
        ''' </summary>
        Private Function __BuildControl__control11() As System.Web.UI.WebControls.TemplateField
            Dim __ctrl As System.Web.UI.WebControls.TemplateField

            __ctrl = New System.Web.UI.WebControls.TemplateField

            __ctrl.EditItemTemplate = New System.Web.UI.CompiledBindableTemplateBuilder(AddressOf Me.__BuildControl__control12, AddressOf Me.__ExtractValues__control12)
            __ctrl.SortExpression = "AssignedTo"
            __ctrl.HeaderText = "Current Owner:" & ChrW(160)
            __BuildControl__control14(__ctrl.HeaderStyle)

            Return __ctrl
        End Function

        ''' <summary>
        ''' Builds the read-only label for the task title, found again by the ID "lblTitle".
        ''' </summary>
        Private Function __BuildControl__control17() As DevExpress.Web.ASPxEditors.ASPxLabel
            Dim __ctrl As DevExpress.Web.ASPxEditors.ASPxLabel

            __ctrl = New DevExpress.Web.ASPxEditors.ASPxLabel


            Dim __parser As System.Web.UI.TemplateControl = Me

            __ctrl.TemplateControl = __parser
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "lblTitle"
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control17

            Return __ctrl
        End Function

        ''' <summary>
        ''' Copies the Title column into lblTitle during data binding. A DBNull title becomes an
        ''' empty string, and nothing changes when there is no current data item.
        ''' </summary>
        Public Sub __DataBinding__control17(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim defaultNamingContainer As System.Web.UI.IDataItemContainer
            Dim target As DevExpress.Web.ASPxEditors.ASPxLabel
            target = CType(sender, DevExpress.Web.ASPxEditors.ASPxLabel)
            defaultNamingContainer = CType(target.BindingContainer, System.Web.UI.IDataItemContainer)

            If (Not Me.Page.GetDataItem() Is Nothing) Then
                target.Text = System.Convert.ToString(Eval("Title"), System.Globalization.CultureInfo.CurrentCulture)
            End If
        End Sub

        ''' <summary>
        ''' Instantiates the Title template: whitespace, the lblTitle label, whitespace.
        ''' </summary>
        Private Sub __BuildControl__control16(ByVal __ctrl As System.Web.UI.Control)

            Dim parser As System.Web.UI.IParserAccessor

            parser = CType(__ctrl, System.Web.UI.IParserAccessor)

            Dim child2 As DevExpress.Web.ASPxEditors.ASPxLabel

            parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                            "))
            child2 = __BuildControl__control17()
            parser.AddParsedSubObject(child2)
            parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                        "))
        End Sub

        ''' <summary>
        ''' Returns lblTitle's text under the key "Title", or an empty dictionary if the label is
        ''' not found.
        ''' </summary>
        Public Function __ExtractValues__control16(ByVal __container As System.Web.UI.Control) As System.Collections.Specialized.IOrderedDictionary
            Dim __target As DevExpress.Web.ASPxEditors.ASPxLabel
            __target = CType(__container.FindControl("lblTitle"), DevExpress.Web.ASPxEditors.ASPxLabel)
            Dim dictionary As New System.Collections.Specialized.OrderedDictionary
            If (Not __target Is Nothing) Then

                dictionary("Title") = __target.Text

            End If

            Return dictionary
        End Function

        ''' <summary>
        ''' Header cell for the Title row, 100 by 20 pixels and right-aligned.
        ''' </summary>
        Private Sub __BuildControl__control18(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
            __ctrl.Width = New System.Web.UI.WebControls.Unit(100, System.Web.UI.WebControls.UnitType.Pixel)
            __ctrl.Height = New System.Web.UI.WebControls.Unit(20, System.Web.UI.WebControls.UnitType.Pixel)
            __ctrl.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Right
        End Sub

        ''' <summary>
        ''' Defines the Title row. Its template builder pairs instantiation by
        ''' __BuildControl__control16 with value extraction by __ExtractValues__control16.
        ''' </summary>
        Private Function __BuildControl__control15() As System.Web.UI.WebControls.TemplateField
            Dim __ctrl As System.Web.UI.WebControls.TemplateField

            __ctrl = New System.Web.UI.WebControls.TemplateField

            __ctrl.EditItemTemplate = New System.Web.UI.CompiledBindableTemplateBuilder(AddressOf Me.__BuildControl__control16, AddressOf Me.__ExtractValues__control16)
            __ctrl.SortExpression = "Title"
            __ctrl.HeaderText = "Title:" & ChrW(160)
            __BuildControl__control18(__ctrl.HeaderStyle)

            Return __ctrl
        End Function

        ''' <summary>
        ''' Builds the label for the task description, found again by the ID "lblDescription". Two
        ''' DataBinding handlers are attached, and they run in the order they are added.
        ''' __DataBinding__control21 sets Text from the Description column first. Then
        ''' lblDescription_DataBinding in the base class runs and sees that text already in place.
        ''' </summary>
        Private Function __BuildControl__control21() As DevExpress.Web.ASPxEditors.ASPxLabel
            Dim __ctrl As DevExpress.Web.ASPxEditors.ASPxLabel

            __ctrl = New DevExpress.Web.ASPxEditors.ASPxLabel


            Dim __parser As System.Web.UI.TemplateControl = Me

            __ctrl.TemplateControl = __parser
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "lblDescription"
            ' With EncodeHtml False, the label writes its Text as markup rather than escaping it.
            ' Any HTML in the description, or added by lblDescription_DataBinding, is rendered by
            ' the browser.
            __ctrl.EncodeHtml = False
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control21
            AddHandler __ctrl.DataBinding, AddressOf Me.lblDescription_DataBinding

            Return __ctrl
        End Function

        ''' <summary>
        ''' Sets lblDescription's text from the Description column when there is a current data
        ''' item. This happens before the base-class handler attached after it runs.
        ''' </summary>
        Public Sub __DataBinding__control21(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim defaultNamingContainer As System.Web.UI.IDataItemContainer
            Dim target As DevExpress.Web.ASPxEditors.ASPxLabel
            target = CType(sender, DevExpress.Web.ASPxEditors.ASPxLabel)
            defaultNamingContainer = CType(target.BindingContainer, System.Web.UI.IDataItemContainer)

            If (Not Me.Page.GetDataItem() Is Nothing) Then
                target.Text = System.Convert.ToString(Eval("Description"), System.Globalization.CultureInfo.CurrentCulture)
            End If
        End Sub

        ''' <summary>
        ''' Instantiates the Description template: whitespace, the lblDescription label, whitespace.
        ''' </summary>
        Private Sub __BuildControl__control20(ByVal __ctrl As System.Web.UI.Control)

            Dim parser As System.Web.UI.IParserAccessor

            parser = CType(__ctrl, System.Web.UI.IParserAccessor)

            Dim child2 As DevExpress.Web.ASPxEditors.ASPxLabel

            parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                            "))
            child2 = __BuildControl__control21()
            parser.AddParsedSubObject(child2)
            parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                        "))
        End Sub

        ''' <summary>
        ''' Returns the description label's text under the key "Description". That text includes
        ''' whatever lblDescription_DataBinding left in it.
        ''' </summary>
        Public Function __ExtractValues__control20(ByVal __container As System.Web.UI.Control) As System.Collections.Specialized.IOrderedDictionary
            Dim __target As DevExpress.Web.ASPxEditors.ASPxLabel
            __target = CType(__container.FindControl("lblDescription"), DevExpress.Web.ASPxEditors.ASPxLabel)
            Dim dictionary As New System.Collections.Specialized.OrderedDictionary
            If (Not __target Is Nothing) Then

                dictionary("Description") = __target.Text

            End If

            Return dictionary
        End Function

        ''' <summary>
        ''' The Description header is top-aligned, unlike the single-line rows, so the caption stays
        ''' at the first line when a long description makes the row taller.
        ''' </summary>
        Private Sub __BuildControl__control22(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
            __ctrl.Width = New System.Web.UI.WebControls.Unit(100, System.Web.UI.WebControls.UnitType.Pixel)
            __ctrl.Height = New System.Web.UI.WebControls.Unit(20, System.Web.UI.WebControls.UnitType.Pixel)
            __ctrl.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Right
            __ctrl.VerticalAlign = System.Web.UI.WebControls.VerticalAlign.Top
        End Sub

        ''' <summary>
        ''' The value cell is top-aligned as well, so the caption and the first line of the
        ''' description line up.
        ''' </summary>
        Private Sub __BuildControl__control23(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
            __ctrl.VerticalAlign = System.Web.UI.WebControls.VerticalAlign.Top
        End Sub

        ''' <summary>
        ''' Defines the Description row with both header and item styles set. It is the only
        ''' read-only row whose value cell gets a style.
        ''' </summary>
        Private Function __BuildControl__control19() As System.Web.UI.WebControls.TemplateField
            Dim __ctrl As System.Web.UI.WebControls.TemplateField

            __ctrl = New System.Web.UI.WebControls.TemplateField

            __ctrl.EditItemTemplate = New System.Web.UI.CompiledBindableTemplateBuilder(AddressOf Me.__BuildControl__control20, AddressOf Me.__ExtractValues__control20)
            __ctrl.SortExpression = "Description"
            __ctrl.HeaderText = "Description:" & ChrW(160)
            __BuildControl__control22(__ctrl.HeaderStyle)
            __BuildControl__control23(__ctrl.ItemStyle)

            Return __ctrl
        End Function

        ''' <summary>
        ''' The separator row's content is one literal taken from the page's string resource,
        ''' starting at offset 0 with length 602. The next chunk, read in __RenderContent1, begins
        ''' at offset 602, so the offsets and lengths must stay in step with that resource.
        ''' </summary>
        Private Sub __BuildControl__control25(ByVal __ctrl As System.Web.UI.Control)

            Dim parser As System.Web.UI.IParserAccessor

            parser = CType(__ctrl, System.Web.UI.IParserAccessor)


            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 602, True))
        End Sub

        ''' <summary>
        ''' Defines a row that only separates the read-only task details from the forwarding inputs.
        ''' Passing Nothing as the extractor means it adds no values when dvEdit collects fields.
        ''' ShowHeader False suppresses its caption cell.
        ''' </summary>
        Private Function __BuildControl__control24() As System.Web.UI.WebControls.TemplateField
            Dim __ctrl As System.Web.UI.WebControls.TemplateField

            __ctrl = New System.Web.UI.WebControls.TemplateField

            __ctrl.EditItemTemplate = New System.Web.UI.CompiledBindableTemplateBuilder(AddressOf Me.__BuildControl__control25, Nothing)
            __ctrl.ShowHeader = False
            __ctrl.HeaderText = "Separator"
            __ctrl.SortExpression = "Separator"

            Return __ctrl
        End Function

        ''' <summary>
        ''' Makes a forward target mandatory. If no user is selected, validation fails and shows
        ''' "Forward is required.".
        ''' </summary>
        Private Sub __BuildControl__control30(ByVal __ctrl As DevExpress.Web.ASPxEditors.RequiredFieldValidationPattern)
            __ctrl.ErrorText = "Forward is required."
            __ctrl.IsRequired = True
        End Sub


        ''' <summary>
        ''' Adds 4 pixels of left padding to the error text, separating it from the error image.
        ''' </summary>
        Private Sub __BuildControl__control32(ByVal __ctrl As DevExpress.Web.ASPxClasses.Paddings)
            __ctrl.PaddingLeft = New System.Web.UI.WebControls.Unit(4, System.Web.UI.WebControls.UnitType.Pixel)
        End Sub

        ''' <summary>
        ''' Styles the validation error frame: 4 pixels between the image and the text, plus the
        ''' padding from __BuildControl__control32.
        ''' </summary>
        Private Sub __BuildControl__control31(ByVal __ctrl As DevExpress.Web.ASPxEditors.ErrorFrameStyle)
            __ctrl.ImageSpacing = New System.Web.UI.WebControls.Unit(4, System.Web.UI.WebControls.UnitType.Pixel)
            __BuildControl__control32(__ctrl.ErrorTextPaddings)
        End Sub

        ''' <summary>
        ''' Uses the BlackGlass theme's error icon, which ImageWithTooltip mode displays.
        ''' </summary>
        Private Sub __BuildControl__control33(ByVal __ctrl As DevExpress.Web.ASPxClasses.ImageProperties)
            __ctrl.Url = "~/App_Themes/BlackGlass/Editors/Error.gif"
        End Sub

        ''' <summary>
        ''' Validation setup for cbForwardTo. With ImageWithTooltip, a failure shows only an icon,
        ''' and the message appears when the user hovers over it. The general ErrorText is
        ''' overridden by the required-field message when that rule is what fails.
        ''' </summary>
        Private Sub __BuildControl__control29(ByVal __ctrl As DevExpress.Web.ASPxEditors.ValidationSettings)
            __ctrl.ErrorDisplayMode = DevExpress.Web.ASPxEditors.ErrorDisplayMode.ImageWithTooltip
            __ctrl.ErrorText = "Error has occurred"
            __BuildControl__control30(__ctrl.RequiredField)
            __BuildControl__control31(__ctrl.ErrorFrameStyle)
            __BuildControl__control33(__ctrl.ErrorImage)
        End Sub

        ''' <summary>
        ''' Shows a hand cursor over the combo box's drop-down button.
        ''' </summary>
        Private Sub __BuildControl__control34(ByVal __ctrl As DevExpress.Web.ASPxEditors.EditButtonStyle)
            __ctrl.Cursor = "pointer"
        End Sub

        ''' <summary>
        ''' Builds the combo box for choosing the new assignee, found again by the ID "cbForwardTo".
        ''' Its items come from dsUsers through DataSourceID. The ForwardTo column provides each
        ''' item's text and the ID column its value.
        ''' </summary>
        Private Function __BuildControl__control28() As DevExpress.Web.ASPxEditors.ASPxComboBox
            Dim __ctrl As DevExpress.Web.ASPxEditors.ASPxComboBox

            __ctrl = New DevExpress.Web.ASPxEditors.ASPxComboBox


            Dim __parser As System.Web.UI.TemplateControl = Me

            __ctrl.TemplateControl = __parser
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "cbForwardTo"
            __ctrl.DataSourceID = "dsUsers"
            __ctrl.TextField = "ForwardTo"
            __ctrl.ValueField = "ID"
            __ctrl.Width = New System.Web.UI.WebControls.Unit(200, System.Web.UI.WebControls.UnitType.Pixel)
            ' ValueType Int32 makes Value an Integer rather than a string. That matches the
            ' integer AssignedToID assigned during binding and the value read back by
            ' __ExtractValues__control27.
            __ctrl.ValueType = GetType(System.Int32)
            ' The {0} placeholder in the theme paths is filled in by the control itself, so one
            ' setting serves each of its resource folders.
            __ctrl.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            __ctrl.CssPostfix = "BlackGlass"
            __ctrl.ImageFolder = "~/App_Themes/BlackGlass/{0}/"
            __BuildControl__control29(__ctrl.ValidationSettings)
            __BuildControl__control34(__ctrl.ButtonStyle)
            ' The DataBinding handler preselects the current assignee. Its items still come from
            ' dsUsers through DataSourceID.
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control28

            Return __ctrl
        End Function

        ''' <summary>
        ''' Sets the combo box's Value to the task's AssignedToID when there is a current data item,
        ''' so the form opens with the current owner selected. A matching entry is only available
        ''' when that user is among the project members that dsUsers returns.
        ''' </summary>
        Public Sub __DataBinding__control28(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim defaultNamingContainer As System.Web.UI.IDataItemContainer
            Dim target As DevExpress.Web.ASPxEditors.ASPxComboBox
            target = CType(sender, DevExpress.Web.ASPxEditors.ASPxComboBox)
            defaultNamingContainer = CType(target.BindingContainer, System.Web.UI.IDataItemContainer)

            If (Not Me.Page.GetDataItem() Is Nothing) Then
                target.Value = Eval("AssignedToID")
            End If
        End Sub

        ''' <summary>
        ''' Instantiates the Forward To template: whitespace, the cbForwardTo combo box, whitespace.
        ''' </summary>
        Private Sub __BuildControl__control27(ByVal __ctrl As System.Web.UI.Control)

            Dim parser As System.Web.UI.IParserAccessor

            parser = CType(__ctrl, System.Web.UI.IParserAccessor)

            Dim child2 As DevExpress.Web.ASPxEditors.ASPxComboBox

            parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                            "))
            child2 = __BuildControl__control28()
            parser.AddParsedSubObject(child2)
            parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                        "))
        End Sub

        ''' <summary>
        ''' Reads the selected value of cbForwardTo and returns it under the key "AssignedTo". That
        ''' value is an Integer because of ValueType, or Nothing when nothing is selected. If the
        ''' combo box is not found, it returns an empty dictionary.
        ''' </summary>
        Public Function __ExtractValues__control27(ByVal __container As System.Web.UI.Control) As System.Collections.Specialized.IOrderedDictionary
            Dim __target As DevExpress.Web.ASPxEditors.ASPxComboBox
            __target = CType(__container.FindControl("cbForwardTo"), DevExpress.Web.ASPxEditors.ASPxComboBox)
            Dim dictionary As New System.Collections.Specialized.OrderedDictionary
            If (Not __target Is Nothing) Then

                dictionary("AssignedTo") = __target.Value

            End If

            Return dictionary
        End Function

        ''' <summary>
        ''' The header cell is 30 pixels tall, taller than the 20-pixel read-only rows, to fit the
        ''' combo box and its error icon.
        ''' </summary>
        Private Sub __BuildControl__control35(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
            __ctrl.Width = New System.Web.UI.WebControls.Unit(100, System.Web.UI.WebControls.UnitType.Pixel)
            __ctrl.Height = New System.Web.UI.WebControls.Unit(30, System.Web.UI.WebControls.UnitType.Pixel)
            __ctrl.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Right
        End Sub

        ''' <summary>
        ''' Defines the Forward To input row. Its value is gathered by __ExtractValues__control27.
        ''' </summary>
        Private Function __BuildControl__control26() As System.Web.UI.WebControls.TemplateField
            Dim __ctrl As System.Web.UI.WebControls.TemplateField

            __ctrl = New System.Web.UI.WebControls.TemplateField

            __ctrl.EditItemTemplate = New System.Web.UI.CompiledBindableTemplateBuilder(AddressOf Me.__BuildControl__control27, AddressOf Me.__ExtractValues__control27)
            __ctrl.SortExpression = "ForwardTo"
            __ctrl.HeaderText = "Forward To:" & ChrW(160)
            __BuildControl__control35(__ctrl.HeaderStyle)

            Return __ctrl
        End Function

        ''' <summary>
        ''' Makes a forward reason mandatory, with the message "Reason is required." when none is
        ''' selected.
        ''' </summary>
        Private Sub __BuildControl__control40(ByVal __ctrl As DevExpress.Web.ASPxEditors.RequiredFieldValidationPattern)
            __ctrl.ErrorText = "Reason is required."
            __ctrl.IsRequired = True
        End Sub


        ''' <summary>
        ''' Adds 4 pixels of left padding to the reason combo box's error text.
        ''' </summary>
        Private Sub __BuildControl__control42(ByVal __ctrl As DevExpress.Web.ASPxClasses.Paddings)
            __ctrl.PaddingLeft = New System.Web.UI.WebControls.Unit(4, System.Web.UI.WebControls.UnitType.Pixel)
        End Sub

        ''' <summary>
        ''' Styles the error frame for cbReasonID: 4 pixels between the icon and the text, plus the
        ''' padding from __BuildControl__control42.
        ''' </summary>
        Private Sub __BuildControl__control41(ByVal __ctrl As DevExpress.Web.ASPxEditors.ErrorFrameStyle)
            __ctrl.ImageSpacing = New System.Web.UI.WebControls.Unit(4, System.Web.UI.WebControls.UnitType.Pixel)
            __BuildControl__control42(__ctrl.ErrorTextPaddings)
        End Sub

        ''' <summary>
        ''' Uses the same theme error icon as cbForwardTo.
        ''' </summary>
        Private Sub __BuildControl__control43(ByVal __ctrl As DevExpress.Web.ASPxClasses.ImageProperties)
            __ctrl.Url = "~/App_Themes/BlackGlass/Editors/Error.gif"
        End Sub

        ''' <summary>
        ''' Validation setup for cbReasonID. It mirrors cbForwardTo: an image with a tooltip, and a
        ''' required-field rule.
        ''' </summary>
        Private Sub __BuildControl__control39(ByVal __ctrl As DevExpress.Web.ASPxEditors.ValidationSettings)
            __ctrl.ErrorDisplayMode = DevExpress.Web.ASPxEditors.ErrorDisplayMode.ImageWithTooltip
            __ctrl.ErrorText = "Error has occurred"
            __BuildControl__control40(__ctrl.RequiredField)
            __BuildControl__control41(__ctrl.ErrorFrameStyle)
            __BuildControl__control43(__ctrl.ErrorImage)
        End Sub

        ''' <summary>
        ''' Shows a hand cursor over the reason combo box's drop-down button.
        ''' </summary>
        Private Sub __BuildControl__control44(ByVal __ctrl As DevExpress.Web.ASPxEditors.EditButtonStyle)
            __ctrl.Cursor = "pointer"
        End Sub

        ''' <summary>
        ''' Builds the combo box for the forward reason, found again by the ID "cbReasonID". It
        ''' lists rows from dsReasons, showing the Name column and storing the Integer ID.
        ''' </summary>
        Private Function __BuildControl__control38() As DevExpress.Web.ASPxEditors.ASPxComboBox
            Dim __ctrl As DevExpress.Web.ASPxEditors.ASPxComboBox

            __ctrl = New DevExpress.Web.ASPxEditors.ASPxComboBox


            Dim __parser As System.Web.UI.TemplateControl = Me

            __ctrl.TemplateControl = __parser
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "cbReasonID"
            __ctrl.DataSourceID = "dsReasons"
            __ctrl.TextField = "Name"
            __ctrl.ValueField = "ID"
            __ctrl.Width = New System.Web.UI.WebControls.Unit(200, System.Web.UI.WebControls.UnitType.Pixel)
            __ctrl.ValueType = GetType(System.Int32)
            __ctrl.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            __ctrl.CssPostfix = "BlackGlass"
            __ctrl.ImageFolder = "~/App_Themes/BlackGlass/{0}/"
            __BuildControl__control39(__ctrl.ValidationSettings)
            __BuildControl__control44(__ctrl.ButtonStyle)
            ' The DataBinding handler preselects the task's existing ReasonID.
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control38

            Return __ctrl
        End Function

        ''' <summary>
        ''' Sets cbReasonID's Value to the task's ReasonID during binding, when a current data item
        ''' exists.
        ''' </summary>
        Public Sub __DataBinding__control38(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim defaultNamingContainer As System.Web.UI.IDataItemContainer
            Dim target As DevExpress.Web.ASPxEditors.ASPxComboBox
            target = CType(sender, DevExpress.Web.ASPxEditors.ASPxComboBox)
            defaultNamingContainer = CType(target.BindingContainer, System.Web.UI.IDataItemContainer)

            If (Not Me.Page.GetDataItem() Is Nothing) Then
                target.Value = Eval("ReasonID")
            End If
        End Sub

        ''' <summary>
        ''' Instantiates the Forward Reason template: whitespace, the cbReasonID combo box,
        ''' whitespace.
        ''' </summary>
        Private Sub __BuildControl__control37(ByVal __ctrl As System.Web.UI.Control)

            Dim parser As System.Web.UI.IParserAccessor

            parser = CType(__ctrl, System.Web.UI.IParserAccessor)

            Dim child2 As DevExpress.Web.ASPxEditors.ASPxComboBox

            parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                            "))
            child2 = __BuildControl__control38()
            parser.AddParsedSubObject(child2)
            parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                        "))
        End Sub

        ''' <summary>
        ''' Returns the selected reason's Integer ID under the key "ReasonID", or Nothing as the
        ''' value when nothing is selected. It returns an empty dictionary if the combo box is
        ''' missing.
        ''' </summary>
        Public Function __ExtractValues__control37(ByVal __container As System.Web.UI.Control) As System.Collections.Specialized.IOrderedDictionary
            Dim __target As DevExpress.Web.ASPxEditors.ASPxComboBox
            __target = CType(__container.FindControl("cbReasonID"), DevExpress.Web.ASPxEditors.ASPxComboBox)
            Dim dictionary As New System.Collections.Specialized.OrderedDictionary
            If (Not __target Is Nothing) Then

                dictionary("ReasonID") = __target.Value

            End If

            Return dictionary
        End Function

        ''' <summary>
        ''' Header cell for the Forward Reason row, 30 pixels tall like the Forward To row.
        ''' </summary>
        Private Sub __BuildControl__control45(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
            __ctrl.Width = New System.Web.UI.WebControls.Unit(100, System.Web.UI.WebControls.UnitType.Pixel)
            __ctrl.Height = New System.Web.UI.WebControls.Unit(30, System.Web.UI.WebControls.UnitType.Pixel)
            __ctrl.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Right
        End Sub

        ''' <summary>
        ''' Defines the Forward Reason input row. Its value is gathered by
        ''' __ExtractValues__control37.
        ''' </summary>
        Private Function __BuildControl__control36() As System.Web.UI.WebControls.TemplateField
            Dim __ctrl As System.Web.UI.WebControls.TemplateField

            __ctrl = New System.Web.UI.WebControls.TemplateField

            __ctrl.EditItemTemplate = New System.Web.UI.CompiledBindableTemplateBuilder(AddressOf Me.__BuildControl__control37, AddressOf Me.__ExtractValues__control37)
            __ctrl.SortExpression = "ReasonID"
            __ctrl.HeaderText = "Forward Reason:" & ChrW(160)
            __BuildControl__control45(__ctrl.HeaderStyle)

            Return __ctrl
        End Function

        ''' <summary>
        ''' Only the message text is set here; IsRequired keeps its default of False. Unlike the two
        ''' combo boxes, the comment memo can be left empty.
        ''' </summary>
        Private Sub __BuildControl__control50(ByVal __ctrl As DevExpress.Web.ASPxEditors.RequiredFieldValidationPattern)
            __ctrl.ErrorText = "Title is required."
        End Sub

        Private Sub __BuildControl__control51(ByVal __ctrl As DevExpress.Web.ASPxClasses.ImageProperties)
            __ctrl.Url = "~/App_Themes/BlackGlass/Editors/Error.gif"
        End Sub

        ''' <summary>
        ''' Validation setup for tbNotes. It reuses the image-with-tooltip display and the theme
        ''' error icon, but sets no error frame style.
        ''' </summary>
        Private Sub __BuildControl__control49(ByVal __ctrl As DevExpress.Web.ASPxEditors.ValidationSettings)
            __ctrl.ErrorDisplayMode = DevExpress.Web.ASPxEditors.ErrorDisplayMode.ImageWithTooltip
            __ctrl.ErrorText = "Error has occurred"
            __BuildControl__control50(__ctrl.RequiredField)
            __BuildControl__control51(__ctrl.ErrorImage)
        End Sub

        ''' <summary>
        ''' Builds the multi-line comment box, found by the ID "tbNotes". It is 400 by 103 pixels.
        ''' Its row has no extractor, so its text is not among the values dvEdit collects. Code that
        ''' needs the comment must find this control itself.
        ''' </summary>
        Private Function __BuildControl__control48() As DevExpress.Web.ASPxEditors.ASPxMemo
            Dim __ctrl As DevExpress.Web.ASPxEditors.ASPxMemo

            __ctrl = New DevExpress.Web.ASPxEditors.ASPxMemo


            Dim __parser As System.Web.UI.TemplateControl = Me

            __ctrl.TemplateControl = __parser
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "tbNotes"
            __ctrl.Width = New System.Web.UI.WebControls.Unit(400, System.Web.UI.WebControls.UnitType.Pixel)
            __ctrl.Height = New System.Web.UI.WebControls.Unit(103, System.Web.UI.WebControls.UnitType.Pixel)
            __ctrl.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            __ctrl.CssPostfix = "BlackGlass"
            __BuildControl__control49(__ctrl.ValidationSettings)

            Return __ctrl
        End Function

        ''' <summary>
        ''' Instantiates the Comment template: whitespace, the tbNotes memo, whitespace.
        ''' </summary>
        Private Sub __BuildControl__control47(ByVal __ctrl As System.Web.UI.Control)

            Dim parser As System.Web.UI.IParserAccessor

            parser = CType(__ctrl, System.Web.UI.IParserAccessor)

            Dim child2 As DevExpress.Web.ASPxEditors.ASPxMemo

            parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                            "))
            child2 = __BuildControl__control48()
            parser.AddParsedSubObject(child2)
            parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                        "))
        End Sub

        ''' <summary>
        ''' The Comment header is 115 pixels tall, enough for the 103-pixel memo. It is top-aligned
        ''' so the caption sits beside the memo's first line.
        ''' </summary>
        Private Sub __BuildControl__control52(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
            __ctrl.Width = New System.Web.UI.WebControls.Unit(100, System.Web.UI.WebControls.UnitType.Pixel)
            __ctrl.Height = New System.Web.UI.WebControls.Unit(115, System.Web.UI.WebControls.UnitType.Pixel)
            __ctrl.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Right
            __ctrl.VerticalAlign = System.Web.UI.WebControls.VerticalAlign.Top
        End Sub

        ''' <summary>
        ''' Top-aligns the memo's cell so it lines up with the caption.
        ''' </summary>
        Private Sub __BuildControl__control53(ByVal __ctrl As System.Web.UI.WebControls.TableItemStyle)
            __ctrl.VerticalAlign = System.Web.UI.WebControls.VerticalAlign.Top
        End Sub

        ''' <summary>
        ''' Defines the Comment row. Passing Nothing as the extractor means the memo contributes no
        ''' entry to dvEdit's values.
        ''' </summary>
        Private Function __BuildControl__control46() As System.Web.UI.WebControls.TemplateField
            Dim __ctrl As System.Web.UI.WebControls.TemplateField

            __ctrl = New System.Web.UI.WebControls.TemplateField

            __ctrl.EditItemTemplate = New System.Web.UI.CompiledBindableTemplateBuilder(AddressOf Me.__BuildControl__control47, Nothing)
            __ctrl.SortExpression = "StatusID"
            __ctrl.HeaderText = "Comment:" & ChrW(160)
            __BuildControl__control52(__ctrl.HeaderStyle)
            __BuildControl__control53(__ctrl.ItemStyle)

            Return __ctrl
        End Function

        ''' <summary>
        ''' Builds the Send button. It sets no command name, so clicking it does not trigger a
        ''' DetailsView command. Instead, the Click event goes straight to btnSend_Click in the base
        ''' class, which does the forwarding work.
        ''' </summary>
        Private Function __BuildControl__control56() As DevExpress.Web.ASPxEditors.ASPxButton
            Dim __ctrl As DevExpress.Web.ASPxEditors.ASPxButton

            __ctrl = New DevExpress.Web.ASPxEditors.ASPxButton


            Dim __parser As System.Web.UI.TemplateControl = Me

            __ctrl.TemplateControl = __parser
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "btnSend"
            __ctrl.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            __ctrl.CssPostfix = "BlackGlass"
            __ctrl.Text = "Send"
            AddHandler __ctrl.Click, AddressOf Me.btnSend_Click

            Return __ctrl
        End Function

        ''' <summary>
        ''' Wraps the Send button in a div with class commandButtonsBlock, followed by a
        ''' non-breaking space. Both pieces are literal markup around the button.
        ''' </summary>
        Private Sub __BuildControl__control55(ByVal __ctrl As System.Web.UI.Control)

            Dim parser As System.Web.UI.IParserAccessor

            parser = CType(__ctrl, System.Web.UI.IParserAccessor)

            Dim child2 As DevExpress.Web.ASPxEditors.ASPxButton

            parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                            <div class=""commandButtonsBlock"">" & vbCrLf & "                                                "))
            child2 = __BuildControl__control56()
            parser.AddParsedSubObject(child2)
            parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                                &nbsp;</div>" & vbCrLf & "                                        "))
        End Sub

        ''' <summary>
        ''' Defines the last row, which holds only the Send button. It has no header text and no
        ''' extractor.
        ''' </summary>
        Private Function __BuildControl__control54() As System.Web.UI.WebControls.TemplateField
            Dim __ctrl As System.Web.UI.WebControls.TemplateField

            __ctrl = New System.Web.UI.WebControls.TemplateField

            __ctrl.EditItemTemplate = New System.Web.UI.CompiledBindableTemplateBuilder(AddressOf Me.__BuildControl__control55, Nothing)

            Return __ctrl
        End Function

        ''' <summary>
        ''' Adds the nine rows to dvEdit in display order: task ID, current owner, title,
        ''' description, separator, forward to, reason, comment, send button. Reordering these Add
        ''' calls reorders the form.
        ''' </summary>
        Private Sub __BuildControl__control6(ByVal __ctrl As System.Web.UI.WebControls.DataControlFieldCollection)
            Dim dataControlField2 As System.Web.UI.WebControls.TemplateField
            dataControlField2 = __BuildControl__control7()
            __ctrl.Add(dataControlField2)

            Dim dataControlField5 As System.Web.UI.WebControls.TemplateField
            dataControlField5 = __BuildControl__control11()
            __ctrl.Add(dataControlField5)

            Dim dataControlField8 As System.Web.UI.WebControls.TemplateField
            dataControlField8 = __BuildControl__control15()
            __ctrl.Add(dataControlField8)

            Dim dataControlField11 As System.Web.UI.WebControls.TemplateField
            dataControlField11 = __BuildControl__control19()
            __ctrl.Add(dataControlField11)

            Dim dataControlField14 As System.Web.UI.WebControls.TemplateField
            dataControlField14 = __BuildControl__control24()
            __ctrl.Add(dataControlField14)

            Dim dataControlField17 As System.Web.UI.WebControls.TemplateField
            dataControlField17 = __BuildControl__control26()
            __ctrl.Add(dataControlField17)

            Dim dataControlField20 As System.Web.UI.WebControls.TemplateField
            dataControlField20 = __BuildControl__control36()
            __ctrl.Add(dataControlField20)

            Dim dataControlField23 As System.Web.UI.WebControls.TemplateField
            dataControlField23 = __BuildControl__control46()
            __ctrl.Add(dataControlField23)

            Dim dataControlField26 As System.Web.UI.WebControls.TemplateField
            dataControlField26 = __BuildControl__control54()
            __ctrl.Add(dataControlField26)

        End Sub

        ''' <summary>
        ''' Builds the DetailsView that lays out the whole forward form and stores it in dvEdit. It
        ''' is bound to dsTasks through DataSourceID "dsTasks" and renders as the last child of the
        ''' content area.
        ''' </summary>
        Private Function __BuildControldvEdit() As System.Web.UI.WebControls.DetailsView
            Dim __ctrl As System.Web.UI.WebControls.DetailsView

            __ctrl = New System.Web.UI.WebControls.DetailsView

            Me.dvEdit = __ctrl

            Dim __parser As System.Web.UI.TemplateControl = Me

            __ctrl.TemplateControl = __parser
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.Height = New System.Web.UI.WebControls.Unit(100, System.Web.UI.WebControls.UnitType.Pixel)
            __ctrl.Font.Size = New System.Web.UI.WebControls.FontUnit(New System.Web.UI.WebControls.Unit(8, System.Web.UI.WebControls.UnitType.Point))
            __ctrl.Width = New System.Web.UI.WebControls.Unit(100, System.Web.UI.WebControls.UnitType.Percentage)
            __ctrl.DataSourceID = "dsTasks"
            __ctrl.ID = "dvEdit"
            ' AutoGenerateRows False limits the rows to the template fields added by
            ' __BuildControl__control6. Without it, the view would also show one row per dsTasks
            ' column.
            __ctrl.AutoGenerateRows = False
            ' Tasks.ID is kept as the data key. Code handling the form can then identify the
            ' record through dvEdit's DataKey, without a visible field for it.
            __ctrl.DataKeyNames = New String() {"ID"}
            ' Starting in Edit mode is what makes every field render its EditItemTemplate. None of
            ' these fields defines an ItemTemplate.
            __ctrl.DefaultMode = System.Web.UI.WebControls.DetailsViewMode.Edit
            __ctrl.BorderStyle = System.Web.UI.WebControls.BorderStyle.None
            __ctrl.BorderWidth = New System.Web.UI.WebControls.Unit(0, System.Web.UI.WebControls.UnitType.Pixel)
            ' With no borders and no grid lines, the view renders as a plain two-column form
            ' rather than a ruled table.
            __ctrl.GridLines = System.Web.UI.WebControls.GridLines.None
            __BuildControl__control6(__ctrl.Fields)

            Return __ctrl
        End Function

        ''' <summary>
        ''' Fills ContentPlaceHolder1. Children are added in a fixed order that __RenderContent1
        ''' relies on by index: 0 dsTasks, 1 dsUsers, 2 dsReasons, 3 lblLogin, 4 hlHelp, 5 dvEdit.
        ''' </summary>
        Private Sub __BuildControlContent1(ByVal __ctrl As System.Web.UI.Control)

            Dim parser As System.Web.UI.IParserAccessor

            parser = CType(__ctrl, System.Web.UI.IParserAccessor)

            Dim child2 As System.Web.UI.WebControls.SqlDataSource
            child2 = __BuildControldsTasks()
            parser.AddParsedSubObject(child2)

            Dim child5 As System.Web.UI.WebControls.SqlDataSource
            child5 = __BuildControldsUsers()
            parser.AddParsedSubObject(child5)

            Dim child8 As System.Web.UI.WebControls.SqlDataSource
            child8 = __BuildControldsReasons()
            parser.AddParsedSubObject(child8)

            Dim child11 As DevExpress.Web.ASPxEditors.ASPxLabel
            child11 = __BuildControllblLogin()
            parser.AddParsedSubObject(child11)

            Dim child14 As DevExpress.Web.ASPxEditors.ASPxHyperLink
            child14 = __BuildControlhlHelp()
            parser.AddParsedSubObject(child14)

            Dim child17 As System.Web.UI.WebControls.DetailsView
            child17 = __BuildControldvEdit()
            parser.AddParsedSubObject(child17)

            ' The render delegate replaces the container's default child rendering. It lets static
            ' markup from the string resource be interleaved between specific children.
            __ctrl.SetRenderMethodDelegate(AddressOf Me.__RenderContent1)

        End Sub

        ''' <summary>
        ''' Writes the content area by interleaving static text with children picked by position.
        ''' Inserting or removing a child in __BuildControlContent1 shifts these indexes, and the
        ''' wrong control would then render in each slot.
        ''' </summary>
        Private Sub __RenderContent1(ByVal __w As System.Web.UI.HtmlTextWriter, ByVal parameterContainer As System.Web.UI.Control)

            __w.Write(vbCrLf & "    ")
            parameterContainer.Controls(0).RenderControl(__w)
            __w.Write(vbCrLf & "    ")
            parameterContainer.Controls(1).RenderControl(__w)
            __w.Write(vbCrLf & "    ")
            parameterContainer.Controls(2).RenderControl(__w)
            ' The resource chunks are laid end to end. This one starts at 602, right after the 602
            ' characters used by the separator literal. 602 plus 351 gives 953, where the next
            ' chunk starts, and 953 plus 2541 gives 3494 for the last one.
            Me.WriteUTF8ResourceString(__w, 602, 351, True)
            ' Writes the session value "ID" straight into the markup between two static chunks. If
            ' the session has no such entry, the argument is null and nothing is written.
            __w.Write(Session("ID"))
            Me.WriteUTF8ResourceString(__w, 953, 2541, True)
            ' Renders the heading label inside the static table markup written by the preceding
            ' chunk.
            parameterContainer.Controls(3).RenderControl(__w)
            __w.Write(vbCrLf & "                                                </td>" & vbCrLf & "                                                <td align=""right"">" & vbCrLf & "                                                    ")
            ' Renders the help link in the right-aligned cell opened by the literal just before
            ' it.
            parameterContainer.Controls(4).RenderControl(__w)
            Me.WriteUTF8ResourceString(__w, 3494, 842, True)
            ' Renders dvEdit after the 842-character chunk at offset 3494. The closing literal
            ' that follows ends the table structure opened by the resource chunks.
            parameterContainer.Controls(5).RenderControl(__w)
            __w.Write(vbCrLf & "                            " & vbCrLf & "                        </td>" & vbCrLf & "                    </tr>" & vbCrLf & "                </table>" & vbCrLf & "            </td>" & vbCrLf & "        </tr>" & vbCrLf & "    </table>" & vbCrLf)
        End Sub

        ''' <summary>
        ''' Sets the master page and registers the content builder for ContentPlaceHolder1. That
        ''' name must match a placeholder in Main.master. The master page file has to be set while
        ''' the control tree is built, before the master page is applied.
        ''' </summary>
        Private Sub __BuildControlTree(ByVal __ctrl As taskforward_aspx)

            __ctrl.MasterPageFile = "~/Main.master"

            ' Culture is initialized before the content template is registered, so the page's
            ' culture applies from the start of the request.
            InitializeCulture()
            Me.AddContentTemplate("ContentPlaceHolder1", New System.Web.UI.CompiledTemplateBuilder(AddressOf Me.__BuildControlContent1))


            Dim parser As System.Web.UI.IParserAccessor

            parser = CType(__ctrl, System.Web.UI.IParserAccessor)

            ' The only direct child of the page is a line break. Because a master page is used,
            ' all visible content comes through the content template registered above.
            parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf))

        End Sub

        ''' <summary>
        ''' Holds the page's string resource, shared by every instance. It is loaded once by the
        ''' first constructor and read later through SetStringResourcePointer.
        ''' </summary>
        Private Shared __stringResource As Object
        ''' <summary>
        ''' The order of these steps matters. The base initialization runs first. The resource
        ''' pointer must be set before the control tree is built, since the separator row and
        ''' __RenderContent1 read from it. File dependencies are recorded next, and request
        ''' validation is switched on last.
        ''' </summary>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()

            Me.SetStringResourcePointer(__stringResource, 0)
            Me.__BuildControlTree(Me)
            Me.AddWrappedFileDependencies(__fileDependencies)
            ' Enables request validation for this page, so suspicious form or query input is
            ' rejected when it is read.
            Me.Request.ValidateInput()

        End Sub

        ''' <summary>
        ''' Marks whether the shared string resource and file dependency list have been loaded. The
        ''' first constructed instance sets it.
        ''' </summary>
        Private Shared __initialized As Boolean = False
        ''' <summary>
        ''' The shared dependency list built once in the constructor and attached to each request by
        ''' FrameworkInitialize.
        ''' </summary>
        Private Shared __fileDependencies As Object

        ''' <summary>
        ''' Sets the page's virtual path on every instance. On the first instance only, it loads the
        ''' shared string resource and the dependency list. Later instances reuse those shared
        ''' fields.
        ''' </summary>
        Public Sub New()

            MyBase.New()
            Me.AppRelativeVirtualPath = "~/TaskForward.aspx"
            If (Not __initialized) Then
                __stringResource = Me.ReadStringResource
                ' Lists the page, its master page and their code files as dependencies, so a
                ' change to any of them invalidates the cached page.
                __fileDependencies = Me.GetWrappedFileDependencies(New String() {"~/TaskForward.aspx", "~/Main.master", "~/Main.master.vb", "~/TaskForward.aspx.vb"})
                __initialized = True
            End If
            ' Sets the request's script timeout, in seconds, each time an instance is constructed.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returns a fixed hash code that the page framework uses to identify this page type, for
        ''' example when checking view state.
        ''' </summary>
        Public Overrides Function GetTypeHashCode() As Integer
            Return 559901007
        End Function

        ''' <summary>
        ''' Delegates request handling unchanged to the base Page pipeline. That pipeline runs
        ''' FrameworkInitialize, the control tree build and the event handlers wired in this class.
        ''' </summary>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub

    End Class
End Namespace
