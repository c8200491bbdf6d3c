Imports DevExpress.XtraReports.UI

Namespace XtraReportSerialization
    ''' <summary>
    ''' The short task report of Reports.aspx: the chosen filters in the report header, then one line
    ''' per task of the data member "Tasks".
    ''' </summary>
    Public Class xtraReport2
        Inherits XtraReport

        Friend lblDetail As New XRLabel(), lblTitle As New XRLabel(), lblType As New XRLabel(), lblPriority As New XRLabel(), lblStatus As New XRLabel()
        Private ReadOnly pageHeader As New PageHeaderBand(), detail As New DetailBand()

        Public Sub New()
            Dim reportHeader As New ReportHeaderBand()
            reportHeader.Controls.AddRange(New XRControl() {lblDetail, lblTitle, lblType, lblPriority, lblStatus})
            Bands.AddRange(New Band() {reportHeader, pageHeader, detail})
            AddColumn("Task", "TaskID")
            AddColumn("Title", "Title")
            AddColumn("Type", "Type")
            AddColumn("Priority", "Priority")
            AddColumn("Status", "Status")
            AddColumn("Owner", "OwnerFullName")
        End Sub

        ''' <summary>A column: its caption in the page header, the field's value in the detail band.</summary>
        Protected Sub AddColumn(ByVal caption As String, ByVal field As String, Optional ByVal format As String = "")
            pageHeader.Controls.Add(New XRLabel With {.Text = caption})
            Dim value As New XRLabel()
            value.DataBindings.Add(New XRBinding("Text", Nothing, "Tasks." & field, format))
            detail.Controls.Add(value)
        End Sub
    End Class
End Namespace
