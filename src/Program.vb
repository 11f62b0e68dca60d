Imports Windows.UI.Xaml

Public Module Program
    Public Sub Main()
        ' The page must be set as Content before Activate runs, because Activate reads it.
        Window.Current.Content = New MainPage()
        Window.Current.Activate()
    End Sub
End Module
