Option Strict Off
Option Explicit On
Partial Class Config
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents tcConfig As System.Windows.Forms.TabControl
    Friend WithEvents tpTime As System.Windows.Forms.TabPage
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents UpTimeH1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents UpTimeM1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents UpTimeM2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents UpTimeH2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents UpTimeH3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents tpOther As System.Windows.Forms.TabPage
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents UpTimeM3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents gbUpTime1 As System.Windows.Forms.GroupBox
    Friend WithEvents gbUpTime2 As System.Windows.Forms.GroupBox
    Friend WithEvents gbType As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents UpStepHour As System.Windows.Forms.NumericUpDown
    Friend WithEvents rbUpTime As System.Windows.Forms.RadioButton
    Friend WithEvents rbUpStepHour As System.Windows.Forms.RadioButton
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim AppSettings As System.Configuration.AppSettingsReader = New System.Configuration.AppSettingsReader
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Config))
        Me.tcConfig = New System.Windows.Forms.TabControl
        Me.tpTime = New System.Windows.Forms.TabPage
        Me.gbType = New System.Windows.Forms.GroupBox
        Me.rbUpStepHour = New System.Windows.Forms.RadioButton
        Me.rbUpTime = New System.Windows.Forms.RadioButton
        Me.gbUpTime2 = New System.Windows.Forms.GroupBox
        Me.UpStepHour = New System.Windows.Forms.NumericUpDown
        Me.Label1 = New System.Windows.Forms.Label
        Me.gbUpTime1 = New System.Windows.Forms.GroupBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.UpTimeM3 = New System.Windows.Forms.NumericUpDown
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.UpTimeH1 = New System.Windows.Forms.NumericUpDown
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.UpTimeM1 = New System.Windows.Forms.NumericUpDown
        Me.Label8 = New System.Windows.Forms.Label
        Me.UpTimeM2 = New System.Windows.Forms.NumericUpDown
        Me.Label9 = New System.Windows.Forms.Label
        Me.UpTimeH2 = New System.Windows.Forms.NumericUpDown
        Me.UpTimeH3 = New System.Windows.Forms.NumericUpDown
        Me.tpOther = New System.Windows.Forms.TabPage
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.tcConfig.SuspendLayout()
        Me.tpTime.SuspendLayout()
        Me.gbType.SuspendLayout()
        Me.gbUpTime2.SuspendLayout()
        CType(Me.UpStepHour, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbUpTime1.SuspendLayout()
        CType(Me.UpTimeM3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpTimeH1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpTimeM1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpTimeM2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpTimeH2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpTimeH3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tcConfig
        '
        Me.tcConfig.Controls.Add(Me.tpTime)
        Me.tcConfig.Controls.Add(Me.tpOther)
        Me.tcConfig.Location = New System.Drawing.Point(16, 16)
        Me.tcConfig.Name = "tcConfig"
        Me.tcConfig.SelectedIndex = 0
        Me.tcConfig.Size = New System.Drawing.Size(480, 288)
        Me.tcConfig.TabIndex = 0
        '
        'tpTime
        '
        Me.tpTime.Controls.Add(Me.gbType)
        Me.tpTime.Controls.Add(Me.gbUpTime2)
        Me.tpTime.Controls.Add(Me.gbUpTime1)
        Me.tpTime.Location = New System.Drawing.Point(4, 21)
        Me.tpTime.Name = "tpTime"
        Me.tpTime.Size = New System.Drawing.Size(472, 263)
        Me.tpTime.TabIndex = 1
        Me.tpTime.Text = "定时设置"
        '
        'gbType
        '
        Me.gbType.Controls.Add(Me.rbUpStepHour)
        Me.gbType.Controls.Add(Me.rbUpTime)
        Me.gbType.Location = New System.Drawing.Point(16, 16)
        Me.gbType.Name = "gbType"
        Me.gbType.Size = New System.Drawing.Size(376, 48)
        Me.gbType.TabIndex = 6
        Me.gbType.TabStop = False
        Me.gbType.Text = "请选择上传方式"
        '
        'rbUpStepHour
        '
        Me.rbUpStepHour.Checked = CType(AppSettings.GetValue("rbUpStepHour.Checked", GetType(System.Boolean)), Boolean)
        Me.rbUpStepHour.Location = New System.Drawing.Point(200, 17)
        Me.rbUpStepHour.Name = "rbUpStepHour"
        Me.rbUpStepHour.TabIndex = 1
        Me.rbUpStepHour.TabStop = True
        Me.rbUpStepHour.Text = "间隔时间上传"
        '
        'rbUpTime
        '
        Me.rbUpTime.Checked = CType(AppSettings.GetValue("rbUpTime.Checked", GetType(System.Boolean)), Boolean)
        Me.rbUpTime.Location = New System.Drawing.Point(56, 16)
        Me.rbUpTime.Name = "rbUpTime"
        Me.rbUpTime.TabIndex = 0
        Me.rbUpTime.Text = "指定时间上传"
        '
        'gbUpTime2
        '
        Me.gbUpTime2.Controls.Add(Me.UpStepHour)
        Me.gbUpTime2.Controls.Add(Me.Label1)
        Me.gbUpTime2.Location = New System.Drawing.Point(336, 80)
        Me.gbUpTime2.Name = "gbUpTime2"
        Me.gbUpTime2.Size = New System.Drawing.Size(104, 144)
        Me.gbUpTime2.TabIndex = 5
        Me.gbUpTime2.TabStop = False
        Me.gbUpTime2.Text = "间隔时间上传"
        '
        'UpStepHour
        '
        Me.UpStepHour.Location = New System.Drawing.Point(16, 64)
        Me.UpStepHour.Maximum = New Decimal(New Integer() {8, 0, 0, 0})
        Me.UpStepHour.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.UpStepHour.Name = "UpStepHour"
        Me.UpStepHour.Size = New System.Drawing.Size(72, 21)
        Me.UpStepHour.TabIndex = 1
        Me.UpStepHour.Value = CType(AppSettings.GetValue("UpStepHour.Value", GetType(System.Decimal)), Decimal)
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 23)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "间隔小时:"
        '
        'gbUpTime1
        '
        Me.gbUpTime1.Controls.Add(Me.Label10)
        Me.gbUpTime1.Controls.Add(Me.UpTimeM3)
        Me.gbUpTime1.Controls.Add(Me.Label11)
        Me.gbUpTime1.Controls.Add(Me.Label6)
        Me.gbUpTime1.Controls.Add(Me.UpTimeH1)
        Me.gbUpTime1.Controls.Add(Me.Label2)
        Me.gbUpTime1.Controls.Add(Me.Label3)
        Me.gbUpTime1.Controls.Add(Me.Label4)
        Me.gbUpTime1.Controls.Add(Me.Label7)
        Me.gbUpTime1.Controls.Add(Me.UpTimeM1)
        Me.gbUpTime1.Controls.Add(Me.Label8)
        Me.gbUpTime1.Controls.Add(Me.UpTimeM2)
        Me.gbUpTime1.Controls.Add(Me.Label9)
        Me.gbUpTime1.Controls.Add(Me.UpTimeH2)
        Me.gbUpTime1.Controls.Add(Me.UpTimeH3)
        Me.gbUpTime1.Enabled = False
        Me.gbUpTime1.Location = New System.Drawing.Point(16, 80)
        Me.gbUpTime1.Name = "gbUpTime1"
        Me.gbUpTime1.Size = New System.Drawing.Size(312, 144)
        Me.gbUpTime1.TabIndex = 4
        Me.gbUpTime1.TabStop = False
        Me.gbUpTime1.Text = "指定时间上传"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(200, 104)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(24, 23)
        Me.Label10.TabIndex = 3
        Me.Label10.Text = "时"
        '
        'UpTimeM3
        '
        Me.UpTimeM3.Location = New System.Drawing.Point(232, 104)
        Me.UpTimeM3.Maximum = New Decimal(New Integer() {59, 0, 0, 0})
        Me.UpTimeM3.Name = "UpTimeM3"
        Me.UpTimeM3.Size = New System.Drawing.Size(40, 21)
        Me.UpTimeM3.TabIndex = 2
        Me.UpTimeM3.Value = CType(AppSettings.GetValue("UpTimeM3.Value", GetType(System.Decimal)), Decimal)
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(280, 104)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(24, 23)
        Me.Label11.TabIndex = 3
        Me.Label11.Text = "分"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(200, 32)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(24, 23)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "时"
        '
        'UpTimeH1
        '
        Me.UpTimeH1.Location = New System.Drawing.Point(144, 24)
        Me.UpTimeH1.Maximum = New Decimal(New Integer() {23, 0, 0, 0})
        Me.UpTimeH1.Name = "UpTimeH1"
        Me.UpTimeH1.Size = New System.Drawing.Size(48, 21)
        Me.UpTimeH1.TabIndex = 2
        Me.UpTimeH1.Value = CType(AppSettings.GetValue("UpTimeH1.Value", GetType(System.Decimal)), Decimal)
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(32, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "定时上传时间一:"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(32, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "定时上传时间二:"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(32, 112)
        Me.Label4.Name = "Label4"
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "定时上传时间三:"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(280, 32)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(24, 23)
        Me.Label7.TabIndex = 3
        Me.Label7.Text = "分"
        '
        'UpTimeM1
        '
        Me.UpTimeM1.Location = New System.Drawing.Point(232, 24)
        Me.UpTimeM1.Maximum = New Decimal(New Integer() {59, 0, 0, 0})
        Me.UpTimeM1.Name = "UpTimeM1"
        Me.UpTimeM1.Size = New System.Drawing.Size(40, 21)
        Me.UpTimeM1.TabIndex = 2
        Me.UpTimeM1.Value = CType(AppSettings.GetValue("UpTimeM1.Value", GetType(System.Decimal)), Decimal)
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(280, 72)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(24, 23)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "分"
        '
        'UpTimeM2
        '
        Me.UpTimeM2.Location = New System.Drawing.Point(232, 64)
        Me.UpTimeM2.Maximum = New Decimal(New Integer() {59, 0, 0, 0})
        Me.UpTimeM2.Name = "UpTimeM2"
        Me.UpTimeM2.Size = New System.Drawing.Size(40, 21)
        Me.UpTimeM2.TabIndex = 2
        Me.UpTimeM2.Value = CType(AppSettings.GetValue("UpTimeM2.Value", GetType(System.Decimal)), Decimal)
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(200, 72)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(24, 23)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "时"
        '
        'UpTimeH2
        '
        Me.UpTimeH2.Location = New System.Drawing.Point(144, 64)
        Me.UpTimeH2.Maximum = New Decimal(New Integer() {23, 0, 0, 0})
        Me.UpTimeH2.Name = "UpTimeH2"
        Me.UpTimeH2.Size = New System.Drawing.Size(48, 21)
        Me.UpTimeH2.TabIndex = 2
        Me.UpTimeH2.Value = CType(AppSettings.GetValue("UpTimeH2.Value", GetType(System.Decimal)), Decimal)
        '
        'UpTimeH3
        '
        Me.UpTimeH3.Location = New System.Drawing.Point(144, 104)
        Me.UpTimeH3.Maximum = New Decimal(New Integer() {23, 0, 0, 0})
        Me.UpTimeH3.Name = "UpTimeH3"
        Me.UpTimeH3.Size = New System.Drawing.Size(48, 21)
        Me.UpTimeH3.TabIndex = 2
        Me.UpTimeH3.Value = CType(AppSettings.GetValue("UpTimeH3.Value", GetType(System.Decimal)), Decimal)
        '
        'tpOther
        '
        Me.tpOther.Location = New System.Drawing.Point(4, 21)
        Me.tpOther.Name = "tpOther"
        Me.tpOther.Size = New System.Drawing.Size(472, 263)
        Me.tpOther.TabIndex = 0
        Me.tpOther.Text = "其它设置"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(408, 320)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "取消(&C)"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(304, 320)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 6
        Me.btnOK.Text = "确定(&S)"
        '
        'Config
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(520, 357)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.tcConfig)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Config"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "功能选项"
        Me.tcConfig.ResumeLayout(False)
        Me.tpTime.ResumeLayout(False)
        Me.gbType.ResumeLayout(False)
        Me.gbUpTime2.ResumeLayout(False)
        CType(Me.UpStepHour, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbUpTime1.ResumeLayout(False)
        CType(Me.UpTimeM3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpTimeH1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpTimeM1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpTimeM2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpTimeH2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpTimeH3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
