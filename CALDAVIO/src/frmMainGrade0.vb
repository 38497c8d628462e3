''' <summary>
''' Code half of the primary-school study window; its constructor only runs the designer setup.
''' </summary>
Public Class frmMainGrade0

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

End Class
