''' <summary>
''' Keeps a private string field and exposes two public functions, each returning Nothing.
''' </summary>
Module basError
    Private gLogFile As String
    Public Function logLineAdd(ByVal strFunctionName As String, ByVal intNumber As Integer)
    End Function

    Public Function logBlankLineAdd()
    End Function

End Module
