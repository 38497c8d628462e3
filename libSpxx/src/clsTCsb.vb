Imports PCLASS_B001
Imports PCLASS_C001
Public Class clsTCsb
	''' <summary>
	''' Both fields are set only by init, because Sub New does nothing, so init must run before any
	''' data method. DataMe is late-bound and must provide InsertData, ExecuteSQL, GetDataSet and
	''' GetCZID.
	''' </summary>
	Private DbType As PCLASS_B001.pub.EnumDbType
	Private DataMe As Object
	Sub New()

	End Sub

	Sub init(ByVal DbTypeIn As PCLASS_B001.pub.EnumDbType, ByVal DataMeIn As Object)
		DbType = DbTypeIn
		DataMe = DataMeIn
	End Sub


	Function InsertCsb(ByVal rowCsbIn As dsCsb.参数表Row) As Integer
		If DbType = PCLASS_B001.pub.EnumDbType.Access Then
			' On Access the ID is generated here and overwrites any CS_ID already on the row,
			' including the one InsertVer assigns.
			rowCsbIn.CS_ID = CDec(CType(DataMe, PCLASS_B001.pub.clsTMdb).GetCZID("311", 0))
			Return DataMe.InsertData(rowCsbIn)
		Else
			' Other database types do not assign an ID here; they pass the row together with the
			' column name CS_ID.
			Return DataMe.InsertData(rowCsbIn, "CS_ID")
		End If
	End Function

	Structure struCSB
		Dim strCZID As String
		Dim strTypeCode As String
		Dim strTypeName As String
		Dim strParaCode As String
		Dim strParaName As String
		Dim strMemo As String
	End Structure

	''' <summary>
	''' The structure is passed by value, so the caller's copy is untouched, and null columns become
	''' "". If a read throws, the exception is swallowed and fields not yet reached keep the values
	''' passed in.
	''' </summary>
	Function ToStructure(ByVal rowIn As dsCsb.参数表Row, ByVal struCsbTmp As struCSB) As struCSB
		Try
			struCsbTmp.strCZID = CStr(rowIn.CS_ID)
			If Not rowIn.IsCS_MemoNull Then
				struCsbTmp.strMemo = rowIn.CS_Memo
			Else
				struCsbTmp.strMemo = ""
			End If
			If Not rowIn.IsCS_ParaCodeNull Then
				struCsbTmp.strParaCode = rowIn.CS_ParaCode
			Else
				struCsbTmp.strParaCode = ""
			End If
			If Not rowIn.IsCS_ParaNameNull Then
				struCsbTmp.strParaName = rowIn.CS_ParaName
			Else
				struCsbTmp.strParaName = ""
			End If
			If Not rowIn.IsCS_TypeCodeNull Then
				struCsbTmp.strTypeCode = rowIn.CS_TypeCode
			Else
				struCsbTmp.strTypeCode = ""
			End If
			If Not rowIn.IsCS_TypeNameNull Then
				struCsbTmp.strTypeName = rowIn.CS_TypeName
			Else
				struCsbTmp.strTypeName = ""
			End If
		Catch myEx As Exception

		End Try
		Return struCsbTmp
	End Function

	Function InsertVer(ByVal strVer As String, ByVal strMemo As String) As Integer
		Dim dsCsbTmp As New dsCsb
		Dim rowCsbTmp As dsCsb.参数表Row = dsCsbTmp.参数表.NewRow
		rowCsbTmp.CS_ID = DataMe.GetCZID("C01")
		' DeleteVer uses this same type code, so it removes rows written here whose para code
		' equals the version string.
		rowCsbTmp.CS_TypeCode = "33"
		rowCsbTmp.CS_TypeName = "版本列表"
		rowCsbTmp.CS_ParaCode = strVer
		rowCsbTmp.CS_ParaName = strVer
		rowCsbTmp.CS_Memo = strMemo
		Return InsertCsb(rowCsbTmp)
	End Function
	Function DeleteVer(ByVal strVer As String) As String
		Return DeleteCsb("33", strVer)
	End Function
	Function DeleteCsb(ByVal strCZID As String) As Integer
		Dim strSql As String
		strSql = "delete from  参数表 where CS_ID='" & Replace(strCZID, "'", "''") & "'"
		Return DataMe.ExecuteSQL(strSql)
	End Function
	Function DeleteCsb(ByVal strTypeCode As String, ByVal strParaCode As String) As Integer
		Dim strSql As String
		' Doubling single quotes keeps each value inside its literal, so O'Brien becomes
		' 'O''Brien'.
		strSql = "delete from  参数表 where CS_TypeCode='" & Replace(strTypeCode, "'", "''") & "' and CS_ParaCode='" & Replace(strParaCode, "'", "''") & "'"
		Return DataMe.ExecuteSQL(strSql)

	End Function

	Function UpdateCsb(ByVal rowCsbIn As dsCsb.参数表Row) As String
		' The pair of type code and para code acts as the key. Every row with that pair is removed
		' and then the row is inserted again, so on Access it receives a freshly generated CS_ID.
		Call DeleteCsb(rowCsbIn.CS_TypeCode, rowCsbIn.CS_ParaCode)
		Return InsertCsb(rowCsbIn)
	End Function

	Function FindTypeCodeByName(ByVal strTypeName As String) As String
		Dim ds As New DataSet
		Dim strSql As String
		strSql = "select CS_TypeCode from 参数表 where CS_TypeName='" & Replace(strTypeName, "'", "''") & "'"
		Call ds.Merge(DataMe.GetDataSet(strSql, "参数表"))
		If ds.Tables(0).Rows.Count > 0 Then
			' Only the first matching row is used, and no match gives "".
			Return CStr(ds.Tables(0).Rows(0).Item("CS_TypeCode"))
		Else
			Return ""
		End If
	End Function
	Function IsExistByTypeCode(ByVal strTypeCode As String, ByVal strParaCode As String) As String
		Dim ds As New DataSet
		Dim strSql As String
		strSql = "select * from 参数表 where CS_TypeCode='" & Replace(strTypeCode, "'", "''") & "' and CS_ParaCode='" & Replace(strParaCode, "'", "''") & "'"
		Call ds.Merge(DataMe.GetDataSet(strSql, "参数表"))
		If ds.Tables(0).Rows.Count > 0 Then
			' Returns the parameter name rather than a flag, so "" means no row matched.
			Return CStr(ds.Tables(0).Rows(0).Item("CS_ParaName"))
		Else
			Return ""
		End If
	End Function
	Function GetCsb(ByVal dsCsbIn As Object) As dsCsb
		Dim strSql As String
		strSql = "select *  from  参数表 "
		' The caller's dataset is cleared and filled in place. If the merge fails, it is returned
		' as far as the merge got.
		dsCsbIn.Clear()
		Try
			dsCsbIn.Merge(DataMe.GetDataSet(strSql, "参数表"))
			Return CType(dsCsbIn, dsCsb)
		Catch myEx As Exception
			Return CType(dsCsbIn, dsCsb)
		End Try
	End Function

	Function GetCsbTypeList(ByVal htReturn As Collections.Hashtable) As Collections.Hashtable
		Dim ds As New DataSet
		Dim strSql As String
		strSql = "select distinct CS_TypeCode,CS_TypeName from  参数表 order by  CS_TypeCode,CS_TypeName"
		Try
			ds = CType(DataMe.GetDataSet(strSql, "参数表"), DataSet)
			For Each row As DataRow In ds.Tables(0).Rows
				' Keys continue from the table's current Count, and the values are CS_TypeName.
				' DISTINCT covers the pair, so a name stored under two codes appears twice. A
				' clash with an existing key throws, and the table is returned with the entries
				' added so far.
				htReturn.Add(htReturn.Count, row.Item(1))
			Next
			Return htReturn
		Catch myEx As Exception
			Return htReturn
		End Try
	End Function


End Class
