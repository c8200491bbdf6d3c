Option Strict On
Option Explicit On

Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports DevExpress.Web.ASPxNavBar
Imports DevExpress.Web.ASPxClasses
Imports DevExpress.Web.ASPxEditors

Namespace ASP

''' <summary>
''' Main.master Class
''' </summary>
<System.Runtime.CompilerServices.CompilerGlobalScope()> _
Partial Public Class main_master
    Inherits Global.MasterPage

    ''' <summary>
    ''' Holds the content template a content page supplies for ContentPlaceHolder1.
    ''' __BuildControlContentPlaceHolder1 fills it from ContentTemplates; when ContentTemplates is
    ''' Nothing it keeps whatever was assigned through the public property.
    ''' </summary>
    Private __Template_ContentPlaceHolder1 As System.Web.UI.ITemplate

    ''' <summary>
    ''' This flag is shared by every instance, so only the first instance constructed in the
    ''' application domain reads the string resource, and every later instance reuses it.
    ''' </summary>
    Private Shared __initialized As Boolean

    ''' <summary>
    ''' The shared block of static markup that CreateResourceBasedLiteralControl reads slices from
    ''' by offset and length. FrameworkInitialize points the master at it before building the
    ''' control tree.
    ''' </summary>
    Private Shared __stringResource As Object

    ''' <summary>
    ''' The constructor sets the virtual path, loads the shared string resource on first use, and
    ''' registers the one placeholder name that content pages may fill.
    ''' </summary>
    Public Sub New()
        Me.AppRelativeVirtualPath = "~/Main.master"
        If Not main_master.__initialized Then
            main_master.__stringResource = Me.ReadStringResource()
            main_master.__initialized = True
        End If
        ' The name is registered in lowercase, while the control itself gets the ID
        ' "ContentPlaceHolder1" when it is built. Content pages match their Content regions
        ' against this list.
        ContentPlaceHolders.Add("contentplaceholder1")
    End Sub

    ''' <summary>
    ''' TemplateInstance.Single means the template is instantiated only once, so controls declared
    ''' inside it can be reached as fields and not only through FindControl.
    ''' </summary>
    <System.Web.UI.TemplateContainer(GetType(System.Web.UI.MasterPage)), System.Web.UI.TemplateInstanceAttribute(System.Web.UI.TemplateInstance.[Single])> _
    Public Overridable Property Template_ContentPlaceHolder1() As System.Web.UI.ITemplate
      Get
         Return __Template_ContentPlaceHolder1
      End Get
      Set
         __Template_ContentPlaceHolder1 = value
      End Set
   End Property

    ''' <summary>
    ''' Builds the meta element that declares UTF-8 HTML. http-equiv is written as a plain attribute
    ''' through IAttributeAccessor, while the value goes through the typed Content property.
    ''' </summary>
    Private Function __BuildControl__control3() As System.Web.UI.HtmlControls.HtmlMeta
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlMeta

        __ctrl = New System.Web.UI.HtmlControls.HtmlMeta

        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("http-equiv", "Content-Type")
        __ctrl.Content = "text/html; charset=utf-8"
        Return __ctrl
    End Function

    Private Function __BuildControl__control4() As System.Web.UI.HtmlControls.HtmlTitle
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlTitle

        __ctrl = New System.Web.UI.HtmlControls.HtmlTitle

        Dim parser As System.Web.UI.IParserAccessor = __ctrl

        ' A backslash is an ordinary character in Visual Basic strings, so the title renders with
        ' a literal backslash followed by a space.
        parser.AddParsedSubObject(New System.Web.UI.LiteralControl("Issue Tracking Management \ "))
        Return __ctrl
    End Function

    Private Function __BuildControl__control5() As System.Web.UI.HtmlControls.HtmlLink
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlLink

        __ctrl = New System.Web.UI.HtmlControls.HtmlLink

        __ctrl.Href = "style.css"
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("rel", "stylesheet")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "text/css")

        Return __ctrl
    End Function

    ''' <summary>
    ''' Assembles the server-side head from the meta, title and stylesheet link. Each
    ''' AddParsedSubObject call appends a child, so the call order is the order the elements render.
    ''' </summary>
    Private Function __BuildControl__control2() As System.Web.UI.HtmlControls.HtmlHead
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlHead

        __ctrl = New System.Web.UI.HtmlControls.HtmlHead("head")

        Dim __ctrl0 As System.Web.UI.HtmlControls.HtmlMeta = __BuildControl__control3()
        Dim __ctrl1 As System.Web.UI.HtmlControls.HtmlTitle
        Dim __ctrl2 As System.Web.UI.HtmlControls.HtmlLink

        Dim parser As System.Web.UI.IParserAccessor = __ctrl

        parser.AddParsedSubObject(__ctrl0)
        __ctrl1 = __BuildControl__control4()
        parser.AddParsedSubObject(__ctrl1)
        __ctrl2 = __BuildControl__control5()
        parser.AddParsedSubObject(__ctrl2)

        Return __ctrl
    End Function

    ''' <summary>
    ''' The font and color are set after ApplyStyleSheetSkin, so these values take precedence over
    ''' any the stylesheet skin gives a Label. The label starts with no text.
    ''' </summary>
    Private Function __BuildControllblCurrentProject() As System.Web.UI.WebControls.Label
        Dim __ctrl As System.Web.UI.WebControls.Label

        __ctrl = New System.Web.UI.WebControls.Label

        ' Assigning the field before returning lets page code reach the label as lblCurrentProject
        ' once the tree is built. The other builders that set a Me field follow the same pattern.
        Me.lblCurrentProject = __ctrl

        __ctrl.ApplyStyleSheetSkin(Page)
        __ctrl.ID = "lblCurrentProject"
        __ctrl.Font.Size = New System.Web.UI.WebControls.FontUnit(New System.Web.UI.WebControls.Unit(16, System.Web.UI.WebControls.UnitType.Point))
        __ctrl.ForeColor = System.Drawing.Color.White

        Return __ctrl
    End Function

    ''' <summary>
    ''' Only the ID is set here, so this label's appearance comes from the skin, and its text comes
    ''' from whatever other code assigns.
    ''' </summary>
    Private Function __BuildControllblCurrentUser() As DevExpress.Web.ASPxEditors.ASPxLabel
        Dim __ctrl As DevExpress.Web.ASPxEditors.ASPxLabel

        __ctrl = New DevExpress.Web.ASPxEditors.ASPxLabel

        Me.lblCurrentUser = __ctrl

        __ctrl.ApplyStyleSheetSkin(Page)
        __ctrl.ID = "lblCurrentUser"

        Return __ctrl
    End Function

    ''' <summary>
    ''' This is the first item of the User group. The "~/" prefix resolves from the application
    ''' root, so the link works whichever page uses this master.
    ''' </summary>
    Private Function __BuildControl__control13() As DevExpress.Web.ASPxNavBar.NavBarItem
        Dim __ctrl As DevExpress.Web.ASPxNavBar.NavBarItem

        __ctrl = New DevExpress.Web.ASPxNavBar.NavBarItem

        __ctrl.Text = "User Profile"

        __ctrl.NavigateUrl = "~/Options.aspx"

        Return __ctrl
    End Function

    Private Function __BuildControl__control14() As DevExpress.Web.ASPxNavBar.NavBarItem
        Dim __ctrl As DevExpress.Web.ASPxNavBar.NavBarItem

        __ctrl = New DevExpress.Web.ASPxNavBar.NavBarItem

        __ctrl.Text = "Change Password"

        __ctrl.NavigateUrl = "~/ChangePass.aspx"

        Return __ctrl
    End Function

    ''' <summary>
    ''' Items render in the order they are added: User Profile, then Change Password.
    ''' </summary>
    Private Sub __BuildControl__control12(ByVal __ctrl As DevExpress.Web.ASPxNavBar.NavBarItemCollection)

        Dim __ctrl0 As DevExpress.Web.ASPxNavBar.NavBarItem = __BuildControl__control13()
        __ctrl.Add(__ctrl0)

        Dim __ctrl1 As DevExpress.Web.ASPxNavBar.NavBarItem = __BuildControl__control14()
        __ctrl.Add(__ctrl1)

    End Sub

    ''' <summary>
    ''' With AllowExpanding False the user cannot collapse the group, which matches
    ''' ShowExpandButtons False on the nav bar. AllowDragging False keeps the group in its fixed
    ''' position.
    ''' </summary>
    Private Function __BuildControl__control11() As DevExpress.Web.ASPxNavBar.NavBarGroup
        Dim __ctrl As DevExpress.Web.ASPxNavBar.NavBarGroup

        __ctrl = New DevExpress.Web.ASPxNavBar.NavBarGroup

        __ctrl.Text = "User"

        __ctrl.AllowDragging = False

        __ctrl.AllowExpanding = False

        __BuildControl__control12(__ctrl.Items)

        Return __ctrl
    End Function

    Private Function __BuildControl__control17() As DevExpress.Web.ASPxNavBar.NavBarItem
        Dim __ctrl As DevExpress.Web.ASPxNavBar.NavBarItem

        __ctrl = New DevExpress.Web.ASPxNavBar.NavBarItem

        __ctrl.Text = "Admin Options"

        __ctrl.NavigateUrl = "~/AdminOptions.aspx"

        Return __ctrl
    End Function

    Private Function __BuildControl__control18() As DevExpress.Web.ASPxNavBar.NavBarItem
        Dim __ctrl As DevExpress.Web.ASPxNavBar.NavBarItem

        __ctrl = New DevExpress.Web.ASPxNavBar.NavBarItem

        __ctrl.Text = "Manage Users"

        __ctrl.NavigateUrl = "~/AdminUsers.aspx"

        Return __ctrl
    End Function

    Private Function __BuildControl__control19() As DevExpress.Web.ASPxNavBar.NavBarItem
        Dim __ctrl As DevExpress.Web.ASPxNavBar.NavBarItem

        __ctrl = New DevExpress.Web.ASPxNavBar.NavBarItem

        __ctrl.Text = "Licenses"

        __ctrl.NavigateUrl = "~/Licenses.aspx"

        Return __ctrl
    End Function

    Private Function __BuildControl__control20() As DevExpress.Web.ASPxNavBar.NavBarItem
        Dim __ctrl As DevExpress.Web.ASPxNavBar.NavBarItem

        __ctrl = New DevExpress.Web.ASPxNavBar.NavBarItem

        __ctrl.Text = "BackUp \ Restore"

        __ctrl.NavigateUrl = "~/AdminDatabase.aspx"

        Return __ctrl
    End Function

    Private Function __BuildControl__control21() As DevExpress.Web.ASPxNavBar.NavBarItem
        Dim __ctrl As DevExpress.Web.ASPxNavBar.NavBarItem

        __ctrl = New DevExpress.Web.ASPxNavBar.NavBarItem

        __ctrl.NavigateUrl = "~/AdminProjects.aspx"

        __ctrl.Text = "Projects"

        Return __ctrl
    End Function

    Private Function __BuildControl__control22() As DevExpress.Web.ASPxNavBar.NavBarItem
        Dim __ctrl As DevExpress.Web.ASPxNavBar.NavBarItem

        __ctrl = New DevExpress.Web.ASPxNavBar.NavBarItem

        __ctrl.NavigateUrl = "~/AdminSession.aspx"

        __ctrl.Text = "Session State"

        Return __ctrl
    End Function

    Private Function __BuildControl__control23() As DevExpress.Web.ASPxNavBar.NavBarItem
        Dim __ctrl As DevExpress.Web.ASPxNavBar.NavBarItem

        __ctrl = New DevExpress.Web.ASPxNavBar.NavBarItem

        __ctrl.NavigateUrl = "~/AdminMessages.aspx"

        __ctrl.Text = "Project Messages"

        Return __ctrl
    End Function

    ''' <summary>
    ''' Adds the seven administrator links in display order: Admin Options, Manage Users, Licenses,
    ''' BackUp \ Restore, Projects, Session State, Project Messages. The order of the Add calls is
    ''' the menu order, so reordering the menu means reordering these lines.
    ''' </summary>
    Private Sub __BuildControl__control16(ByVal __ctrl As DevExpress.Web.ASPxNavBar.NavBarItemCollection)

        Dim __ctrl0 As DevExpress.Web.ASPxNavBar.NavBarItem = __BuildControl__control17()
        __ctrl.Add(__ctrl0)

        Dim __ctrl1 As DevExpress.Web.ASPxNavBar.NavBarItem = __BuildControl__control18()
        __ctrl.Add(__ctrl1)

        Dim __ctrl2 As DevExpress.Web.ASPxNavBar.NavBarItem = __BuildControl__control19()
        __ctrl.Add(__ctrl2)

        Dim __ctrl3 As DevExpress.Web.ASPxNavBar.NavBarItem = __BuildControl__control20()
        __ctrl.Add(__ctrl3)

        Dim __ctrl4 As DevExpress.Web.ASPxNavBar.NavBarItem = __BuildControl__control21()
        __ctrl.Add(__ctrl4)

        Dim __ctrl5 As DevExpress.Web.ASPxNavBar.NavBarItem = __BuildControl__control22()
        __ctrl.Add(__ctrl5)

        Dim __ctrl6 As DevExpress.Web.ASPxNavBar.NavBarItem = __BuildControl__control23()
        __ctrl.Add(__ctrl6)

    End Sub

    ''' <summary>
    ''' Builds the Administrator group the same way as the User group: a fixed header with
    ''' non-collapsible contents, filled by __BuildControl__control16.
    ''' </summary>
    Private Function __BuildControl__control15() As DevExpress.Web.ASPxNavBar.NavBarGroup
        Dim __ctrl As DevExpress.Web.ASPxNavBar.NavBarGroup

        __ctrl = New DevExpress.Web.ASPxNavBar.NavBarGroup

        __ctrl.Text = "Administrator"

        __ctrl.AllowDragging = False

        __ctrl.AllowExpanding = False

        __BuildControl__control16(__ctrl.Items)

        Return __ctrl
    End Function

    ''' <summary>
    ''' The User group is added before the Administrator group, so it renders above it in the menu.
    ''' </summary>
    Private Sub __BuildControl__control10(ByVal __ctrl As DevExpress.Web.ASPxNavBar.NavBarGroupCollection)

        Dim __ctrl0 As DevExpress.Web.ASPxNavBar.NavBarGroup = __BuildControl__control11()
        __ctrl.Add(__ctrl0)

        Dim __ctrl1 As DevExpress.Web.ASPxNavBar.NavBarGroup = __BuildControl__control15()
        __ctrl.Add(__ctrl1)

    End Sub

    ''' <summary>
    ''' Sets the background applied to a group header while the pointer hovers over it.
    ''' </summary>
    Private Sub __BuildControl__control25(ByVal __ctrl As DevExpress.Web.ASPxClasses.AppearanceSelectedStyle)

        __ctrl.BackColor = System.Drawing.Color.DimGray

    End Sub

    Private Sub __BuildControl__control26(ByVal __ctrl As DevExpress.Web.ASPxClasses.BackgroundImage)

        __ctrl.ImageUrl = "1"

    End Sub

    ''' <summary>
    ''' Header text is white with no underline. HoverStyle gets its DimGray background from
    ''' __BuildControl__control25, and BackgroundImage gets its ImageUrl from
    ''' __BuildControl__control26. Both helpers change the passed style objects in place.
    ''' </summary>
    Private Sub __BuildControl__control24(ByVal __ctrl As DevExpress.Web.ASPxNavBar.GroupHeaderStyle)

        __ctrl.Font.Underline = False

        __ctrl.ForeColor = System.Drawing.Color.White

        __BuildControl__control25(__ctrl.HoverStyle)

        __BuildControl__control26(__ctrl.BackgroundImage)

    End Sub

    ''' <summary>
    ''' A 20-pixel left padding indents each item beneath its group header.
    ''' </summary>
    Private Sub __BuildControl__control28(ByVal __ctrl As DevExpress.Web.ASPxClasses.Paddings)

        __ctrl.PaddingLeft = New System.Web.UI.WebControls.Unit(20, System.Web.UI.WebControls.UnitType.Pixel)

    End Sub

    ''' <summary>
    ''' Items use 8-point text with no underline or overline, and their paddings are set by
    ''' __BuildControl__control28.
    ''' </summary>
    Private Sub __BuildControl__control27(ByVal __ctrl As DevExpress.Web.ASPxNavBar.NavBarItemStyle)

        __ctrl.Font.Overline = False

        __ctrl.Font.Size = New System.Web.UI.WebControls.FontUnit(New System.Web.UI.WebControls.Unit(8, System.Web.UI.WebControls.UnitType.Point))

        __ctrl.Font.Underline = False

        __BuildControl__control28(__ctrl.Paddings)

    End Sub

    ''' <summary>
    ''' Items inside a group are separated by 1 pixel. GroupSpacing on the nav bar is 0, so groups
    ''' themselves sit flush against each other.
    ''' </summary>
    Private Sub __BuildControl__control29(ByVal __ctrl As DevExpress.Web.ASPxNavBar.GroupContentStyle)

        __ctrl.ItemSpacing = New System.Web.UI.WebControls.Unit(1, System.Web.UI.WebControls.UnitType.Pixel)

    End Sub

    ''' <summary>
    ''' The collapse and expand images share the same 18 by 17 pixel size and differ only in their
    ''' file, both taken from the BlackGlass theme folder.
    ''' </summary>
    Private Sub __BuildControl__control30(ByVal __ctrl As DevExpress.Web.ASPxClasses.ImageProperties)

        __ctrl.Height = New System.Web.UI.WebControls.Unit(17, System.Web.UI.WebControls.UnitType.Pixel)

        __ctrl.Url = "~/App_Themes/BlackGlass/Web/nbCollapse.gif"

        __ctrl.Width = New System.Web.UI.WebControls.Unit(18, System.Web.UI.WebControls.UnitType.Pixel)

    End Sub

    Private Sub __BuildControl__control31(ByVal __ctrl As DevExpress.Web.ASPxClasses.ImageProperties)

        __ctrl.Height = New System.Web.UI.WebControls.Unit(17, System.Web.UI.WebControls.UnitType.Pixel)

        __ctrl.Url = "~/App_Themes/BlackGlass/Web/nbExpand.gif"

        __ctrl.Width = New System.Web.UI.WebControls.Unit(18, System.Web.UI.WebControls.UnitType.Pixel)

    End Sub

    ''' <summary>
    ''' Builds the left menu: it applies the skin, sets the BlackGlass theme paths and layout, then
    ''' fills the groups, the header, item and content styles, and the collapse and expand images.
    ''' Every style helper receives a style object the nav bar already owns and edits it in place,
    ''' so none of them returns anything.
    ''' </summary>
    Private Function __BuildControlNavBarLeftITMOptions() As DevExpress.Web.ASPxNavBar.ASPxNavBar
        Dim __ctrl As DevExpress.Web.ASPxNavBar.ASPxNavBar

        __ctrl = New DevExpress.Web.ASPxNavBar.ASPxNavBar

        Me.NavBarLeftITMOptions = __ctrl

        __ctrl.ApplyStyleSheetSkin(Page)
        __ctrl.ID = "NavBarLeftITMOptions"
        ' CssFilePath and ImageFolder use the same {0} pattern for the DevExpress control to fill
        ' in, so styles and images come from matching theme subfolders.
        __ctrl.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
        __ctrl.CssPostfix = "BlackGlass"
        __ctrl.GroupSpacing = New System.Web.UI.WebControls.Unit(0, System.Web.UI.WebControls.UnitType.Pixel)
        __ctrl.ImageFolder = "~/App_Themes/BlackGlass/{0}/"
        ' SaveStateToCookies keeps the nav bar's client-side state in a browser cookie across
        ' requests.
        __ctrl.SaveStateToCookies = True
        __ctrl.ShowExpandButtons = False
        ' The menu is 125 pixels wide, and the padding-right of 10px on the enclosing cell
        ' separates it from the page content.
        __ctrl.Width = New System.Web.UI.WebControls.Unit(125, System.Web.UI.WebControls.UnitType.Pixel)

        __BuildControl__control10(__ctrl.Groups)

        __BuildControl__control24(__ctrl.GroupHeaderStyle)

        __BuildControl__control27(__ctrl.ItemStyle)

        __BuildControl__control29(__ctrl.GroupContentStyle)

        __BuildControl__control30(__ctrl.CollapseImage)

        __BuildControl__control31(__ctrl.ExpandImage)

        Return __ctrl
    End Function

    ''' <summary>
    ''' Builds the single table cell that wraps the nav bar. The whitespace literals before and
    ''' after it only keep the rendered markup indented.
    ''' </summary>
    Private Function __BuildControl__control9() As System.Web.UI.HtmlControls.HtmlTableCell
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlTableCell

        __ctrl = New System.Web.UI.HtmlControls.HtmlTableCell("td")

        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("style", "padding-right: 10px")

        Dim parser As System.Web.UI.IParserAccessor = __ctrl

        parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                                        "))

        Dim child As DevExpress.Web.ASPxNavBar.ASPxNavBar
        child = __BuildControlNavBarLeftITMOptions()
        parser.AddParsedSubObject(child)
        parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                                    "))

        Return __ctrl
    End Function

    Private Sub __BuildControl__control8(ByVal __ctrl As System.Web.UI.HtmlControls.HtmlTableCellCollection)

        Dim __ctrl0 As System.Web.UI.HtmlControls.HtmlTableCell = __BuildControl__control9()
        __ctrl.Add(__ctrl0)

    End Sub

    Private Function __BuildControl__control7() As System.Web.UI.HtmlControls.HtmlTableRow
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlTableRow

        __ctrl = New System.Web.UI.HtmlControls.HtmlTableRow

        __BuildControl__control8(__ctrl.Cells)

        Return __ctrl
    End Function

    ''' <summary>
    ''' The menu table gets exactly one row holding one cell. This method adds the row from
    ''' __BuildControl__control7, which fills its cells through __BuildControl__control8 and
    ''' __BuildControl__control9.
    ''' </summary>
    Private Sub __BuildControl__control6(ByVal __ctrl As System.Web.UI.HtmlControls.HtmlTableRowCollection)

        Dim __ctrl0 As System.Web.UI.HtmlControls.HtmlTableRow = __BuildControl__control7()
        __ctrl.Add(__ctrl0)

    End Sub

    ''' <summary>
    ''' Visible False means neither this table nor the nav bar inside it is rendered until code sets
    ''' tblLeftMenuOptions.Visible to True. The controls are still built and present in the tree, so
    ''' code can configure them beforehand.
    ''' </summary>
    Private Function __BuildControltblLeftMenuOptions() As System.Web.UI.HtmlControls.HtmlTable
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlTable

        __ctrl = New System.Web.UI.HtmlControls.HtmlTable

        Me.tblLeftMenuOptions = __ctrl

        __ctrl.ID = "tblLeftMenuOptions"
        __ctrl.Visible = False
        __ctrl.Border = 0
        __ctrl.CellPadding = 0
        __ctrl.CellSpacing = 0

        __BuildControl__control6(__ctrl.Rows)

        Return __ctrl
    End Function

    ''' <summary>
    ''' Builds the placeholder where the content page's output is placed, between the left menu and
    ''' the version label.
    ''' </summary>
    Private Function __BuildControlContentPlaceHolder1() As System.Web.UI.WebControls.ContentPlaceHolder
        Dim __ctrl As System.Web.UI.WebControls.ContentPlaceHolder

        __ctrl = New System.Web.UI.WebControls.ContentPlaceHolder

        Me.ContentPlaceHolder1 = __ctrl

        __ctrl.ID = "ContentPlaceHolder1"
        If (Not Me.ContentTemplates Is Nothing) Then
            ' The lookup uses the mixed-case key. If the content page has no region for this
            ' placeholder, the cast yields Nothing and the default content below is used instead.
            Me.__Template_ContentPlaceHolder1 = CType(Me.ContentTemplates("ContentPlaceHolder1"), System.Web.UI.ITemplate)
        End If
        ' With a template, its controls are instantiated inside the placeholder. Without one, the
        ' placeholder holds only a line break and indentation.
        If (Not Me.__Template_ContentPlaceHolder1 Is Nothing) Then
            Me.__Template_ContentPlaceHolder1.InstantiateIn(__ctrl)
        Else
            Dim parser As System.Web.UI.IParserAccessor = __ctrl

            parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                            "))
        End If

        Return __ctrl
    End Function

    ''' <summary>
    ''' The version label spans the full width with white 11-pixel text, and it stays empty until
    ''' other code assigns its text.
    ''' </summary>
    Private Function __BuildControllblVersion() As DevExpress.Web.ASPxEditors.ASPxLabel
        Dim __ctrl As DevExpress.Web.ASPxEditors.ASPxLabel

        __ctrl = New DevExpress.Web.ASPxEditors.ASPxLabel

        Me.lblVersion = __ctrl

        __ctrl.ApplyStyleSheetSkin(Page)
        __ctrl.ID = "lblVersion"
        __ctrl.Width = New System.Web.UI.WebControls.Unit(100, System.Web.UI.WebControls.UnitType.Percentage)
        __ctrl.Text = ""
        __ctrl.ForeColor = System.Drawing.Color.White
        __ctrl.Font.Size = New System.Web.UI.WebControls.FontUnit(New System.Web.UI.WebControls.Unit(11, System.Web.UI.WebControls.UnitType.Pixel))
        __ctrl.EncodeHtml = False

        Return __ctrl
    End Function

    ''' <summary>
    ''' Interleaves six slices of the shared string resource with the five server controls. Each
    ''' slice starts where the previous one ends: 0+1439=1439, 1439+4589=6028, 6028+623=6651,
    ''' 6651+293=6944 and 6944+1189=8133, so the last slice of 702 characters ends at 8835. Any
    ''' change to the markup in the resource shifts every later offset together.
    ''' </summary>
    Private Function __BuildControlform1() As System.Web.UI.HtmlControls.HtmlForm
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlForm

        __ctrl = New System.Web.UI.HtmlControls.HtmlForm

        Me.form1 = __ctrl

        __ctrl.ID = "form1"

        Dim __ctrl0 As System.Web.UI.WebControls.Label
        Dim __ctrl1 As DevExpress.Web.ASPxEditors.ASPxLabel
        Dim __ctrl2 As System.Web.UI.HtmlControls.HtmlTable
        Dim __ctrl3 As System.Web.UI.WebControls.ContentPlaceHolder
        Dim __ctrl4 As DevExpress.Web.ASPxEditors.ASPxLabel

        Dim parser As System.Web.UI.IParserAccessor = __ctrl

        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 1439, True))
        ' Each control is built only after the slice before it has been appended. The form
        ' therefore renders markup, project label, markup, user label, markup, menu table, markup,
        ' placeholder, markup, version label, markup.
        __ctrl0 = __BuildControllblCurrentProject()
        parser.AddParsedSubObject(__ctrl0)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(1439, 4589, True))
        __ctrl1 = __BuildControllblCurrentUser()
        parser.AddParsedSubObject(__ctrl1)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(6028, 623, True))
        __ctrl2 = __BuildControltblLeftMenuOptions()
        parser.AddParsedSubObject(__ctrl2)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(6651, 293, True))
        __ctrl3 = __BuildControlContentPlaceHolder1()
        parser.AddParsedSubObject(__ctrl3)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(6944, 1189, True))
        __ctrl4 = __BuildControllblVersion()
        parser.AddParsedSubObject(__ctrl4)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(8133, 702, True))

        Return __ctrl
    End Function

    ''' <summary>
    ''' Builds the whole page tree in render order: the doctype and opening html tag, the head, the
    ''' opening body tag, the form, then the closing tags. Everything is appended to the master
    ''' itself through its IParserAccessor.
    ''' </summary>
    Private Sub __BuildControlTree(ByVal __ctrl As main_master)

        Dim parser As System.Web.UI.IParserAccessor = __ctrl

        parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.0 Transitional//EN"">" & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf))

        Dim __ctrl0 As System.Web.UI.HtmlControls.HtmlHead
        __ctrl0 = __BuildControl__control2()
        parser.AddParsedSubObject(__ctrl0)

        parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "<body>" & vbCrLf & "    "))

        Dim __ctrl1 As System.Web.UI.HtmlControls.HtmlForm
        __ctrl1 = __BuildControlform1()
        parser.AddParsedSubObject(__ctrl1)

        parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))

    End Sub

    ''' <summary>
    ''' Runs during page initialization. SetStringResourcePointer must come before
    ''' __BuildControlTree, because the form's resource-based literals read their slices from that
    ''' pointer while the tree is being built.
    ''' </summary>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()

        Me.SetStringResourcePointer(__stringResource, 0)
        __BuildControlTree(Me)
    End Sub

End Class
End Namespace
