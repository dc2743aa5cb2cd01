' Designer half of a point-of-sale form. The constructor builds the designer controls. Dispose
' raises the stop flag and then releases the component container. The fields hold the form's
' panels, custom controls, bill data adapters and dataset, icon bitmaps, the type grid and popups,
' and temporary customer values.
Imports CustomClass
Imports MySql.Data.MySqlClient
Imports System.Threading
Imports System.Drawing.Text
Imports System.Drawing.Drawing2D
Imports System.Security.Cryptography
Imports DevComponents.DotNetBar

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class POS_SALE_RES
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent creates the designer controls, so every WithEvents field below stays
    ''' Nothing until it has run.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The poll threads end with the form, also when it is disposed without being closed.
        TH_STOP = True
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Because this call sits in Finally, the base form still releases its handle even if
            ' disposing the component container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents T_OTL As System.Windows.Forms.TextBox
    Friend WithEvents T_CARD As System.Windows.Forms.TextBox
    Friend WithEvents T_CUS As System.Windows.Forms.TextBox
    Friend WithEvents B_CARD_SEARCH As System.Windows.Forms.PictureBox
    Friend WithEvents B_CUS_SEARCH As System.Windows.Forms.PictureBox
    Friend WithEvents B_CARD_ADD As System.Windows.Forms.PictureBox
    Friend WithEvents B_CUS_ADD As System.Windows.Forms.PictureBox
    Friend WithEvents B_CARD_EDIT As System.Windows.Forms.PictureBox
    Friend WithEvents B_CUS_EDIT As System.Windows.Forms.PictureBox
    Friend WithEvents MyTableLayoutPanel3 As CustomClass.MyTableLayoutPanel
    Friend WithEvents B_MER_BILL As POS.MyMenu

    Public SALE_STATUS As String = "Dine In"

    Private L_SELECT_OTL As Label
    Public TBL_OTL As MyTableLayoutPanel
    Public TBL_ITE As MyTableLayoutPanel
    Public TBL_ADD_ON As MyTableLayoutPanel
    Public TBL_TAKE_AWAY As MyTableLayoutPanel
    Private COLOR_BORDER As Color = Color.FromArgb(33, 43, 53)
    Public P_OTL As Panel

    Public OTL_GRO As CTR_OTL_GRO
    Public OTL As CTR_OTL
    Public ITE As CTR_ITE
    Public ITE_GRO As CTR_ITE_GRO
    Public TAKE_AWAY As CTR_TAKE_AWAY

    Public DA_BILL() As MySqlDataAdapter
    Public DS_BILL As DataSet
    Public IsChangeItem As Boolean = False
    Public IsDelivery As Boolean = True
    Public API As String = ""
    Public BM_MIN As Bitmap
    Public BM_PLUS As Bitmap
    Public BM_DEL As Bitmap
    Public BM_DESC As Bitmap
    Public BOOL_SPL_ITE As Boolean = False
    Public DT_ITE_TYPE As DataTable
    Dim popup1, popup2 As ToolStripDropDown
    Dim host1, host2 As ToolStripControlHost
    Dim DGV_TYPE As CustomDataGridView
    Dim T_DESC As TextBox

    ''' <summary>
    ''' Dispose sets this flag to True, and nothing in this file sets it back to False, so a
    ''' disposed form keeps the flag raised.
    ''' </summary>
    Dim TH_STOP As Boolean = False
    Dim Th As Thread = Nothing
    Dim IS_ENTER As Boolean = False
    ''' <summary>
    ''' These temporary customer fields start as empty strings, not Nothing, so string comparisons
    ''' on them cannot meet a null reference.
    ''' </summary>
    Dim TEMP_CUS_ID As String = ""
    Dim TEMP_CUS_NAME As String = ""
    Dim TEMP_PRICE_CODE As String = ""
    Dim TEMP_CUR As String = ""
    Dim TEMP_TEL1 As String = ""
    Dim TEMP_ADDR As String = ""
End Class
