Public Class DisKeep

    Public Sub New()
        MyBase.New()

        '该调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        '在 InitializeComponent() 调用之后添加任何初始化
    End Sub

    ''' <summary>
    ''' Fills the grid from dsGdd.xml only when dsGdsp.xml exists; if that file is missing or the
    ''' table has no rows, OK is disabled so nothing can be confirmed.
    ''' </summary>
    Private Sub DisKeep_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If System.IO.File.Exists("dsGdsp.xml") = True Then
            dsXsd.ReadXml("dsGdd.xml")
            If dsXsd.Tables(0).Rows.Count > 0 Then
                CType(BindingContext(dsXsd, "tblXsd"), CurrencyManager).Refresh()
            Else
                btnOk.Enabled = False
            End If
        Else
            btnOk.Enabled = False
        End If
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' CurrentRowIndex is -1 when the grid has no current row; setting DialogResult closes the
        ' modal dialog and hands OK back to the caller.
        If dgMain.CurrentRowIndex >= 0 Then
            Me.DialogResult = DialogResult.OK
        Else
            MsgBox("请选择你要解挂的销售单", MsgBoxStyle.Information, "提示")
        End If
    End Sub

    ''' <summary>
    ''' 挂单:当前销售单的单头追加到 dsGdd.xml,商品行追加到 dsGdsp.xml。
    ''' </summary>
    Public Shared Sub KeepXsd(ByVal dsSpxsIn As libSpxx.dsSpxs, ByVal dZje As Decimal)
        Dim frmKeep As New DisKeep
        Dim dsGdsp As New libSpxx.dsSpxs
        If System.IO.File.Exists("dsGdsp.xml") = True Then
            frmKeep.dsXsd.ReadXml("dsGdd.xml")
            dsGdsp.ReadXml("dsGdsp.xml")
        End If
        Dim rowXsd As libSpxx.dsSpxs.POS销售单Row = dsSpxsIn.POS销售单(0)
        frmKeep.dtXsd.Rows.Add(rowXsd.操作ID, rowXsd.操作员, dZje, rowXsd.会员操作ID, "", Now.ToString, dZje)
        dsGdsp.Merge(dsSpxsIn.POS销售商品)
        frmKeep.dsXsd.WriteXml("dsGdd.xml")
        dsGdsp.WriteXml("dsGdsp.xml")
    End Sub

    ''' <summary>
    ''' 解挂:把所选挂单的商品行放回 dsSpxsIn,并从两个文件中去掉,返回该单的操作ID。
    ''' </summary>
    Public Function TakeKeepXsd(ByVal dsSpxsIn As libSpxx.dsSpxs) As String
        Dim rowXsd As DataRow = dtXsd.Rows(dgMain.CurrentRowIndex)
        Dim strCzid As String = rowXsd("CZID")
        Dim dsGdsp As New libSpxx.dsSpxs
        dsGdsp.ReadXml("dsGdsp.xml")
        For Each rowSp As DataRow In dsGdsp.POS销售商品.Select("销售操作ID='" & strCzid.Replace("'", "''") & "'")
            dsSpxsIn.POS销售商品.ImportRow(rowSp)
            rowSp.Delete()
        Next
        rowXsd.Delete()
        If dtXsd.Select().Length = 0 Then
            System.IO.File.Delete("dsGdsp.xml")
            System.IO.File.Delete("dsGdd.xml")
        Else
            dsXsd.WriteXml("dsGdd.xml")
            dsGdsp.WriteXml("dsGdsp.xml")
        End If
        Return strCzid
    End Function

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' KeyPreview lets the form see these keys before the grid does; the row moves only within 0 to
    ''' Count-1, so with 3 rows Down stops at index 2.
    ''' </summary>
    Private Sub DisKeep_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                If dgMain.CurrentRowIndex > 0 Then dgMain.CurrentRowIndex = dgMain.CurrentRowIndex - 1
            Case Keys.Down
                If dgMain.CurrentRowIndex < dsXsd.Tables(0).Rows.Count - 1 Then dgMain.CurrentRowIndex = dgMain.CurrentRowIndex + 1
            Case Keys.Escape
                Me.Close()
        End Select
    End Sub
End Class
