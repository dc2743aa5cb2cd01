Namespace CustomClass
    ''' <summary>A plain container; the language pass walks its controls like a Panel's.</summary>
    Public Class MyPanel1
        Inherits UserControl
    End Class
End Namespace
