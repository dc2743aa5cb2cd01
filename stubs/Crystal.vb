' Stand-in for SAP Crystal Reports for Visual Studio (CrystalDecisions.Windows.Forms viewer and
' CrystalDecisions.CrystalReports.Engine report document), which can't be had here. A report is shown
' as its name and parameter values; printing writes that text to a spool file in the folder named by
' the environment variable POS_SPOOL (the temp folder when unset).
Imports System.IO

Namespace CrystalDecisions.CrystalReports.Engine
    Public Class PrintOptions
        Public Property PrinterName As String = ""
    End Class

    Public Class ReportDocument
        Public ReadOnly Property FileName As String
        Public ReadOnly Property PrintOptions As New PrintOptions
        Private ReadOnly Values As New SortedDictionary(Of Integer, Object)

        Public Sub Load(filename As String)
            If Not File.Exists(filename) Then Throw New FileNotFoundException("Report not found.", filename)
            _FileName = filename
        End Sub

        Public Sub SetParameterValue(index As Integer, val As Object)
            Values(index) = val
        End Sub

        ''' <summary>
        ''' Unlike Crystal Reports, which sends the report to the printer in PrintOptions, this stub
        ''' ignores collated and the page range and writes the printer name, copies and parameter
        ''' values to a text file.
        ''' </summary>
        Public Sub PrintToPrinter(nCopies As Integer, collated As Boolean, startPageN As Integer, endPageN As Integer)
            Dim Dir As String = Environment.GetEnvironmentVariable("POS_SPOOL")
            If String.IsNullOrEmpty(Dir) Then Dir = Path.GetTempPath()
            Directory.CreateDirectory(Dir)
            Dim Name As String = Path.GetFileNameWithoutExtension(FileName) & "_" & Now.ToString("yyyyMMddHHmmssfff") & "_" & Guid.NewGuid.ToString("N").Substring(0, 6) & ".txt"
            File.WriteAllText(Path.Combine(Dir, Name), "Printer: " & PrintOptions.PrinterName & vbLf & "Copies: " & nCopies & vbLf & ToString())
        End Sub

        Public Overrides Function ToString() As String
            Dim S As String = "Report: " & Path.GetFileNameWithoutExtension(FileName) & vbLf
            For Each P In Values
                S &= "Parameter " & (P.Key + 1) & ": " & Convert.ToString(P.Value) & vbLf
            Next
            Return S
        End Function
    End Class
End Namespace

Namespace CrystalDecisions.Windows.Forms
    Public Enum ToolPanelViewType
        None
    End Enum

    Public Class CrystalReportViewer
        Inherits UserControl
        Private ReadOnly Page As New TextBox With {.Multiline = True, .ReadOnly = True, .Dock = DockStyle.Fill, .ScrollBars = ScrollBars.Both}
        Private _ReportSource As Object

        Public Sub New()
            Controls.Add(Page)
        End Sub

        Public Property ToolPanelView As ToolPanelViewType

        Public Property ReportSource As Object
            Get
                Return _ReportSource
            End Get
            Set(value As Object)
                _ReportSource = value
                Page.Text = Convert.ToString(value).Replace(vbLf, vbCrLf)
            End Set
        End Property
    End Class
End Namespace
