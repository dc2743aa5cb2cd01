Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Windows.Forms

Namespace Rep1
    Public Class CrystalView
        Inherits Form
        ''' <summary>
        ''' Backslashes in this path are turned into the platform's separator before the report
        ''' loads.
        ''' </summary>
        Public RepPath As String = ""
        Public Value As New List(Of Object)
        Public ValueDefault As New List(Of Object)
        Public CRV As New CrystalReportViewer With {.Dock = DockStyle.Fill}

        Public Sub New()
            Size = New Size(800, 600)
            Controls.Add(CRV)
        End Sub

        Private Function LoadReport() As ReportDocument
            Dim Rpt As New ReportDocument
            Rpt.Load(RepPath.Replace("\"c, IO.Path.DirectorySeparatorChar))
            ' Parameters are set by position, with Value first and then ValueDefault. Example: two
            ' Values and one default fill report parameters 0, 1 and 2.
            Dim Vals = Value.Concat(ValueDefault).ToList
            For i = 0 To Vals.Count - 1
                Rpt.SetParameterValue(i, Vals(i))
            Next
            Return Rpt
        End Function

        Private Sub CrystalView_Load(sender As Object, e As EventArgs) Handles Me.Load
            CRV.ReportSource = LoadReport()
        End Sub

        ''' <summary>
        ''' This builds its own report from RepPath and the value lists, so it can print without the
        ''' viewer being shown. It prints uncollated, with start and end page both 0.
        ''' </summary>
        Public Sub PrintInvoice(PrinterName As String, Copies As Integer)
            Dim Rpt As ReportDocument = LoadReport()
            Rpt.PrintOptions.PrinterName = PrinterName
            Rpt.PrintToPrinter(Copies, False, 0, 0)
        End Sub
    End Class
End Namespace
