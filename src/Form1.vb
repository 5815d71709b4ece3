''' <summary>
''' A form that finds a USB device through SiUSBXp by matching its VID and PID strings, opens it,
''' sends text typed by the user and shows the bytes it receives. A background thread started at
''' load waits on evtRecvStart, then polls the receive queue and reads up to RECV_BUFF_LEN bytes at
''' a time under g_DeviceLock, handing the text to the UI thread. Opening the device sets the event,
''' closing it resets the event and closes the handle under the same lock, and form closing sets
''' g_ExitFlag and wakes the thread so it can end. A timer can click Send repeatedly while the
''' device is open, and running byte counts for both directions appear in status labels.
''' </summary>
Public Class Form1

    Const DEVICE_VID As String = "2156"
    Const DEVICE_PID As String = "C002"
    Const RECV_BUFF_LEN As Integer = 1024

    Dim g_DeviceOpened As Boolean = False
    Dim g_DeviceHandle As Integer = 0
    Dim g_ReceiveThread As Threading.Thread
    Dim g_ExitFlag As Boolean = False
    ''' <summary>
    ''' Starts unset, so the receive thread blocks from load until a device is opened; it is set on
    ''' open or exit and reset on close.
    ''' </summary>
    Dim evtRecvStart As New Threading.ManualResetEvent(False)
    ''' <summary>
    ''' Serializes the receive thread's queue check and read with SI_Close on the UI thread.
    ''' </summary>
    Dim g_DeviceLock As New Object

    Dim iAccBytesSent As Integer = 0
    Dim iAccBytesRcvd As Integer = 0

    Dim arrayRecvBuffer(RECV_BUFF_LEN) As Byte

    '-----------------------------------------------------------------------
    'Functions
    '-----------------------------------------------------------------------

    Private Function SearchDeviceIndex() As Integer

        Dim iDevNum As Integer = 0
        Dim iRetCode As Integer
        Dim strVid(4) As Byte
        Dim strPid(4) As Byte
        Dim sTmpVid As String = ""
        Dim sTmpPid As String = ""

        ' Returns the index of the first device whose VID and PID, taken as the first four bytes
        ' in the default encoding, equal the constants, or -1 if the count call fails or nothing
        ' matches.
        iRetCode = SiUSBXp.SI_GetNumDevices(iDevNum)

        If (iRetCode = SiUSBXp.SI_SUCCESS) Then
            For i As Integer = 0 To iDevNum - 1
                SiUSBXp.SI_GetProductString(i, strVid(0), SiUSBXp.SI_RETURN_VID)
                SiUSBXp.SI_GetProductString(i, strPid(0), SiUSBXp.SI_RETURN_PID)
                sTmpVid = System.Text.Encoding.Default.GetString(strVid, 0, 4)
                sTmpPid = System.Text.Encoding.Default.GetString(strPid, 0, 4)
                ' ToUpper lets a lowercase reply such as "c002" still match.
                If ((sTmpVid.ToUpper = DEVICE_VID) AndAlso (sTmpPid.ToUpper = DEVICE_PID)) Then
                    Return i
                End If
            Next
        End If

        Return -1
    End Function

    Private Sub OpenDevice()

        Dim DevIdx As Integer = SearchDeviceIndex()

        If (DevIdx >= 0) Then
            If (SiUSBXp.SI_Open(DevIdx, g_DeviceHandle) = SiUSBXp.SI_SUCCESS) Then
                g_DeviceOpened = True
                btOpen.Text = "Close Device"
                lblOpen.ImageIndex = 1
                ' Waking the receive thread only after the handle is valid means it never polls an
                ' unopened handle.
                evtRecvStart.Set()
            End If
        End If

    End Sub

    Private Sub btOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOpen.Click

        If (Not g_DeviceOpened) Then
            OpenDevice()
        Else
            ' Stopping the timer and clearing g_DeviceOpened first keeps auto-send ticks and the
            ' receive loop from using the handle that is about to close.
            Timer1.Stop()
            g_DeviceOpened = False
            ' The receive thread blocks at WaitOne on its next pass instead of polling a closed
            ' handle, and g_DeviceLock waits for a call it is making now.
            evtRecvStart.Reset()
            SyncLock g_DeviceLock
                If (g_DeviceHandle <> 0) Then
                    SiUSBXp.SI_Close(g_DeviceHandle)
                    g_DeviceHandle = 0
                End If
            End SyncLock
            btOpen.Text = "Open Device"
            lblOpen.ImageIndex = 0
        End If

    End Sub

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        My.Settings.Save()
        Timer1.Stop()
        ' CloseDevice waits for the receive thread, so the timer is stopped before it to avoid a
        ' send during shutdown.
        CloseDevice()
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = Me.Text & "(Build: V" & My.Application.Info.Version.ToString & ")"
        My.Settings.Reload()
        g_ReceiveThread = New Threading.Thread(AddressOf ReceiveProc)
        g_ReceiveThread.Start()
    End Sub

    Private Function WriteToDevice(ByVal arrayBuff() As Byte, ByVal Offset As Integer, ByVal Length As Integer)

        Dim RealTransLen As Integer = 0

        ' Sets 500 ms read and write timeouts, so a stalled write returns with RealTransLen
        ' holding whatever was sent.
        SiUSBXp.SI_SetTimeouts(500, 500)

        SiUSBXp.SI_Write(g_DeviceHandle, arrayBuff(Offset), Length, RealTransLen, 0)

        Return RealTransLen
    End Function

    Private Sub btSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSend.Click

        Dim strSend As String = tbSend.Text
        If (chkSendNewLine.Checked) Then
            strSend = strSend & vbCrLf
        End If

        Dim SendByteBuff() As Byte = System.Text.Encoding.Default.GetBytes(strSend)
        Dim Length As Integer = SendByteBuff.Length
        Dim SentTotalLen As Integer = 0
        Dim RealTransLen As Integer = 0

        ' Each pass resends the remainder from offset SentTotalLen; for 10 bytes with a first
        ' write of 6, the next write sends 4 bytes from offset 6. Empty text without a newline
        ' gives Length 0, so no write happens.
        Do While (SentTotalLen < Length)
            RealTransLen = WriteToDevice(SendByteBuff, SentTotalLen, Length - SentTotalLen)
            SentTotalLen = SentTotalLen + RealTransLen

            iAccBytesSent = iAccBytesSent + RealTransLen
            tsslSend.Text = "S: " & iAccBytesSent.ToString

            ' A write that moves no bytes ends the loop instead of retrying forever.
            If (RealTransLen <= 0) Then
                Exit Do
            End If
        Loop

    End Sub

    Private Sub CloseDevice()
        g_ExitFlag = True
        evtRecvStart.Set()

        ' Gives the thread 1000 ms to stop before Abort; DoEvents keeps pumping messages so a
        ' pending Invoke from DisplayRecvText can finish rather than block the thread that is
        ' being waited on.
        Dim dwDeadline As Long = My.Computer.Clock.TickCount + 1000

        While (g_ReceiveThread.ThreadState <> System.Threading.ThreadState.Stopped)
            If (My.Computer.Clock.TickCount >= dwDeadline) Then
                g_ReceiveThread.Abort()
            End If
            Application.DoEvents()
        End While

        ' The handle is nonzero only if the device was not already closed with the button, which
        ' sets it to 0.
        If (g_DeviceHandle <> 0) Then
            SiUSBXp.SI_Close(g_DeviceHandle)
        End If
    End Sub

    Delegate Sub dlDisplayRecvText(ByVal arrayBuff() As Byte, ByVal Length As Integer)

    Private Sub DisplayRecvText(ByVal arrayBuff() As Byte, ByVal Length As Integer)

        ' Invoke runs this method again on the UI thread and blocks the caller until it returns,
        ' so arrayRecvBuffer is decoded before the next read overwrites it.
        If (tbRecv.InvokeRequired) Then
            Dim dlDispRecvText As New dlDisplayRecvText(AddressOf DisplayRecvText)
            Me.Invoke(dlDispRecvText, arrayBuff, Length)
        Else
            Dim sTmpAppend As String = System.Text.Encoding.Default.GetString(arrayBuff, 0, Length)
            ' Once the box passes 8192 characters it is emptied before appending, which bounds it
            ' to about that size plus one chunk.
            If (tbRecv.Text.Length > 8192) Then
                tbRecv.Text = ""
            End If
            tbRecv.Text = tbRecv.Text & sTmpAppend
            tbRecv.SelectionStart = tbRecv.Text.Length
            tbRecv.ScrollToCaret()

            iAccBytesRcvd = iAccBytesRcvd + Length
            tsslRecv.Text = "R: " & iAccBytesRcvd.ToString
        End If

    End Sub

    Private Sub ReceiveProc()

        Dim wTotalLen, wRealRecvLen As Integer
        Dim iOverrun As Integer
        Dim iRetCode As Integer

        While (Not g_ExitFlag)

            evtRecvStart.WaitOne()

            ' CloseDevice sets the event only to wake this thread, so the flag is checked again
            ' right after waking.
            If (g_ExitFlag) Then
                Exit Sub
            End If

            If (g_DeviceOpened) Then

                wTotalLen = 0

                SyncLock g_DeviceLock
                    SiUSBXp.SI_CheckRXQueue(g_DeviceHandle, wTotalLen, iOverrun)
                End SyncLock

                If (wTotalLen > 0) Then

                    ' Caps a read at the buffer size; with 3000 bytes queued, 1024 are read now
                    ' and the rest on later passes.
                    wTotalLen = IIf((wTotalLen > RECV_BUFF_LEN), RECV_BUFF_LEN, wTotalLen)
                    wRealRecvLen = 0

                    SiUSBXp.SI_SetTimeouts(500, 500)

                    SyncLock g_DeviceLock
                        iRetCode = SiUSBXp.SI_Read(g_DeviceHandle, arrayRecvBuffer(0), wTotalLen, wRealRecvLen, 0)
                    End SyncLock

                    If (iRetCode = SiUSBXp.SI_SUCCESS) Then
                        If (wRealRecvLen > 0) Then
                            DisplayRecvText(arrayRecvBuffer, wRealRecvLen)
                        End If
                    End If
                Else
                    ' An empty queue costs a 1 ms sleep rather than a busy spin.
                    System.Threading.Thread.Sleep(1)
                End If
            End If
        End While

    End Sub

    Private Sub btClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btClear.Click
        tbRecv.Text = ""
        iAccBytesRcvd = 0
        iAccBytesSent = 0
        tsslRecv.Text = "R: 0"
        tsslSend.Text = "S: 0"
    End Sub

    '打开官网
    Private Sub LinkToWebSite()
        ' Process.Start hands the label's text to the shell, which opens it with its default
        ' handler.
        Process.Start(tsslLink.Text)
    End Sub

    Private Sub PictureBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
        LinkToWebSite()
    End Sub
    Private Sub ToolStripStatusLabel3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsslLink.Click
        LinkToWebSite()
    End Sub

    '运行自动发送
    Private Sub chkAutoSend_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutoSend.CheckedChanged

        If (chkAutoSend.Checked) Then
            ' The timer is stopped before the interval changes so the new period counts from now;
            ' CInt raises an exception if the interval text is not numeric.
            If (Timer1.Enabled) Then
                Timer1.Enabled = False
            End If
            Timer1.Interval = CInt(tbInterval.Text)
            Timer1.Enabled = True
        Else
            If (Timer1.Enabled) Then
                Timer1.Enabled = False
            End If
        End If

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If (g_DeviceOpened) Then
            ' PerformClick reuses the full send path, including the newline option and the
            ' sent-byte counter.
            btSend.PerformClick()
        End If
    End Sub
End Class
