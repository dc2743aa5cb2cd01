Namespace CustomClass
    Public Module CustomModule
    End Module
End Namespace
