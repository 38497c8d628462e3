' Stands in for the servers behind the SOAP web services of DCLASS001: what the four services share,
' the SQL Server they read (the SQL Server stand-in, address from web.config) and the log file of S_LOG.
Imports System.Configuration
Imports System.Data.SqlClient
Imports System.IO
Imports System.Web

Friend Module Db
    ''' <summary>A connection to the database named by the web.config key SqlServer ("host,port").</summary>
    Public Function Connect() As SqlConnection
        Dim cnn As New SqlConnection("server=" & ConfigurationSettings.AppSettings("SqlServer") & ";database=wtsb;user id=web;password=web")
        cnn.Open()
        Return cnn
    End Function

    ''' <summary>Fills table strTable of ds with the rows of a select; parameters as name, value pairs.</summary>
    Public Sub Fill(ByVal ds As DataSet, ByVal strTable As String, ByVal strSql As String, ByVal ParamArray args() As Object)
        Using cnn As SqlConnection = Connect(), cmd As New SqlCommand(strSql, cnn)
            For i As Integer = 0 To args.Length - 2 Step 2
                cmd.Parameters.AddWithValue(CStr(args(i)), If(args(i + 1), DBNull.Value))
            Next
            Using da As New SqlDataAdapter(cmd)
                da.Fill(ds, strTable)
            End Using
        End Using
    End Sub

    ''' <summary>A DataSet named strName with one table whose columns have the types given, as the typed DataSet has them.</summary>
    Public Function NewDataSet(ByVal strName As String, ByVal strTable As String, ByVal ParamArray columns() As Object) As DataSet
        Dim ds As New DataSet(strName)
        Dim t As DataTable = ds.Tables.Add(strTable)
        For i As Integer = 0 To columns.Length - 2 Step 2
            t.Columns.Add(CStr(columns(i)), CType(columns(i + 1), Type))
        Next
        Return ds
    End Function

    ''' <summary>The file named by the web.config key LogFile, relative to the site's folder unless rooted.</summary>
    Public Function LogFile() As String
        Return Path.Combine(HttpRuntime.AppDomainAppPath, ConfigurationSettings.AppSettings("LogFile"))
    End Function
End Module
