Option Strict Off
Option Explicit On
Imports libSpxx
Imports CALDAVIO.pub
Partial Public Class frmSetup_spcg

	Public Sub New()
		MyBase.New()

		'该调用是 Windows 窗体设计器所必需的。
		InitializeComponent()

	End Sub

	''' <summary>
	''' Init sets this. Load shows it in lblCzid and uses it as the lookup key, and save stores
	''' lblCzid's text as 商品条码.
	''' </summary>
	Private gCzid As String
	Private dgMain As DataGrid
    Private dsSpxx2 As New libSpxx.dsSpxx
    Private dsSpxx1 As New libSpxx.dsSpxx
	Private dsSpcg1 As New libSpxx.dsSpcg
	''' <summary>
	''' Used only to create the row that goes to InsertSpcg. The row is never added to this
	''' dataset's table.
	''' </summary>
	Private gdsSpcg As New dsSpcg
    ''' <summary>
    ''' The caller's dataset. After a successful insert the new row is appended here, so the
    ''' caller's list updates without a reload.
    ''' </summary>
    Private gdsQrySpcgIn As dsQrySpcg

	Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
		Me.Close()
	End Sub

    ''' <summary>
    ''' Call this before showing the form, because Load reads gCzid. An empty code makes GetSpxx do
    ''' nothing, so every box stays blank.
    ''' </summary>
    Sub Init(ByVal strCzid As String, ByRef dgMainIn As DataGrid, ByRef dsSpxxIn As dsSpxx, ByVal dsSpcgIn As dsQrySpcg)
        Me.gCzid = strCzid
        Me.dgMain = dgMainIn
        Me.dsSpxx2 = dsSpxxIn
        Me.gdsQrySpcgIn = dsSpcgIn
    End Sub

	Private Sub frmSetup_spcg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

		Me.lblCzid.Text = gCzid
        GetSpxx(gCzid)
    End Sub
    
    Private Sub GetSpxx(ByVal strCZid As String)
        If strCZid <> "" Then
            Dim dr As libSpxx.dsSpxx.商品信息Row
            Me.dsSpxx1.Clear()
            ' Only the first matching row is read.
            dsSpxx1 = modPub.sSpxx.GetLocalSpxxFindByCzid(dsSpxx1, strCZid)
            If Me.dsSpxx1.商品信息.Rows.Count > 0 Then
                dr = dsSpxx1.商品信息.Rows(0)
                ' Any exception ends the filling silently, so the boxes after the failing field
                ' stay empty.
                Try
                    '商品简码
                    If dr.Is商品简码Null Then
                        ' With no stored 简码, one is built from the name with GetPyAbbr.
                        Me.txtSpjm.Text = PCLASS_C001.pub.clsTChn.GetPyAbbr(dr.商品名称)
                    Else
                        Me.txtSpjm.Text = dr.商品简码
                    End If
                    '商品名称
                    If Not dr.Is商品名称Null Then Me.txtSpmc.Text = dr.商品名称
                    '商品条码
                    If Not dr.Is商品条码Null Then
                        ' The history grid, last price and suggested price load only when 商品条码 is
                        ' present. They are keyed by the row's 操作ID. Otherwise txtScjj keeps its
                        ' designer value "0" and txtCkjj stays empty.
                        Me.txtSptm.Text = (dr.商品条码)
                        '绑定采购历史
                        Me.ShowSpcgHis(dr.操作ID)
                        '获取上次进价
                        Me.GetLastPrice(dr.操作ID)
                        '参考进价=上次进价 
                        Me.txtCkjj.Text = Me.txtScjj.Text
                    End If
                    '商品单位
                    If Not dr.Is商品单位Null Then Me.txtSpdw.Text = dr.商品单位
                    '生产厂商
                    If Not dr.Is生产厂商Null Then Me.txtSccs.Text = dr.生产厂商
                Catch ex As System.Exception
                End Try
            End If
        End If
    End Sub
    
    Private Sub GetLastPrice(ByVal strTmCode As String)
        ' The result is shown as is. It is copied into txtCkjj and later parsed with CDec on save.
        Me.txtScjj.Text = modPub.sSpxx.GetSpcg_LastPrice(strTmCode)
    End Sub
    
    Private Sub ShowSpcgHis(ByVal strTmCode As String)
		Try
			' If the lookup fails, the grid keeps its earlier binding.
			Me.dsSpcg1 = modPub.sSpxx.GetSpcg_His(Me.dsSpcg1, strTmCode)
			Me.DataGrid1.DataSource = Me.dsSpcg1
			Me.DataGrid1.DataMember = "商品采购"
		Catch ex As System.Exception
		End Try
	End Sub

	Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
		Dim drSpcg As dsSpcg.商品采购Row
		Dim drQrySpcg As dsQrySpcg.商品采购Row
        If Not IsNumeric(Me.txtCkjj.Text) Or Not IsNumeric(Me.txtSl.Text) Then
            MsgBox("数字格式有误，请检查", , "提示")
            Exit Sub
        End If
        ' Two rows are filled in step. drSpcg is persisted, and drQrySpcg copies its values plus
        ' name and code for the caller's list.
        drSpcg = Me.gdsSpcg.商品采购.NewRow
        drQrySpcg = Me.gdsQrySpcgIn.商品采购.NewRow
        drSpcg.操作ID = modPub.sComm.GetCZID("311", 0)
        drQrySpcg.操作ID = drSpcg.操作ID
        drSpcg.门市编号 = modPub.gVvUserInfo.VV_ID
        drQrySpcg.门市编号 = drSpcg.门市编号
        drSpcg.参考进价 = CDec(Me.txtCkjj.Text)
        drQrySpcg.参考进价 = drSpcg.参考进价
        drSpcg.上次进价 = CDec(Me.txtScjj.Text)
        drQrySpcg.上次进价 = drSpcg.上次进价
        ' 商品条码 takes the code passed to Init, while 商品编码 takes the barcode box.
        drSpcg.商品条码 = Me.lblCzid.Text
        drQrySpcg.商品条码 = drSpcg.商品条码
        drQrySpcg.商品名称 = Me.txtSpmc.Text
        drQrySpcg.商品编码 = Me.txtSptm.Text
        drSpcg.数量 = CInt(Me.txtSl.Text)
        drQrySpcg.数量 = drSpcg.数量
        drSpcg.操作员 = modPub.gVvUserInfo.VV_ID
        drQrySpcg.操作员 = drSpcg.操作员
        ' The time is stored as text in the current culture's format.
        drSpcg.操作时间 = Now.ToString
        drQrySpcg.操作时间 = drSpcg.操作时间
        Try
            ' The earlier record with this 商品条码 is removed first. A failed delete is ignored, so
            ' the insert still runs.
            modPub.sSpxx.DelSpcg(drSpcg.商品条码)
        Catch ex As System.Exception
        End Try
        ' The caller's list gets the row and the dialog closes only when the insert reports a
        ' positive count. Otherwise the form stays open.
        If modPub.sSpxx.InsertSpcg(drSpcg) > 0 Then
            Me.gdsQrySpcgIn.商品采购.Add商品采购Row(drQrySpcg)
            Me.Close()
        Else
            MsgBox("很抱歉,保存失败", , "提示")
        End If
    End Sub

	Private Sub txtCkjj_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCkjj.KeyDown
		' Enter moves on only when txtScjj has text.
		If Me.txtScjj.Text.Trim.Length > 0 Then
			If e.KeyCode = Keys.Enter Then
				Me.txtSl.Focus()
			End If
		End If
	End Sub

	Private Sub txtSl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSl.KeyDown
		If Me.txtScjj.Text.Trim.Length > 0 Then
			If e.KeyCode = Keys.Enter Then
				' Enter in the quantity box runs the same save path as the button.
				Me.btnSave_Click(sender, e)
			End If
		End If
	End Sub

Private Sub txtSl_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSl.KeyPress
    ' Keystrokes go through the same shared filter as the price box.
    modPub.sComm.KeyPressLimitNum(e)
End Sub

Private Sub txtCkjj_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCkjj.KeyPress
    modPub.sComm.KeyPressLimitNum(e)
End Sub
End Class
