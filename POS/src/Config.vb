''' <summary>
''' Edits the upload schedule settings that InitializeComponent reads from the configuration once,
''' at construction.
''' </summary>
Public Class Config
    Inherits System.Windows.Forms.Form

#Region " Windows 窗体设计器生成的代码 "

    Public Sub New()
        MyBase.New()

        'Windows 窗体设计器所必需的
        InitializeComponent()

        '在 InitializeComponent() 调用之后添加任何初始化

    End Sub

#End Region

    ''' <summary>
    ''' Saves every control's value under the same key InitializeComponent reads it from, so the
    ''' next start shows and uses these values.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Call pub.modPub.sComm.ModiConfig("POS.exe.config", "UpTimeH1.Value", UpTimeH1.Value.ToString)
        Call pub.modPub.sComm.ModiConfig("POS.exe.config", "UpTimeM1.Value", UpTimeM1.Value.ToString)
        Call pub.modPub.sComm.ModiConfig("POS.exe.config", "UpTimeH2.Value", UpTimeH2.Value.ToString)
        Call pub.modPub.sComm.ModiConfig("POS.exe.config", "UpTimeM2.Value", UpTimeM2.Value.ToString)
        Call pub.modPub.sComm.ModiConfig("POS.exe.config", "UpTimeH3.Value", UpTimeH3.Value.ToString)
        Call pub.modPub.sComm.ModiConfig("POS.exe.config", "UpTimeM3.Value", UpTimeM3.Value.ToString)
        Call pub.modPub.sComm.ModiConfig("POS.exe.config", "UpStepHour.Value", UpStepHour.Value.ToString)

        ' Both flags are saved, and only the checked one is True, so the next load restores the
        ' same mode.
        Call pub.modPub.sComm.ModiConfig("POS.exe.config", "rbUpTime.Checked", rbUpTime.Checked.ToString)
        Call pub.modPub.sComm.ModiConfig("POS.exe.config", "rbUpStepHour.Checked", rbUpStepHour.Checked.ToString)
        ' Yes ends this instance and starts a new one that rereads the file; No only closes the
        ' dialog, and the new values apply at the next start.
        If System.Windows.Forms.MessageBox.Show("系统参数发生变化，需要重启才能生效，是否现在重启?", "微利网销售系统", MessageBoxButtons.YesNo) = DialogResult.Yes Then
            System.Windows.Forms.Application.Exit()
            System.Diagnostics.Process.Start("POS.exe")
        Else
            Me.Close()
        End If

    End Sub

    Private Sub rbUpTime_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbUpTime.CheckedChanged
        If rbUpTime.Checked Then
            gbUpTime1.Enabled = True
            gbUpTime2.Enabled = False
        Else
            gbUpTime1.Enabled = False
            gbUpTime2.Enabled = True
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' InitializeComponent sets gbUpTime1.Enabled = False after loading the radio states, which can
    ''' override what CheckedChanged set, so the groups are synced again here.
    ''' </summary>
    Private Sub Config_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If rbUpTime.Checked Then
            gbUpTime1.Enabled = True
            gbUpTime2.Enabled = False
        Else
            gbUpTime1.Enabled = False
            gbUpTime2.Enabled = True
        End If
    End Sub
End Class
