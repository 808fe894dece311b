''' <summary>
''' Logon dialog for the database. clSplitHistory fills and reads the two text boxes and shows the
''' dialog again after each failed logon.
''' </summary>
Public Class frmAnmeldung

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

End Class
