Option Strict On
Option Explicit On


Namespace ASP
Partial Public Class login_aspx

    '''<summary>
    '''Control dsProjects.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents dsProjects As Global.System.Web.UI.WebControls.SqlDataSource

    '''<summary>
    '''Control chbxRemember.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chbxRemember As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''Control FrameDiv.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents FrameDiv As Global.System.Web.UI.HtmlControls.HtmlGenericControl
End Class
End Namespace
