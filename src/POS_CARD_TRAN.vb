' Imports the MySQL client namespace so MySqlDataAdapter can be named unqualified, then declares
' the designer-side part of a Windows Forms form. It holds the form's disposal logic, its labels,
' text boxes, combo box, menu items and button, and private string, array and data fields.
Imports MySql.Data.MySqlClient

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class POS_CARD_TRAN
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base form's disposal run even if disposing the component container
        ' throws.
        Try
            ' The container is released only on an explicit Dispose (disposing True) and only when
            ' one was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls' events, and Friend exposes them
    ''' within the assembly.
    ''' </summary>
    Friend WithEvents L_POINT2 As System.Windows.Forms.Label
    Friend WithEvents L_BAL2 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents C_PREFIX As System.Windows.Forms.ComboBox
    Friend WithEvents M_ACTION As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_ACTION_1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_ACTION_2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_VIEW As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents L_DIS_PER As System.Windows.Forms.Label
    Friend WithEvents T_DIS_PER As System.Windows.Forms.TextBox
    Friend WithEvents L_DIS_DOL As System.Windows.Forms.Label
    Friend WithEvents T_DIS_DOL As System.Windows.Forms.TextBox
    Friend WithEvents L_TOTAL As System.Windows.Forms.Label
    Friend WithEvents T_TOTAL As System.Windows.Forms.TextBox
    Friend WithEvents L_SVC_DOL As System.Windows.Forms.Label
    Friend WithEvents T_SVC_DOL As System.Windows.Forms.TextBox
    Friend WithEvents L_SVC_PER As System.Windows.Forms.Label
    Friend WithEvents T_SVC_PER As System.Windows.Forms.TextBox
    Friend WithEvents L_TOTAL_CASH As System.Windows.Forms.Label
    Friend WithEvents T_TOTAL_CASH As System.Windows.Forms.TextBox
    Friend WithEvents B_RATE As System.Windows.Forms.Button
    Friend WithEvents L_RATE As System.Windows.Forms.Label

    ''' <summary>
    ''' All three strings start as Nothing until assigned.
    ''' </summary>
    Private TableName, Field, OrderBy As String
    ''' <summary>
    ''' Declared without bounds, Cond and Ctr stay Nothing until an array is assigned, so indexing
    ''' them earlier throws NullReferenceException.
    ''' </summary>
    Private Cond() As Object
    Private Ctr() As Control

    Private Da() As MySqlDataAdapter
    Private Ds As DataSet


    Private CTRL As CTRL_KEYPRESS

End Class
