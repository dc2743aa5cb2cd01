Imports System.IO

Namespace CustomClass
    Partial Module CustomModule
        ' Folder of a record's attachments: <ame_sys_config ATTACH_PATH>\<SubPath>, relative to the program folder.
        Friend Function AttachFolder(SubPath As String) As String
            ' The first var_name of the ATTACH_PATH setting is the root, and backslashes in both
            ' the root and SubPath become the platform's separator, so paths stored Windows-style
            ' also resolve elsewhere.
            Dim Root As String = NullOK(GetTable("ame_sys_config", "var_name", , {"var_id", "=", "ATTACH_PATH"}).AsEnumerable.Select(Function(r) r(0)).FirstOrDefault)
            Return Path.Combine(Application.StartupPath, Root.Replace("\"c, Path.DirectorySeparatorChar), SubPath.Replace("\"c, Path.DirectorySeparatorChar))
        End Function

        Public Sub MyAttachFile(SubPath As String, X As String, Item As ToolStripMenuItem)
            Dim Dir As String = AttachFolder(SubPath)
            ' The icon appears only when the folder exists and directly holds at least one file;
            ' subfolders alone don't count, and Nothing clears an icon set earlier.
            Item.Image = If(Directory.Exists(Dir) AndAlso Directory.GetFiles(Dir).Length > 0, SystemIcons.Information.ToBitmap, Nothing)
        End Sub
    End Module
End Namespace
