' Stand-in for System.IO.Ports.SerialPort, compiled into the program only when it is not built on
' Windows (see src/WindowsApplication1.vbproj); on Windows the framework's own class serves.
' Mono's SerialPort cannot open a pseudo-terminal here ("Inappropriate ioctl for device") and on
' Linux it never raises DataReceived. This one opens PortName as a file, relative to the working
' folder, so a link named COM21 made there by socat reaches the line. A background reader keeps
' what arrives and raises DataReceived; BytesToRead and Read hand it out. As with the framework's
' port, the event runs under the port's lock and Close waits for that lock. BaudRate, Parity and
' RtsEnable are kept only: a raw pseudo-terminal has no line settings.
Imports System.ComponentModel
Imports System.IO
Imports System.Threading

Namespace Global.System.IO.Ports
    Public Class SerialPort
        Inherits Component

        Public Property PortName As String = "COM1"
        Public Property BaudRate As Integer = 9600
        Public Property Parity As Parity = Parity.None
        Public Property RtsEnable As Boolean

        Public Event DataReceived As SerialDataReceivedEventHandler

        Dim rStream As FileStream
        Dim wStream As FileStream
        Dim rxBuff As New List(Of Byte)

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        Public ReadOnly Property IsOpen As Boolean
            Get
                Return wStream IsNot Nothing
            End Get
        End Property

        Public Sub Open()
            If IsOpen Then Throw New InvalidOperationException("The port is already open.")
            rStream = New FileStream(PortName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            wStream = New FileStream(PortName, FileMode.Open, FileAccess.Write, FileShare.ReadWrite)
            Dim reader As New Thread(AddressOf ReadLoop)
            reader.IsBackground = True
            reader.Start(rStream)
        End Sub

        Public Sub Close()
            SyncLock Me
                If IsOpen Then
                    rStream.Dispose()
                    wStream.Dispose()
                    rStream = Nothing
                    wStream = Nothing
                    SyncLock rxBuff
                        rxBuff.Clear()
                    End SyncLock
                End If
            End SyncLock
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then Close()
            MyBase.Dispose(disposing)
        End Sub

        Public Sub Write(ByVal buffer As Byte(), ByVal offset As Integer, ByVal count As Integer)
            If Not IsOpen Then Throw New InvalidOperationException("The port is closed.")
            wStream.Write(buffer, offset, count)
            wStream.Flush()
        End Sub

        Public ReadOnly Property BytesToRead As Integer
            Get
                SyncLock rxBuff
                    Return rxBuff.Count
                End SyncLock
            End Get
        End Property

        Public Function Read(ByVal buffer As Byte(), ByVal offset As Integer, ByVal count As Integer) As Integer
            SyncLock rxBuff
                Dim n As Integer = Math.Min(count, rxBuff.Count)
                rxBuff.CopyTo(0, buffer, offset, n)
                rxBuff.RemoveRange(0, n)
                Return n
            End SyncLock
        End Function

        ' Runs until the line ends or the port is closed. The event's arguments are left Nothing: the
        ' framework gives them no public constructor, and Form1 does not read them.
        Private Sub ReadLoop(ByVal line As Object)
            Dim stream As FileStream = line
            Dim buff(255) As Byte
            Try
                Do
                    Dim n As Integer = stream.Read(buff, 0, buff.Length)
                    If n <= 0 OrElse stream IsNot rStream Then Exit Do
                    SyncLock rxBuff
                        For i As Integer = 0 To n - 1
                            rxBuff.Add(buff(i))
                        Next
                    End SyncLock
                    SyncLock Me
                        RaiseEvent DataReceived(Me, Nothing)
                    End SyncLock
                Loop
            Catch ex As Exception
            End Try
        End Sub
    End Class
End Namespace
