Namespace CustomClass
    ''' <summary>A TableLayoutPanel under the name the menu pages and designers use.</summary>
    Public Class MyTableLayoutPanel
        Inherits TableLayoutPanel
    End Class
End Namespace
