''' <summary>
''' Controls exist only after InitializeComponent runs, so keep it first.
''' </summary>
Public Class Ebaoiged_vastused

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

End Class
