' Stands in for the data web service S_YD of DCLASS001 (proxy srvData/S_YD.vb), with the two calls the
' page library makes: the employee records (员工信息) read and updated in the SQL Server stand-in.
Imports System.Data.SqlClient
Imports System.Web.Services

<WebService([Namespace]:="http://www.dataservice.example/SrvData/S_YD.asmx")>
Public Class S_YD
    Inherits WebService

    Private Shared ReadOnly Columns() As String = {"员工ID", "姓名", "权限级别", "单位", "单位电话", "性别", "操作ID", "电子信箱", "移动电话", "项目列表", "最后访问", "访问次数"}

    ''' <summary>An empty dsRyxx: table 员工信息 with the typed DataSet's columns and types.</summary>
    Private Shared Function NewRyxx() As DataSet
        Dim args As New List(Of Object)
        For Each c As String In Columns
            args.Add(c)
            args.Add(If(c = "最后访问", GetType(DateTime), If(c = "访问次数", GetType(Integer), GetType(String))))
        Next
        Return Db.NewDataSet("dsRyxx", "员工信息", args.ToArray())
    End Function

    ''' <summary>The employee rows that strWhere (a filter in SQL, as the caller writes it, e.g. 员工ID='A001') selects; all when it is empty.</summary>
    <WebMethod()>
    Public Function GetRyxx(ByVal strWhere As String) As DataSet
        Dim ds As DataSet = NewRyxx()
        Dim strSql As String = "select " & String.Join(",", Columns) & " from 员工信息"
        If Trim(strWhere) <> "" Then strSql &= " where " & strWhere
        Db.Fill(ds, "员工信息", strSql)
        Return ds
    End Function

    ''' <summary>Writes the changed rows (added, modified, deleted, keyed by 员工ID) to 员工信息 and gives them back accepted.</summary>
    <WebMethod()>
    Public Function UpdateRyxx(ByVal NewsChanges As DataSet) As DataSet
        Dim t As DataTable = NewsChanges.Tables("员工信息")
        Using cnn As SqlConnection = Db.Connect()
            For Each row As DataRow In t.Rows
                Dim cmd As New SqlCommand("", cnn)
                Select Case row.RowState
                    Case DataRowState.Added
                        Dim names As New List(Of String), marks As New List(Of String)
                        For Each c As DataColumn In t.Columns
                            If Array.IndexOf(Columns, c.ColumnName) < 0 Then Continue For
                            names.Add(c.ColumnName)
                            marks.Add("@p" & marks.Count)
                            cmd.Parameters.AddWithValue(marks(marks.Count - 1), row(c))
                        Next
                        cmd.CommandText = "insert into 员工信息 (" & String.Join(",", names) & ") values (" & String.Join(",", marks) & ")"
                    Case DataRowState.Modified
                        Dim sets As New List(Of String)
                        For Each c As DataColumn In t.Columns
                            If Array.IndexOf(Columns, c.ColumnName) < 0 Then Continue For
                            sets.Add(c.ColumnName & "=@p" & sets.Count)
                            cmd.Parameters.AddWithValue("@p" & (sets.Count - 1), row(c))
                        Next
                        cmd.CommandText = "update 员工信息 set " & String.Join(",", sets) & " where 员工ID=@key"
                        cmd.Parameters.AddWithValue("@key", row("员工ID", DataRowVersion.Original))
                    Case DataRowState.Deleted
                        cmd.CommandText = "delete from 员工信息 where 员工ID=@key"
                        cmd.Parameters.AddWithValue("@key", row("员工ID", DataRowVersion.Original))
                    Case Else
                        Continue For
                End Select
                cmd.ExecuteNonQuery()
            Next
        End Using
        NewsChanges.AcceptChanges()
        Return NewsChanges
    End Function
End Class
