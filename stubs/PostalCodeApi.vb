' Stand-in for the postal code search web API.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Web

''' <summary>
''' Answers each loopback connection, headers ignored, with an HTTP 200 XML body of the fixed
''' addresses whose text contains the query's word parameter.
''' </summary>
Public Module PostalCodeApi
    Private ReadOnly Addresses As XElement =
        <addresses>
            <address><zipcode>1000001</zipcode><prefecture>東京都</prefecture><city>千代田区</city><town>千代田</town></address>
            <address><zipcode>1000005</zipcode><prefecture>東京都</prefecture><city>千代田区</city><town>丸の内</town></address>
            <address><zipcode>0600001</zipcode><prefecture>北海道</prefecture><city>札幌市中央区</city><town>北一条西</town></address>
        </addresses>

    Sub Main(args As String())
        Dim listener As New TcpListener(IPAddress.Loopback, Integer.Parse(args(0)))
        listener.Start()
        Serve(listener)
    End Sub

    Public Sub Serve(listener As TcpListener)
        Do
            Using client = listener.AcceptTcpClient(), reader As New StreamReader(client.GetStream()), writer As New StreamWriter(client.GetStream())
                Dim target = reader.ReadLine().Split(" "c)(1)
                Do While reader.ReadLine() <> ""
                Loop
                Dim word = HttpUtility.ParseQueryString(New Uri(target).Query)("word")
                writer.Write("HTTP/1.0 200 OK" & vbCrLf & vbCrLf & <addresses><%= Addresses.<address>.Where(Function(a) a.Value.Contains(word)) %></addresses>.ToString())
            End Using
        Loop
    End Sub
End Module
