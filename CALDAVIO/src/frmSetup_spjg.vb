Imports CALDAVIO.pub
Imports libSpxx
''' <summary>
''' Shows one product, found by the operation code passed to Init, and saves a new selling price for
''' it. Init must run before the form loads, because Load reads gCzid to fill the fields and the
''' history grid. Saving writes a price-change record, copies the new price to the product, then
''' reloads so both price boxes match again.
''' </summary>
Public Class frmSetup_spjg
    Inherits System.Windows.Forms.Form

    Private gCzid As String
    Dim dsSpxx1 As New libSpxx.dsSpxx
    Dim dsSptj1 As New libSpxx.dsSptj
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Public Sub Init(ByVal strCzid As String)

        gCzid = strCzid

    End Sub

    Private Sub frmSetup_spjg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblCzid.Text = gCzid
        Me.GetSpxx(gCzid)
    End Sub
    ''' <summary>
    ''' An empty code leaves every field blank. Only the first matching row is used, and any error
    ''' inside the Try stops the filling silently, so later boxes may stay empty.
    ''' </summary>
    Private Sub GetSpxx(ByVal strCZid As String)
        If strCZid = "" Then Exit Sub
        dsSpxx1.Clear()
        dsSpxx1 = sSpxx.GetLocalSpxxFindByCzid(dsSpxx1, strCZid)
        If dsSpxx1.商品信息.Rows.Count > 0 Then
            With CType(dsSpxx1.商品信息.Rows(0), dsSpxx.商品信息Row)
                Try
                    If .Is商品简码Null = True Then
                        ' With no stored short code, one is built from the product name.
                        txtSpjm.Text = PCLASS_C001.pub.clsTChn.GetPyAbbr(.商品名称)
                    Else
                        txtSpjm.Text = .商品简码
                    End If
                    If .Is商品名称Null = False Then
                        txtSpmc.Text = .商品名称
                    End If
                    If .Is商品条码Null = False Then
                        Me.txtSptm.Text = .商品条码
                        ShowSptjHis(.商品条码)
                    End If
                    ' Both boxes get the stored price, so btnSave_Click can tell whether the user
                    ' changed it.
                    Me.txtYssj.Text = .预设售价
                    txtYxsj.Text = .预设售价
                Catch ex As Exception
                End Try
            End With
        End If
    End Sub
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        If txtYssj.Text = txtYxsj.Text Then
            MsgBox("预设价与原先价相同", MsgBoxStyle.OKOnly, "提示")
            Exit Sub
        End If
        If Not IsNumeric(txtYssj.Text) Then
            MsgBox("预设售价须是数字", MsgBoxStyle.OKOnly, "提示")
            Exit Sub
        End If
        Dim ds As New dsSptj, dr As dsSptj.商品调价Row
        dr = ds.商品调价.NewRow
        dr.操作ID = sComm.GetCZID("311", 0)
        dr.门市编号 = gVvUserInfo.VV_ID
        dr.预设售价 = txtYssj.Text
        dr.原先售价 = txtYxsj.Text
        dr.商品条码 = txtSptm.Text
        dr.操作时间 = Now().ToString
        ' Earlier records for this barcode are deleted first. A failure here is ignored and the
        ' insert still runs.
        Try
            sSpxx.DelSptj(dr.商品条码)
        Catch ex As Exception
        End Try

        ' The product price changes only after the insert reports at least one row.
        If sSpxx.InsertSptj(dr) > 0 Then
            sSpxx.UpdateSpxxPrice(dr.商品条码, dr.预设售价)
            Me.GetSpxx(gCzid)
            MsgBox("保存成功", MsgBoxStyle.OKOnly, "提示")
        Else
            MsgBox("很抱歉,保存失败", MsgBoxStyle.OKOnly, "提示")
        End If


    End Sub

    Private Sub ShowSptjHis(ByVal strTmCode As String)
        Try
            ' A new set, bound in one step: Mono's DataGrid shows a refilled bound set, or one bound in
            ' two steps, without its rows.
            dsSptj1 = sSpxx.GetSptj_His(New libSpxx.dsSptj, strTmCode)
            ' DataMember must match the table style's MappingName, or its three columns are not
            ' applied.
            Me.DataGrid1.SetDataBinding(dsSptj1, "商品调价")

        Catch ex As Exception

        End Try

    End Sub
End Class
