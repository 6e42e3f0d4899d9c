Imports System.IO
Imports ctpat
Imports Xunit

Public Class Tests
    ''' <summary>
    ''' The cases expect leading zeros to be kept, a missing side of the decimal point to be padded
    ''' with 0, and a number with no point to give an empty result.
    ''' </summary>
    <Theory>
    <InlineData("+0012.50kg", "0012.50")>
    <InlineData("ST,GS,  1234.5a678 lb", "1234.567")>
    <InlineData(".5", "0.5")>
    <InlineData("12.", "12.0")>
    <InlineData("12", "")>
    Public Sub ExtractsWeight(line As String, weight As String)
        Assert.Equal(weight, ExtractWeight(line))
    End Sub

    <Fact>
    Public Sub ReadsScaleThroughSharedPort()
        Dim dir = Directory.CreateTempSubdirectory().FullName
        ' socat links two raw, non-echoing pseudo-terminals, so text written to A arrives on B.
        Dim socat = Diagnostics.Process.Start("socat", $"pty,link={dir}/A,raw,echo=0 pty,link={dir}/B,raw,echo=0")
        Try
            ' socat creates the links asynchronously, and this wait has no time limit.
            While Not File.Exists($"{dir}/B") OrElse Not File.Exists($"{dir}/A")
                Threading.Thread.Sleep(50)
            End While
            serialPort.PortName = $"{dir}/B"
            ' A five-second limit makes a lost line fail the test instead of hanging.
            serialPort.ReadTimeout = 5000
            serialPort.Open()
            ' The line feed ends the line that ReadLine waits for.
            File.WriteAllText($"{dir}/A", "+0012.50kg" & vbLf)
            Assert.Equal("0012.50", ExtractWeight(serialPort.ReadLine()))
        Finally
            serialPort.Close()
            socat.Kill()
        End Try
    End Sub
End Class
