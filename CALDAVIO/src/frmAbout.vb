''' <summary>
''' 关于:显示程序名称与版本。
''' </summary>
Public Class frmAbout

    Public Sub New()
        MyBase.New()

        'Windows 窗体设计器所必需的调用
        InitializeComponent()
        ' Application.ProductName and ProductVersion come from the assembly attributes, so the
        ' labels show the product name and version.
        lblName.Text = Application.ProductName
        lblVer.Text = "版本:" & Application.ProductVersion
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Me.Close()
    End Sub
End Class
