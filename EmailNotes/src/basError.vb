' Both logging functions have empty bodies and return Nothing; string comparisons here ignore
' case.
Option Compare Text
Option Explicit On
Imports System
Module basError
    Dim gLogFile As String
    Public Function logLineAdd(ByVal strFunctionName As String, ByVal intNumber As Integer)
    End Function
    Public Function logBlankLineAdd()
    End Function
End Module
