' Holds a shared serial port and a helper that pulls a decimal weight out of a text string,
' returning "" when the string has no ".".
Imports System.IO.Ports

Public Module SerialPortModule
    Public WithEvents serialPort As New SerialPort()

    Public Function ExtractWeight(ByVal data As String) As String
        Dim index As Integer = data.IndexOf(".")
        If index <> -1 Then
            Dim actualindex As Integer = index - 1
            Dim prefix As String = ""
            ' Walks backwards from the first "." to collect the unbroken run of digits just before
            ' it.
            While actualindex >= 0 AndAlso Char.IsDigit(data(actualindex))
                prefix = data(actualindex) & prefix
                actualindex -= 1
            End While

            Dim suffix As String = ""
            Dim numCount As Integer = 0
            Dim startIndex As Integer = index + 1

            ' Takes up to three digits after the point, skipping non-digit characters instead of
            ' stopping at them; e.g. "12.5a67kg" gives "12.567".
            While numCount < 3 AndAlso startIndex < data.Length
                If Char.IsDigit(data(startIndex)) Then
                    suffix &= data(startIndex)
                    numCount += 1
                End If
                startIndex += 1
            End While

            ' An empty side becomes "0", so ".5" returns "0.5" and "7." returns "7.0".
            If prefix = "" Then
                prefix = 0
            End If

            If suffix = "" Then
                suffix = 0
            End If
            Return prefix & "." & suffix
        Else
            Return ""
        End If
    End Function
End Module
