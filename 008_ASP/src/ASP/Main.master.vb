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
Partial Class main_master

End Class
End Namespace
