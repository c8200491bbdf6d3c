' Builds the project administration page in code and wires three SQL data sources to the controls
' that show them. One source works on the Projects table and feeds both the editable projects grid
' and the project combo box. The other two list users who are not members of the chosen project
' and users who are members; both read the combo box's Value as their ProjectID filter. The
' constructor reads the shared string resource and file-dependency list once. FrameworkInitialize
' then points the page at that resource, sets the master page and registers BuildContent as the
' template for ContentPlaceHolder1. BuildContent creates every control and literal in render
' order.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports DevExpress.Web.ASPxClasses
Imports DevExpress.Web.ASPxEditors
Imports ValidationSettings = DevExpress.Web.ASPxEditors.ValidationSettings
Imports DevExpress.Web.ASPxGridView

Namespace ASP
    ''' <summary>
    ''' Page class that inherits the AdminProjects code-behind. It creates every control itself and
    ''' assigns each one to the matching inherited field, so the base class can use those fields
    ''' once the content template has been built.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class adminprojects_aspx
        Inherits Global.AdminProjects

        ''' <summary>
        ''' Shared by all instances of the page, so the string resource and dependency list below
        ''' are loaded once per application domain, not once per request.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' Holds the page's literal markup. CreateResourceBasedLiteralControl slices it by start
        ''' offset and length in BuildContent.
        ''' </summary>
        Private Shared __stringResource As Object
        ''' <summary>
        ''' Wrapped list of the files this page depends on, built once and attached to each instance
        ''' in FrameworkInitialize.
        ''' </summary>
        Private Shared __fileDependencies As Object

        ''' <summary>
        ''' Runs for each request, because a new page instance serves each request. The expensive
        ''' static setup inside the guard runs only on the first construction.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.AppRelativeVirtualPath = "~/AdminProjects.aspx"
            ' Once the flag is set, later instances reuse the cached resource and dependency
            ' objects and skip these reads.
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                ' VB arrays are declared by upper bound, so dependencies(3) holds four entries,
                ' indexes 0 to 3: the page markup, the master page, the master's code and the
                ' page's code.
                Dim dependencies(3) As String
                dependencies(0) = "~/AdminProjects.aspx"
                dependencies(1) = "~/Main.master"
                dependencies(2) = "~/Main.master.vb"
                dependencies(3) = "~/AdminProjects.aspx.vb"
                ' The wrapped form is kept so FrameworkInitialize can register these dependencies
                ' on every instance without rebuilding the list.
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            ' ScriptTimeout is measured in seconds. It sits outside the guard, so it is assigned
            ' on every construction, not only the first.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False stops ASP.NET from binding page event handlers by method name, such as a
        ''' method named Page_Load. Any page event handling has to be wired explicitly.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Parameter names in these builders must match the @ placeholders in the SQL text exactly,
        ''' or SqlDataSource cannot bind them. The original_ prefix comes from
        ''' OldValuesParameterFormatString in BuildDsProjects.
        ''' </summary>
        Private Function BuildProjectsDeleteIdParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "original_ID"
            param.Type = TypeCode.Int32
            Return param
        End Function

        Private Function BuildProjectsDeleteNameParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "original_Name"
            param.Type = TypeCode.String
            Return param
        End Function

        ''' <summary>
        ''' The Boolean type converts the incoming original value before it is compared with the
        ''' Enabled column in the WHERE clause.
        ''' </summary>
        Private Function BuildProjectsDeleteEnabledParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "original_Enabled"
            param.Type = TypeCode.Boolean
            Return param
        End Function

        ''' <summary>
        ''' Fills the delete collection with the three original-value parameters that DeleteCommand
        ''' filters on: ID, Name and Enabled.
        ''' </summary>
        Private Sub BuildProjectsDeleteParameters(ByVal parameters As ParameterCollection)
            parameters.Add(BuildProjectsDeleteIdParameter())
            parameters.Add(BuildProjectsDeleteNameParameter())
            parameters.Add(BuildProjectsDeleteEnabledParameter())
        End Sub

        ''' <summary>
        ''' New-value parameters for UpdateCommand's SET clause. They carry the values the grid edit
        ''' form submits for Name and Enabled.
        ''' </summary>
        Private Function BuildProjectsUpdateNameParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "Name"
            param.Type = TypeCode.String
            Return param
        End Function

        Private Function BuildProjectsUpdateEnabledParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "Enabled"
            param.Type = TypeCode.Boolean
            Return param
        End Function

        ''' <summary>
        ''' Original-value parameters for the update's WHERE clause. Because conflict detection
        ''' compares all values, the old ID, Name and Enabled must all still match for a row to be
        ''' changed.
        ''' </summary>
        Private Function BuildProjectsUpdateOriginalIdParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "original_ID"
            param.Type = TypeCode.Int32
            Return param
        End Function

        Private Function BuildProjectsUpdateOriginalNameParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "original_Name"
            param.Type = TypeCode.String
            Return param
        End Function

        Private Function BuildProjectsUpdateOriginalEnabledParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "original_Enabled"
            param.Type = TypeCode.Boolean
            Return param
        End Function

        ''' <summary>
        ''' Adds the two new values first, then the three original values, matching the order in
        ''' which the placeholders appear in UpdateCommand.
        ''' </summary>
        Private Sub BuildProjectsUpdateParameters(ByVal parameters As ParameterCollection)
            parameters.Add(BuildProjectsUpdateNameParameter())
            parameters.Add(BuildProjectsUpdateEnabledParameter())
            parameters.Add(BuildProjectsUpdateOriginalIdParameter())
            parameters.Add(BuildProjectsUpdateOriginalNameParameter())
            parameters.Add(BuildProjectsUpdateOriginalEnabledParameter())
        End Sub

        ''' <summary>
        ''' Insert supplies only Name and Enabled. ID is not in InsertCommand, which is why the
        ''' grid's ID column is read-only and hidden from the edit form.
        ''' </summary>
        Private Function BuildProjectsInsertNameParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "Name"
            param.Type = TypeCode.String
            Return param
        End Function

        Private Function BuildProjectsInsertEnabledParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "Enabled"
            param.Type = TypeCode.Boolean
            Return param
        End Function

        ''' <summary>
        ''' Both insert parameters are untyped by default, so the Type settings above decide how the
        ''' submitted text is converted.
        ''' </summary>
        Private Sub BuildProjectsInsertParameters(ByVal parameters As ParameterCollection)
            parameters.Add(BuildProjectsInsertNameParameter())
            parameters.Add(BuildProjectsInsertEnabledParameter())
        End Sub

        ''' <summary>
        ''' Creates the Projects data source, which is shared by the grid and the combo box. It
        ''' stores the source in the dsProjects field so the base class can reach it.
        ''' </summary>
        Private Function BuildDsProjects() As SqlDataSource
            Dim source As New SqlDataSource()
            dsProjects = source
            ' TemplateControl ties the control to this page, so relative paths and expressions
            ' resolve against it.
            source.TemplateControl = Me
            source.ID = "dsProjects"
            ' SELECT * returns every Projects column. The grid binds ID, Name and Enabled, and the
            ' combo box binds Name as text and ID as value.
            source.SelectCommand = "SELECT * FROM [Projects]"
            ' With CompareAllValues the old values of every bound field are passed as original_
            ' parameters. If another user changed the row, the WHERE clause matches nothing and
            ' zero rows are affected.
            source.ConflictDetection = ConflictOptions.CompareAllValues
            source.DeleteCommand = "DELETE FROM [Projects] WHERE [ID] = @original_ID AND [Name] = @original_Name AND [Enabled] = @original_Enabled"
            source.InsertCommand = "INSERT INTO [Projects] ([Name], [Enabled]) VALUES (@Name, @Enabled)"
            ' Turns old field names into parameter names. For example, the old value of Name is
            ' bound to @original_Name.
            source.OldValuesParameterFormatString = "original_{0}"
            source.UpdateCommand = "UPDATE [Projects] SET [Name] = @Name, [Enabled] = @Enabled WHERE [ID] = @original_ID AND [Name] = @original_Name AND [Enabled] = @original_Enabled"
            ' The three command collections are filled after the command text is set. Each builder
            ' adds exactly the parameters its command references.
            BuildProjectsDeleteParameters(source.DeleteParameters)
            BuildProjectsUpdateParameters(source.UpdateParameters)
            BuildProjectsInsertParameters(source.InsertParameters)
            ' Reads the named connection string from configuration. All three data sources use the
            ' same connection string.
            source.ConnectionString = System.Convert.ToString(System.Web.Compilation.ConnectionStringsExpressionBuilder.GetConnectionString("IssueTrackingConnectionString"), System.Globalization.CultureInfo.CurrentCulture)
            Return source
        End Function

        ''' <summary>
        ''' Original-value parameters for deleting a row from Users. There is one parameter for each
        ''' column in DeleteCommand's WHERE clause, ID plus eight data columns.
        ''' </summary>
        Private Function BuildAvailableDeleteIdParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "original_ID"
            param.Type = TypeCode.Int32
            Return param
        End Function

        Private Function BuildAvailableDeleteFirstNameParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "original_FirstName"
            param.Type = TypeCode.String
            Return param
        End Function

        Private Function BuildAvailableDeleteLastNameParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "original_LastName"
            param.Type = TypeCode.String
            Return param
        End Function

        Private Function BuildAvailableDeleteLogonParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "original_Logon"
            param.Type = TypeCode.String
            Return param
        End Function

        ''' <summary>
        ''' TypeCode.Object passes the Pass value through without conversion, unlike the String and
        ''' Boolean parameters around it.
        ''' </summary>
        Private Function BuildAvailableDeletePassParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "original_Pass"
            param.Type = TypeCode.Object
            Return param
        End Function

        Private Function BuildAvailableDeleteEmailParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "original_Email"
            param.Type = TypeCode.String
            Return param
        End Function

        Private Function BuildAvailableDeleteTelParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "original_Tel"
            param.Type = TypeCode.String
            Return param
        End Function

        Private Function BuildAvailableDeleteAdminParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "original_Admin"
            param.Type = TypeCode.Boolean
            Return param
        End Function

        Private Function BuildAvailableDeleteActiveParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "original_Active"
            param.Type = TypeCode.Boolean
            Return param
        End Function

        ''' <summary>
        ''' Nine parameters are added, in the same order as the WHERE conditions in the Users
        ''' DeleteCommand.
        ''' </summary>
        Private Sub BuildAvailableDeleteParameters(ByVal parameters As ParameterCollection)
            parameters.Add(BuildAvailableDeleteIdParameter())
            parameters.Add(BuildAvailableDeleteFirstNameParameter())
            parameters.Add(BuildAvailableDeleteLastNameParameter())
            parameters.Add(BuildAvailableDeleteLogonParameter())
            parameters.Add(BuildAvailableDeletePassParameter())
            parameters.Add(BuildAvailableDeleteEmailParameter())
            parameters.Add(BuildAvailableDeleteTelParameter())
            parameters.Add(BuildAvailableDeleteAdminParameter())
            parameters.Add(BuildAvailableDeleteActiveParameter())
        End Sub

        ''' <summary>
        ''' New-value parameters for the Users UpdateCommand SET clause, covering every column
        ''' except ID.
        ''' </summary>
        Private Function BuildAvailableUpdateFirstNameParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "FirstName"
            param.Type = TypeCode.String
            Return param
        End Function

        Private Function BuildAvailableUpdateLastNameParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "LastName"
            param.Type = TypeCode.String
            Return param
        End Function

        Private Function BuildAvailableUpdateLogonParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "Logon"
            param.Type = TypeCode.String
            Return param
        End Function

        ''' <summary>
        ''' Like the delete parameter, Pass is left untyped so its value is bound as given.
        ''' </summary>
        Private Function BuildAvailableUpdatePassParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "Pass"
            param.Type = TypeCode.Object
            Return param
        End Function

        Private Function BuildAvailableUpdateEmailParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "Email"
            param.Type = TypeCode.String
            Return param
        End Function

        Private Function BuildAvailableUpdateTelParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "Tel"
            param.Type = TypeCode.String
            Return param
        End Function

        Private Function BuildAvailableUpdateAdminParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "Admin"
            param.Type = TypeCode.Boolean
            Return param
        End Function

        Private Function BuildAvailableUpdateActiveParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "Active"
            param.Type = TypeCode.Boolean
            Return param
        End Function

        ''' <summary>
        ''' Original-value parameters for the update's WHERE clause. Together with the eight new
        ''' values they make seventeen update parameters in total.
        ''' </summary>
        Private Function BuildAvailableUpdateOriginalIdParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "original_ID"
            param.Type = TypeCode.Int32
            Return param
        End Function

        Private Function BuildAvailableUpdateOriginalFirstNameParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "original_FirstName"
            param.Type = TypeCode.String
            Return param
        End Function

        Private Function BuildAvailableUpdateOriginalLastNameParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "original_LastName"
            param.Type = TypeCode.String
            Return param
        End Function

        Private Function BuildAvailableUpdateOriginalLogonParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "original_Logon"
            param.Type = TypeCode.String
            Return param
        End Function

        Private Function BuildAvailableUpdateOriginalPassParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "original_Pass"
            param.Type = TypeCode.Object
            Return param
        End Function

        Private Function BuildAvailableUpdateOriginalEmailParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "original_Email"
            param.Type = TypeCode.String
            Return param
        End Function

        Private Function BuildAvailableUpdateOriginalTelParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "original_Tel"
            param.Type = TypeCode.String
            Return param
        End Function

        Private Function BuildAvailableUpdateOriginalAdminParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "original_Admin"
            param.Type = TypeCode.Boolean
            Return param
        End Function

        Private Function BuildAvailableUpdateOriginalActiveParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "original_Active"
            param.Type = TypeCode.Boolean
            Return param
        End Function

        ''' <summary>
        ''' Adds the eight new values, then the nine original values, mirroring UpdateCommand's SET
        ''' clause followed by its WHERE clause.
        ''' </summary>
        Private Sub BuildAvailableUpdateParameters(ByVal parameters As ParameterCollection)
            parameters.Add(BuildAvailableUpdateFirstNameParameter())
            parameters.Add(BuildAvailableUpdateLastNameParameter())
            parameters.Add(BuildAvailableUpdateLogonParameter())
            parameters.Add(BuildAvailableUpdatePassParameter())
            parameters.Add(BuildAvailableUpdateEmailParameter())
            parameters.Add(BuildAvailableUpdateTelParameter())
            parameters.Add(BuildAvailableUpdateAdminParameter())
            parameters.Add(BuildAvailableUpdateActiveParameter())
            parameters.Add(BuildAvailableUpdateOriginalIdParameter())
            parameters.Add(BuildAvailableUpdateOriginalFirstNameParameter())
            parameters.Add(BuildAvailableUpdateOriginalLastNameParameter())
            parameters.Add(BuildAvailableUpdateOriginalLogonParameter())
            parameters.Add(BuildAvailableUpdateOriginalPassParameter())
            parameters.Add(BuildAvailableUpdateOriginalEmailParameter())
            parameters.Add(BuildAvailableUpdateOriginalTelParameter())
            parameters.Add(BuildAvailableUpdateOriginalAdminParameter())
            parameters.Add(BuildAvailableUpdateOriginalActiveParameter())
        End Sub

        ''' <summary>
        ''' Insert parameters for Users. ID is absent here just as it is absent from InsertCommand.
        ''' </summary>
        Private Function BuildAvailableInsertFirstNameParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "FirstName"
            param.Type = TypeCode.String
            Return param
        End Function

        Private Function BuildAvailableInsertLastNameParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "LastName"
            param.Type = TypeCode.String
            Return param
        End Function

        Private Function BuildAvailableInsertLogonParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "Logon"
            param.Type = TypeCode.String
            Return param
        End Function

        Private Function BuildAvailableInsertPassParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "Pass"
            param.Type = TypeCode.Object
            Return param
        End Function

        Private Function BuildAvailableInsertEmailParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "Email"
            param.Type = TypeCode.String
            Return param
        End Function

        Private Function BuildAvailableInsertTelParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "Tel"
            param.Type = TypeCode.String
            Return param
        End Function

        Private Function BuildAvailableInsertAdminParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "Admin"
            param.Type = TypeCode.Boolean
            Return param
        End Function

        Private Function BuildAvailableInsertActiveParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "Active"
            param.Type = TypeCode.Boolean
            Return param
        End Function

        ''' <summary>
        ''' Eight parameters, in the column order of the Users InsertCommand.
        ''' </summary>
        Private Sub BuildAvailableInsertParameters(ByVal parameters As ParameterCollection)
            parameters.Add(BuildAvailableInsertFirstNameParameter())
            parameters.Add(BuildAvailableInsertLastNameParameter())
            parameters.Add(BuildAvailableInsertLogonParameter())
            parameters.Add(BuildAvailableInsertPassParameter())
            parameters.Add(BuildAvailableInsertEmailParameter())
            parameters.Add(BuildAvailableInsertTelParameter())
            parameters.Add(BuildAvailableInsertAdminParameter())
            parameters.Add(BuildAvailableInsertActiveParameter())
        End Sub

        ''' <summary>
        ''' Reads the Value property of the cbxProjects combo box at select time, so the
        ''' available-users list follows the chosen project.
        ''' </summary>
        Private Function BuildAvailableProjectIdParameter() As ControlParameter
            Dim param As New ControlParameter()
            param.ControlID = "cbxProjects"
            ' Used when the combo box value is empty. In that case the list is filtered as if
            ' project 1 were selected.
            param.DefaultValue = "1"
            param.Name = "ProjectID"
            param.PropertyName = "Value"
            Return param
        End Function

        ''' <summary>
        ''' The select collection holds only ProjectID, the single placeholder in the
        ''' available-users SelectCommand.
        ''' </summary>
        Private Sub BuildAvailableSelectParameters(ByVal parameters As ParameterCollection)
            parameters.Add(BuildAvailableProjectIdParameter())
        End Sub

        ''' <summary>
        ''' Data source for users who are not yet members of the selected project. It is bound to
        ''' the lbxAvailable list box.
        ''' </summary>
        Private Function BuildDsAvailable() As SqlDataSource
            Dim source As New SqlDataSource()
            dsAvailable = source
            source.TemplateControl = Me
            source.ID = "dsAvailable"
            source.ConflictDetection = ConflictOptions.CompareAllValues
            ' Delete, insert and update act on the whole Users row and compare every original
            ' column, while the select below returns only ID and a combined name.
            source.DeleteCommand = "DELETE FROM [Users] WHERE [ID] = @original_ID AND [FirstName] = @original_FirstName AND [LastName] = @original_LastName AND [Logon] = @original_Logon AND [Pass] = @original_Pass AND [Email] = @original_Email AND [Tel] = @original_Tel AND [Admin] = @original_Admin AND [Active] = @original_Active"
            source.InsertCommand = "INSERT INTO [Users] ([FirstName], [LastName], [Logon], [Pass], [Email], [Tel], [Admin], [Active]) VALUES (@FirstName, @LastName, @Logon, @Pass, @Email, @Tel, @Admin, @Active)"
            source.OldValuesParameterFormatString = "original_{0}"
            ' Returns each user whose ID is not among the UserIDs that have Member = 1 for the
            ' chosen project. FirstName and LastName are joined with a space and aliased Logon, so
            ' "Ann" and "Lee" show as "Ann Lee".
            source.SelectCommand = "SELECT ID, (FirstName + ' ' + LastName) as Logon FROM Users WHERE (NOT (ID IN (SELECT UserID FROM ProjectMembers WHERE (Member = 1) AND (ProjectID = @ProjectID))))"
            source.UpdateCommand = "UPDATE [Users] SET [FirstName] = @FirstName, [LastName] = @LastName, [Logon] = @Logon, [Pass] = @Pass, [Email] = @Email, [Tel] = @Tel, [Admin] = @Admin, [Active] = @Active WHERE [ID] = @original_ID AND [FirstName] = @original_FirstName AND [LastName] = @original_LastName AND [Logon] = @original_Logon AND [Pass] = @original_Pass AND [Email] = @original_Email AND [Tel] = @original_Tel AND [Admin] = @original_Admin AND [Active] = @original_Active"
            BuildAvailableDeleteParameters(source.DeleteParameters)
            BuildAvailableUpdateParameters(source.UpdateParameters)
            BuildAvailableInsertParameters(source.InsertParameters)
            ' Select parameters are filled last. The ProjectID control parameter is only evaluated
            ' when the source selects, after the combo box exists.
            BuildAvailableSelectParameters(source.SelectParameters)
            source.ConnectionString = System.Convert.ToString(System.Web.Compilation.ConnectionStringsExpressionBuilder.GetConnectionString("IssueTrackingConnectionString"), System.Globalization.CultureInfo.CurrentCulture)
            Return source
        End Function

        ''' <summary>
        ''' Original-value parameters for deleting a ProjectMembers row. All four columns must match
        ''' their old values.
        ''' </summary>
        Private Function BuildMembersDeleteIdParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "original_ID"
            param.Type = TypeCode.Int32
            Return param
        End Function

        Private Function BuildMembersDeleteUserIdParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "original_UserID"
            param.Type = TypeCode.Int32
            Return param
        End Function

        Private Function BuildMembersDeleteProjectIdParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "original_ProjectID"
            param.Type = TypeCode.Int32
            Return param
        End Function

        Private Function BuildMembersDeleteMemberParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "original_Member"
            param.Type = TypeCode.Boolean
            Return param
        End Function

        Private Sub BuildMembersDeleteParameters(ByVal parameters As ParameterCollection)
            parameters.Add(BuildMembersDeleteIdParameter())
            parameters.Add(BuildMembersDeleteUserIdParameter())
            parameters.Add(BuildMembersDeleteProjectIdParameter())
            parameters.Add(BuildMembersDeleteMemberParameter())
        End Sub

        ''' <summary>
        ''' New values for a ProjectMembers update: user, project and the Member flag.
        ''' </summary>
        Private Function BuildMembersUpdateUserIdParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "UserID"
            param.Type = TypeCode.Int32
            Return param
        End Function

        Private Function BuildMembersUpdateProjectIdParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "ProjectID"
            param.Type = TypeCode.Int32
            Return param
        End Function

        Private Function BuildMembersUpdateMemberParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "Member"
            param.Type = TypeCode.Boolean
            Return param
        End Function

        Private Function BuildMembersUpdateOriginalIdParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "original_ID"
            param.Type = TypeCode.Int32
            Return param
        End Function

        Private Function BuildMembersUpdateOriginalUserIdParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "original_UserID"
            param.Type = TypeCode.Int32
            Return param
        End Function

        Private Function BuildMembersUpdateOriginalProjectIdParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "original_ProjectID"
            param.Type = TypeCode.Int32
            Return param
        End Function

        Private Function BuildMembersUpdateOriginalMemberParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "original_Member"
            param.Type = TypeCode.Boolean
            Return param
        End Function

        ''' <summary>
        ''' Adds three new values followed by four original values, matching the SET and WHERE
        ''' placeholders in the members UpdateCommand.
        ''' </summary>
        Private Sub BuildMembersUpdateParameters(ByVal parameters As ParameterCollection)
            parameters.Add(BuildMembersUpdateUserIdParameter())
            parameters.Add(BuildMembersUpdateProjectIdParameter())
            parameters.Add(BuildMembersUpdateMemberParameter())
            parameters.Add(BuildMembersUpdateOriginalIdParameter())
            parameters.Add(BuildMembersUpdateOriginalUserIdParameter())
            parameters.Add(BuildMembersUpdateOriginalProjectIdParameter())
            parameters.Add(BuildMembersUpdateOriginalMemberParameter())
        End Sub

        ''' <summary>
        ''' The members insert writes a UserID, ProjectID and Member flag into ProjectMembers.
        ''' </summary>
        Private Function BuildMembersInsertUserIdParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "UserID"
            param.Type = TypeCode.Int32
            Return param
        End Function

        Private Function BuildMembersInsertProjectIdParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "ProjectID"
            param.Type = TypeCode.Int32
            Return param
        End Function

        Private Function BuildMembersInsertMemberParameter() As Parameter
            Dim param As New Parameter()
            param.Name = "Member"
            param.Type = TypeCode.Boolean
            Return param
        End Function

        Private Sub BuildMembersInsertParameters(ByVal parameters As ParameterCollection)
            parameters.Add(BuildMembersInsertUserIdParameter())
            parameters.Add(BuildMembersInsertProjectIdParameter())
            parameters.Add(BuildMembersInsertMemberParameter())
        End Sub

        ''' <summary>
        ''' A second, separate ControlParameter on cbxProjects. Each data source needs its own
        ''' parameter instance, with the same default of project 1.
        ''' </summary>
        Private Function BuildMembersProjectIdParameter() As ControlParameter
            Dim param As New ControlParameter()
            param.ControlID = "cbxProjects"
            param.DefaultValue = "1"
            param.Name = "ProjectID"
            param.PropertyName = "Value"
            Return param
        End Function

        Private Sub BuildMembersSelectParameters(ByVal parameters As ParameterCollection)
            parameters.Add(BuildMembersProjectIdParameter())
        End Sub

        ''' <summary>
        ''' Data source for users who are members of the selected project. It is bound to the
        ''' lbxMembers list box.
        ''' </summary>
        Private Function BuildDsMembers() As SqlDataSource
            Dim source As New SqlDataSource()
            dsMembers = source
            source.TemplateControl = Me
            source.ID = "dsMembers"
            source.ConflictDetection = ConflictOptions.CompareAllValues
            source.DeleteCommand = "DELETE FROM [ProjectMembers] WHERE [ID] = @original_ID AND [UserID] = @original_UserID AND [ProjectID] = @original_ProjectID AND [Member] = @original_Member"
            source.InsertCommand = "INSERT INTO [ProjectMembers] ([UserID], [ProjectID], [Member]) VALUES (@UserID, @ProjectID, @Member)"
            source.OldValuesParameterFormatString = "original_{0}"
            ' The complement of the available-users select: it returns users whose ID is among the
            ' Member = 1 rows for the project. For any given project, each user appears in exactly
            ' one of the two list boxes.
            source.SelectCommand = "SELECT ID, (FirstName + ' ' + LastName) as Logon FROM Users WHERE (ID IN (SELECT UserID FROM ProjectMembers WHERE (Member = 1) AND (ProjectID = @ProjectID)))"
            source.UpdateCommand = "UPDATE [ProjectMembers] SET [UserID] = @UserID, [ProjectID] = @ProjectID, [Member] = @Member WHERE [ID] = @original_ID AND [UserID] = @original_UserID AND [ProjectID] = @original_ProjectID AND [Member] = @original_Member"
            BuildMembersDeleteParameters(source.DeleteParameters)
            BuildMembersUpdateParameters(source.UpdateParameters)
            BuildMembersInsertParameters(source.InsertParameters)
            BuildMembersSelectParameters(source.SelectParameters)
            source.ConnectionString = System.Convert.ToString(System.Web.Compilation.ConnectionStringsExpressionBuilder.GetConnectionString("IssueTrackingConnectionString"), System.Globalization.CultureInfo.CurrentCulture)
            Return source
        End Function

        ''' <summary>
        ''' Heading label at the top of the page content.
        ''' </summary>
        Private Function BuildLblTitle() As ASPxLabel
            Dim label As New ASPxLabel()
            lblTitle = label
            label.TemplateControl = Me
            ' The style sheet skin is applied before the explicit properties below, so those
            ' properties override any skin values.
            label.ApplyStyleSheetSkin(Me)
            label.ID = "lblTitle"
            ' VB string literals have no escape sequences, so the backslash is shown as written.
            label.Text = "Options \ Projects"
            ' Sets an absolute 11-point font size instead of a relative one.
            label.Font.Size = New FontUnit(New Unit(11.0, UnitType.Point))
            label.Font.Bold = True
            Return label
        End Function

        ''' <summary>
        ''' Help link that opens in a new browser window or tab because its target is _blank.
        ''' </summary>
        Private Function BuildHlHelp() As ASPxHyperLink
            Dim link As New ASPxHyperLink()
            hlHelp = link
            link.TemplateControl = Me
            link.ApplyStyleSheetSkin(Me)
            link.Target = "_blank"
            link.ID = "hlHelp"
            link.NavigateUrl = "http://www.vendor.example/Products/ITM/Documentation.aspx"
            link.Text = "Online Help"
            Return link
        End Function

        ''' <summary>
        ''' The title text appears only because BuildGridSettings turns on the title panel.
        ''' </summary>
        Private Sub BuildGridSettingsText(ByVal settingsText As ASPxGridViewTextSettings)
            settingsText.Title = "Available Projects"
        End Sub

        Private Sub BuildGridImages(ByVal images As GridViewImages)
            ' The {0} placeholder is kept in the path as a format pattern, not a literal folder
            ' name.
            images.ImageFolder = "~/App_Themes/BlackGlass/{0}/"
        End Sub

        Private Sub BuildGridSettings(ByVal settings As ASPxGridViewSettings)
            settings.ShowTitlePanel = True
        End Sub

        ''' <summary>
        ''' Adds 5 pixels of spacing around header images and sorting glyphs.
        ''' </summary>
        Private Sub BuildGridHeaderStyle(ByVal header As GridViewHeaderStyle)
            header.ImageSpacing = New Unit(5.0, UnitType.Pixel)
            header.SortingImageSpacing = New Unit(5.0, UnitType.Pixel)
        End Sub

        ''' <summary>
        ''' The CSS path and postfix match the values set directly on the grid and the other themed
        ''' controls, so all of them share one style sheet.
        ''' </summary>
        Private Sub BuildGridStyles(ByVal styles As GridViewStyles)
            styles.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            styles.CssPostfix = "BlackGlass"
            BuildGridHeaderStyle(styles.Header)
        End Sub

        ''' <summary>
        ''' Showing the delete, edit and new buttons lets the grid issue delete, update and insert
        ''' operations through dsProjects.
        ''' </summary>
        Private Sub BuildDeleteButton(ByVal button As GridViewCommandColumnButton)
            button.Visible = True
        End Sub

        Private Sub BuildEditButton(ByVal button As GridViewCommandColumnButton)
            button.Visible = True
        End Sub

        Private Sub BuildNewButton(ByVal button As GridViewCommandColumnButton)
            button.Visible = True
        End Sub

        ''' <summary>
        ''' Command column placed first (index 0) at 30 pixels wide, holding the three visible
        ''' buttons.
        ''' </summary>
        Private Function BuildCommandColumn() As GridViewCommandColumn
            Dim column As New GridViewCommandColumn()
            column.VisibleIndex = 0
            column.Width = New Unit(30.0, UnitType.Pixel)
            BuildDeleteButton(column.DeleteButton)
            BuildEditButton(column.EditButton)
            BuildNewButton(column.NewButton)
            Return column
        End Function

        ''' <summary>
        ''' Hides the ID field in the edit form, because the insert and update commands never set
        ''' ID.
        ''' </summary>
        Private Sub BuildIdColumnEditFormSettings(ByVal settings As GridColumnEditFormSettings)
            settings.Visible = DefaultBoolean.False
        End Sub

        ''' <summary>
        ''' ID is the grid's key field. Making it read-only keeps the key used for the original_ID
        ''' match unchanged.
        ''' </summary>
        Private Function BuildIdColumn() As GridViewDataTextColumn
            Dim column As New GridViewDataTextColumn()
            column.FieldName = "ID"
            column.ReadOnly = True
            column.VisibleIndex = 1
            column.Width = New Unit(30.0, UnitType.Pixel)
            BuildIdColumnEditFormSettings(column.EditFormSettings)
            Return column
        End Function

        Private Function BuildNameColumn() As GridViewDataTextColumn
            Dim column As New GridViewDataTextColumn()
            column.FieldName = "Name"
            column.VisibleIndex = 2
            column.Width = New Unit(200.0, UnitType.Pixel)
            Return column
        End Function

        ''' <summary>
        ''' The caption reads "Active", but the column binds to the Enabled field that the SQL
        ''' commands use.
        ''' </summary>
        Private Function BuildEnabledColumn() As GridViewDataCheckColumn
            Dim column As New GridViewDataCheckColumn()
            column.FieldName = "Enabled"
            column.VisibleIndex = 3
            column.Width = New Unit(30.0, UnitType.Pixel)
            column.Caption = "Active"
            Return column
        End Function

        ''' <summary>
        ''' The columns are added in the same order as their VisibleIndex values, 0 through 3.
        ''' </summary>
        Private Sub BuildGridColumns(ByVal columns As GridViewColumnCollection)
            columns.Add(BuildCommandColumn())
            columns.Add(BuildIdColumn())
            columns.Add(BuildNameColumn())
            columns.Add(BuildEnabledColumn())
        End Sub

        ''' <summary>
        ''' Lays out the edit form in up to four columns. Only Name and Enabled are editable, since
        ''' ID is hidden.
        ''' </summary>
        Private Sub BuildGridSettingsEditing(ByVal settingsEditing As ASPxGridViewEditingSettings)
            settingsEditing.EditFormColumnCount = 4
        End Sub

        ''' <summary>
        ''' Builds the projects grid over dsProjects. KeyFieldName ID identifies the row whose
        ''' original values feed the update and delete commands.
        ''' </summary>
        Private Function BuildASPxGridView1() As ASPxGridView
            Dim grid As New ASPxGridView()
            ASPxGridView1 = grid
            grid.TemplateControl = Me
            grid.ApplyStyleSheetSkin(Me)
            grid.ID = "ASPxGridView1"
            ' With column auto-generation off, only the four columns from BuildGridColumns appear.
            grid.AutoGenerateColumns = False
            grid.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            grid.CssPostfix = "BlackGlass"
            grid.DataSourceID = "dsProjects"
            grid.KeyFieldName = "ID"
            grid.Width = New Unit(300.0, UnitType.Pixel)
            ' With callbacks disabled, grid actions post the whole page back, so the combo box and
            ' list boxes are rebuilt along with the grid.
            grid.EnableCallBacks = False
            BuildGridSettingsText(grid.SettingsText)
            BuildGridImages(grid.Images)
            BuildGridSettings(grid.Settings)
            BuildGridStyles(grid.Styles)
            BuildGridColumns(grid.Columns)
            BuildGridSettingsEditing(grid.SettingsEditing)
            Return grid
        End Function

        ''' <summary>
        ''' Heading label for the per-project membership section.
        ''' </summary>
        Private Function BuildLblProjects() As ASPxLabel
            Dim label As New ASPxLabel()
            lblProjects = label
            label.TemplateControl = Me
            label.ApplyStyleSheetSkin(Me)
            label.ID = "lblProjects"
            label.Font.Bold = True
            label.Text = "Users by Project"
            Return label
        End Function

        ''' <summary>
        ''' Gives the combo box's drop-down button a pointer cursor and an 11-pixel width.
        ''' </summary>
        Private Sub BuildProjectsButtonStyle(ByVal style As EditButtonStyle)
            style.Cursor = "pointer"
            style.Width = New Unit(11.0, UnitType.Pixel)
        End Sub

        Private Sub BuildErrorTextPaddings(ByVal paddings As Paddings)
            paddings.PaddingLeft = New Unit(4.0, UnitType.Pixel)
        End Sub

        Private Sub BuildErrorFrameStyle(ByVal style As ErrorFrameStyle)
            style.ImageSpacing = New Unit(4.0, UnitType.Pixel)
            BuildErrorTextPaddings(style.ErrorTextPaddings)
        End Sub

        ''' <summary>
        ''' The 14-by-14 error icon is loaded from the BlackGlass theme folder.
        ''' </summary>
        Private Sub BuildErrorImage(ByVal image As ImageProperties)
            image.Height = New Unit(14.0, UnitType.Pixel)
            image.Url = "~/App_Themes/BlackGlass/Editors/Error.gif"
            image.Width = New Unit(14.0, UnitType.Pixel)
        End Sub

        ''' <summary>
        ''' Validation display for the combo box: error text, frame spacing and icon. No validation
        ''' rules are set here.
        ''' </summary>
        Private Sub BuildProjectsValidationSettings(ByVal settings As ValidationSettings)
            settings.ErrorText = "Error has occurred"
            BuildErrorFrameStyle(settings.ErrorFrameStyle)
            BuildErrorImage(settings.ErrorImage)
        End Sub

        ''' <summary>
        ''' Project selector. Its Value is the ProjectID that both user list data sources filter on.
        ''' </summary>
        Private Function BuildCbxProjects() As ASPxComboBox
            Dim combo As New ASPxComboBox()
            cbxProjects = combo
            combo.TemplateControl = Me
            combo.ApplyStyleSheetSkin(Me)
            combo.ID = "cbxProjects"
            ' Uses the same dsProjects source as the grid, so projects added or renamed in the
            ' grid show up here after a postback.
            combo.DataSourceID = "dsProjects"
            combo.TextField = "Name"
            combo.ValueField = "ID"
            ' Makes Value an Integer, which matches the Int32 ProjectID column in the SQL filters.
            combo.ValueType = GetType(Integer)
            ' Starts on the first project, so the lists begin with that project rather than
            ' falling back to the parameter default.
            combo.SelectedIndex = 0
            ' Each change of project posts the page back, which re-runs both user list selects
            ' with the new ProjectID.
            combo.AutoPostBack = True
            combo.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            combo.CssPostfix = "BlackGlass"
            combo.ImageFolder = "~/App_Themes/BlackGlass/{0}/"
            combo.Width = New Unit(200.0, UnitType.Pixel)
            BuildProjectsButtonStyle(combo.ButtonStyle)
            BuildProjectsValidationSettings(combo.ValidationSettings)
            Return combo
        End Function

        ''' <summary>
        ''' Caption over the list of users who are not members.
        ''' </summary>
        Private Function BuildLblAvailable() As ASPxLabel
            Dim label As New ASPxLabel()
            lblAvailable = label
            label.TemplateControl = Me
            label.ApplyStyleSheetSkin(Me)
            label.ID = "lblAvailable"
            label.Text = "Available Users"
            Return label
        End Function

        Private Function BuildLblMembers() As ASPxLabel
            Dim label As New ASPxLabel()
            lblMembers = label
            label.TemplateControl = Me
            label.ApplyStyleSheetSkin(Me)
            label.ID = "lblMembers"
            label.Text = "Project Members"
            Return label
        End Function

        ''' <summary>
        ''' List of non-member users fed by dsAvailable. Each item's value is the user ID, and the
        ''' text is the combined name aliased Logon.
        ''' </summary>
        Private Function BuildLbxAvailable() As ListBox
            Dim list As New ListBox()
            lbxAvailable = list
            list.TemplateControl = Me
            list.ApplyStyleSheetSkin(Me)
            list.ID = "lbxAvailable"
            list.DataSourceID = "dsAvailable"
            list.DataTextField = "Logon"
            list.DataValueField = "ID"
            list.Height = New Unit(150.0, UnitType.Pixel)
            ' Multiple selection lets several users be chosen at once for the add button.
            list.SelectionMode = ListSelectionMode.Multiple
            list.Width = New Unit(98.0, UnitType.Percentage)
            Return list
        End Function

        ''' <summary>
        ''' Button labelled with an arrow pointing toward the members list. No click handler is
        ''' attached in this class.
        ''' </summary>
        Private Function BuildBtnAdd() As ASPxButton
            Dim button As New ASPxButton()
            btnAdd = button
            button.TemplateControl = Me
            button.ApplyStyleSheetSkin(Me)
            button.ID = "btnAdd"
            button.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            button.CssPostfix = "BlackGlass"
            button.Text = "->"
            button.Width = New Unit(100.0, UnitType.Percentage)
            button.Wrap = DefaultBoolean.False
            Return button
        End Function

        ''' <summary>
        ''' List of project members fed by dsMembers, with the same ID value and Logon text fields
        ''' as the available list.
        ''' </summary>
        Private Function BuildLbxMembers() As ListBox
            Dim list As New ListBox()
            lbxMembers = list
            list.TemplateControl = Me
            list.ApplyStyleSheetSkin(Me)
            list.ID = "lbxMembers"
            list.DataSourceID = "dsMembers"
            list.DataTextField = "Logon"
            list.DataValueField = "ID"
            list.Height = New Unit(150.0, UnitType.Pixel)
            list.SelectionMode = ListSelectionMode.Multiple
            list.Width = New Unit(97.0, UnitType.Percentage)
            Return list
        End Function

        ''' <summary>
        ''' Button labelled with an arrow pointing back toward the available list. No click handler
        ''' is attached in this class.
        ''' </summary>
        Private Function BuildBtnRemove() As ASPxButton
            Dim button As New ASPxButton()
            btnRemove = button
            button.TemplateControl = Me
            button.ApplyStyleSheetSkin(Me)
            button.ID = "btnRemove"
            button.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            button.CssPostfix = "BlackGlass"
            button.Text = "<-"
            button.Width = New Unit(100.0, UnitType.Percentage)
            button.Wrap = DefaultBoolean.False
            Return button
        End Function

        ''' <summary>
        ''' Builds the content for ContentPlaceHolder1, adding controls and literal markup in the
        ''' exact order they render.
        ''' </summary>
        Private Sub BuildContent(ByVal container As Control)
            ' Controls accept parsed children through IParserAccessor. AddParsedSubObject appends
            ' each child to the container in order.
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            ' The three data sources come first and render no visible output. Later controls find
            ' them by their ID strings.
            parser.AddParsedSubObject(BuildDsProjects())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            parser.AddParsedSubObject(BuildDsAvailable())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            parser.AddParsedSubObject(BuildDsMembers())
            ' Resource-based literals are taken from the page's string resource by start offset
            ' and length. The pieces follow on from each other: 0+1021 gives the 1021 start of the
            ' next piece, and 1021+776 gives 1797.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 1021, True))
            parser.AddParsedSubObject(BuildLblTitle())
            ' Short markup pieces are written inline as LiteralControl text. Longer ones come from
            ' the string resource.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                </td>" & vbCrLf & "                                                <td align=""right"">" & vbCrLf & "                                                    "))
            parser.AddParsedSubObject(BuildHlHelp())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(1021, 776, True))
            parser.AddParsedSubObject(BuildASPxGridView1())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        <br />" & vbCrLf & "                                        <br />" & vbCrLf & "                                        <br />" & vbCrLf & "                                        "))
            parser.AddParsedSubObject(BuildLblProjects())
            ' Continues the chain: 1797+582 = 2379 and 2379+708 = 3087. Each start offset is the
            ' previous start plus its length.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(1797, 582, True))
            parser.AddParsedSubObject(BuildCbxProjects())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(2379, 708, True))
            parser.AddParsedSubObject(BuildLblAvailable())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(3087, 351, True))
            parser.AddParsedSubObject(BuildLblMembers())
            ' 3438+294 = 3732 and 3732+319 = 4051, so no markup is skipped or repeated between
            ' controls.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(3438, 294, True))
            parser.AddParsedSubObject(BuildLbxAvailable())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(3732, 319, True))
            parser.AddParsedSubObject(BuildBtnAdd())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                </td>" & vbCrLf & "                                                <td rowspan=""2"" width=""180"">" & vbCrLf & "                                                    &nbsp;"))
            parser.AddParsedSubObject(BuildLbxMembers())
            ' 4051+420 = 4471, and the final piece runs from 4471 for 625 characters, ending at
            ' 5096.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(4051, 420, True))
            parser.AddParsedSubObject(BuildBtnRemove())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(4471, 625, True))
        End Sub

        ''' <summary>
        ''' The master page must be set here, before the page's PreInit stage ends. After that,
        ''' ASP.NET rejects a change of MasterPageFile.
        ''' </summary>
        Private Sub BuildControlTree(ByVal page As adminprojects_aspx)
            page.MasterPageFile = "~/Main.master"
            Me.InitializeCulture()
            ' Registers BuildContent as the template for ContentPlaceHolder1. It runs when the
            ' master page instantiates that placeholder, not at this point.
            Me.AddContentTemplate("ContentPlaceHolder1", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf BuildContent)))
            Dim parser As IParserAccessor = page
            ' With a master page, the page itself holds only this line break directly. All visible
            ' content goes through the content template.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        End Sub

        ''' <summary>
        ''' The order matters. The string resource pointer must be set before any resource-based
        ''' literal is created, and the control tree is built before the dependencies are attached.
        ''' </summary>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            ' Points the page at the shared resource loaded in the constructor. The offsets passed
            ' to CreateResourceBasedLiteralControl are relative to it.
            Me.SetStringResourcePointer(__stringResource, 0)
            Me.BuildControlTree(Me)
            ' Attaches the cached dependency list, so a change to any of the four listed files
            ' invalidates this page.
            Me.AddWrappedFileDependencies(__fileDependencies)
            ' Turns on request validation, so potentially dangerous input in forms, query strings
            ' or cookies raises an error when those collections are read.
            Me.Request.ValidateInput()
        End Sub

        ''' <summary>
        ''' Returns a fixed value instead of computing one at run time.
        ''' </summary>
        Public Overrides Function GetTypeHashCode() As Integer
            Return 1263819614
        End Function

        ''' <summary>
        ''' Passes straight to the base implementation, which runs the full page lifecycle for the
        ''' request.
        ''' </summary>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
