''' <summary>
''' Help > About: the program's name and where its images come from. The OK button's
''' DialogResult closes it; a modal form is not disposed on closing, so it opens again.
''' </summary>
Public Class TSHelp

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

End Class
