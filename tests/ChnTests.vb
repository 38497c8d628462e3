Imports PCLASS_C001.pub

''' <summary>clsTChn.GetPyAbbr: 商品简码 from 商品名称.</summary>
Public Class ChnTests
    <Fact>
    Public Sub GoodsNamesGiveTheirInitials()
        Assert.Equal("KKKL", clsTChn.GetPyAbbr("可口可乐"))
        ' Digits and letters are kept upper-cased and the space is dropped, so 120g ends the code
        ' as 120G.
        Assert.Equal("KSFHSNRM120G", clsTChn.GetPyAbbr("康师傅红烧牛肉面 120g"))
        ' Full-width letters come out as plain AD, and the brackets are dropped.
        Assert.Equal("ADGNTJ", clsTChn.GetPyAbbr("ＡＤ钙奶(特价)"))
        Assert.Equal("DSZZ", clsTChn.GetPyAbbr("豆沙粽子"))
        Assert.Equal("", clsTChn.GetPyAbbr("罰"))    ' GBK, not GB2312: left out
    End Sub
End Class
