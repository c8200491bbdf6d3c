Namespace XtraReportSerialization2
    ''' <summary>
    ''' The extended task report: the short report's columns, then the creator, the dates and the
    ''' description.
    ''' </summary>
    Public Class xtraReport2
        Inherits XtraReportSerialization.xtraReport2

        Public Sub New()
            AddColumn("Created by", "CreatorFullName")
            AddColumn("Created", "Date", "{0:d}")
            AddColumn("Start", "StartDate", "{0:d}")
            AddColumn("End", "EndDate", "{0:d}")
            AddColumn("Description", "Description")
        End Sub
    End Class
End Namespace
