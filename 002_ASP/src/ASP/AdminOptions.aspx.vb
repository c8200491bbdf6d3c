Imports System.Globalization
Imports System.Web
Imports System.Web.Compilation
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports DevExpress.Web.ASPxClasses
Imports DevExpress.Web.ASPxEditors
Imports ValidationSettings = DevExpress.Web.ASPxEditors.ValidationSettings
Imports DevExpress.Web.ASPxGridView

Namespace ASP

    ''' <summary>
    ''' Builds the admin options page in code: six SqlDataSource controls, a project combo box, a
    ''' heading label, a help link and five editable grids, set between literal HTML inside the
    ''' master page's ContentPlaceHolder1 region. ProcessRequest hands control to the base page,
    ''' which calls FrameworkInitialize; that calls BuildControlTree, which registers BuildContent
    ''' as the content template, and BuildContent calls one Build factory per control. Each factory
    ''' stores its control in an inherited field, and controls find each other only by ID strings.
    ''' The combo's Value filters four data sources by ProjectID. The Settings source has no filter.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()> _
    Public Class adminoptions_aspx
        Inherits AdminOptions
        Implements System.Web.IHttpHandler

        ''' <summary>
        ''' Shared by every instance of this page type. It is set to True only after the first
        ''' constructor has filled the two fields below, so later instances skip reading the
        ''' resource and wrapping the dependency list again.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' Holds the page's string resource once per type. FrameworkInitialize points each instance
        ''' at it so that the CreateResourceBasedLiteralControl calls in BuildContent can cut markup
        ''' out of it by offset and length.
        ''' </summary>
        Private Shared __stringResource As Object
        ''' <summary>
        ''' Wrapped form of the four file paths built in the constructor. FrameworkInitialize
        ''' registers it on every instance, which ties this page to the .aspx file, the master page
        ''' and both code files.
        ''' </summary>
        Private Shared __fileDependencies As Object

        ''' <summary>
        ''' Runs once per request, because each request gets its own page instance. Only the first
        ''' instance fills the shared cache. The path and timeout settings below apply to every
        ''' instance.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            ' Sets the app-relative path before anything else, so that "~/" paths used later in
            ' the page have a base to resolve against.
            Me.AppRelativeVirtualPath = "~/AdminOptions.aspx"
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                ' A VB array bound of 3 gives four slots, numbered 0 to 3. That fits the four
                ' paths assigned below; adding a file means raising the bound as well.
                Dim dependencies(3) As String
                dependencies(0) = "~/AdminOptions.aspx"
                dependencies(1) = "~/Main.master"
                dependencies(2) = "~/Main.master.vb"
                dependencies(3) = "~/AdminOptions.aspx.vb"
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            ' ScriptTimeout is counted in seconds. It sits outside the initialization block, so
            ' every request sets it, not only the first.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False turns off automatic wiring of page events by method name. A
        ''' Page_Load-style method runs only if it is attached explicitly, for example with a
        ''' Handles clause.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

