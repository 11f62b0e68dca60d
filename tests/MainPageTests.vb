Imports System.IO
Imports App1_Common
Imports Xunit

Public Class MainPageTests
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
End Class
