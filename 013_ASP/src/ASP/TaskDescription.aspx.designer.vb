Namespace ASP
Partial Public Class taskdescription_aspx
    
    '''<summary>
    '''dsTasks control.
    '''</summary>
    Protected WithEvents dsTasks As Global.System.Web.UI.WebControls.SqlDataSource
    
    '''<summary>
    '''dsPriority control.
    '''</summary>
    Protected WithEvents dsPriority As Global.System.Web.UI.WebControls.SqlDataSource
    
    '''<summary>
    '''dsType control.
    '''</summary>
    Protected WithEvents dsType As Global.System.Web.UI.WebControls.SqlDataSource
    
    '''<summary>
    '''Downloads control.
    '''</summary>
    Protected WithEvents Downloads As Global.System.Web.UI.WebControls.SqlDataSource
    
    '''<summary>
    '''dvEdit control.
    '''</summary>
    Protected WithEvents dvEdit As Global.System.Web.UI.WebControls.DetailsView
    
    '''<summary>
    '''FileUpload control.
    '''</summary>
    Protected WithEvents FileUpload As Global.System.Web.UI.WebControls.FileUpload
    
    '''<summary>
    '''lblErrorFileUpload control.
    '''</summary>
    Protected WithEvents lblErrorFileUpload As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Table1 control.
    '''</summary>
    Protected WithEvents Table1 As Global.System.Web.UI.HtmlControls.HtmlTable
    
    '''<summary>
    '''Table2 control.
    '''</summary>
    Protected WithEvents Table2 As Global.System.Web.UI.HtmlControls.HtmlTable
End Class
End Namespace
