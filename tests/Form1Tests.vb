Imports System.Threading
Imports WindowsApplication1
Imports Xunit

' Each test shows Form1 as the program does, drives it through its buttons and lets its timers run.
Public Class Form1Tests
    Implements IDisposable

    ReadOnly grey As Color = Color.FromArgb(224, 224, 224)
    ReadOnly pink As Color = Color.FromArgb(255, 192, 192)
    Dim line As Line
    Dim form As Form1

    Private Sub Show(ByVal withBoard As Boolean)
        line = New Line(withBoard)
        form = New Form1()
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If form IsNot Nothing Then form.Dispose()
        If line IsNot Nothing Then line.Dispose()
    End Sub

    ' Pumps the form's messages until the condition holds, for at most five seconds.
    Private Sub WaitFor(ByVal what As String, ByVal condition As Func(Of Boolean))
        Dim deadline As DateTime = DateTime.Now.AddSeconds(5)
        Do Until condition()
            If DateTime.Now > deadline Then Assert.Fail("timed out waiting for " & what)
            Application.DoEvents()
            Thread.Sleep(5)
        Loop
    End Sub

    ' Clicks the button and closes the message box it shows, if any; returns the box's caption.
    Private Function ClickBox(ByVal button As Button) As String
        Dim caption As String = Nothing
        Dim closer As New Windows.Forms.Timer()
        closer.Interval = 200
        AddHandler closer.Tick,
            Sub()
                For Each box As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                    If box IsNot form Then
                        caption = box.Text
                        box.Close()
                    End If
                Next
            End Sub
        closer.Start()
        button.PerformClick()
        closer.Dispose()
        Return caption
    End Function

    Private Sub StartSystem()
        form.Bt_SP.PerformClick()
        form.Bt_SS.PerformClick()
        WaitFor("システム通信正常", Function() form.Txb_SS.Text = "システム通信正常")
    End Sub

    <Fact>
    Public Sub 通信_opens_and_closes_the_port_and_reports_a_port_that_cannot_open()
        Show(False)
        Assert.Equal("COM21", form.ComboBox1.Text)
        Assert.Equal(25, form.ComboBox1.Items.Count)

        form.Bt_SP.PerformClick()
        Assert.True(form.SerialPort1.IsOpen)
        Assert.Equal(Color.Lime, form.Bt_SP.BackColor)

        ' A byte comes in while the UI thread is busy, then the port is closed from the UI thread.
        ' Closing waits for the port's DataReceived handler, so that handler must not wait for the
        ' UI thread; were it to, the program would freeze and the watchdog ends the run.
        Dim closed As New ManualResetEvent(False)
        Dim watchdog As New Thread(
            Sub()
                If closed.WaitOne(5000) Then Return
                Console.Error.WriteLine("通信 froze closing the port while a reply was being received")
                Environment.Exit(1)
            End Sub)
        watchdog.Start()
        Using board As New IO.FileStream("BOARD", IO.FileMode.Open, IO.FileAccess.Write, IO.FileShare.ReadWrite)
            board.Write({3}, 0, 1)
            board.Flush()
            Thread.Sleep(500)
            form.Bt_SP.PerformClick()
        End Using
        closed.Set()
        Assert.False(form.SerialPort1.IsOpen)
        Assert.Equal(pink, form.Bt_SP.BackColor)
        Assert.Equal("通信停止中", form.Txb_SS.Text)

        form.ComboBox1.SelectedIndex = 4
        Assert.Equal("通信ポートエラー", ClickBox(form.Bt_SP))
        Assert.False(form.SerialPort1.IsOpen)
        Assert.Equal(pink, form.Bt_SP.BackColor)
    End Sub

    <Fact>
    Public Sub システム_runs_with_the_board_answering_and_stops_clearing_the_outputs()
        Show(True)
        StartSystem()
        Assert.Equal(Color.Lime, form.Bt_SS.BackColor)
        Assert.Equal(Color.Blue, form.Txb_SS.ForeColor)
        form.Bt_oA.PerformClick()
        WaitFor("出力 A green", Function() form.Bt_oA.BackColor = Color.Lime)

        form.Bt_SS.PerformClick()
        Assert.Equal(pink, form.Bt_SS.BackColor)
        Assert.Equal("通信停止中", form.Txb_SS.Text)
        Assert.Equal(grey, form.Bt_oA.BackColor)
    End Sub

    <Fact>
    Public Sub 出力_buttons_follow_the_board_and_refuse_while_the_system_is_stopped()
        Show(True)
        ' Had the refused click toggled 出力 A, the first click below would turn it off again.
        Assert.Equal("エラー", ClickBox(form.Bt_oA))
        StartSystem()

        For Each output As Button In {form.Bt_oA, form.Bt_oB}
            output.PerformClick()
            WaitFor(output.Text & " green", Function() output.BackColor = Color.Lime)
            output.PerformClick()
            WaitFor(output.Text & " grey", Function() output.BackColor = grey)
        Next
    End Sub

    <Fact>
    Public Sub 入力_latches_and_blinks_until_リセット_while_it_reads_off()
        Show(True)
        StartSystem()
        line.SetInputs(4)
        WaitFor("入力 A red", Function() form.Bt_iA.BackColor = Color.Red)
        WaitFor("入力 A blinking grey", Function() form.Bt_iA.BackColor = grey)
        WaitFor("入力 A blinking red", Function() form.Bt_iA.BackColor = Color.Red)

        ' 入力 A off and 入力 B on: A stays latched, and リセット clears A but not B. Timer2 blinks
        ' both in step, so B is red too when A turns red.
        line.SetInputs(8)
        WaitFor("入力 B red", Function() form.Bt_iB.BackColor = Color.Red)
        WaitFor("入力 A still blinking", Function() form.Bt_iA.BackColor = grey)
        WaitFor("入力 A still blinking", Function() form.Bt_iA.BackColor = Color.Red)
        form.Bt_RS.PerformClick()
        Assert.Equal(grey, form.Bt_iA.BackColor)
        Assert.Equal(Color.Red, form.Bt_iB.BackColor)
        WaitFor("入力 B still blinking", Function() form.Bt_iB.BackColor = grey)
        WaitFor("入力 B still blinking", Function() form.Bt_iB.BackColor = Color.Red)
        Assert.Equal(grey, form.Bt_iA.BackColor)
    End Sub

    <Fact>
    Public Sub Link_status_turns_to_異常_when_the_board_stops_answering()
        Show(True)
        StartSystem()
        line.StopBoard()
        WaitFor("システム通信異常", Function() form.Txb_SS.Text = "システム通信異常")
        Assert.Equal(Color.Red, form.Txb_SS.ForeColor)
    End Sub
End Class
