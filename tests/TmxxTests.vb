Imports PCLASS_B001.pub
Imports libTmxx

''' <summary>
''' libTmxx.clsTTmxx on the remote server stand-in, as frmSP_SPXX fills 生产厂商 when a new barcode is typed:
''' the maker recorded in 商品信息 for goods with the same company prefix (690x: 7 digits), or nothing.
''' </summary>
Public Class TmxxTests
    <Fact>
    Public Sub ABarcodeGivesTheMakerOfItsCompanyPrefix()
        Dim sql As clsTSql = LibDb.Remote()
        Dim sp As New libSpxx.clsTSpxx
        sp.init(EnumDbType.SqlServer, sql, sql)
        Dim strPrefix As String = "690" & LibDb.Digits(4)
        Dim goods As libSpxx.dsSpxx.商品信息Row = SpxxTests.NewGoods(LibDb.Unique("类别"), 1D)
        goods.商品条码 = strPrefix & "000017"
        goods.生产厂商 = LibDb.Unique("测试食品厂")
        Assert.Equal(1, sp.InsertSpxx(goods))

        Dim tm As New clsTTmxx
        tm.init(EnumDbType.SqlServer, sql)
        Assert.Equal(goods.生产厂商, tm.GetCoNameFromTm(strPrefix & "123452"))
        ' No goods carry a 693 prefix; the seed goods (99001…) record no maker.
        Assert.Equal("", tm.GetCoNameFromTm("6939999912346"))
        Assert.Equal("", tm.GetCoNameFromTm("99001"))
    End Sub
End Class
