' Stands in for System.Data.OleDb.OleDbException: an error the engine reported (an SQLite or SQL Server error,
' or a Jet condition such as a missing database file), with the engine's own exception as InnerException.
Imports System.Data.Common

Namespace Global.System.Data.OleDb

    <Serializable>
    Public NotInheritable Class OleDbException
        Inherits DbException

        Friend Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Private Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

End Namespace
