' Temporary: stands in for CustomModule.Messages.vb until the messages helper lands.
Namespace CustomClass
    Partial Module CustomModule
        Public Enum MSG_TYPE
            Warning
        End Enum
        Public Enum MSG_KEY
            MSG
        End Enum
        Public Function Loading_Message(Type As MSG_TYPE, Key As MSG_KEY, ParamArray Args() As String) As Boolean
            Return False
        End Function
    End Module
End Namespace
