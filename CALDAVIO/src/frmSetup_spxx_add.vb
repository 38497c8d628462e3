''' <summary>
''' Window offering online download or manual entry of goods; its constructor only builds the
''' designer layout.
''' </summary>
Public Class frmSetup_spxx_add

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

End Class
