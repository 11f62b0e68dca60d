' Looks up addresses for the text in TextBox1 through the postalcode.jp zipsearch XML service and
' shows the matches in ResultListBox. On each click, the input is escaped into the query, fetched
' with the shared client and parsed as XML. Each address element then becomes an AddressInfo. A
' failed fetch or parse shows the exception message in a dialog instead.
Imports Windows.UI.Xaml
Imports Windows.UI.Xaml.Controls
Imports System.Net.Http
Imports System.Xml.Linq
Imports System.Linq
Imports Windows.UI.Popups
'''<summary>
'''A basic page that provides characteristics common to most applications.
'''</summary>
Public NotInheritable Class MainPage
    Inherits Page
    ''' <summary>
    ''' One client instance is reused for every click.
    ''' </summary>
    Private ReadOnly hc As New HttpClient()

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Async Sub okButton_Click(sender As Object, e As RoutedEventArgs) Handles okButton.Click
        If TextBox1.Text = String.Empty Then
            Await New MessageDialog("住所を入力してください。").ShowAsync()
            Exit Sub
        End If

        Dim url As String = "http://api.postalcode.jp/v1/zipsearch?word={0}&format=xml"
        ' Escaping keeps spaces, ampersands and Japanese text from breaking the query, so a space
        ' becomes %20.
        Dim address As String = String.Format(url, Uri.EscapeDataString(TextBox1.Text))
        Dim response As String
        Dim info2 As XElement = Nothing
        Try
            response = Await hc.GetStringAsync(New Uri(address, UriKind.Absolute))
            info2 = XElement.Parse(response)
        Catch ex As Exception
            ' info2 stays Nothing here, which the next check uses to show this message.
            response = ex.Message
        End Try
        If info2 Is Nothing Then
            Await New MessageDialog(response).ShowAsync()
            Exit Sub
        End If

        ' List<>型 を使用する時は using System.Collections.Genericが必要
        Dim result2 As List(Of AddressInfo) = New List(Of AddressInfo)

        ' With no matches, the list is empty and the list box is cleared.
        For Each value As XElement In info2.Descendants("address")
            ' The zip code is split after three characters, so 1000001 becomes 100-0001.
            result2.Add(New AddressInfo() With {
                             .zipcode = value.Element("zipcode").Value.Substring(0, 3) + "-" + value.Element("zipcode").Value.Substring(3, 4),
                             .prefecture = value.Element("prefecture").Value,
                             .city = value.Element("city").Value,
                             .town = value.Element("town").Value})
        Next

        Me.ResultListBox.ItemsSource = result2
    End Sub
End Class
