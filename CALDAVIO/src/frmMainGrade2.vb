''' <summary>
''' Code half of the senior-high study window; its constructor only runs the designer setup.
''' </summary>
Public Class frmMainGrade2

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

End Class
