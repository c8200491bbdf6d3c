Option Strict On
Option Explicit On


Namespace ASP
Partial Public Class newtask_aspx

    '''<summary>
    '''dsTasks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents dsTasks As Global.System.Web.UI.WebControls.SqlDataSource

    '''<summary>
    '''dsPriority control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents dsPriority As Global.System.Web.UI.WebControls.SqlDataSource

    '''<summary>
    '''dsType control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents dsType As Global.System.Web.UI.WebControls.SqlDataSource

    '''<summary>
    '''dsStatus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents dsStatus As Global.System.Web.UI.WebControls.SqlDataSource

    '''<summary>
    '''dsUsers control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents dsUsers As Global.System.Web.UI.WebControls.SqlDataSource

    '''<summary>
    '''dvEdit control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents dvEdit As Global.System.Web.UI.WebControls.DetailsView
End Class
End Namespace
