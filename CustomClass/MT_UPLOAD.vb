Imports System.IO
Imports CustomClass.CustomModule

Namespace MT
    ' The files attached to a record: Param(0) folder key, Param(1) record id.
    Public Class MT_UPLOAD
        Inherits Form
        Public Param As New List(Of Object)
        Private WithEvents L_FILE As New ListBox With {.Dock = DockStyle.Fill, .SelectionMode = SelectionMode.MultiExtended}
        Private WithEvents B_ADD As New Button With {.Text = "Add", .Dock = DockStyle.Left}
        Private WithEvents B_OPEN As New Button With {.Text = "Open", .Dock = DockStyle.Left}
        Private WithEvents B_REMOVE As New Button With {.Text = "Remove", .Dock = DockStyle.Left}
        Private B_CLOSE As New Button With {.Text = "Close", .DialogResult = DialogResult.Cancel, .Dock = DockStyle.Right}
        ''' <summary>
        ''' This is the record's folder, set on load; Add, Open and Remove all build their paths
        ''' inside it.
        ''' </summary>
        Private Dir As String

        Public Sub New()
            Text = "Attachment"
            Size = New Size(450, 300)
            StartPosition = FormStartPosition.CenterParent
            Dim P As New Panel With {.Height = 30, .Dock = DockStyle.Bottom}
            P.Controls.AddRange({B_CLOSE, B_REMOVE, B_OPEN, B_ADD})
            Controls.Add(L_FILE)
            Controls.Add(P)
            CancelButton = B_CLOSE
        End Sub

        Private Sub MT_UPLOAD_Load(sender As Object, e As EventArgs) Handles Me.Load
            ' Param must hold both items before the form loads. The path is Param(0) and Param(1)
            ' joined by a backslash and passed to AttachFolder. The folder may not exist yet, and
            ' both ListFiles and B_ADD allow for that.
            Dir = AttachFolder(Param(0) & "\" & NullOK(Param(1)))
            Text &= " - " & NullOK(Param(1))
            ListFiles()
        End Sub

        Private Sub ListFiles()
            L_FILE.Items.Clear()
            ' Only bare file names are listed, sorted. Open and Remove join them back onto Dir. A
            ' missing folder leaves the list empty.
            If Directory.Exists(Dir) Then L_FILE.Items.AddRange(Directory.GetFiles(Dir).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray)
        End Sub

        Private Sub B_ADD_Click(sender As Object, e As EventArgs) Handles B_ADD.Click
            Using Dlg As New OpenFileDialog With {.Multiselect = True}
                If Dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
                ' CreateDirectory leaves an existing folder as it is, so the first attachment
                ' creates the folder. A file with the same name is overwritten without asking,
                ' because Copy is called with overwrite True.
                Directory.CreateDirectory(Dir)
                For Each f As String In Dlg.FileNames
                    File.Copy(f, Path.Combine(Dir, Path.GetFileName(f)), True)
                Next
            End Using
            ' Reached only when the dialog returned OK. The list is reread from the folder so it
            ' matches what was copied.
            ListFiles()
        End Sub

        ''' <summary>
        ''' Also runs on a double-click in the list. Each selected file is started by its full path.
        ''' Any exception ends the loop silently, so later selected files are not opened.
        ''' </summary>
        Private Sub B_OPEN_Click(sender As Object, e As EventArgs) Handles B_OPEN.Click, L_FILE.DoubleClick
            Try
                For Each f As String In L_FILE.SelectedItems
                    Process.Start(Path.Combine(Dir, f))
                Next
            Catch ex As Exception
            End Try
        End Sub

        Private Sub B_REMOVE_Click(sender As Object, e As EventArgs) Handles B_REMOVE.Click
            ' The code goes on only when something is selected and Loading_Message returns True
            ' for the confirmation, which lists the selected names separated by commas.
            If L_FILE.SelectedItems.Count = 0 OrElse Not Loading_Message(MSG_TYPE.Question, MSG_KEY.Delete_Confirm, String.Join(", ", L_FILE.SelectedItems.Cast(Of String))) Then Exit Sub
            ' The files are deleted while the selection is enumerated. The list itself changes
            ' only when ListFiles runs afterwards.
            For Each f As String In L_FILE.SelectedItems
                File.Delete(Path.Combine(Dir, f))
            Next
            ListFiles()
        End Sub
    End Class
End Namespace
