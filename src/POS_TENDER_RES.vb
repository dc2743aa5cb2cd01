''' <summary>
''' The restaurant tender that B_TENDER opens (POS_SALE_RES.14.vb): the bill and its lines in, the
''' saved invoice and its print settings out. Only what the caller reads is declared here; the
''' payment itself comes with the tender issue.
''' </summary>
Public Class POS_TENDER_RES
    Inherits Form
    Public DT_BILL As DataTable
    Public DT_BILL_DET As DataTable
    Public INV_ID As String = ""
    Public PRINT_OPTION As String = ""
    Public PRINTER_NAME As String = ""
    Public NOC As Integer = 1
    Public DRAWER_CODE As String = ""
End Class