#Region "Task priorities data source"

        Private Function BuildPriorityDeleteOriginalId() As Parameter
            Dim param As New Parameter()
            param.Name = "original_ID"
            param.Type = TypeCode.Int32
            Return param
        End Function

        Private Function BuildPriorityDeleteOriginalName() As Parameter
            Dim param As New Parameter()
            param.Name = "original_Name"
            param.Type = TypeCode.String
            Return param
        End Function

        Private Function BuildPriorityDeleteOriginalProjectId() As Parameter
            Dim param As New Parameter()
            param.Name = "original_ProjectID"
            param.Type = TypeCode.Int32
            Return param
        End Function

        ''' <summary>
        ''' The collection belongs to the data source, and this method only appends to it. The order
        ''' is ID, Name, ProjectID, the same pattern each lookup table's delete builder uses.
        ''' </summary>
        Private Sub BuildPriorityDeleteParameters(ByVal parameters As ParameterCollection)
            Dim originalId As Parameter = Me.BuildPriorityDeleteOriginalId()
            parameters.Add(originalId)
            Dim originalName As Parameter = Me.BuildPriorityDeleteOriginalName()
            parameters.Add(originalName)
            Dim originalProjectId As Parameter = Me.BuildPriorityDeleteOriginalProjectId()
            parameters.Add(originalProjectId)
        End Sub

        Private Function BuildPriorityUpdateName() As Parameter
            Dim param As New Parameter()
            param.Name = "Name"
            param.Type = TypeCode.String
            Return param
        End Function

        Private Function BuildPriorityUpdateProjectId() As Parameter
            Dim param As New Parameter()
            param.Name = "ProjectID"
            param.Type = TypeCode.Int32
            Return param
        End Function

        Private Function BuildPriorityUpdateOriginalId() As Parameter
            Dim param As New Parameter()
            param.Name = "original_ID"
            param.Type = TypeCode.Int32
            Return param
        End Function

        Private Function BuildPriorityUpdateOriginalName() As Parameter
            Dim param As New Parameter()
            param.Name = "original_Name"
            param.Type = TypeCode.String
            Return param
        End Function

        Private Function BuildPriorityUpdateOriginalProjectId() As Parameter
            Dim param As New Parameter()
            param.Name = "original_ProjectID"
            param.Type = TypeCode.Int32
            Return param
        End Function

        Private Sub BuildPriorityUpdateParameters(ByVal parameters As ParameterCollection)
            Dim name As Parameter = Me.BuildPriorityUpdateName()
            parameters.Add(name)
            Dim projectId As Parameter = Me.BuildPriorityUpdateProjectId()
            parameters.Add(projectId)
            Dim originalId As Parameter = Me.BuildPriorityUpdateOriginalId()
            parameters.Add(originalId)
            Dim originalName As Parameter = Me.BuildPriorityUpdateOriginalName()
            parameters.Add(originalName)
            Dim originalProjectId As Parameter = Me.BuildPriorityUpdateOriginalProjectId()
            parameters.Add(originalProjectId)
        End Sub

        ''' <summary>
        ''' The insert provides only Name and ProjectID, so the INSERT text leaves the ID column for
        ''' the database to fill.
        ''' </summary>
        Private Function BuildPriorityInsertName() As Parameter
            Dim param As New Parameter()
            param.Name = "Name"
            param.Type = TypeCode.String
            Return param
        End Function

        Private Function BuildPriorityInsertProjectId() As Parameter
            Dim param As New Parameter()
            param.Name = "ProjectID"
            param.Type = TypeCode.Int32
            Return param
        End Function

        Private Sub BuildPriorityInsertParameters(ByVal parameters As ParameterCollection)
            Dim name As Parameter = Me.BuildPriorityInsertName()
            parameters.Add(name)
            Dim projectId As Parameter = Me.BuildPriorityInsertProjectId()
            parameters.Add(projectId)
        End Sub

        ''' <summary>
        ''' Reads the Value property of the control with ID cbxProjects at select time, converted to
        ''' Int32. When that value is null, the DefaultValue "1" is used. For example, with no
        ''' selection the query returns the rows of project 1; with the combo on the project whose
        ''' ID is 3, it returns the rows of project 3.
        ''' </summary>
        Private Function BuildPrioritySelectProjectId() As ControlParameter
            Dim param As New ControlParameter()
            param.ControlID = "cbxProjects"
            param.DefaultValue = "1"
            param.Name = "ProjectID"
            param.PropertyName = "Value"
            param.Type = TypeCode.Int32
            Return param
        End Function

        ''' <summary>
        ''' SELECT is the only command filtered by the combo. Update and insert take ProjectID from
        ''' their own parameters, not from cbxProjects.
        ''' </summary>
        Private Sub BuildPrioritySelectParameters(ByVal parameters As ParameterCollection)
            Dim projectId As ControlParameter = Me.BuildPrioritySelectProjectId()
            parameters.Add(projectId)
        End Sub

        ''' <summary>
        ''' Creates the data source behind the priorities grid. Its ID must stay "dsTaskPriority",
        ''' because grPriorities finds it through DataSourceID. Storing it in the inherited field
        ''' lets the base page class reach it.
        ''' </summary>
        Private Function BuildTaskPriorityDataSource() As SqlDataSource
            Dim dataSource As New SqlDataSource()
            Me.dsTaskPriority = dataSource
            ' Setting the template control lets the data source resolve paths and find controls
            ' relative to this page.
            dataSource.TemplateControl = Me
            dataSource.ID = "dsTaskPriority"
            ' With CompareAllValues and the "original_{0}" format, both old and new values are
            ' passed on update and delete. For example, renaming row 7 from "High" to "Urgent"
            ' sends @Name = "Urgent", @original_ID = 7 and @original_Name = "High". The WHERE
            ' clause matches on ID alone, so row 7 is updated even if its name changed in the
            ' meantime.
            dataSource.ConflictDetection = ConflictOptions.CompareAllValues
            dataSource.DeleteCommand = "DELETE FROM [TaskPriorities] WHERE [ID] = @original_ID"
            dataSource.InsertCommand = "INSERT INTO [TaskPriorities] ([Name], [ProjectID]) VALUES (@Name, @ProjectID)"
            dataSource.OldValuesParameterFormatString = "original_{0}"
            ' SELECT * returns every column, including ID. The priorities grid needs ID because it
            ' is that grid's KeyFieldName.
            dataSource.SelectCommand = "SELECT * FROM [TaskPriorities] WHERE ([ProjectID] = @ProjectID)"
            dataSource.UpdateCommand = "UPDATE [TaskPriorities] SET [Name] = @Name, [ProjectID] = @ProjectID WHERE [ID] = @original_ID"
            ' Fills the four command collections. The Select collection, filled last, is the only
            ' one that reads from another control.
            Me.BuildPriorityDeleteParameters(dataSource.DeleteParameters)
            Me.BuildPriorityUpdateParameters(dataSource.UpdateParameters)
            Me.BuildPriorityInsertParameters(dataSource.InsertParameters)
            Me.BuildPrioritySelectParameters(dataSource.SelectParameters)
            ' Every data source on this page reads the same named connection string from
            ' configuration, so all of the tables are reached through one connection setting.
            dataSource.ConnectionString = Convert.ToString(ConnectionStringsExpressionBuilder.GetConnectionString("IssueTrackingConnectionString"), CultureInfo.CurrentCulture)
            Return dataSource
        End Function

#End Region

#Region "Task statuses data source"

        Private Function BuildStatusDeleteOriginalId() As Parameter
            Dim param As New Parameter()
            param.Name = "original_ID"
            param.Type = TypeCode.Int32
            Return param
        End Function

        Private Function BuildStatusDeleteOriginalName() As Parameter
            Dim param As New Parameter()
            param.Name = "original_Name"
            param.Type = TypeCode.String
            Return param
        End Function

        Private Function BuildStatusDeleteOriginalProjectId() As Parameter
            Dim param As New Parameter()
            param.Name = "original_ProjectID"
            param.Type = TypeCode.Int32
            Return param
        End Function

        ''' <summary>
        ''' Appends ID, Name and ProjectID originals in that order to the delete collection passed
        ''' in by BuildStatusDataSource.
        ''' </summary>
        Private Sub BuildStatusDeleteParameters(ByVal parameters As ParameterCollection)
            Dim originalId As Parameter = Me.BuildStatusDeleteOriginalId()
            parameters.Add(originalId)
            Dim originalName As Parameter = Me.BuildStatusDeleteOriginalName()
            parameters.Add(originalName)
            Dim originalProjectId As Parameter = Me.BuildStatusDeleteOriginalProjectId()
            parameters.Add(originalProjectId)
        End Sub

        Private Function BuildStatusUpdateName() As Parameter
            Dim param As New Parameter()
            param.Name = "Name"
            param.Type = TypeCode.String
            Return param
        End Function

        Private Function BuildStatusUpdateProjectId() As Parameter
            Dim param As New Parameter()
            param.Name = "ProjectID"
            param.Type = TypeCode.Int32
            Return param
        End Function

        Private Function BuildStatusUpdateOriginalId() As Parameter
            Dim param As New Parameter()
            param.Name = "original_ID"
            param.Type = TypeCode.Int32
            Return param
        End Function

        Private Function BuildStatusUpdateOriginalName() As Parameter
            Dim param As New Parameter()
            param.Name = "original_Name"
            param.Type = TypeCode.String
            Return param
        End Function

        Private Function BuildStatusUpdateOriginalProjectId() As Parameter
            Dim param As New Parameter()
            param.Name = "original_ProjectID"
            param.Type = TypeCode.Int32
            Return param
        End Function

        Private Sub BuildStatusUpdateParameters(ByVal parameters As ParameterCollection)
            Dim name As Parameter = Me.BuildStatusUpdateName()
            parameters.Add(name)
            Dim projectId As Parameter = Me.BuildStatusUpdateProjectId()
            parameters.Add(projectId)
            Dim originalId As Parameter = Me.BuildStatusUpdateOriginalId()
            parameters.Add(originalId)
            Dim originalName As Parameter = Me.BuildStatusUpdateOriginalName()
            parameters.Add(originalName)
            Dim originalProjectId As Parameter = Me.BuildStatusUpdateOriginalProjectId()
            parameters.Add(originalProjectId)
        End Sub

        Private Function BuildStatusInsertName() As Parameter
            Dim param As New Parameter()
            param.Name = "Name"
            param.Type = TypeCode.String
            Return param
        End Function

        Private Function BuildStatusInsertProjectId() As Parameter
            Dim param As New Parameter()
            param.Name = "ProjectID"
            param.Type = TypeCode.Int32
            Return param
        End Function

        Private Sub BuildStatusInsertParameters(ByVal parameters As ParameterCollection)
            Dim name As Parameter = Me.BuildStatusInsertName()
            parameters.Add(name)
            Dim projectId As Parameter = Me.BuildStatusInsertProjectId()
            parameters.Add(projectId)
        End Sub

        ''' <summary>
        ''' A second ControlParameter bound to cbxProjects with the same default of 1. Because it is
        ''' a separate object, changing the default here does not change the other data sources.
        ''' </summary>
        Private Function BuildStatusSelectProjectId() As ControlParameter
            Dim param As New ControlParameter()
            param.ControlID = "cbxProjects"
            param.DefaultValue = "1"
            param.Name = "ProjectID"
            param.PropertyName = "Value"
            param.Type = TypeCode.Int32
            Return param
        End Function

        Private Sub BuildStatusSelectParameters(ByVal parameters As ParameterCollection)
            Dim projectId As ControlParameter = Me.BuildStatusSelectProjectId()
            parameters.Add(projectId)
        End Sub

        ''' <summary>
        ''' Creates the data source behind grStatuses. The ID "dsStatus" is the link the grid uses.
        ''' Except for the table name, the commands match the priority data source.
        ''' </summary>
        Private Function BuildStatusDataSource() As SqlDataSource
            Dim dataSource As New SqlDataSource()
            Me.dsStatus = dataSource
            dataSource.TemplateControl = Me
            dataSource.ID = "dsStatus"
            ' The filter uses the same ProjectID as the other lookup tables, so a project change
            ' in the combo reloads statuses along with priorities, types and reasons.
            dataSource.SelectCommand = "SELECT * FROM [TaskStatuses] WHERE ([ProjectID] = @ProjectID)"
            dataSource.ConflictDetection = ConflictOptions.CompareAllValues
            dataSource.DeleteCommand = "DELETE FROM [TaskStatuses] WHERE [ID] = @original_ID"
            dataSource.InsertCommand = "INSERT INTO [TaskStatuses] ([Name], [ProjectID]) VALUES (@Name, @ProjectID)"
            dataSource.OldValuesParameterFormatString = "original_{0}"
            dataSource.UpdateCommand = "UPDATE [TaskStatuses] SET [Name] = @Name, [ProjectID] = @ProjectID WHERE [ID] = @original_ID"
            Me.BuildStatusDeleteParameters(dataSource.DeleteParameters)
            Me.BuildStatusUpdateParameters(dataSource.UpdateParameters)
            Me.BuildStatusInsertParameters(dataSource.InsertParameters)
            Me.BuildStatusSelectParameters(dataSource.SelectParameters)
            dataSource.ConnectionString = Convert.ToString(ConnectionStringsExpressionBuilder.GetConnectionString("IssueTrackingConnectionString"), CultureInfo.CurrentCulture)
            Return dataSource
        End Function

#End Region

#Region "Task types data source"

        ''' <summary>
        ''' Builds the delete parameters for TaskTypes, named through "original_{0}" like the
        ''' others. The delete itself depends only on the ID value.
        ''' </summary>
        Private Function BuildTypeDeleteOriginalId() As Parameter
            Dim param As New Parameter()
            param.Name = "original_ID"
            param.Type = TypeCode.Int32
            Return param
        End Function

        Private Function BuildTypeDeleteOriginalName() As Parameter
            Dim param As New Parameter()
            param.Name = "original_Name"
            param.Type = TypeCode.String
            Return param
        End Function

        Private Function BuildTypeDeleteOriginalProjectId() As Parameter
            Dim param As New Parameter()
            param.Name = "original_ProjectID"
            param.Type = TypeCode.Int32
            Return param
        End Function

        ''' <summary>
        ''' Appends the three original values to the type data source's delete collection, in the
        ''' same order as the other lookup tables.
        ''' </summary>
        Private Sub BuildTypeDeleteParameters(ByVal parameters As ParameterCollection)
            Dim originalId As Parameter = Me.BuildTypeDeleteOriginalId()
            parameters.Add(originalId)
            Dim originalName As Parameter = Me.BuildTypeDeleteOriginalName()
            parameters.Add(originalName)
            Dim originalProjectId As Parameter = Me.BuildTypeDeleteOriginalProjectId()
            parameters.Add(originalProjectId)
        End Sub

        Private Function BuildTypeUpdateName() As Parameter
            Dim param As New Parameter()
            param.Name = "Name"
            param.Type = TypeCode.String
            Return param
        End Function

        Private Function BuildTypeUpdateProjectId() As Parameter
            Dim param As New Parameter()
            param.Name = "ProjectID"
            param.Type = TypeCode.Int32
            Return param
        End Function

        Private Function BuildTypeUpdateOriginalId() As Parameter
            Dim param As New Parameter()
            param.Name = "original_ID"
            param.Type = TypeCode.Int32
            Return param
        End Function

        Private Function BuildTypeUpdateOriginalName() As Parameter
            Dim param As New Parameter()
            param.Name = "original_Name"
            param.Type = TypeCode.String
            Return param
        End Function

        Private Function BuildTypeUpdateOriginalProjectId() As Parameter
            Dim param As New Parameter()
            param.Name = "original_ProjectID"
            param.Type = TypeCode.Int32
            Return param
        End Function

        ''' <summary>
        ''' Type updates rewrite Name and ProjectID on the row found by original ID. The original
        ''' Name and ProjectID are passed but not compared.
        ''' </summary>
        Private Sub BuildTypeUpdateParameters(ByVal parameters As ParameterCollection)
            Dim name As Parameter = Me.BuildTypeUpdateName()
            parameters.Add(name)
            Dim projectId As Parameter = Me.BuildTypeUpdateProjectId()
            parameters.Add(projectId)
            Dim originalId As Parameter = Me.BuildTypeUpdateOriginalId()
            parameters.Add(originalId)
            Dim originalName As Parameter = Me.BuildTypeUpdateOriginalName()
            parameters.Add(originalName)
            Dim originalProjectId As Parameter = Me.BuildTypeUpdateOriginalProjectId()
            parameters.Add(originalProjectId)
        End Sub

        Private Function BuildTypeInsertName() As Parameter
            Dim param As New Parameter()
            param.Name = "Name"
            param.Type = TypeCode.String
            Return param
        End Function

        Private Function BuildTypeInsertProjectId() As Parameter
            Dim param As New Parameter()
            param.Name = "ProjectID"
            param.Type = TypeCode.Int32
            Return param
        End Function

        Private Sub BuildTypeInsertParameters(ByVal parameters As ParameterCollection)
            Dim name As Parameter = Me.BuildTypeInsertName()
            parameters.Add(name)
            Dim projectId As Parameter = Me.BuildTypeInsertProjectId()
            parameters.Add(projectId)
        End Sub

        ''' <summary>
        ''' Reads cbxProjects.Value as an Int32 and falls back to "1" when the value is null, so the
        ''' types grid always has some project to filter on.
        ''' </summary>
        Private Function BuildTypeSelectProjectId() As ControlParameter
            Dim param As New ControlParameter()
            param.ControlID = "cbxProjects"
            param.DefaultValue = "1"
            param.Name = "ProjectID"
            param.PropertyName = "Value"
            param.Type = TypeCode.Int32
            Return param
        End Function

        Private Sub BuildTypeSelectParameters(ByVal parameters As ParameterCollection)
            Dim projectId As ControlParameter = Me.BuildTypeSelectProjectId()
            parameters.Add(projectId)
        End Sub

        ''' <summary>
        ''' Creates the data source behind grTypes. Its ID "dsType" must match that grid's
        ''' DataSourceID, and its commands follow the same shape as the statuses source.
        ''' </summary>
        Private Function BuildTypeDataSource() As SqlDataSource
            Dim dataSource As New SqlDataSource()
            Me.dsType = dataSource
            dataSource.TemplateControl = Me
            dataSource.ID = "dsType"
            dataSource.SelectCommand = "SELECT * FROM [TaskTypes] WHERE ([ProjectID] = @ProjectID)"
            dataSource.ConflictDetection = ConflictOptions.CompareAllValues
            dataSource.DeleteCommand = "DELETE FROM [TaskTypes] WHERE [ID] = @original_ID"
            dataSource.InsertCommand = "INSERT INTO [TaskTypes] ([Name], [ProjectID]) VALUES (@Name, @ProjectID)"
            dataSource.OldValuesParameterFormatString = "original_{0}"
            dataSource.UpdateCommand = "UPDATE [TaskTypes] SET [Name] = @Name, [ProjectID] = @ProjectID WHERE [ID] = @original_ID"
            Me.BuildTypeDeleteParameters(dataSource.DeleteParameters)
            Me.BuildTypeUpdateParameters(dataSource.UpdateParameters)
            Me.BuildTypeInsertParameters(dataSource.InsertParameters)
            Me.BuildTypeSelectParameters(dataSource.SelectParameters)
            dataSource.ConnectionString = Convert.ToString(ConnectionStringsExpressionBuilder.GetConnectionString("IssueTrackingConnectionString"), CultureInfo.CurrentCulture)
            Return dataSource
        End Function

#End Region

#Region "Assign reasons data source"

        Private Function BuildReasonDeleteOriginalId() As Parameter
            Dim param As New Parameter()
            param.Name = "original_ID"
            param.Type = TypeCode.Int32
            Return param
        End Function

        Private Function BuildReasonDeleteOriginalName() As Parameter
            Dim param As New Parameter()
            param.Name = "original_Name"
            param.Type = TypeCode.String
            Return param
        End Function

        Private Function BuildReasonDeleteOriginalProjectId() As Parameter
            Dim param As New Parameter()
            param.Name = "original_ProjectID"
            param.Type = TypeCode.Int32
            Return param
        End Function

        ''' <summary>
        ''' Appends the three original values for reason deletes, in the same order as the other
        ''' lookup tables.
        ''' </summary>
        Private Sub BuildReasonDeleteParameters(ByVal parameters As ParameterCollection)
            Dim originalId As Parameter = Me.BuildReasonDeleteOriginalId()
            parameters.Add(originalId)
            Dim originalName As Parameter = Me.BuildReasonDeleteOriginalName()
            parameters.Add(originalName)
            Dim originalProjectId As Parameter = Me.BuildReasonDeleteOriginalProjectId()
            parameters.Add(originalProjectId)
        End Sub

        Private Function BuildReasonUpdateName() As Parameter
            Dim param As New Parameter()
            param.Name = "Name"
            param.Type = TypeCode.String
            Return param
        End Function

        Private Function BuildReasonUpdateProjectId() As Parameter
            Dim param As New Parameter()
            param.Name = "ProjectID"
            param.Type = TypeCode.Int32
            Return param
        End Function

        Private Function BuildReasonUpdateOriginalId() As Parameter
            Dim param As New Parameter()
            param.Name = "original_ID"
            param.Type = TypeCode.Int32
            Return param
        End Function

        Private Function BuildReasonUpdateOriginalName() As Parameter
            Dim param As New Parameter()
            param.Name = "original_Name"
            param.Type = TypeCode.String
            Return param
        End Function

        Private Function BuildReasonUpdateOriginalProjectId() As Parameter
            Dim param As New Parameter()
            param.Name = "original_ProjectID"
            param.Type = TypeCode.Int32
            Return param
        End Function

        Private Sub BuildReasonUpdateParameters(ByVal parameters As ParameterCollection)
            Dim name As Parameter = Me.BuildReasonUpdateName()
            parameters.Add(name)
            Dim projectId As Parameter = Me.BuildReasonUpdateProjectId()
            parameters.Add(projectId)
            Dim originalId As Parameter = Me.BuildReasonUpdateOriginalId()
            parameters.Add(originalId)
            Dim originalName As Parameter = Me.BuildReasonUpdateOriginalName()
            parameters.Add(originalName)
            Dim originalProjectId As Parameter = Me.BuildReasonUpdateOriginalProjectId()
            parameters.Add(originalProjectId)
        End Sub

        Private Function BuildReasonInsertName() As Parameter
            Dim param As New Parameter()
            param.Name = "Name"
            param.Type = TypeCode.String
            Return param
        End Function

        Private Function BuildReasonInsertProjectId() As Parameter
            Dim param As New Parameter()
            param.Name = "ProjectID"
            param.Type = TypeCode.Int32
            Return param
        End Function

        Private Sub BuildReasonInsertParameters(ByVal parameters As ParameterCollection)
            Dim name As Parameter = Me.BuildReasonInsertName()
            parameters.Add(name)
            Dim projectId As Parameter = Me.BuildReasonInsertProjectId()
            parameters.Add(projectId)
        End Sub

        ''' <summary>
        ''' Reads cbxProjects.Value through a ControlParameter with default "1". Reasons are
        ''' therefore listed per project, the same way as priorities, statuses and types.
        ''' </summary>
        Private Function BuildReasonSelectProjectId() As ControlParameter
            Dim param As New ControlParameter()
            param.ControlID = "cbxProjects"
            param.DefaultValue = "1"
            param.Name = "ProjectID"
            param.PropertyName = "Value"
            param.Type = TypeCode.Int32
            Return param
        End Function

        Private Sub BuildReasonSelectParameters(ByVal parameters As ParameterCollection)
            Dim projectId As ControlParameter = Me.BuildReasonSelectProjectId()
            parameters.Add(projectId)
        End Sub

        ''' <summary>
        ''' Creates the data source behind grReasons under the ID "dsAssignReason". The grid refers
        ''' to it by that exact string.
        ''' </summary>
        Private Function BuildAssignReasonDataSource() As SqlDataSource
            Dim dataSource As New SqlDataSource()
            Me.dsAssignReason = dataSource
            dataSource.TemplateControl = Me
            dataSource.ID = "dsAssignReason"
            dataSource.SelectCommand = "SELECT * FROM [AssignReasons] WHERE ([ProjectID] = @ProjectID)"
            dataSource.ConflictDetection = ConflictOptions.CompareAllValues
            dataSource.DeleteCommand = "DELETE FROM [AssignReasons] WHERE [ID] = @original_ID"
            dataSource.InsertCommand = "INSERT INTO [AssignReasons] ([Name], [ProjectID]) VALUES (@Name, @ProjectID)"
            dataSource.OldValuesParameterFormatString = "original_{0}"
            dataSource.UpdateCommand = "UPDATE [AssignReasons] SET [Name] = @Name, [ProjectID] = @ProjectID WHERE [ID] = @original_ID"
            Me.BuildReasonDeleteParameters(dataSource.DeleteParameters)
            Me.BuildReasonUpdateParameters(dataSource.UpdateParameters)
            Me.BuildReasonInsertParameters(dataSource.InsertParameters)
            Me.BuildReasonSelectParameters(dataSource.SelectParameters)
            dataSource.ConnectionString = Convert.ToString(ConnectionStringsExpressionBuilder.GetConnectionString("IssueTrackingConnectionString"), CultureInfo.CurrentCulture)
            Return dataSource
        End Function

#End Region

#Region "Settings data source"

        ''' <summary>
        ''' Settings rows are keyed by ID but are also compared on Name and Value. That is why all
        ''' three original values are built here and, unlike the lookup tables, all three are used
        ''' in the command text.
        ''' </summary>
        Private Function BuildOptionsDeleteOriginalId() As Parameter
            Dim param As New Parameter()
            param.Name = "original_ID"
            param.Type = TypeCode.Int32
            Return param
        End Function

        Private Function BuildOptionsDeleteOriginalName() As Parameter
            Dim param As New Parameter()
            param.Name = "original_Name"
            param.Type = TypeCode.String
            Return param
        End Function

        ''' <summary>
        ''' Carries the Value the row had when the page was rendered. The WHERE clause compares it,
        ''' so a row whose Value has since changed no longer matches.
        ''' </summary>
        Private Function BuildOptionsDeleteOriginalValue() As Parameter
            Dim param As New Parameter()
            param.Name = "original_Value"
            param.Type = TypeCode.String
            Return param
        End Function

        ''' <summary>
        ''' Appends the originals of ID, Name and Value. These are the three fields the DELETE text
        ''' compares.
        ''' </summary>
        Private Sub BuildOptionsDeleteParameters(ByVal parameters As ParameterCollection)
            Dim originalId As Parameter = Me.BuildOptionsDeleteOriginalId()
            parameters.Add(originalId)
            Dim originalName As Parameter = Me.BuildOptionsDeleteOriginalName()
            parameters.Add(originalName)
            Dim originalValue As Parameter = Me.BuildOptionsDeleteOriginalValue()
            parameters.Add(originalValue)
        End Sub

        ''' <summary>
        ''' The Settings table has Name and Value columns and no ProjectID, so its parameter sets
        ''' differ from the four lookup tables.
        ''' </summary>
        Private Function BuildOptionsUpdateName() As Parameter
            Dim param As New Parameter()
            param.Name = "Name"
            param.Type = TypeCode.String
            Return param
        End Function

        Private Function BuildOptionsUpdateValue() As Parameter
            Dim param As New Parameter()
            param.Name = "Value"
            param.Type = TypeCode.String
            Return param
        End Function

        Private Function BuildOptionsUpdateOriginalId() As Parameter
            Dim param As New Parameter()
            param.Name = "original_ID"
            param.Type = TypeCode.Int32
            Return param
        End Function

        Private Function BuildOptionsUpdateOriginalName() As Parameter
            Dim param As New Parameter()
            param.Name = "original_Name"
            param.Type = TypeCode.String
            Return param
        End Function

        Private Function BuildOptionsUpdateOriginalValue() As Parameter
            Dim param As New Parameter()
            param.Name = "original_Value"
            param.Type = TypeCode.String
            Return param
        End Function

        ''' <summary>
        ''' New Name and Value come first, then the three originals. The UPDATE text uses all five.
        ''' </summary>
        Private Sub BuildOptionsUpdateParameters(ByVal parameters As ParameterCollection)
            Dim name As Parameter = Me.BuildOptionsUpdateName()
            parameters.Add(name)
            Dim value As Parameter = Me.BuildOptionsUpdateValue()
            parameters.Add(value)
            Dim originalId As Parameter = Me.BuildOptionsUpdateOriginalId()
            parameters.Add(originalId)
            Dim originalName As Parameter = Me.BuildOptionsUpdateOriginalName()
            parameters.Add(originalName)
            Dim originalValue As Parameter = Me.BuildOptionsUpdateOriginalValue()
            parameters.Add(originalValue)
        End Sub

        ''' <summary>
        ''' Unlike the lookup tables, Settings inserts pass the ID explicitly, so the caller must
        ''' supply it rather than the database.
        ''' </summary>
        Private Function BuildOptionsInsertId() As Parameter
            Dim param As New Parameter()
            param.Name = "ID"
            param.Type = TypeCode.Int32
            Return param
        End Function

        Private Function BuildOptionsInsertName() As Parameter
            Dim param As New Parameter()
            param.Name = "Name"
            param.Type = TypeCode.String
            Return param
        End Function

        Private Function BuildOptionsInsertValue() As Parameter
            Dim param As New Parameter()
            param.Name = "Value"
            param.Type = TypeCode.String
            Return param
        End Function

        ''' <summary>
        ''' Appends ID, Name and Value, matching the three placeholders in the Settings INSERT text.
        ''' </summary>
        Private Sub BuildOptionsInsertParameters(ByVal parameters As ParameterCollection)
            Dim id As Parameter = Me.BuildOptionsInsertId()
            parameters.Add(id)
            Dim name As Parameter = Me.BuildOptionsInsertName()
            parameters.Add(name)
            Dim value As Parameter = Me.BuildOptionsInsertValue()
            parameters.Add(value)
        End Sub

        ''' <summary>
        ''' Creates the data source behind grOptions. It gets no select parameters, so the project
        ''' chosen in the combo has no effect on which settings are listed.
        ''' </summary>
        Private Function BuildOptionsDataSource() As SqlDataSource
            Dim dataSource As New SqlDataSource()
            Me.dsOptions = dataSource
            dataSource.TemplateControl = Me
            dataSource.ID = "dsOptions"
            dataSource.ConflictDetection = ConflictOptions.CompareAllValues
            ' Deletes only when ID, Name and Value all still match the rendered values. For
            ' example, if the page showed ID 2 with Value "10" and someone has since stored "20",
            ' no row matches and nothing is deleted.
            dataSource.DeleteCommand = "DELETE FROM [Settings] WHERE [ID] = @original_ID AND [Name] = @original_Name AND [Value] = @original_Value"
            dataSource.InsertCommand = "INSERT INTO [Settings] ([ID], [Name], [Value]) VALUES (@ID, @Name, @Value)"
            dataSource.OldValuesParameterFormatString = "original_{0}"
            ' Returns every Settings row, whichever project is selected.
            dataSource.SelectCommand = "SELECT * FROM [Settings]"
            ' The WHERE clause uses all three originals, so under CompareAllValues an edit made
            ' after someone else's change affects zero rows instead of overwriting it. Name is
            ' also rewritten from @Name.
            dataSource.UpdateCommand = "UPDATE [Settings] SET [Name] = @Name, [Value] = @Value WHERE [ID] = @original_ID AND [Name] = @original_Name AND [Value] = @original_Value"
            Me.BuildOptionsDeleteParameters(dataSource.DeleteParameters)
            Me.BuildOptionsUpdateParameters(dataSource.UpdateParameters)
            Me.BuildOptionsInsertParameters(dataSource.InsertParameters)
            dataSource.ConnectionString = Convert.ToString(ConnectionStringsExpressionBuilder.GetConnectionString("IssueTrackingConnectionString"), CultureInfo.CurrentCulture)
            Return dataSource
        End Function

