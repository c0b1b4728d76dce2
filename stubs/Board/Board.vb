' Stand-in for the RS485 I/O board at address "a", which is not on this machine. It opens the line
' named on its command line (the other end of a socat pair, as a file, since Mono's SerialPort
' cannot open a pseudo-terminal here) and reads frames {2, address, out1, out2}. To a frame for
' address "a" it writes the four bytes back unchanged, as the half-duplex line echoes them, then
' {3, out1, out2, inputs}: the outputs now set on the board and its inputs. Frames to another
' address get no answer. Each line typed on standard input, a number from 0 to 255, sets the
' inputs byte (4 = 入力 A on, 8 = 入力 B on, 12 = both, 0 = all off).
Imports System.IO
Imports System.Threading

Module Board
    Dim inputs As Byte

    Sub Main(ByVal args As String())
        Dim rLine As New FileStream(args(0), FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
        Dim wLine As New FileStream(args(0), FileMode.Open, FileAccess.Write, FileShare.ReadWrite)
        Dim keys As New Thread(AddressOf ReadInputs)
        keys.IsBackground = True
        keys.Start()

        Dim frame(3) As Byte
        Dim n As Integer = 0
        Dim b As Integer = NextByte(rLine)
        Do While b >= 0
            If n > 0 OrElse b = 2 Then
                frame(n) = b
                n = n + 1
            End If
            If n = 4 Then
                n = 0
                If frame(1) = Asc("a") Then
                    Dim answer As Byte() = {frame(0), frame(1), frame(2), frame(3), 3, frame(2), frame(3), inputs}
                    wLine.Write(answer, 0, answer.Length)
                    wLine.Flush()
                End If
            End If
            b = NextByte(rLine)
        Loop
    End Sub

    ' The next byte of the line, or -1 once the line has ended (socat gone).
    Private Function NextByte(ByVal line As FileStream) As Integer
        Try
            Return line.ReadByte()
        Catch ex As IOException
            Return -1
        End Try
    End Function

    Private Sub ReadInputs()
        Dim value As Byte
        Dim text As String = Console.ReadLine()
        Do While text IsNot Nothing
            If Byte.TryParse(text.Trim(), value) Then inputs = value
            text = Console.ReadLine()
        Loop
    End Sub
End Module
