''' <summary>
''' The report viewer: ReportBuilder hands its report to CrystalReportViewer1.
''' </summary>
Public Class Reporting

End Class
