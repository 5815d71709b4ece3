''' <summary>
''' What the main window does, run through Form1 under an X display with the USBXpress stand-in
''' (stubs/SiUSBXp) loaded; SIUSBXP_DEVICES says which devices are attached.
''' </summary>
<TestFixture>
Public Class Form1Tests

    ''' <summary>
    ''' Two VID:PID entries in the SIUSBXP_DEVICES format. The tests that open the device pass both
    ''' entries. OpenWithoutTheRFUARTDeviceChangesNothing passes only the first and expects opening
    ''' to fail.
    ''' </summary>
    Const RF_UART As String = "10C4:EA61,2156:c002"

    ''' <summary>
    ''' ShowForm sets this field and CloseForm clears it, so each test gets its own window.
    ''' </summary>
    Dim form As USBToRFUARTDemo.Form1

    ''' <summary>
    ''' Pumps the UI thread's messages, which the receive thread's Invoke needs, until done is true.
    ''' </summary>
    Private Shared Function WaitFor(ByVal done As Func(Of Boolean), Optional ByVal timeoutMs As Integer = 3000) As Boolean
        ' Polls every 5 ms. done is checked before the timeout, so a condition that is already
        ' true returns True at once; once more than timeoutMs has passed, it returns False.
        Dim watch As Stopwatch = Stopwatch.StartNew()
        Do Until done()
            If (watch.ElapsedMilliseconds > timeoutMs) Then
                Return False
            End If
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop
        Return True
    End Function

    Private Sub ShowForm(ByVal devices As String)
        ' Set before Form1 is built, so the device list is in place before any of its code runs.
        Environment.SetEnvironmentVariable("SIUSBXP_DEVICES", devices)
        form = New USBToRFUARTDemo.Form1()
        form.Show()
    End Sub

    Private Shared Function PrivateField(ByVal target As USBToRFUARTDemo.Form1, ByVal name As String) As Object
        ' The names passed here must match Form1's private instance fields; for an unknown name
        ' GetField returns Nothing and GetValue then throws.
        Return GetType(USBToRFUARTDemo.Form1).GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(target)
    End Function

    <SetUp>
    Public Sub ResetSettings()
        ' Saved defaults keep a test from seeing what an earlier test's form saved when it closed.
        USBToRFUARTDemo.My.MySettings.Default.TXT_SEND = ""
        USBToRFUARTDemo.My.MySettings.Default.TXT_TIME = "100"
        USBToRFUARTDemo.My.MySettings.Default.CHK_AUTOSEND = False
        USBToRFUARTDemo.My.MySettings.Default.CHK_SENDNEWLINE = False
        USBToRFUARTDemo.My.MySettings.Default.Save()
    End Sub

    <TearDown>
    Public Sub CloseForm()
        ' Some tests close the form themselves, so only a form that is not yet disposed is closed
        ' here.
        If (form IsNot Nothing AndAlso Not form.IsDisposed) Then
            form.Close()
        End If
        form = Nothing
        ' Cleared so later tests write each text whole.
        Environment.SetEnvironmentVariable("SIUSBXP_WRITE_LIMIT", Nothing)
    End Sub

    <Test>
    Public Sub StartShowsTheMainWindow()
        Dim title As String = Nothing
        Dim hasArt As Boolean = False
        ' Runs on the message loop that the entry point starts. It polls every 200 ms for the
        ' first open form, reads its title and images, then closes it so the entry point returns.
        Dim watcher As New Timer With {.Interval = 200}
        AddHandler watcher.Tick,
            Sub()
                If (Application.OpenForms.Count > 0) Then
                    watcher.Stop()
                    Dim main As USBToRFUARTDemo.Form1 = CType(Application.OpenForms(0), USBToRFUARTDemo.Form1)
                    title = main.Text
                    hasArt = main.PictureBox2.Image IsNot Nothing AndAlso main.lblOpen.Image IsNot Nothing
                    main.Close()
                End If
            End Sub
        watcher.Start()

        ' Blocks until the main window closes; it is passed an empty argument array.
        GetType(USBToRFUARTDemo.Form1).Assembly.EntryPoint.Invoke(Nothing, New Object() {New String() {}})

        Assert.AreEqual("RALNOVEX USB To RFUART Demo(Build: V1.0.0.0)", title)
        Assert.IsTrue(hasArt)
    End Sub

    <Test>
    Public Sub OpenAndCloseTheRFUARTDevice()
        ShowForm(RF_UART)
        form.btOpen.PerformClick()
        Assert.AreEqual("Close Device", form.btOpen.Text)
        ' The asserts tie ImageIndex 1 to the open state and 0 to the closed state.
        Assert.AreEqual(1, form.lblOpen.ImageIndex)

        ' Auto-send is on while the device is open, so closing must also stop Timer1.
        form.chkAutoSend.Checked = True
        form.btOpen.PerformClick()
        Assert.AreEqual("Open Device", form.btOpen.Text)
        Assert.AreEqual(0, form.lblOpen.ImageIndex)
        Assert.IsFalse(form.Timer1.Enabled)
    End Sub

    <Test>
    Public Sub OpenWithoutTheRFUARTDeviceChangesNothing()
        ShowForm("10C4:EA61")
        form.btOpen.PerformClick()
        Assert.AreEqual("Open Device", form.btOpen.Text)
        Assert.AreEqual(0, form.lblOpen.ImageIndex)
    End Sub

    <Test>
    Public Sub SentTextComesBackWithNewLineAndIsCounted()
        ShowForm(RF_UART)
        form.btOpen.PerformClick()
        ' "hello" is 5 characters plus vbCrLf's 2, which gives 7 characters each way.
        form.chkSendNewLine.Checked = True
        form.tbSend.Text = "hello"
        form.btSend.PerformClick()

        Assert.IsTrue(WaitFor(Function() form.tbRecv.Text = "hello" & vbCrLf), form.tbRecv.Text)
        Assert.AreEqual("S: 7", form.tsslSend.Text)
        Assert.AreEqual("R: 7", form.tsslRecv.Text)

        ' A device that takes 3 bytes a write gets the rest of the text, not its start again.
        Environment.SetEnvironmentVariable("SIUSBXP_WRITE_LIMIT", "3")
        ' Seven bytes at 3 per write take writes of 3, 3 and 1. The echo is the same text only if
        ' each write starts where the last one stopped, and the send count goes from 7 to 14.
        form.btSend.PerformClick()
        Assert.IsTrue(WaitFor(Function() form.tbRecv.Text = "hello" & vbCrLf & "hello" & vbCrLf), form.tbRecv.Text)
        Assert.AreEqual("S: 14", form.tsslSend.Text)
    End Sub

    <Test>
    Public Sub SendPastTheWriteLimitStopsWithNothingSent()
        ShowForm(RF_UART)
        form.btOpen.PerformClick()
        ' One byte over the write limit; the send count must stay at 0.
        form.tbSend.Text = New String("x"c, SiUSBXp.SI_MAX_WRITE_SIZE + 1)
        form.btSend.PerformClick()

        Assert.AreEqual("S: 0", form.tsslSend.Text)
    End Sub

    <Test>
    Public Sub ReceiveBoxIsEmptiedPast8192Characters()
        ShowForm(RF_UART)
        form.btOpen.PerformClick()
        form.tbSend.Text = "ab"

        ' The first 2-byte echo gives 8194 characters and does not empty the box. The second echo
        ' arrives while the box holds more than 8192, so only "ab" is left.
        form.tbRecv.Text = New String("x"c, 8192)
        form.btSend.PerformClick()
        Assert.IsTrue(WaitFor(Function() form.tbRecv.Text.Length = 8194))

        form.btSend.PerformClick()
        Assert.IsTrue(WaitFor(Function() form.tbRecv.Text = "ab"), form.tbRecv.Text.Length.ToString())
    End Sub

    <Test>
    Public Sub ClearEmptiesTheBoxAndTheCounts()
        ShowForm(RF_UART)
        form.btOpen.PerformClick()
        form.tbSend.Text = "abc"
        form.btSend.PerformClick()
        ' Waiting for the echo first keeps a late echo from refilling the box after Clear.
        Assert.IsTrue(WaitFor(Function() form.tsslRecv.Text = "R: 3"))

        form.btClear.PerformClick()
        Assert.AreEqual("", form.tbRecv.Text)
        Assert.AreEqual("S: 0", form.tsslSend.Text)
        Assert.AreEqual("R: 0", form.tsslRecv.Text)

        ' The counts start again from zero after Clear, so one more send of 3 gives 3 each way.
        form.btSend.PerformClick()
        Assert.IsTrue(WaitFor(Function() form.tsslRecv.Text = "R: 3"))
        Assert.AreEqual("S: 3", form.tsslSend.Text)
    End Sub

    <Test>
    Public Sub AutoSendClicksSendOnlyWhileTheDeviceIsOpen()
        ShowForm(RF_UART)
        Dim clicks As Integer = 0
        ' Counts every click, whether it comes from PerformClick or from the auto-send timer.
        AddHandler form.btSend.Click, Sub() clicks += 1
        form.btOpen.PerformClick()
        form.tbSend.Text = "a"
        ' A 20 ms interval makes three ticks come well inside WaitFor's 3 s limit.
        form.tbInterval.Text = "20"
        form.chkAutoSend.Checked = True
        Assert.IsTrue(WaitFor(Function() clicks >= 3))

        form.btOpen.PerformClick()
        ' Turning auto-send off and on again with the device closed must not restart the clicks.
        form.chkAutoSend.Checked = False
        form.chkAutoSend.Checked = True
        clicks = 0
        ' The condition is always false, so this just pumps messages for 200 ms to give the timer
        ' time to tick; the False result is ignored.
        WaitFor(Function() False, 200)
        Assert.AreEqual(0, clicks)
    End Sub

    <Test>
    Public Sub SettingsSavedOnCloseComeBackOnTheNextLoad()
        ' No device is needed to save and load settings.
        ShowForm("")
        form.tbSend.Text = "saved text"
        form.tbInterval.Text = "250"
        form.chkSendNewLine.Checked = True
        form.chkAutoSend.Checked = True
        form.Close()

        ' These in-memory values are thrown away by Reload, so the asserts pass only if Close
        ' saved the form's values.
        USBToRFUARTDemo.My.MySettings.Default.TXT_SEND = "unsaved"
        USBToRFUARTDemo.My.MySettings.Default.TXT_TIME = "999"
        USBToRFUARTDemo.My.MySettings.Default.CHK_SENDNEWLINE = False
        USBToRFUARTDemo.My.MySettings.Default.CHK_AUTOSEND = False
        ' A new start reads the saved values afresh; Mono's Reload refreshes no bound control.
        USBToRFUARTDemo.My.MySettings.Default.Reload()

        ShowForm("")
        Assert.AreEqual("saved text", form.tbSend.Text)
        Assert.AreEqual("250", form.tbInterval.Text)
        Assert.IsTrue(form.chkSendNewLine.Checked)
        Assert.IsTrue(form.chkAutoSend.Checked)
    End Sub

    <Test>
    Public Sub ExitWithTheDeviceOpenEndsTheReceiveThreadAndClosesTheDevice()
        ShowForm(RF_UART)
        form.btOpen.PerformClick()
        form.tbInterval.Text = "20"
        form.chkAutoSend.Checked = True
        ' Both values are read before Close, while the form still exists.
        Dim receiveThread As Threading.Thread = CType(PrivateField(form, "g_ReceiveThread"), Threading.Thread)
        Dim handle As Integer = CInt(PrivateField(form, "g_DeviceHandle"))

        form.Close()

        Assert.IsTrue(form.IsDisposed)
        Assert.IsFalse(form.Timer1.Enabled)
        Assert.AreEqual(Threading.ThreadState.Stopped, receiveThread.ThreadState)
        ' After the device is closed, its old handle is answered with SI_INVALID_HANDLE.
        Assert.AreEqual(SiUSBXp.SI_INVALID_HANDLE, SiUSBXp.SI_CheckRXQueue(handle, 0, 0))
    End Sub
End Class
