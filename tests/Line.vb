Imports System.Diagnostics
Imports System.IO

' The line as stubs/start.sh lays it: a socat pair of pseudo-terminals in a fresh folder, whose
' program end is a link named COM21 there (the folder becomes the working folder), and the board
' stand-in on the other end when one is wanted.
Public Class Line
    Implements IDisposable

    Dim folder As String
    Dim socat As Process
    Dim board As Process

    Public Sub New(ByVal withBoard As Boolean)
        folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        Environment.CurrentDirectory = folder
        socat = Start("socat", "pty,raw,echo=0,link=COM21 pty,raw,echo=0,link=BOARD")
        Dim deadline As DateTime = DateTime.Now.AddSeconds(5)
        Do Until File.Exists("COM21") AndAlso File.Exists("BOARD")
            If DateTime.Now > deadline Then Throw New Exception("socat made no pair of pseudo-terminals")
            Threading.Thread.Sleep(20)
        Loop
        If withBoard Then
            board = Start("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Board.exe") & """ BOARD")
        End If
    End Sub

    Private Shared Function Start(ByVal program As String, ByVal arguments As String) As Process
        Dim info As New ProcessStartInfo(program, arguments)
        info.UseShellExecute = False
        info.RedirectStandardInput = True
        Return Process.Start(info)
    End Function

    ' A number from 0 to 255 for the board's inputs byte: 4 = 入力 A, 8 = 入力 B.
    Public Sub SetInputs(ByVal value As Integer)
        board.StandardInput.WriteLine(value)
        board.StandardInput.Flush()
    End Sub

    Public Sub StopBoard()
        board.Kill()
        board.WaitForExit()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each p As Process In {board, socat}
            If p IsNot Nothing AndAlso Not p.HasExited Then p.Kill()
        Next
        Directory.Delete(folder, True)
    End Sub
End Class
