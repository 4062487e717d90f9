Option Compare Text
Option Explicit On
Option Strict Off

Module basOutStore

    Public gcolStoreWrap As New Collection()
    Private g_WrapperIDStore As Integer

    ''' <summary>
    ''' Wraps one Redemption store so its message events reach clsStoreWrap, keyed like the
    ''' explorer wrappers.
    ''' </summary>
    Public Sub AddStore(ByVal objStore As Object)
        Dim objStoreWrap As clsStoreWrap
        Try
            objStoreWrap = New clsStoreWrap
            objStoreWrap.Store = objStore
            objStoreWrap.Key = g_WrapperIDStore

            If gcolStoreWrap Is Nothing Then
                gcolStoreWrap = New Collection
            End If

            gcolStoreWrap.Add(objStoreWrap, CStr(g_WrapperIDStore))
            g_WrapperIDStore = g_WrapperIDStore + 1
        Catch ex As System.Exception
            MsgBox("Error " & Err.Number & ": " & ex.Message, vbExclamation, "basOutStore.AddStore - " & g_AppTitle)
        End Try
        objStoreWrap = Nothing
    End Sub

    ''' <summary>
    ''' Releases the wrapper's store, so its events stop, and removes the wrapper.
    ''' </summary>
    Public Sub KillStore(ByVal WrapperID As Integer, ByVal objStoreWrap As clsStoreWrap)
        Try
            objStoreWrap.Store = Nothing
            gcolStoreWrap.Remove(CStr(WrapperID))
        Catch ex As System.Exception
            MsgBox("Error " & Err.Number & ": " & ex.Message, vbExclamation, "basOutStore.KillStore - " & g_AppTitle)
        End Try
    End Sub

End Module
