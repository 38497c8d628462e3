Public Class clsTCity

    Private DbType As PCLASS_B001.pub.EnumDbType
    ''' <summary>
    ''' Data-access object stored by init and called late-bound by GetCity through GetDataSet,
    ''' so init must run before GetCity.
    ''' </summary>
    Private DataMe As Object
#Region "填除调Combobox"
    ''' <summary>
    ''' Cities whose PrePath starts with strPreCity at exactly Rank iRank are added in table
    ''' order, then strAdd is always appended as the last item, even when it is empty.
    ''' </summary>
    Private Sub SetCityComboBox(ByVal dsCityIn As dsCity, ByVal cbxIn As Object, ByVal strPreCity As String, ByVal iRank As Integer, ByVal strAdd As String)
        '返回符合前缀的记囀真
        cbxIn.Items.clear()
        Dim drCity As dsCity.CityRow
        ' Doubling single quotes keeps a prefix such as O'x inside the filter literal; prefix
        ' "01" with rank 2 gives PrePath like '01%' and Rank=2.
        For Each drCity In dsCityIn.City.Select("PrePath like '" & Replace(strPreCity, "'", "''") & "%' and Rank=" & iRank)
            cbxIn.Items.Add(drCity.City)
        Next
        cbxIn.Items.add(strAdd)
        ' Resets the displayed text so no earlier value shows after the refill.
        cbxIn.text = ""

    End Sub
    Public Sub SetComboBox(ByVal dsCityIn As dsCity, ByVal cbxIn As Object, ByVal strPreCity As String, ByVal iRank As Integer)
        SetCityComboBox(dsCityIn, cbxIn, strPreCity, iRank, "")
    End Sub
    Public Sub SetComboBoxAddAll(ByVal dsCityIn As dsCity, ByVal cbxIn As Object, ByVal strPreCity As String, ByVal iRank As Integer)
        SetCityComboBox(dsCityIn, cbxIn, strPreCity, iRank, "全部")
    End Sub

    Public Sub init(ByVal DbTypeIn As PCLASS_B001.pub.EnumDbType, ByVal DataMeIn As Object)
        DbType = DbTypeIn
        DataMe = DataMeIn
    End Sub

    Public Function GetCity(ByVal dsCityIn As Object) As dsCity
        '查根房產目名縐返回符合條件的記錄集
        Dim strSql As String = "select *  from  City "
        ' Clearing before Merge keeps rows from an earlier load out of the result.
        dsCityIn.Clear()
        Try
            dsCityIn.Merge(DataMe.GetDataSet(strSql, "City"))
            Return dsCityIn
        Catch ex As Exception
            Return dsCityIn

        End Try
    End Function
#End Region
End Class
