Namespace pub
Public Class clsTCache

    Sub New()
        ' Assigns the program-wide svCache in modPub, so each new clsTCache replaces the instance
        ' every other caller shares.
        svCache = New srvCache.S_DB
    End Sub

    Function GetDbCsbState() As srvCache.dsCsb
        ' Always passes False, whereas GetDbTreeState forwards the caller's flag.
        Return svCache.GetDbCsbState(False)
    End Function

    Sub SetDbCsbState(ByVal dsCsbIn As srvCache.dsCsb)
        svCache.SetDbCsbState(dsCsbIn)
    End Sub

    Function GetDbTreeState(Optional ByVal bRefresh As Boolean = False) As srvCache.dsWdxx
        Return svCache.GetDbTreeState(bRefresh)
    End Function

    Sub SetDbTreeState(ByVal dsTreeIn As srvCache.dsWdxx)
        svCache.SetDbTreeState(dsTreeIn)
    End Sub

    Sub RefreshDbZskState()
        ' Passes an empty node key with True, and the returned value is discarded.
        svCache.GetDbNodeZskState("", True)
    End Sub

End Class
End Namespace
