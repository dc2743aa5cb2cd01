Namespace SYSMAIN
    ''' <summary>
    ''' The main window F: an MDI parent whose menu (in plMenu) opens the screens, with a side panel
    ''' (plLeft) that lists the open windows and a toolbar (TS_MAIN) with the signed-in user.
    ''' </summary>
    Public Class SYSMAIN
        Inherits Form

        Public plMenu As New Panel, plLeft As New Panel, TS_MAIN As New ToolStrip
        Public MAIN As New MenuStrip
        Private LST_WINDOWS As New ListBox

        Sub New()
            Text = CustomClass.AppMsg
            IsMdiContainer = True
            Bounds = Screen.PrimaryScreen.WorkingArea
            WindowState = FormWindowState.Maximized
            MAIN.Dock = DockStyle.Fill
            plMenu.Controls.Add(MAIN)
            plMenu.Height = MAIN.GetPreferredSize(Size.Empty).Height
            plMenu.Dock = DockStyle.Top
            LST_WINDOWS.Dock = DockStyle.Fill
            plLeft.Controls.Add(LST_WINDOWS)
            plLeft.Width = 180
            plLeft.Dock = DockStyle.Left
            TS_MAIN.Items.Add(CustomClass.UID)
            TS_MAIN.Dock = DockStyle.Bottom
            Controls.AddRange({plLeft, TS_MAIN, plMenu})
            MainMenuStrip = MAIN
            AddHandler LST_WINDOWS.DoubleClick, AddressOf LST_WINDOWS_DoubleClick
        End Sub

        ''' <summary>Lists a window opened as a child of F until it closes; a double-click on it brings it back to the front.</summary>
        Public Sub AddToOpenWindows(Name As String, Tag As Object, Text As String)
            Dim Item As New KeyValuePair(Of String, String)(Name, Text)
            LST_WINDOWS.Items.Add(Item)
            LST_WINDOWS.DisplayMember = "Value"
            Dim Child As Form = MdiChildren.LastOrDefault(Function(x) x.Name = Name)
            If Child IsNot Nothing Then AddHandler Child.FormClosed, Sub() LST_WINDOWS.Items.Remove(Item)
        End Sub

        Private Sub LST_WINDOWS_DoubleClick(sender As Object, e As EventArgs)
            If LST_WINDOWS.SelectedItem Is Nothing Then Exit Sub
            Dim Child As Form = MdiChildren.FirstOrDefault(Function(x) x.Name = LST_WINDOWS.SelectedItem.Key)
            If Child Is Nothing Then
                LST_WINDOWS.Items.Remove(LST_WINDOWS.SelectedItem)
            Else
                Child.Activate()
            End If
        End Sub
    End Class
End Namespace
