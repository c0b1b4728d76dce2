' Drives a device over a serial port with a timed polling exchange. While the system runs, Timer1
' sends a four-byte frame every 70 ms built from the output bits in CN1 and CN2, and raises RTS
' until as many bytes have been received as were sent. Bytes received after that pass through a
' small state machine that waits for 0x03 and takes the next three bytes as status. Those bytes
' are split into the bit arrays tCN1 to tCN3, which set the output button colours and latch input
' alarms until reset. Timer3 checks whether any status byte arrived and shows the link state.
Imports System.IO.Ports

Public Class Form1
    ''' <summary>
    ''' Output bits sent to the device, with index 0 as the least significant bit; the click
    ''' handlers toggle CN1(2) and CN1(3).
    ''' </summary>
    Dim CN1(7) As Byte
    Dim CN2(7) As Byte
    ''' <summary>
    ''' Bits decoded from the three received status bytes, with index 0 as the least significant bit
    ''' of each byte.
    ''' </summary>
    Dim tCN1(7) As Byte
    Dim tCN2(7) As Byte
    Dim tCN3(7) As Byte
    ''' <summary>
    ''' Latch flags for input bits: set to "Y" once tCN3 reports 1, and kept until リセット sees the bit
    ''' back at 0.
    ''' </summary>
    Dim tCN3_Fa(7) As String
    Dim tCN3_Fb(7) As String
    ''' <summary>
    ''' The three bytes that follow a 0x03 in the received stream.
    ''' </summary>
    Dim Data_b(2) As Byte
    Dim ADD As String
    ''' <summary>
    ''' "Y" while RxData is still counting back the bytes just written; those bytes are not parsed
    ''' as status.
    ''' </summary>
    Dim RTS_F As String
    Dim Bt_SS_F As String
    ''' <summary>
    ''' Parser state: "a", "b" or "c" names the status byte expected next; "N" or unset means
    ''' waiting for 0x03.
    ''' </summary>
    Dim Rxa_F As String
    Dim RTS_C(1) As Byte    ' (0):送信指定データ数, (1):loop Counter値
    ''' <summary>
    ''' Blink phase flipped on each Timer2 tick.
    ''' </summary>
    Dim TMR2a_F As Byte
    ''' <summary>
    ''' Set to 1 by any parsed byte, then checked and cleared every 20 Timer3 ticks, which TMR3a_C
    ''' counts.
    ''' </summary>
    Dim TMR3a_F As Byte
    Dim TMR3a_C As Byte

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With ComboBox1
            .Items.Add("COM1")
            .Items.Add("COM2")
            .Items.Add("COM3")
            .Items.Add("COM4")
            .Items.Add("COM5")
            .Items.Add("COM6")
            .Items.Add("COM7")
            .Items.Add("COM8")
            .Items.Add("COM9")
            .Items.Add("COM10")
            .Items.Add("COM11")
            .Items.Add("COM12")
            .Items.Add("COM13")
            .Items.Add("COM14")
            .Items.Add("COM15")
            .Items.Add("COM16")
            .Items.Add("COM17")
            .Items.Add("COM18")
            .Items.Add("COM19")
            .Items.Add("COM20")
            .Items.Add("COM21")
            .Items.Add("COM22")
            .Items.Add("COM23")
            .Items.Add("COM24")
            .Items.Add("COM25")
            .DropDownStyle = ComboBoxStyle.DropDownList
            ' Index 20 selects "COM21" as the default port.
            .SelectedIndex = 20
        End With

        ' Pink marks stopped or closed, and lime marks running or open.
        Bt_SP.BackColor = Color.FromArgb(255, 192, 192)
        Bt_SS.BackColor = Color.FromArgb(255, 192, 192)
        RTS_F = "N"
        Bt_SS_F = "N"
        TMR2a_F = 0
        For L01 As Byte = 0 To 7 Step 1      ' eBus変数クリア
            CN1(L01) = 0
            CN2(L01) = 0
            tCN1(L01) = 0
            tCN2(L01) = 0
            tCN3(L01) = 0
        Next L01
    End Sub

    Private Sub Bt_SP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_SP.Click
        ' PortName can only be set while the port is closed, so the settings are applied on this
        ' branch only.
        If SerialPort1.IsOpen = False Then      ' 開いていないことの確認
            SerialPort1.PortName = ComboBox1.Text
            SerialPort1.BaudRate = 9600
            SerialPort1.Parity = Parity.None

            ' The button turns lime before Open and goes back to pink in the Catch if Open fails,
            ' for example when the chosen COM port does not exist.
            Bt_SP.BackColor = Color.Lime
            Bt_SP.ForeColor = Color.Black
            Try
                SerialPort1.Open()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "通信ポートエラー")
                Bt_SP.BackColor = Color.FromArgb(255, 192, 192)
                Bt_SP.ForeColor = Color.Black
            End Try
        ElseIf SerialPort1.IsOpen = True Then
            Bt_SP.BackColor = Color.FromArgb(255, 192, 192)
            Bt_SP.ForeColor = Color.Black

            Txb_SS.ForeColor = Color.Red
            Txb_SS.Text = "通信停止中"

            システム停止()

            ' The timers are already stopped at this point, so Timer1 cannot write to the port
            ' while it is closing.
            Try
                SerialPort1.Close()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "通信ポートエラー")
            End Try
        End If
    End Sub


    Private Sub Bt_SS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_SS.Click
        ' Bt_SS_F is the running flag, and the same button both starts and stops the system.
        If Bt_SS_F = "N" Then
            システム運用()
        Else
            システム停止()
        End If

    End Sub

    Private Sub システム運用()
        Bt_SS.BackColor = Color.Lime
        Bt_SS_F = "Y"

        ' Timer3 runs at 20 ms, so its 20-tick check window is about 400 ms.
        Timer1.Interval = 70    ' 70mS
        Timer1.Enabled = True

        Timer3.Interval = 20    ' 20mS
        Timer3.Enabled = True
    End Sub


    Private Sub システム停止()
        Bt_SS.BackColor = Color.FromArgb(255, 192, 192)
        Bt_SS_F = "N"

        Timer1.Enabled = False
        Timer3.Enabled = False

        Txb_SS.ForeColor = Color.Red
        Txb_SS.Text = "通信停止中"

        For L01 As Byte = 0 To 7 Step 1      ' eBus変数クリア
            CN1(L01) = 0
            CN2(L01) = 0
            tCN1(L01) = 0
            tCN2(L01) = 0
            tCN3(L01) = 0
        Next L01
        ' With tCN3 cleared first, リセット clears every latched input.
        リセット()
        ' The output buttons are greyed here directly, because 処理b runs only when a new status
        ' frame arrives.
        Bt_oA.BackColor = Color.FromArgb(224, 224, 224)
        Bt_oB.BackColor = Color.FromArgb(224, 224, 224)
    End Sub


    Private Sub Bt_oA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_oA.Click
        If Bt_SS_F = "Y" Then
            ' Toggling changes only the bit sent on the next Timer1 tick; the button colour
            ' changes when the device reports the bit back through tCN1(2) in 処理b.
            If CN1(2) = 0 Then
                CN1(2) = 1
            Else
                CN1(2) = 0
            End If
        Else
            MsgBox("システム停止中", MsgBoxStyle.OkOnly, "エラー")
        End If
    End Sub

    Private Sub Bt_oB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_oB.Click
        If Bt_SS_F = "Y" Then
            If CN1(3) = 0 Then
                CN1(3) = 1
            Else
                CN1(3) = 0
            End If
        Else
            MsgBox("システム停止中", MsgBoxStyle.OkOnly, "エラー")
        End If

    End Sub

    Private Sub データ送信1()
        ' RTS stays raised through the write and is dropped in RxData once RTS_C(0) bytes have
        ' been received.
        SerialPort1.RtsEnable = True    ' RTS ON
        RTS_F = "Y"
        RTS_C(1) = 0

        Dim sData1 As String
        Dim tData1 As Byte
        ' Each CN entry, 0 or 1, becomes one character, most significant bit first, and the string
        ' is parsed as base 2. Example: CN1(2)=1 and CN1(3)=1 give "00001100", which is 12.
        sData1 = CN1(7) & CN1(6) & CN1(5) & CN1(4) & CN1(3) & CN1(2) & CN1(1) & CN1(0)
        tData1 = Convert.ToUInt32(sData1, 2)

        Dim sData2 As String
        Dim tData2 As Byte
        sData2 = CN2(7) & CN2(6) & CN2(5) & CN2(4) & CN2(3) & CN2(2) & CN2(1) & CN2(0)
        tData2 = Convert.ToUInt32(sData2, 2)

        ADD = "a"                               ' デバイスのアドレス
        Dim adA As Byte
        adA = Asc(ADD)

        Dim w_buff As Byte()    ' センダー受け渡しデータ変数

        Try
            SerialPort1.Parity = Parity.None
            ' The frame is 2, the address code, then the two output bytes; its length of 4 is the
            ' count RxData waits for.
            w_buff = {2, adA, tData1, tData2}       ' センダー受け渡しデータ変数にコマンドをセット
            RTS_C(0) = w_buff.Length    ' 送信指定データ数
            SerialPort1.Write(w_buff, 0, w_buff.Length)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub SerialPort1_DataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles SerialPort1.DataReceived
        Dim d As New MyDelegate(AddressOf RxData)
        Dim Count As Integer
        ' Everything available is read in one call, and each byte is then handed to RxData
        ' separately.
        Count = SerialPort1.BytesToRead
        Dim Buff(Count - 1) As Byte
        Try
            SerialPort1.Read(Buff, 0, Count)
            For i As Integer = 0 To Buff.Length - 1 Step 1
                ' DataReceived runs off the UI thread. BeginInvoke queues each byte, in order, for
                ' RxData on the UI thread, where the timers and click handlers also run, so the
                ' parser state is used from one thread. It does not wait for the UI thread, which
                ' may be closing the port and waiting for this handler to end.
                BeginInvoke(d, Buff(i))
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Takes an Integer, so each Byte is widened when passed through BeginInvoke.
    ''' </summary>
    Public Delegate Sub MyDelegate(ByVal intData As Integer)

    Private Sub RxData(ByVal ivalue As Integer)
        Dim MsgBuf As Byte

        MsgBuf = ivalue

        ' While RTS_F is "Y", a received byte only advances the counter. With four bytes sent, the
        ' fourth received byte drops RTS and parsing resumes from the fifth.
        If RTS_F = "Y" Then
            RTS_C(1) = RTS_C(1) + 1
            If RTS_C(0) = RTS_C(1) Then
                RTS_F = "N"
                SerialPort1.RtsEnable = False
            End If
        Else
            ' Any byte outside the counted ones marks activity for Timer3, whether or not it
            ' belongs to a frame.
            TMR3a_F = 1
            ' The states step through a, b and c to collect Data_b(0) to Data_b(2). After the
            ' third byte, 処理a decodes the bytes and 処理b updates the screen.
            If Rxa_F = "a" Then
                Rxa_F = "b"
                Data_b(0) = MsgBuf
            ElseIf Rxa_F = "b" Then
                Rxa_F = "c"
                Data_b(1) = MsgBuf
            ElseIf Rxa_F = "c" Then
                Rxa_F = "N"
                Data_b(2) = MsgBuf
                処理a()
                処理b()
            End If

            ' This check runs after the state step, so any 0x03, even in a status position, starts
            ' a new frame and the next byte becomes Data_b(0). Before the first 0x03, Rxa_F is
            ' unset and bytes are ignored.
            If MsgBuf = &H3 Then
                Rxa_F = "a"
            End If
        End If

    End Sub


    Private Sub 処理a()
        Dim sBuf(2) As String

        ' Converting to base 2 drops leading zeros, and PadLeft restores eight digits so character
        ' 7 is bit 0. Example: 12 gives "1100", padded to "00001100", so tCN1(2) and tCN1(3) are
        ' 1.
        sBuf(0) = Convert.ToString(Data_b(0), 2)
        sBuf(1) = Convert.ToString(Data_b(1), 2)
        sBuf(2) = Convert.ToString(Data_b(2), 2)

        sBuf(0) = sBuf(0).PadLeft(8, "0")
        sBuf(1) = sBuf(1).PadLeft(8, "0")
        sBuf(2) = sBuf(2).PadLeft(8, "0")

        ' Each one-character "0" or "1" is converted implicitly to a Byte.
        tCN1(0) = sBuf(0).Substring(7, 1)
        tCN1(1) = sBuf(0).Substring(6, 1)
        tCN1(2) = sBuf(0).Substring(5, 1)
        tCN1(3) = sBuf(0).Substring(4, 1)
        tCN1(4) = sBuf(0).Substring(3, 1)
        tCN1(5) = sBuf(0).Substring(2, 1)
        tCN1(6) = sBuf(0).Substring(1, 1)
        tCN1(7) = sBuf(0).Substring(0, 1)

        tCN2(0) = sBuf(1).Substring(7, 1)
        tCN2(1) = sBuf(1).Substring(6, 1)
        tCN2(2) = sBuf(1).Substring(5, 1)
        tCN2(3) = sBuf(1).Substring(4, 1)
        tCN2(4) = sBuf(1).Substring(3, 1)
        tCN2(5) = sBuf(1).Substring(2, 1)
        tCN2(6) = sBuf(1).Substring(1, 1)
        tCN2(7) = sBuf(1).Substring(0, 1)

        tCN3(0) = sBuf(2).Substring(7, 1)
        tCN3(1) = sBuf(2).Substring(6, 1)
        tCN3(2) = sBuf(2).Substring(5, 1)
        tCN3(3) = sBuf(2).Substring(4, 1)
        tCN3(4) = sBuf(2).Substring(3, 1)
        tCN3(5) = sBuf(2).Substring(2, 1)
        tCN3(6) = sBuf(2).Substring(1, 1)
        tCN3(7) = sBuf(2).Substring(0, 1)

    End Sub

    Private Sub 処理b()
        ' The output buttons mirror the bit the device reports, not the CN1 bit the user set.
        If tCN1(2) = 1 Then
            Bt_oA.BackColor = Color.Lime
        ElseIf tCN1(2) = 0 Then
            Bt_oA.BackColor = Color.FromArgb(224, 224, 224)
        End If
        If tCN1(3) = 1 Then
            Bt_oB.BackColor = Color.Lime
        ElseIf tCN1(3) = 0 Then
            Bt_oB.BackColor = Color.FromArgb(224, 224, 224)
        End If

        ' Once tCN3_Fa is "Y", the bit is no longer checked, so the button stays marked after the
        ' input returns to 0.
        If tCN3_Fa(2) = "Y" Then
        Else
            If tCN3(2) = 1 Then
                tCN3_Fa(2) = "Y"
                Bt_iA.BackColor = Color.Red
            ElseIf tCN3(2) = 0 Then
            End If
        End If
        If tCN3_Fa(3) = "Y" Then
        Else
            If tCN3(3) = 1 Then
                tCN3_Fa(3) = "Y"
                Bt_iB.BackColor = Color.Red
            ElseIf tCN3(3) = 0 Then
            End If
        End If
    End Sub

    Private Sub リセット()
        ' Only inputs now reporting 0 are cleared; an input still at 1 stays latched after reset.
        If tCN3(2) = 0 Then
            tCN3_Fa(2) = "N"
            Bt_iA.BackColor = Color.FromArgb(224, 224, 224)
        End If
        If tCN3(3) = 0 Then
            tCN3_Fa(3) = "N"
            Bt_iB.BackColor = Color.FromArgb(224, 224, 224)
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        処理a()
    End Sub

    Private Sub Bt_RS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_RS.Click
        リセット()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        データ送信1()
    End Sub

    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        ' Latched inputs alternate between red and grey on each tick, and unlatched inputs are
        ' left alone.
        If TMR2a_F = 1 Then
            TMR2a_F = 0
            If tCN3_Fa(2) = "Y" Then
                Bt_iA.BackColor = Color.Red
            End If
            If tCN3_Fa(3) = "Y" Then
                Bt_iB.BackColor = Color.Red
            End If
        ElseIf TMR2a_F = 0 Then
            TMR2a_F = 1
            If tCN3_Fa(2) = "Y" Then
                Bt_iA.BackColor = Color.FromArgb(224, 224, 224)
            End If
            If tCN3_Fa(3) = "Y" Then
                Bt_iB.BackColor = Color.FromArgb(224, 224, 224)
            End If
        End If
    End Sub

    Private Sub Timer3_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer3.Tick
        ' After the 20th tick, the result for the window is shown, and both the counter and the
        ' flag start over.
        TMR3a_C = TMR3a_C + 1
        If TMR3a_C = 20 Then
            ' A value of 0 means no uncounted byte arrived during the window.
            If TMR3a_F = 1 Then
                Txb_SS.ForeColor = Color.Blue
                Txb_SS.Text = "システム通信正常"
            Else
                TMR3a_F = 0
                Txb_SS.ForeColor = Color.Red
                Txb_SS.Text = "システム通信異常"
            End If

            TMR3a_C = 0
            TMR3a_F = 0
        End If
    End Sub

End Class
