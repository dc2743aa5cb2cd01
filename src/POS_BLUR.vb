''' <summary>
''' The dimming layer the sale screen shows behind each of its dialogs: New, Show, then Close once
''' the dialog is done.
''' </summary>
Public Class POS_BLUR
    Inherits Form

    Public Sub New()
        FormBorderStyle = FormBorderStyle.None
        ShowInTaskbar = False
        StartPosition = FormStartPosition.Manual
        Bounds = Screen.PrimaryScreen.Bounds
        BackColor = Color.Black
        Opacity = 0.5
    End Sub
End Class
