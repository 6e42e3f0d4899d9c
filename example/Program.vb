Imports ctpat

Module Program
    Sub Main(args As String())
        ' The port name comes from the first command-line argument.
        serialPort.PortName = args(0)
        serialPort.Open()
        ' This loop has no exit and prints the extracted weight for each received line.
        Do
            Console.WriteLine(ExtractWeight(serialPort.ReadLine()))
        Loop
    End Sub
End Module