#End Region

        ''' <summary>
        ''' Read-only source of the project list for the combo box. It has no update, insert or
        ''' delete commands, so projects cannot be changed through it.
        ''' </summary>
        Private Function BuildProjectsDataSource() As SqlDataSource
            Dim dataSource As New SqlDataSource()
            Me.dsProjects = dataSource
            dataSource.TemplateControl = Me
            dataSource.ID = "dsProjects"
            dataSource.SelectCommand = "SELECT * FROM [Projects]"
            dataSource.ConnectionString = Convert.ToString(ConnectionStringsExpressionBuilder.GetConnectionString("IssueTrackingConnectionString"), CultureInfo.CurrentCulture)
            Return dataSource
        End Function

        ''' <summary>
        ''' Builds the bold 11-point heading shown before the help link. The ID is "lblLogin", and
        ''' the inherited lblLogin field keeps a reference to it.
        ''' </summary>
        Private Function BuildLoginLabel() As ASPxLabel
            Dim loginLabel As New ASPxLabel()
            Me.lblLogin = loginLabel
            loginLabel.TemplateControl = Me
            loginLabel.ApplyStyleSheetSkin(Me)
            loginLabel.ID = "lblLogin"
            ' VB strings have no backslash escapes, so the backslash is shown as a literal
            ' character between the two words.
            loginLabel.Text = "Options \ Admin Settings"
            loginLabel.Font.Size = New FontUnit(New Unit(11.0, UnitType.Point))
            loginLabel.Font.Bold = True
            Return loginLabel
        End Function

        ''' <summary>
        ''' Builds the help link. The "_blank" target opens it in a new browser window, so the admin
        ''' page stays where it was.
        ''' </summary>
        Private Function BuildHelpLink() As ASPxHyperLink
            Dim helpLink As New ASPxHyperLink()
            Me.hlHelp = helpLink
            helpLink.TemplateControl = Me
            helpLink.ApplyStyleSheetSkin(Me)
            helpLink.Target = "_blank"
            helpLink.ID = "hlHelp"
            helpLink.NavigateUrl = "http://www.vendor-docs.example/Products/ITM/Documentation.aspx"
            helpLink.Text = "Online Help"
            Return helpLink
        End Function

