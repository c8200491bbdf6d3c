Option Strict On
Option Explicit On

Namespace ASP
Partial Public Class changepass_aspx

    '''<summary>
    '''dsPasswords control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents dsPasswords As Global.System.Web.UI.WebControls.SqlDataSource

End Class
End Namespace
