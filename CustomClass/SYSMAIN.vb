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
            LST_WINDOWS.DisplayMember = "Value"
            plLeft.Controls.Add(LST_WINDOWS)
            plLeft.Width = 180
            plLeft.Dock = DockStyle.Left
            TS_MAIN.Items.Add(CustomClass.UID)
            TS_MAIN.Dock = DockStyle.Bottom
            Controls.AddRange({plLeft, TS_MAIN, plMenu})
            MainMenuStrip = MAIN
            AddHandler LST_WINDOWS.DoubleClick, AddressOf LST_WINDOWS_DoubleClick
        End Sub

        ''' <summary>Lists a child of F (found by its Name and Tag) until it closes; a double-click on it brings it back to the front.</summary>
        Public Sub AddToOpenWindows(Name As String, Tag As Object, Text As String)
            Dim Child As Form = MdiChildren.LastOrDefault(Function(x) x.Name = Name AndAlso Equals(x.Tag, Tag))
            If Child Is Nothing Then Exit Sub
            Dim Item As New KeyValuePair(Of Form, String)(Child, Text)
            LST_WINDOWS.Items.Add(Item)
            AddHandler Child.FormClosed, Sub() LST_WINDOWS.Items.Remove(Item)
        End Sub

        Private Sub LST_WINDOWS_DoubleClick(sender As Object, e As EventArgs)
            If LST_WINDOWS.SelectedItem IsNot Nothing Then LST_WINDOWS.SelectedItem.Key.Activate()
        End Sub
    End Class
End Namespace