#Region "Projects combo box"

        ''' <summary>
        ''' Gives the combo's drop-down button an 11-pixel width and a pointer cursor, so it looks
        ''' clickable.
        ''' </summary>
        Private Sub BuildProjectsButtonStyle(ByVal buttonStyle As EditButtonStyle)
            buttonStyle.Cursor = "pointer"
            buttonStyle.Width = New Unit(11.0, UnitType.Pixel)
        End Sub

        Private Sub BuildProjectsErrorTextPaddings(ByVal textPaddings As Paddings)
            textPaddings.PaddingLeft = New Unit(4.0, UnitType.Pixel)
        End Sub

        ''' <summary>
        ''' Puts 4 pixels between the error image and the error text, then sets the text's left
        ''' padding through the helper above.
        ''' </summary>
        Private Sub BuildProjectsErrorFrameStyle(ByVal frameStyle As ErrorFrameStyle)
            frameStyle.ImageSpacing = New Unit(4.0, UnitType.Pixel)
            Me.BuildProjectsErrorTextPaddings(frameStyle.ErrorTextPaddings)
        End Sub

        ''' <summary>
        ''' The error image for the combo's validation is a 14 by 14 pixel file under the BlackGlass
        ''' theme's Editors folder.
        ''' </summary>
        Private Sub BuildProjectsErrorImage(ByVal errorImage As ImageProperties)
            errorImage.Height = New Unit(14.0, UnitType.Pixel)
            errorImage.Url = "~/App_Themes/BlackGlass/Editors/Error.gif"
            errorImage.Width = New Unit(14.0, UnitType.Pixel)
        End Sub

        ''' <summary>
        ''' Sets the message, frame style and image shown when the combo fails validation. The rules
        ''' that trigger validation are not set here.
        ''' </summary>
        Private Sub BuildProjectsValidationSettings(ByVal validation As ValidationSettings)
            validation.ErrorText = "Error has occurred"
            Me.BuildProjectsErrorFrameStyle(validation.ErrorFrameStyle)
            Me.BuildProjectsErrorImage(validation.ErrorImage)
        End Sub

        ''' <summary>
        ''' Builds the project selector that drives the four project-scoped data sources. Its ID
        ''' must stay "cbxProjects", because each select ControlParameter looks it up by that
        ''' string.
        ''' </summary>
        Private Function BuildProjectsComboBox() As ASPxComboBox
            Dim combo As New ASPxComboBox()
            Me.cbxProjects = combo
            combo.TemplateControl = Me
            combo.ApplyStyleSheetSkin(Me)
            combo.ID = "cbxProjects"
            ' AutoPostBack sends the page back on every selection change. On that postback the
            ' select parameters read the new Value, and the four project-scoped grids show the
            ' rows of the newly chosen project.
            combo.AutoPostBack = True
            combo.DataSourceID = "dsProjects"
            ' Preselects the first item returned by dsProjects, so the select parameters have a
            ' value on first display instead of falling back to their default of 1.
            combo.SelectedIndex = 0
            combo.TextField = "Name"
            combo.ValueField = "ID"
            ' Makes Value an Integer taken from the ID field. That fits the Int32 type of the
            ' ControlParameters reading it, while the Name field is what the user sees.
            combo.ValueType = GetType(Integer)
            ' The {0} placeholder in the CSS and image paths is filled in by the control, so one
            ' pattern under App_Themes/BlackGlass serves several control categories.
            combo.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            combo.CssPostfix = "BlackGlass"
            combo.ImageFolder = "~/App_Themes/BlackGlass/{0}/"
            Me.BuildProjectsButtonStyle(combo.ButtonStyle)
            Me.BuildProjectsValidationSettings(combo.ValidationSettings)
            Return combo
        End Function

#End Region

#Region "Settings grid"

        ''' <summary>
        ''' Only the Edit button is made visible for Settings. The grid offers no New or Delete
        ''' button, so the Settings insert and delete commands are not reachable from this grid.
        ''' </summary>
        Private Sub BuildOptionsEditButton(ByVal commandButton As GridViewCommandColumnButton)
            commandButton.Visible = True
        End Sub

        ''' <summary>
        ''' Puts the command column first (visible index 0), ahead of the ID, Name and Value
        ''' columns.
        ''' </summary>
        Private Function BuildOptionsCommandColumn() As GridViewCommandColumn
            Dim column As New GridViewCommandColumn()
            column.VisibleIndex = 0
            Me.BuildOptionsEditButton(column.EditButton)
            Return column
        End Function

        Private Sub BuildOptionsIdEditFormSettings(ByVal editFormSettings As GridColumnEditFormSettings)
            editFormSettings.Visible = DefaultBoolean.False
        End Sub

        Private Function BuildOptionsIdColumn() As GridViewDataTextColumn
            Dim column As New GridViewDataTextColumn()
            column.FieldName = "ID"
            column.ReadOnly = True
            column.VisibleIndex = 1
            Me.BuildOptionsIdEditFormSettings(column.EditFormSettings)
            Return column
        End Function

        Private Sub BuildOptionsNameEditFormSettings(ByVal editFormSettings As GridColumnEditFormSettings)
            editFormSettings.Visible = DefaultBoolean.False
        End Sub

        ''' <summary>
        ''' Name is also read-only and hidden in the edit form. It remains in the grid's data for
        ''' the Name-based WHERE comparison.
        ''' </summary>
        Private Function BuildOptionsNameColumn() As GridViewDataTextColumn
            Dim column As New GridViewDataTextColumn()
            column.FieldName = "Name"
            column.VisibleIndex = 2
            column.ReadOnly = True
            Me.BuildOptionsNameEditFormSettings(column.EditFormSettings)
            Return column
        End Function

        ''' <summary>
        ''' Value is the only column in this grid that is neither read-only nor hidden in the edit
        ''' form, so it is the one field an admin edits here.
        ''' </summary>
        Private Function BuildOptionsValueColumn() As GridViewDataTextColumn
            Dim column As New GridViewDataTextColumn()
            column.FieldName = "Value"
            column.VisibleIndex = 3
            Return column
        End Function

        ''' <summary>
        ''' Columns are added in the same order as their VisibleIndex values, 0 to 3: command, ID,
        ''' Name, Value.
        ''' </summary>
        Private Sub BuildOptionsColumns(ByVal columns As GridViewColumnCollection)
            Dim commandColumn As GridViewCommandColumn = Me.BuildOptionsCommandColumn()
            columns.Add(commandColumn)
            Dim idColumn As GridViewDataTextColumn = Me.BuildOptionsIdColumn()
            columns.Add(idColumn)
            Dim nameColumn As GridViewDataTextColumn = Me.BuildOptionsNameColumn()
            columns.Add(nameColumn)
            Dim valueColumn As GridViewDataTextColumn = Me.BuildOptionsValueColumn()
            columns.Add(valueColumn)
        End Sub

        ''' <summary>
        ''' Shows the title panel and hides column headers, so the grid reads as a titled list
        ''' instead of a table with captions.
        ''' </summary>
        Private Sub BuildOptionsSettings(ByVal gridSettings As ASPxGridViewSettings)
            gridSettings.ShowTitlePanel = True
            gridSettings.ShowColumnHeaders = False
        End Sub

        Private Sub BuildOptionsSettingsText(ByVal textSettings As ASPxGridViewTextSettings)
            textSettings.Title = "Settings"
        End Sub

        ''' <summary>
        ''' With the pager hidden and a page size of 4, a page holds at most four settings rows and
        ''' no pager control is drawn to move between pages.
        ''' </summary>
        Private Sub BuildOptionsPager(ByVal pager As ASPxGridViewPagerSettings)
            pager.Visible = False
            pager.PageSize = 4
        End Sub

        ''' <summary>
        ''' EditForm mode opens a separate form under the row being edited, laid out in a single
        ''' column.
        ''' </summary>
        Private Sub BuildOptionsEditing(ByVal editing As ASPxGridViewEditingSettings)
            editing.EditFormColumnCount = 1
            editing.Mode = GridViewEditingMode.EditForm
        End Sub

        Private Sub BuildOptionsImages(ByVal gridImages As GridViewImages)
            gridImages.ImageFolder = "~/App_Themes/BlackGlass/{0}/"
        End Sub

        Private Sub BuildOptionsHeaderStyle(ByVal headerStyle As GridViewHeaderStyle)
            headerStyle.ImageSpacing = New Unit(5.0, UnitType.Pixel)
            headerStyle.SortingImageSpacing = New Unit(5.0, UnitType.Pixel)
        End Sub

        Private Sub BuildOptionsStyles(ByVal gridStyles As GridViewStyles)
            gridStyles.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            gridStyles.CssPostfix = "BlackGlass"
            Me.BuildOptionsHeaderStyle(gridStyles.Header)
        End Sub

        ''' <summary>
        ''' Builds the Settings grid over dsOptions. The title and title panel are set inline and
        ''' then again by the helper calls below. Those later calls run last, so their values are
        ''' the ones that stay.
        ''' </summary>
        Private Function BuildOptionsGrid() As ASPxGridView
            Dim grid As New ASPxGridView()
            Me.grOptions = grid
            grid.TemplateControl = Me
            grid.ApplyStyleSheetSkin(Me)
            grid.ID = "grOptions"
            grid.AutoGenerateColumns = False
            grid.DataSourceID = "dsOptions"
            grid.Settings.ShowTitlePanel = True
            grid.SettingsText.Title = "Settings"
            ' KeyFieldName "ID" identifies each row. Combined with "original_{0}", it produces the
            ' @original_ID value the Settings UPDATE and DELETE commands match on.
            grid.KeyFieldName = "ID"
            grid.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            grid.CssPostfix = "BlackGlass"
            ' Gives the grid a fixed width of 250 pixels, the same width as the priorities,
            ' reasons and statuses grids.
            grid.Width = New Unit(250.0, UnitType.Pixel)
            Me.BuildOptionsColumns(grid.Columns)
            Me.BuildOptionsSettings(grid.Settings)
            Me.BuildOptionsSettingsText(grid.SettingsText)
            Me.BuildOptionsPager(grid.SettingsPager)
            Me.BuildOptionsEditing(grid.SettingsEditing)
            Me.BuildOptionsImages(grid.Images)
            Me.BuildOptionsStyles(grid.Styles)
            Return grid
        End Function

