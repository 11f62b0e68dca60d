Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Net.Sockets
Imports App1_Common
Imports Xunit

Public Class MainPageTests
    ''' <summary>
    ''' Serves the stub API on a free loopback port and sets it as every HttpClient's default proxy,
    ''' so the app's lookups reach it.
    ''' </summary>
    Shared Sub New()
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        HttpClient.DefaultProxy = New WebProxy("http://" & listener.LocalEndpoint.ToString())
        Task.Run(Sub() PostalCodeApi.Serve(listener))
    End Sub

    ''' <summary>
    ''' Each input line is typed into the page in turn, and the captured output is returned once
    ''' Activate's loop runs out of input.
    ''' </summary>
    Private Shared Function Run(input As String) As String
        Dim output As New StringWriter()
        Console.SetIn(New StringReader(input))
        Console.SetOut(output)
        Program.Main()
        Return output.ToString()
    End Function

    <Fact>
    Public Sub EmptyFieldShowsMessage()
        Assert.Equal("住所を入力してください。" & vbLf, Run(vbLf))
    End Sub

    <Fact>
    Public Sub FindListsMatchingAddresses()
        Assert.Equal("100-0001 東京都 千代田区 千代田" & vbLf & "100-0005 東京都 千代田区 丸の内" & vbLf, Run("千代田区" & vbLf))
        ' No stub listens on port 1, so this checks that a failed lookup still writes something.
        HttpClient.DefaultProxy = New WebProxy("http://127.0.0.1:1")
        Assert.NotEmpty(Run("千代田区" & vbLf))
    End Sub
End Class
