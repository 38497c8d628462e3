Imports System.Windows.Forms
Imports PCLASS_B001.pub
Imports libCity

''' <summary>
''' clsTCity on the remote server stand-in's City rows (db/schema.sql), as frmMemReg fills its lists:
''' GetCity once, then SetComboBox with the path chosen so far and the rank below it.
''' </summary>
Public Class CityTests
    Private Shared Function Items(ByVal cbx As ComboBox) As String()
        Return cbx.Items.Cast(Of Object)().Select(Function(o) CStr(o)).ToArray()
    End Function

    <Fact>
    Public Sub ProvincesCitiesAndCountiesFollowThePathAndRank()
        Dim city As New clsTCity
        city.init(EnumDbType.SqlServer, LibDb.Remote())
        Dim ds As dsCity = city.GetCity(New dsCity)
        Using cbx As New ComboBox
            ' frmMemReg_Load: provinces under the country box's 中国; rank 2 leaves out the deeper rows.
            cbx.Text = "上次"
            city.SetComboBox(ds, cbx, "中国", 2)
            Assert.Equal({"浙江", "江苏", "广东", ""}, Items(cbx))
            Assert.Equal("", cbx.Text)
            ' cbxProvince_LostFocus and cbxCity_LostFocus.
            city.SetComboBox(ds, cbx, "中国/浙江", 3)
            Assert.Equal({"杭州", "宁波", ""}, Items(cbx))
            city.SetComboBox(ds, cbx, "中国/浙江/杭州", 4)
            Assert.Equal({"西湖区", "余杭区", ""}, Items(cbx))
            ' A province not in the list gives only the blank item.
            city.SetComboBox(ds, cbx, "中国/西藏", 3)
            Assert.Equal({""}, Items(cbx))
        End Using
    End Sub
End Class