#End Region

#Region "Priorities grid"

        ''' <summary>
        ''' The Edit, Delete and New buttons below are all made visible, so priorities can be fully
        ''' maintained from this grid.
        ''' </summary>
        Private Sub BuildPrioritiesEditButton(ByVal commandButton As GridViewCommandColumnButton)
            commandButton.Visible = True
        End Sub

        Private Sub BuildPrioritiesDeleteButton(ByVal commandButton As GridViewCommandColumnButton)
            commandButton.Visible = True
        End Sub

        Private Sub BuildPrioritiesNewButton(ByVal commandButton As GridViewCommandColumnButton)
            commandButton.Visible = True
        End Sub

        ''' <summary>
        ''' A 10-pixel width keeps the command column narrow. The grid may still widen it to fit the
        ''' buttons.
        ''' </summary>
        Private Function BuildPrioritiesCommandColumn() As GridViewCommandColumn
            Dim column As New GridViewCommandColumn()
            column.VisibleIndex = 0
            column.Width = New Unit(10.0, UnitType.Pixel)
            Me.BuildPrioritiesEditButton(column.EditButton)
            Me.BuildPrioritiesDeleteButton(column.DeleteButton)
            Me.BuildPrioritiesNewButton(column.NewButton)
            Return column
        End Function

        Private Sub BuildPrioritiesIdEditFormSettings(ByVal editFormSettings As GridColumnEditFormSettings)
            editFormSettings.Visible = DefaultBoolean.False
        End Sub

        ''' <summary>
        ''' ID is shown in a 10-pixel column, but it is read-only and hidden in the edit form. Only
        ''' Name is edited, and ID serves as the row key.
        ''' </summary>
        Private Function BuildPrioritiesIdColumn() As GridViewDataTextColumn
            Dim column As New GridViewDataTextColumn()
            column.FieldName = "ID"
            column.ReadOnly = True
            column.VisibleIndex = 1
            column.Width = New Unit(10.0, UnitType.Pixel)
            Me.BuildPrioritiesIdEditFormSettings(column.EditFormSettings)
            Return column
        End Function

        ''' <summary>
        ''' The Name column is 250 pixels wide, the same as the whole grid, so the command and ID
        ''' columns add to the total width.
        ''' </summary>
        Private Function BuildPrioritiesNameColumn() As GridViewDataTextColumn
            Dim column As New GridViewDataTextColumn()
            column.FieldName = "Name"
            column.VisibleIndex = 2
            column.Width = New Unit(250.0, UnitType.Pixel)
            Return column
        End Function

        ''' <summary>
        ''' Adds the command, ID and Name columns in the order of their visible indexes, 0 to 2.
        ''' </summary>
        Private Sub BuildPrioritiesColumns(ByVal columns As GridViewColumnCollection)
            Dim commandColumn As GridViewCommandColumn = Me.BuildPrioritiesCommandColumn()
            columns.Add(commandColumn)
            Dim idColumn As GridViewDataTextColumn = Me.BuildPrioritiesIdColumn()
            columns.Add(idColumn)
            Dim nameColumn As GridViewDataTextColumn = Me.BuildPrioritiesNameColumn()
            columns.Add(nameColumn)
        End Sub

        Private Sub BuildPrioritiesSettings(ByVal gridSettings As ASPxGridViewSettings)
            gridSettings.ShowTitlePanel = True
            gridSettings.ShowColumnHeaders = False
        End Sub

        Private Sub BuildPrioritiesSettingsText(ByVal textSettings As ASPxGridViewTextSettings)
            textSettings.Title = "Priority"
        End Sub

        ''' <summary>
        ''' Five priorities are shown per page. The pager is left visible, so longer lists can be
        ''' paged through.
        ''' </summary>
        Private Sub BuildPrioritiesPager(ByVal pager As ASPxGridViewPagerSettings)
            pager.PageSize = 5
        End Sub

        Private Sub BuildPrioritiesEditing(ByVal editing As ASPxGridViewEditingSettings)
            editing.EditFormColumnCount = 1
            editing.Mode = GridViewEditingMode.EditForm
        End Sub

        Private Sub BuildPrioritiesImages(ByVal gridImages As GridViewImages)
            gridImages.ImageFolder = "~/App_Themes/BlackGlass/{0}/"
        End Sub

        Private Sub BuildPrioritiesHeaderStyle(ByVal headerStyle As GridViewHeaderStyle)
            headerStyle.ImageSpacing = New Unit(5.0, UnitType.Pixel)
            headerStyle.SortingImageSpacing = New Unit(5.0, UnitType.Pixel)
        End Sub

        Private Sub BuildPrioritiesStyles(ByVal gridStyles As GridViewStyles)
            gridStyles.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            gridStyles.CssPostfix = "BlackGlass"
            Me.BuildPrioritiesHeaderStyle(gridStyles.Header)
        End Sub

        ''' <summary>
        ''' Builds the priorities grid over dsTaskPriority, so it lists the priorities of the
        ''' project selected in cbxProjects.
        ''' </summary>
        Private Function BuildPrioritiesGrid() As ASPxGridView
            Dim grid As New ASPxGridView()
            Me.grPriorities = grid
            grid.TemplateControl = Me
            grid.ApplyStyleSheetSkin(Me)
            grid.ID = "grPriorities"
            grid.AutoGenerateColumns = False
            grid.DataSourceID = "dsTaskPriority"
            grid.Settings.ShowTitlePanel = True
            ' This "Settings" title is replaced later, when BuildPrioritiesSettingsText runs and
            ' sets it to "Priority". The helper, running last, decides what the user sees.
            grid.SettingsText.Title = "Settings"
            grid.KeyFieldName = "ID"
            grid.Width = New Unit(250.0, UnitType.Pixel)
            grid.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            grid.CssPostfix = "BlackGlass"
            ' The helper calls run after the inline property settings. Moving them above those
            ' lines would let the inline values win instead.
            Me.BuildPrioritiesColumns(grid.Columns)
            Me.BuildPrioritiesSettings(grid.Settings)
            Me.BuildPrioritiesSettingsText(grid.SettingsText)
            Me.BuildPrioritiesPager(grid.SettingsPager)
            Me.BuildPrioritiesEditing(grid.SettingsEditing)
            Me.BuildPrioritiesImages(grid.Images)
            Me.BuildPrioritiesStyles(grid.Styles)
            Return grid
        End Function

#End Region

#Region "Reasons grid"

        ''' <summary>
        ''' Edit, Delete and New are all made visible, so forward reasons can be added, changed and
        ''' removed here.
        ''' </summary>
        Private Sub BuildReasonsEditButton(ByVal commandButton As GridViewCommandColumnButton)
            commandButton.Visible = True
        End Sub

        Private Sub BuildReasonsDeleteButton(ByVal commandButton As GridViewCommandColumnButton)
            commandButton.Visible = True
        End Sub

        Private Sub BuildReasonsNewButton(ByVal commandButton As GridViewCommandColumnButton)
            commandButton.Visible = True
        End Sub

        Private Function BuildReasonsCommandColumn() As GridViewCommandColumn
            Dim column As New GridViewCommandColumn()
            column.VisibleIndex = 0
            Me.BuildReasonsEditButton(column.EditButton)
            Me.BuildReasonsDeleteButton(column.DeleteButton)
            Me.BuildReasonsNewButton(column.NewButton)
            Return column
        End Function

        Private Sub BuildReasonsIdEditFormSettings(ByVal editFormSettings As GridColumnEditFormSettings)
            editFormSettings.Visible = DefaultBoolean.False
        End Sub

        ''' <summary>
        ''' The ID column of the reasons grid is read-only and hidden in the edit form, like the
        ''' other lookup grids, and no width is set for it.
        ''' </summary>
        Private Function BuildReasonsIdColumn() As GridViewDataTextColumn
            Dim column As New GridViewDataTextColumn()
            column.FieldName = "ID"
            column.ReadOnly = True
            column.VisibleIndex = 1
            Me.BuildReasonsIdEditFormSettings(column.EditFormSettings)
            Return column
        End Function

        ''' <summary>
        ''' Name is the only editable field of the reasons grid. It has no fixed width, so it takes
        ''' the space the grid gives it.
        ''' </summary>
        Private Function BuildReasonsNameColumn() As GridViewDataTextColumn
            Dim column As New GridViewDataTextColumn()
            column.FieldName = "Name"
            column.VisibleIndex = 2
            Return column
        End Function

        Private Sub BuildReasonsColumns(ByVal columns As GridViewColumnCollection)
            Dim commandColumn As GridViewCommandColumn = Me.BuildReasonsCommandColumn()
            columns.Add(commandColumn)
            Dim idColumn As GridViewDataTextColumn = Me.BuildReasonsIdColumn()
            columns.Add(idColumn)
            Dim nameColumn As GridViewDataTextColumn = Me.BuildReasonsNameColumn()
            columns.Add(nameColumn)
        End Sub

        Private Sub BuildReasonsSettings(ByVal gridSettings As ASPxGridViewSettings)
            gridSettings.ShowTitlePanel = True
            gridSettings.ShowColumnHeaders = False
        End Sub

        Private Sub BuildReasonsSettingsText(ByVal textSettings As ASPxGridViewTextSettings)
            ' "Forward Reasons" replaces the "Settings" title set inline in BuildReasonsGrid,
            ' because this helper runs after it.
            textSettings.Title = "Forward Reasons"
        End Sub

        ''' <summary>
        ''' Five reasons are listed per page, with the pager left at its defaults.
        ''' </summary>
        Private Sub BuildReasonsPager(ByVal pager As ASPxGridViewPagerSettings)
            pager.PageSize = 5
        End Sub

        Private Sub BuildReasonsEditing(ByVal editing As ASPxGridViewEditingSettings)
            editing.EditFormColumnCount = 1
            editing.Mode = GridViewEditingMode.EditForm
        End Sub

        Private Sub BuildReasonsImages(ByVal gridImages As GridViewImages)
            gridImages.ImageFolder = "~/App_Themes/BlackGlass/{0}/"
        End Sub

        Private Sub BuildReasonsHeaderStyle(ByVal headerStyle As GridViewHeaderStyle)
            headerStyle.ImageSpacing = New Unit(5.0, UnitType.Pixel)
            headerStyle.SortingImageSpacing = New Unit(5.0, UnitType.Pixel)
        End Sub

        Private Sub BuildReasonsStyles(ByVal gridStyles As GridViewStyles)
            gridStyles.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            gridStyles.CssPostfix = "BlackGlass"
            Me.BuildReasonsHeaderStyle(gridStyles.Header)
        End Sub

        ''' <summary>
        ''' Builds the reasons grid over dsAssignReason under the ID "grReasons". Through that data
        ''' source it follows the project picked in cbxProjects.
        ''' </summary>
        Private Function BuildReasonsGrid() As ASPxGridView
            Dim grid As New ASPxGridView()
            Me.grReasons = grid
            grid.TemplateControl = Me
            grid.ApplyStyleSheetSkin(Me)
            grid.ID = "grReasons"
            grid.AutoGenerateColumns = False
            grid.DataSourceID = "dsAssignReason"
            grid.Settings.ShowTitlePanel = True
            grid.SettingsText.Title = "Settings"
            grid.KeyFieldName = "ID"
            grid.Width = New Unit(250.0, UnitType.Pixel)
            grid.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            grid.CssPostfix = "BlackGlass"
            Me.BuildReasonsColumns(grid.Columns)
            Me.BuildReasonsSettings(grid.Settings)
            Me.BuildReasonsSettingsText(grid.SettingsText)
            Me.BuildReasonsPager(grid.SettingsPager)
            Me.BuildReasonsEditing(grid.SettingsEditing)
            Me.BuildReasonsImages(grid.Images)
            Me.BuildReasonsStyles(grid.Styles)
            Return grid
        End Function

