Imports System.Data.OleDb
Imports System.Security.Cryptography

''' <summary>
''' Database kinds: remote SQL, local SQL and local MDB, numbered 0 to 2.
''' </summary>
Public Enum EnumDbType
    SqlServer = 0
    LocalSqlServer = 1
    Access = 2
End Enum

''' <summary>
''' Position kinds: start, middle and end, numbered 0 to 2.
''' </summary>
Public Enum EStrPosType
    StartPos = 0
    MidPos = 1
    EndPos = 2
End Enum
