Option Strict On
Imports System.Data.OleDb

Namespace pub
#Region " =====clsTDataLs===== "
''' <summary>
''' Reads and writes the single ldxw table, where the type column separates 'news', 'laws', 'case'
''' and 'study' entries and CZ_ID identifies a row.
''' </summary>
Public Class clsTDataLs
    Inherits PCLASS_B001.pub.clsTOleDbData

    ''' <summary>
    ''' Doubles single quotes so a value can sit inside a quoted SQL literal. Nothing comes back
    ''' unchanged.
    ''' </summary>
    Private Shared Function SqlText(ByVal strIn As String) As String
        If strIn Is Nothing Then
            Return strIn
        End If
        Return strIn.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Returns every type together, grouped by type, and newest-first by Cz_id within each type.
    ''' </summary>
    Public Function GetDsList() As DataSet
        Return GetDataSet("select Cz_id,type,Topic,summ,url,cruser,crdate from ldxw  order by type,Cz_id desc ", "ldxw")
    End Function

    Public Function GetDsXwList() As DataSet
        Return GetDataSet("select Cz_id,Topic,summ,url,cruser,crdate from ldxw where type='news' order by Cz_id desc ", "ldxw")
    End Function
    ''' <summary>
    ''' Case entries ('case') in the same listing shape as the news list.
    ''' </summary>
    Public Function GetDsALList() As DataSet
        Return GetDataSet("select Cz_id,Topic,summ,url,cruser,crdate from ldxw where type='case' order by Cz_id desc ", "ldxw")
    End Function
    ''' <summary>
    ''' Study entries ('study') in the same listing shape.
    ''' </summary>
    Public Function GetDsWZList() As DataSet
        Return GetDataSet("select Cz_id,Topic,summ,url,cruser,crdate from ldxw where type='study' order by Cz_id desc ", "ldxw")
    End Function
    ''' <summary>
    ''' Laws have no summ in the listing. Instead they carry subtype and are ordered by subtype
    ''' first, then by Cz_id descending.
    ''' </summary>
    Public Function GetDsFgList() As DataSet
        Return GetDataSet("select Cz_id,subtype,Topic,url,cruser,crdate from ldxw where type='laws' order by subtype,Cz_id desc ", "ldxw")
    End Function

    ''' <summary>
    ''' All columns of every law row, in no set order.
    ''' </summary>
    Public Function GetDsFg() As DataSet
        Return GetDataSet("select * from ldxw where type='laws'", "ldxw")
    End Function
    Public Function GetDsFg(ByVal strCZID As String) As DataSet
        Return GetDataSet("select * from ldxw where type='laws' and cz_id='" + SqlText(strCZID) + "'", "ldxw")
    End Function
    ''' <summary>
    ''' Unlike the same-named method in clsTDataYd, this returns full content rather than a
    ''' 25-character preview.
    ''' </summary>
    Public Function GetDsXw() As DataSet
        Return GetDataSet("select * from ldxw where type='news'", "ldxw")
    End Function
    Public Function GetDsXw(ByVal strCZID As String) As DataSet
        Return GetDataSet("select * from ldxw where type='news' and cz_id='" + SqlText(strCZID) + "'", "ldxw")
    End Function
    Public Function GetDsAny(ByVal strCZID As String) As DataSet
        Return GetDataSet("select * from ldxw where cz_id='" + SqlText(strCZID) + "'", "ldxw")
    End Function

    ''' <summary>
    ''' Same insert as clsTDataYd.AppendNews: type 'news', cruser 'guest', crdate through cdate.
    ''' </summary>
    Public Function AppendNews(ByVal strCZID As String, ByVal strTopic As String, ByVal strSumm As String, ByVal strContent As String, ByVal strUrl As String) As Integer
        Dim strSql As String
        strSql = "insert into ldxw (CZ_ID,type,topic,summ,content,url,cruser,crdate) values ('" + SqlText(strCZID) + "','news','" + SqlText(strTopic) + "','" _
        + SqlText(strSumm) + "','" + SqlText(strContent) + "','" + SqlText(strUrl) + "','guest',cdate('" + Date.Now.ToString + "'))"
        Return ExecuteSQL(strSql)
    End Function
    ''' <summary>
    ''' Stores type 'laws' with a subtype and no summ. crdate is passed as a quoted
    ''' culture-formatted string without cdate, leaving the conversion to the database.
    ''' </summary>
    Public Function AppendFG(ByVal strCZID As String, ByVal strSubtype As String, ByVal strTopic As String, ByVal strContent As String, ByVal strUrl As String) As Integer
        Dim strSql As String
        strSql = "insert into ldxw (CZ_ID,type,subtype,topic,content,url,cruser,crdate) values ('" + SqlText(strCZID) + "','laws','" + SqlText(strSubtype) + "','" + SqlText(strTopic) + "','" _
        + SqlText(strContent) + "','" + SqlText(strUrl) + "','guest','" + Date.Now.ToString + "')"
        Return ExecuteSQL(strSql)
    End Function

    ''' <summary>
    ''' Stores a 'case' row with no summ or subtype, with the same guest user and plain-text date as
    ''' AppendFG.
    ''' </summary>
    Public Function AppendAL(ByVal strCZID As String, ByVal strTopic As String, ByVal strContent As String, ByVal strUrl As String) As Integer
        Dim strSql As String
        strSql = "insert into ldxw (CZ_ID,type,topic,content,url,cruser,crdate) values ('" + SqlText(strCZID) + "','case','" + SqlText(strTopic) + "','" _
       + SqlText(strContent) + "','" + SqlText(strUrl) + "','guest','" + Date.Now.ToString + "')"
        Return ExecuteSQL(strSql)
    End Function

    ''' <summary>
    ''' Same as AppendAL but with type 'study'.
    ''' </summary>
    Public Function AppendWZ(ByVal strCZID As String, ByVal strTopic As String, ByVal strContent As String, ByVal strUrl As String) As Integer
        Dim strSql As String
        strSql = "insert into ldxw (CZ_ID,type,topic,content,url,cruser,crdate) values ('" + SqlText(strCZID) + "','study','" + SqlText(strTopic) + "','" _
       + SqlText(strContent) + "','" + SqlText(strUrl) + "','guest','" + Date.Now.ToString + "')"
        Return ExecuteSQL(strSql)
    End Function

    ''' <summary>
    ''' Deletes the row with this CZ_ID whatever its type.
    ''' </summary>
    Public Function DeleteDoc(ByVal strCZID As String) As Integer
        Dim strSql As String
        strSql = "delete from ldxw where  CZ_ID='" + SqlText(strCZID) + "'"
        Return ExecuteSQL(strSql)
    End Function
End Class
#End Region
#Region " =====clsTDataKf===== "
''' <summary>
''' Declares no members of its own; everything comes from clsTOleDbData.
''' </summary>
Public Class clsTDataKf
    Inherits PCLASS_B001.pub.clsTOleDbData
