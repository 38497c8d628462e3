Imports System.Data.SqlClient
Imports PCLASS_B001

''' <summary>
''' 条码信息:按条码的厂商代码(取不到时用整个条码)在商品信息里找已记下的生产厂商。
''' </summary>
Public Class clsTTmxx
    Private DbType As pub.EnumDbType
    Private DataMe As Object
    Private sTm As New pub.clsTBarCode

    Public Sub init(ByVal DbTypeIn As pub.EnumDbType, ByVal DataMeIn As Object)
        DbType = DbTypeIn
        DataMe = DataMeIn
    End Sub

    ''' <summary>
    ''' Returns "" when no record has a maker or the query fails.
    ''' </summary>
    Public Function GetCoNameFromTm(ByVal strTm As String) As String
        Dim strCo As String = sTm.GetCoCodeFromBarCode(strTm)
        ' Without a maker code the whole barcode serves as the prefix, matching that exact code
        ' and any longer one.
        If strCo = "" Then strCo = strTm
        ' DataMe.cnnData is bound late and has to be a SqlConnection; empty maker names are
        ' skipped.
        Dim cmd As New SqlCommand("select top 1 生产厂商 from 商品信息 where 商品条码 like @tm and 生产厂商<>''", DataMe.cnnData)
        ' The trailing "%" makes LIKE match every barcode that starts with strCo.
        cmd.Parameters.AddWithValue("@tm", strCo & "%")
        Try
            cmd.Connection.Open()
            Dim oName As Object = cmd.ExecuteScalar()
            ' No matching row gives Nothing and a NULL column gives DBNull; both return "".
            If IsNothing(oName) OrElse IsDBNull(oName) Then Return ""
            Return CStr(oName)
        Catch ex As Exception
            Return ""
        Finally
            ' The connection is closed on every path, including after an Open that failed.
            cmd.Connection.Close()
        End Try
    End Function
End Class
