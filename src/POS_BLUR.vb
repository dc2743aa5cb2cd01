''' <summary>
''' The dimming layer the sale screen shows behind each of its dialogs: New, Show, then Close once
''' the dialog is done.
''' </summary>
Public Class POS_BLUR
    Inherits Form
    Implements IMessageFilter

    Public Sub New()
        FormBorderStyle = FormBorderStyle.None
        ShowInTaskbar = False
        StartPosition = FormStartPosition.Manual
        Bounds = Screen.PrimaryScreen.Bounds
        BackColor = Color.Black
        Opacity = 0.5
    End Sub

    ' Mono's ShowDialog makes the active window the owner of a dialog shown without one: this layer, or a dialog under it
    ' that shows another. The screens never dispose their dialogs, so each kept that owner and let go of it only in its
    ' finalizer (Form.Dispose(False) sets Owner to Nothing), off the UI thread, when the owner's fonts may be finalized
    ' already. The dialogs that get messages while this layer is up let go of their owner here, once closed, when it closes.
    Private ReadOnly Owned As New HashSet(Of Form)

    Private Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
        Dim f As Form = TryCast(Control.FromHandle(m.HWnd)?.TopLevelControl, Form)
        If f IsNot Nothing AndAlso f.Owner IsNot Nothing Then Owned.Add(f)
        Return False
    End Function

    Protected Overrides Sub OnShown(e As EventArgs)
        Application.AddMessageFilter(Me)
        MyBase.OnShown(e)
    End Sub

    Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
        Application.RemoveMessageFilter(Me)
        For Each f As Form In Owned.Where(Function(x) Not x.Visible)
            f.Owner = Nothing
        Next
        MyBase.OnFormClosed(e)
    End Sub
End Class