#End Region

#Region "Statuses grid"

        ''' <summary>
        ''' Edit, Delete and New are made visible for statuses, the same set as for priorities and
        ''' reasons.
        ''' </summary>
        Private Sub BuildStatusesEditButton(ByVal commandButton As GridViewCommandColumnButton)
            commandButton.Visible = True
        End Sub

        Private Sub BuildStatusesDeleteButton(ByVal commandButton As GridViewCommandColumnButton)
            commandButton.Visible = True
        End Sub

        Private Sub BuildStatusesNewButton(ByVal commandButton As GridViewCommandColumnButton)
            commandButton.Visible = True
        End Sub

        Private Function BuildStatusesCommandColumn() As GridViewCommandColumn
            Dim column As New GridViewCommandColumn()
            column.VisibleIndex = 0
            Me.BuildStatusesEditButton(column.EditButton)
            Me.BuildStatusesDeleteButton(column.DeleteButton)
            Me.BuildStatusesNewButton(column.NewButton)
            Return column
        End Function

        Private Sub BuildStatusesIdEditFormSettings(ByVal editFormSettings As GridColumnEditFormSettings)
            editFormSettings.Visible = DefaultBoolean.False
        End Sub

        ''' <summary>
        ''' Status IDs are read-only and hidden from the edit form. The grid's KeyFieldName still
        ''' sends them to the data source for update and delete.
        ''' </summary>
        Private Function BuildStatusesIdColumn() As GridViewDataTextColumn
            Dim column As New GridViewDataTextColumn()
            column.FieldName = "ID"
            column.ReadOnly = True
            column.VisibleIndex = 1
            Me.BuildStatusesIdEditFormSettings(column.EditFormSettings)
            Return column
        End Function

        Private Function BuildStatusesNameColumn() As GridViewDataTextColumn
            Dim column As New GridViewDataTextColumn()
            column.FieldName = "Name"
            column.VisibleIndex = 2
            Return column
        End Function

        Private Sub BuildStatusesColumns(ByVal columns As GridViewColumnCollection)
            Dim commandColumn As GridViewCommandColumn = Me.BuildStatusesCommandColumn()
            columns.Add(commandColumn)
            Dim idColumn As GridViewDataTextColumn = Me.BuildStatusesIdColumn()
            columns.Add(idColumn)
            Dim nameColumn As GridViewDataTextColumn = Me.BuildStatusesNameColumn()
            columns.Add(nameColumn)
        End Sub

        Private Sub BuildStatusesSettings(ByVal gridSettings As ASPxGridViewSettings)
            gridSettings.ShowTitlePanel = True
            gridSettings.ShowColumnHeaders = False
        End Sub

        Private Sub BuildStatusesSettingsText(ByVal textSettings As ASPxGridViewTextSettings)
            ' "Statuses" replaces the inline "Settings" title, because BuildStatusesSettingsText
            ' runs after the inline assignment in BuildStatusesGrid.
            textSettings.Title = "Statuses"
        End Sub

        ''' <summary>
        ''' Five statuses per page. The statuses, priorities and reasons grids use the same page
        ''' size.
        ''' </summary>
        Private Sub BuildStatusesPager(ByVal pager As ASPxGridViewPagerSettings)
            pager.PageSize = 5
        End Sub

        Private Sub BuildStatusesEditing(ByVal editing As ASPxGridViewEditingSettings)
            editing.EditFormColumnCount = 1
            editing.Mode = GridViewEditingMode.EditForm
        End Sub

        Private Sub BuildStatusesImages(ByVal gridImages As GridViewImages)
            gridImages.ImageFolder = "~/App_Themes/BlackGlass/{0}/"
        End Sub

        Private Sub BuildStatusesHeaderStyle(ByVal headerStyle As GridViewHeaderStyle)
            headerStyle.ImageSpacing = New Unit(5.0, UnitType.Pixel)
            headerStyle.SortingImageSpacing = New Unit(5.0, UnitType.Pixel)
        End Sub

        Private Sub BuildStatusesStyles(ByVal gridStyles As GridViewStyles)
            gridStyles.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            gridStyles.CssPostfix = "BlackGlass"
            Me.BuildStatusesHeaderStyle(gridStyles.Header)
        End Sub

        ''' <summary>
        ''' Builds the statuses grid over dsStatus. Its layout matches the reasons grid: three
        ''' columns, a single-column edit form and BlackGlass styling.
        ''' </summary>
        Private Function BuildStatusesGrid() As ASPxGridView
            Dim grid As New ASPxGridView()
            Me.grStatuses = grid
            grid.TemplateControl = Me
            grid.ApplyStyleSheetSkin(Me)
            grid.ID = "grStatuses"
            grid.AutoGenerateColumns = False
            grid.DataSourceID = "dsStatus"
            grid.Settings.ShowTitlePanel = True
            grid.SettingsText.Title = "Settings"
            grid.KeyFieldName = "ID"
            grid.Width = New Unit(250.0, UnitType.Pixel)
            grid.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            grid.CssPostfix = "BlackGlass"
            Me.BuildStatusesColumns(grid.Columns)
            Me.BuildStatusesSettings(grid.Settings)
            Me.BuildStatusesSettingsText(grid.SettingsText)
            Me.BuildStatusesPager(grid.SettingsPager)
            Me.BuildStatusesEditing(grid.SettingsEditing)
            Me.BuildStatusesImages(grid.Images)
            Me.BuildStatusesStyles(grid.Styles)
            Return grid
        End Function