End Class
#End Region
End Namespace

Namespace pub

#Region "=====clsTDataEncry====="
Public Class clsTDataEncry
    Dim sCryptStr As New PCLASS_C001.pub.clsTCryptStr
    ''' <summary>
    ''' Replaces strField in each row of the first table with its encrypted form, changing dsIn in
    ''' place and returning it. A row whose value cannot be read as a string, such as a DBNull,
    ''' fails the cast and is silently left as it was. With three rows and a null in the second,
    ''' only rows one and three are encrypted.
    ''' </summary>
    Public Function EncryptDataField(ByVal dsIn As DataSet, ByVal strField As String) As DataSet
        Dim i As Integer
        Dim iMax As Integer
        iMax = dsIn.Tables(0).Rows.Count
        Dim strValue As String
        For i = 0 To iMax - 1
            Try
                strValue = PCLASS_C001.pub.clsTCryptStr.EncryptString(CType(dsIn.Tables(0).Rows(i).Item(strField), String))
                dsIn.Tables(0).Rows(i).Item(strField) = strValue
            Catch Ex As Exception
            End Try
        Next
        Return dsIn

    End Function

    ''' <summary>
    ''' Decrypts strField row by row in the first table. A result that is empty is not written back,
    ''' so the stored text stays. Rows that throw are skipped silently.
    ''' </summary>
    Public Function DecryptDataField(ByVal dsIn As DataSet, ByVal strField As String) As DataSet
        Dim i As Integer
        Dim iMax As Integer
        iMax = dsIn.Tables(0).Rows.Count
        Dim strValue As String
        For i = 0 To iMax - 1
            Try
                strValue = PCLASS_C001.pub.clsTCryptStr.DecryptString(CType(dsIn.Tables(0).Rows(i).Item(strField), String))
                If strValue <> "" Then
                    dsIn.Tables(0).Rows(i).Item(strField) = strValue
                End If
            Catch Ex As Exception
            End Try
        Next
        Return dsIn

    End Function

End Class
#End Region
End Namespace
