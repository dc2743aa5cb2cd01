' Declares the form's designer-placed controls and its form-level data fields, and releases the
' component container when the form is disposed. The controls are WithEvents fields, so handlers
' bound to them with Handles move to any new control assigned to the field.
Imports MySql.Data.MySqlClient
Imports System.Math
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class AR_IN_POS
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents T_WHT As CustomClass.CustomTextBox
    Friend WithEvents T_REC As CustomClass.CustomTextBox
    Friend WithEvents T_CHA As CustomClass.CustomTextBox
    Friend WithEvents T_RATE As CustomClass.CustomTextBox
    Friend WithEvents L_RATE As System.Windows.Forms.Label
    Friend WithEvents T_EMP_NAME As System.Windows.Forms.TextBox
    Friend WithEvents B_EMP As System.Windows.Forms.Button
    Friend WithEvents L_EMP As System.Windows.Forms.Label
    Friend WithEvents T_EMP As System.Windows.Forms.TextBox
    Friend WithEvents L_PRI_COD As System.Windows.Forms.Label
    Friend WithEvents M_ACTION As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_ACTION_1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_ACTION_2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_VIEW As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents C_PREFIX As System.Windows.Forms.ComboBox
    Friend WithEvents B_PAID As System.Windows.Forms.Button
    Friend WithEvents L_SALE_MAN As System.Windows.Forms.Label
    Friend WithEvents T_SALE_MAN As System.Windows.Forms.TextBox
    Friend WithEvents L_PO As System.Windows.Forms.Label
    Friend WithEvents T_PRI_COD As System.Windows.Forms.TextBox
    Friend WithEvents T_SHIFT As System.Windows.Forms.TextBox
    Friend WithEvents B_PRI_COD As System.Windows.Forms.Button
    Friend WithEvents B_SHIFT As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents D_TO As System.Windows.Forms.DateTimePicker
    Friend WithEvents T_SVC As CustomClass.CustomTextBox
    Friend WithEvents B_SVC As System.Windows.Forms.Button
    Friend WithEvents L_SVC As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents B_SALE_MAN As System.Windows.Forms.Button

    ''' <summary>
    ''' This field is Public, unlike the data fields below, which Dim makes Private at class level,
    ''' so code outside the form can read or replace this table.
    ''' </summary>
    Public DT_CUR As DataTable
    Dim CTRL As CTRL_KEYPRESS
    ''' <summary>
    ''' Both flags start False until some code sets them.
    ''' </summary>
    Dim Changed As Boolean
    Dim Tax_Bf_Disc As Boolean
    ''' <summary>
    ''' These arrays are declared without a size, so they stay Nothing until ReDim or an assignment
    ''' gives them elements, and indexing them first raises a NullReferenceException.
    ''' </summary>
    Dim Da() As MySqlDataAdapter
    Dim Ds As DataSet
    ''' <summary>
    ''' One Dim makes all three names String, and each starts as Nothing.
    ''' </summary>
    Dim TableName, Field, OrderBy As String
    Dim Ctr() As Control


    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes sure the base form's Dispose runs even if disposing the components throws.
        Try
            ' When disposing is False the call comes from finalization, so managed components are
            ' left alone; AndAlso also skips the call when no container was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