#End Region

#Region "Types grid"

        ''' <summary>
        ''' The types grid sets its image folder first, before its columns, while the other grids
        ''' set it near the end. The two settings do not depend on each other, so the order has no
        ''' effect.
        ''' </summary>
        Private Sub BuildTypesImages(ByVal gridImages As GridViewImages)
            gridImages.ImageFolder = "~/App_Themes/BlackGlass/{0}/"
        End Sub

        Private Sub BuildTypesDeleteButton(ByVal commandButton As GridViewCommandColumnButton)
            commandButton.Visible = True
        End Sub

        ''' <summary>
        ''' Besides Edit, Delete and New, the types grid also makes the Clear Filter button visible.
        ''' </summary>
        Private Sub BuildTypesClearFilterButton(ByVal commandButton As GridViewCommandColumnButton)
            commandButton.Visible = True
        End Sub

        Private Sub BuildTypesEditButton(ByVal commandButton As GridViewCommandColumnButton)
            commandButton.Visible = True
        End Sub

        Private Sub BuildTypesNewButton(ByVal commandButton As GridViewCommandColumnButton)
            commandButton.Visible = True
        End Sub

        ''' <summary>
        ''' Four buttons share a command column with a 10-pixel width, set in the order Delete,
        ''' Clear Filter, Edit, New.
        ''' </summary>
        Private Function BuildTypesCommandColumn() As GridViewCommandColumn
            Dim column As New GridViewCommandColumn()
            column.VisibleIndex = 0
            column.Width = New Unit(10.0, UnitType.Pixel)
            Me.BuildTypesDeleteButton(column.DeleteButton)
            Me.BuildTypesClearFilterButton(column.ClearFilterButton)
            Me.BuildTypesEditButton(column.EditButton)
            Me.BuildTypesNewButton(column.NewButton)
            Return column
        End Function

        Private Sub BuildTypesIdEditFormSettings(ByVal editFormSettings As GridColumnEditFormSettings)
            editFormSettings.Visible = DefaultBoolean.False
        End Sub

        ''' <summary>
        ''' The ID column is 10 pixels wide, read-only and hidden in the edit form, as in the
        ''' priorities grid.
        ''' </summary>
        Private Function BuildTypesIdColumn() As GridViewDataTextColumn
            Dim column As New GridViewDataTextColumn()
            column.FieldName = "ID"
            column.ReadOnly = True
            column.VisibleIndex = 1
            column.Width = New Unit(10.0, UnitType.Pixel)
            Me.BuildTypesIdEditFormSettings(column.EditFormSettings)
            Return column
        End Function

        ''' <summary>
        ''' Name gets 300 pixels here, matching the 300-pixel width of this grid instead of the 250
        ''' used by the other grids.
        ''' </summary>
        Private Function BuildTypesNameColumn() As GridViewDataTextColumn
            Dim column As New GridViewDataTextColumn()
            column.FieldName = "Name"
            column.VisibleIndex = 2
            column.Width = New Unit(300.0, UnitType.Pixel)
            Return column
        End Function

        Private Sub BuildTypesColumns(ByVal columns As GridViewColumnCollection)
            Dim commandColumn As GridViewCommandColumn = Me.BuildTypesCommandColumn()
            columns.Add(commandColumn)
            Dim idColumn As GridViewDataTextColumn = Me.BuildTypesIdColumn()
            columns.Add(idColumn)
            Dim nameColumn As GridViewDataTextColumn = Me.BuildTypesNameColumn()
            columns.Add(nameColumn)
        End Sub

        Private Sub BuildTypesSettings(ByVal gridSettings As ASPxGridViewSettings)
            gridSettings.ShowTitlePanel = True
            gridSettings.ShowColumnHeaders = False
        End Sub

        Private Sub BuildTypesSettingsText(ByVal textSettings As ASPxGridViewTextSettings)
            textSettings.Title = "Types"
        End Sub

        ''' <summary>
        ''' Turns off the pager's default images. No page size is set here, so the grid's own
        ''' default applies.
        ''' </summary>
        Private Sub BuildTypesPager(ByVal pager As ASPxGridViewPagerSettings)
            pager.ShowDefaultImages = False
        End Sub

        Private Sub BuildTypesEditing(ByVal editing As ASPxGridViewEditingSettings)
            editing.EditFormColumnCount = 1
            editing.Mode = GridViewEditingMode.EditForm
        End Sub

        Private Sub BuildTypesHeaderStyle(ByVal headerStyle As GridViewHeaderStyle)
            headerStyle.ImageSpacing = New Unit(5.0, UnitType.Pixel)
            headerStyle.SortingImageSpacing = New Unit(5.0, UnitType.Pixel)
        End Sub

        Private Sub BuildTypesStyles(ByVal gridStyles As GridViewStyles)
            gridStyles.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            gridStyles.CssPostfix = "BlackGlass"
            Me.BuildTypesHeaderStyle(gridStyles.Header)
        End Sub

        ''' <summary>
        ''' Builds the types grid over dsType. It spans both table columns in the layout, which fits
        ''' its larger width.
        ''' </summary>
        Private Function BuildTypesGrid() As ASPxGridView
            Dim grid As New ASPxGridView()
            Me.grTypes = grid
            grid.TemplateControl = Me
            grid.ApplyStyleSheetSkin(Me)
            grid.ID = "grTypes"
            grid.AutoGenerateColumns = False
            grid.DataSourceID = "dsType"
            grid.Settings.ShowTitlePanel = True
            grid.SettingsText.Title = "Settings"
            grid.KeyFieldName = "ID"
            ' A width of 300 pixels, compared with 250 for the other grids, suits this grid's
            ' place in a two-column cell.
            grid.Width = New Unit(300.0, UnitType.Pixel)
            grid.CssFilePath = "~/App_Themes/BlackGlass/{0}/styles.css"
            grid.CssPostfix = "BlackGlass"
            Me.BuildTypesImages(grid.Images)
            Me.BuildTypesColumns(grid.Columns)
            Me.BuildTypesSettings(grid.Settings)
            Me.BuildTypesSettingsText(grid.SettingsText)
            Me.BuildTypesPager(grid.SettingsPager)
            Me.BuildTypesEditing(grid.SettingsEditing)
            Me.BuildTypesStyles(grid.Styles)
            Return grid
        End Function

