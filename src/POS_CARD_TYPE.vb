' Declares the designer-side half of a Windows Forms form: paired text boxes, labels and buttons
' for two account entries, two negation check boxes, and class-level query, data and key-handling
' fields shared by every method of the class; the Imports alias lets CTRL_KEYPRESS be used
' unqualified.
Imports CTRL_KEYPRESS = POS.POS_SHIFT.CTRL_KEYPRESS
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class POS_CARD_TYPE
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit Dispose call, and only if any were
            ' created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs in Finally so base form cleanup happens even if component disposal throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents T_ACC_DIS_NAME As System.Windows.Forms.TextBox
    Friend WithEvents L_ACC_DIS As System.Windows.Forms.Label
    Friend WithEvents B_ACC_DIS As System.Windows.Forms.Button
    Friend WithEvents T_ACC_DIS As System.Windows.Forms.TextBox
    Friend WithEvents T_ACC_SVC_NAME As System.Windows.Forms.TextBox
    Friend WithEvents L_ACC_SVC As System.Windows.Forms.Label
    Friend WithEvents B_ACC_SVC As System.Windows.Forms.Button
    Friend WithEvents T_ACC_SVC As System.Windows.Forms.TextBox
    Friend WithEvents K_AMT_NEG As System.Windows.Forms.CheckBox
    Friend WithEvents K_POINT_NEG As System.Windows.Forms.CheckBox

    Dim TableName As String
    Dim Field As String
    Dim OrderBy As String
    ''' <summary>
    ''' These arrays have no size yet and stay Nothing until assigned.
    ''' </summary>
    Dim Cond() As Object
    Dim Ctr() As Control
    Dim Da() As MySql.Data.MySqlClient.MySqlDataAdapter
    Dim Ds As DataSet
    Dim CTRL As CTRL_KEYPRESS

End Class
