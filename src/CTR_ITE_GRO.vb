' Shows item groups as a single row of MyGroup controls, one page at a time, and reports which
' group is clicked. Loading the control reads the page count and column count from the third
' result table of the procedure called for page 1. It then builds one MyGroup per column and loads
' page 1. Each page change calls the procedure again for that page and refills the existing
' controls by position. A click on any group is passed on through CLICK_ITE_GRO.
Imports System.Data
Imports CustomClass
Imports CustomClass.CustomModule

Public Class CTR_ITE_GRO
    Public COL_COUNT As Integer
    Public PAGE_COUNT As Integer

    Public Event CLICK_ITE_GRO(ByVal sender As Object, ByVal e As EventArgs)

    Private Sub CTR_ITE_GRO_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Me.DesignMode Then Exit Sub
        LOAD_PAGE_COUNT()
    End Sub

    Sub LOAD_PAGE_COUNT()
        Try
            Dim DS As DataSet = GetProcedure("POS_PRO_LOAD_MENU_ITE_GRO_NEW", "P1", 1)
            PAGE_COUNT = ToDouble(DS.Tables(2)(0)(0), 0)
            COL_COUNT = ToDouble(DS.Tables(2)(0)(1), 0)
            ' Zero or negative counts become 1, so a result of 0 columns still builds one control
            ' and one page.
            If PAGE_COUNT <= 0 Then PAGE_COUNT = 1
            If COL_COUNT <= 0 Then COL_COUNT = 1
            With TBL
                .RowCount = 1
                .ColumnCount = COL_COUNT
                .ColumnStyles.Clear()
                .RowStyles.Clear()
                For COL_INDEX = 1 To COL_COUNT
                    Dim CTR As New MyGroup
                    CTR.Visible = False
                    CTR.Padding = Nothing
                    CTR.Margin = New System.Windows.Forms.Padding(10, 10, 10, 0)
                    CTR.Font = Me.Font
                    CTR.Name = "ITE_GRO_" & CStr(COL_INDEX)
                    CTR.Text = "ITE_GRO_" & CStr(COL_INDEX)
                    CTR.Image = Nothing
                    AddHandler CTR.Click, AddressOf MY_CLICK
                    CTR.Dock = System.Windows.Forms.DockStyle.Fill
                    ' Table columns are zero-based, so control ITE_GRO_1 goes into column 0.
                    .Controls.Add(CTR, COL_INDEX - 1, 0)
                    .ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
                Next
            End With
            ' The pager gets its page count before page 1 is loaded, which also sets its
            ' visibility.
            MyPage1.PAGE_COUNT = PAGE_COUNT
            MyPage1_Click_Page(1, PAGE_COUNT)
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub MyPage1_Click_Page(ByVal Page As Integer, ByVal Max As Integer) Handles MyPage1.Click_Page
        Try
            If Not Me.DesignMode Then
                Dim DS As DataSet = CustomModule.GetProcedure("POS_PRO_LOAD_MENU_ITE_GRO_NEW", "P1", Page)
                Dim IMG_PATH As String = DS.Tables(1)(0)("sys_path")
                ' Every control in TBL must be a MyGroup, or Cast throws and the message box shows
                ' the error.
                Dim MyList As List(Of MyGroup) = TBL.Controls.Cast(Of MyGroup).ToList
                MyList.ForEach(
                  Sub(CTR)
                      ' A control's position maps to a row of the first result table; with 5
                      ' columns and 3 rows, controls 0–2 are filled and 3–4 are hidden.
                      If TBL.Controls.IndexOf(CTR) < DS.Tables(0).Rows.Count Then
                          Dim DR As DataRow = DS.Tables(0).Rows(TBL.Controls.IndexOf(CTR))
                          ' The row id replaces the control name, so the sender passed by
                          ' CLICK_ITE_GRO carries it.
                          CTR.Name = DR("var_id")
                          CTR.Text = DR("var_name")
                          CTR.Image = SafeImageFromFile(IMG_PATH & "\MT_ITE_GRO\thumb\" & DR("var_img"))
                          CTR.Visible = True
                      Else
                          CTR.Visible = False
                      End If
                  End Sub
                )
            End If

            ' This runs on every page change, even when the page returned no rows and the first
            ' control is hidden.
            Dim GR As MyGroup = TBL.Controls(0)
            GR.Performclick()

            If PAGE_COUNT = 1 Then
                MyPage1.Visible = False
                Dim MyList As List(Of MyGroup) = TBL.Controls.Cast(Of MyGroup).ToList
                MyList.ForEach(
             Sub(CTR)
                 ' With no pager shown, the bottom margin goes from 0 to 10.
                 CTR.Margin = New System.Windows.Forms.Padding(10, 10, 10, 10)
             End Sub
             )
            Else
                MyPage1.Visible = True
            End If
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub MY_CLICK(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The clicked MyGroup is forwarded unchanged as the sender.
        RaiseEvent CLICK_ITE_GRO(sender, e)
    End Sub
End Class