#End Region

        ''' <summary>
        ''' Runs when the master page instantiates the ContentPlaceHolder1 template, with that
        ''' region's container as the argument. It appends controls and literal markup in the order
        ''' they are rendered, so moving a call moves the control on the page.
        ''' </summary>
        Private Sub BuildContent(ByVal container As Control)
            Dim priorityDataSource As SqlDataSource
            Dim optionsGrid, prioritiesGrid, reasonsGrid, statusesGrid, typesGrid As ASPxGridView
            Dim statusDataSource, typeDataSource, reasonDataSource, optionsDataSource, projectsDataSource As SqlDataSource
            Dim loginLabel As ASPxLabel
            Dim helpLink As ASPxHyperLink
            Dim projectsCombo As ASPxComboBox
            ' Adding through IParserAccessor puts each child into the container the same way
            ' markup parsing would, keeping the literal HTML and the controls interleaved.
            Dim parser As IParserAccessor = container
            ' Emits a script function that runs client-side validation of the editors through
            ' ASPxClientEdit.ValidateGroup and returns the result.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "    <script language=""javascript"">" & vbCrLf & "        function RaiseClientValidation() {" & vbCrLf & "            return ASPxClientEdit.ValidateGroup("""");" & vbCrLf & "        }" & vbCrLf & "    </script>" & vbCrLf & vbCrLf & "    "))
            ' The data sources go into the same container as the grids and the combo, so the
            ' DataSourceID and ControlID strings used elsewhere resolve within that one naming
            ' scope.
            priorityDataSource = Me.BuildTaskPriorityDataSource()
            parser.AddParsedSubObject(priorityDataSource)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            statusDataSource = Me.BuildStatusDataSource()
            parser.AddParsedSubObject(statusDataSource)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            typeDataSource = Me.BuildTypeDataSource()
            parser.AddParsedSubObject(typeDataSource)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            reasonDataSource = Me.BuildAssignReasonDataSource()
            parser.AddParsedSubObject(reasonDataSource)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            optionsDataSource = Me.BuildOptionsDataSource()
            parser.AddParsedSubObject(optionsDataSource)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            projectsDataSource = Me.BuildProjectsDataSource()
            parser.AddParsedSubObject(projectsDataSource)
            ' The three resource-based literals are consecutive slices of the string resource: 0
            ' to 1022, 1022 to 1735 (1022 + 713), and 1735 to 2165 (1735 + 430). Changing one
            ' length means shifting the offsets of the slices after it.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 1022, True))
            loginLabel = Me.BuildLoginLabel()
            parser.AddParsedSubObject(loginLabel)
            ' Closes the cell holding the heading and opens a right-aligned cell for the help
            ' link.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                </td>" & vbCrLf & "                                                <td align=""right"">" & vbCrLf & "                                                    "))
            helpLink = Me.BuildHelpLink()
            parser.AddParsedSubObject(helpLink)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(1022, 713, True))
            projectsCombo = Me.BuildProjectsComboBox()
            ' The combo sits in the same container as the data sources, which is what lets their
            ' ControlParameters find it as "cbxProjects".
            parser.AddParsedSubObject(projectsCombo)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(1735, 430, True))
            optionsGrid = Me.BuildOptionsGrid()
            parser.AddParsedSubObject(optionsGrid)
            ' The options grid and the priorities grid share the first row of the inner table,
            ' with priorities in a cell 130 pixels wide.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                    <td valign=""top"" align=""center"" style=""width: 130px"">" & vbCrLf & "                                        "))
            prioritiesGrid = Me.BuildPrioritiesGrid()
            parser.AddParsedSubObject(prioritiesGrid)
            ' Starts the next row, whose left cell (136 pixels wide) holds the reasons grid.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td align=""center"" style=""width: 136px"" valign=""top"">" & vbCrLf & "                                        "))
            reasonsGrid = Me.BuildReasonsGrid()
            parser.AddParsedSubObject(reasonsGrid)
            ' The statuses grid takes the right cell of the same row as reasons.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                    <td align=""center"" style=""width: 130px"" valign=""top"">" & vbCrLf & "                                        "))
            statusesGrid = Me.BuildStatusesGrid()
            parser.AddParsedSubObject(statusesGrid)
            ' The last row uses colspan 2 so the wider types grid gets the full width of the
            ' table.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td align=""center"" colspan=""2"" valign=""top"">" & vbCrLf & "                                        "))
            typesGrid = Me.BuildTypesGrid()
            parser.AddParsedSubObject(typesGrid)
            ' Closes every table, row and cell opened by the earlier markup, including the ones
            ' opened inside the resource slices. The markup stays well formed only if the opening
            ' and closing tags stay in step.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                            </table>" & vbCrLf & "                        </td>" & vbCrLf & "                    </tr>" & vbCrLf & "                </table>" & vbCrLf & "            </td>" & vbCrLf & "        </tr>" & vbCrLf & "    </table>" & vbCrLf))
        End Sub

        ''' <summary>
        ''' Sets the master page and then registers the content, before the master page is built.
        ''' The MasterPageFile must be in place at that point for the master page to be used.
        ''' </summary>
        Private Sub BuildControlTree(ByVal page As adminoptions_aspx)
            page.MasterPageFile = "~/Main.master"
            ' Runs culture setup before any controls are built, so they are created under the
            ' request's culture.
            Me.InitializeCulture()
            ' The key "ContentPlaceHolder1" must equal the placeholder ID in Main.master.
            ' BuildContent is wrapped as a template builder and called only when that placeholder
            ' is instantiated.
            Me.AddContentTemplate("ContentPlaceHolder1", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.BuildContent)))
            Dim parser As IParserAccessor = page
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        End Sub

        ''' <summary>
        ''' The order matters. The base class is set up first, then the string resource pointer is
        ''' set so the resource-based literals have text to read, then the control tree is built,
        ''' dependencies are added, and request validation is turned on.
        ''' </summary>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.SetStringResourcePointer(__stringResource, 0)
            Me.BuildControlTree(Me)
            Me.AddWrappedFileDependencies(__fileDependencies)
            ' Turns on validation of the request's form, query string and cookie collections.
            ' Markup that looks dangerous makes reading those values raise an error instead of
            ' returning them.
            Me.Request.ValidateInput()
        End Sub

        ''' <summary>
        ''' Returns a fixed number that the framework uses to tell this page type apart. It should
        ''' stay the same while this page's structure is unchanged.
        ''' </summary>
        Public Overrides Function GetTypeHashCode() As Integer
            Return -1987536188
        End Function

        ''' <summary>
        ''' The IHttpHandler entry point. It passes straight to the base page, whose lifecycle calls
        ''' FrameworkInitialize and builds everything above.
        ''' </summary>
        Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
            MyBase.ProcessRequest(context)
        End Sub

    End Class

End Namespace
