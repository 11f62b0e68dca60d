''' <summary>
''' A plain data holder for one lookup result, which MainPage lists in ResultListBox.
''' </summary>
Public Class AddressInfo
    Public Property zipcode As String
    Public Property prefecture As String
    Public Property city As String
    Public Property town As String
End Class
