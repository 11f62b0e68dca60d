' What the XAML compiler generates from MainPage.xaml on Windows.
Imports Windows.UI.Xaml.Controls

Partial Class MainPage
    Private WithEvents TextBox1 As TextBox
    Private WithEvents ResultListBox As ListBox
    Private WithEvents okButton As AppBarButton

    Private Sub InitializeComponent()
        TextBox1 = New TextBox()
        ResultListBox = New ListBox()
        okButton = New AppBarButton()
    End Sub
End Class
