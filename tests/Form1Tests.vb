''' <summary>
''' Runs Form1 against a USB board through its LCD and USBM calls, choosing how the board behaves
''' with an environment setting. ShowForm sets that setting, shows the form, and uses a timer to
''' record and close any message box that Load raises. DeviceOf reads the form's private handle, and
''' ReadLcd reads characters back from a DDRAM address through that handle. The tests then check
''' that the board is held, the clock is drawn, text is sent, and the board is released at exit.
''' They also cover a missing board and a failed download.
''' </summary>
Public Class Form1Tests

    ''' <summary>The stand-in board's setting: unplugged, or atf-fail; unset, the board works.</summary>
    Private Const BoardSetting As String = "LCDSAMPLE_BOARD"

    ''' <summary>
    ''' Shows the form as the program does, with the stand-in board set as given, and returns
    ''' the messages that its Load showed, each dismissed as a user would.
    ''' </summary>
    Private Shared Function ShowForm(form As Form1, Optional board As String = Nothing) As List(Of String)
        Dim messages As New List(Of String)
        ' Load's message box is modal and blocks form.Show, so only a timer tick can close it.
        ' Each tick closes at most one box, and Exit For stops the loop because closing a form
        ' changes OpenForms while it is being enumerated.
        Dim dismiss As New Timer With {.Interval = 100}
        AddHandler dismiss.Tick,
            Sub()
                For Each box As Form In Application.OpenForms
                    If box IsNot form Then
                        ' Mono's message box keeps its text in this field.
                        messages.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
                        box.Close()
                        Exit For
                    End If
                Next
            End Sub
        ' The setting is set before Show so that Load reads it. The Finally block clears it, so
        ' later tests get a working board even if Show throws.
        Environment.SetEnvironmentVariable(BoardSetting, board)
        dismiss.Start()
        Try
            form.Show()
        Finally
            dismiss.Dispose()
            Environment.SetEnvironmentVariable(BoardSetting, Nothing)
        End Try
        Return messages
    End Function

    ''' <summary>
    ''' m_hDev is private, so it is read through reflection.
    ''' </summary>
    Private Shared Function DeviceOf(form As Form1) As Integer
        Return CInt(GetType(Form1).GetField("m_hDev", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form))
    End Function

    ''' <summary>Reads the LCD back from a DDRAM address through m3069lcd.vb's declarations.</summary>
    Private Shared Function ReadLcd(hDev As Integer, address As Byte, length As Integer) As String
        Dim text As New Text.StringBuilder
        ' Writing ATF_LCD_SET_DDRAM together with the address selects where reading starts. The
        ' tests use 0 for line one and &H40 for line two, and each later read is expected to
        ' return the next character.
        Assert.Equal(0, ATF_LCDWriteReg(hDev, ATF_LCD_SET_DDRAM Or address))
        For i = 1 To length
            Dim c As Byte
            Assert.Equal(0, ATF_LCDReadData(hDev, c))
            text.Append(ChrW(c))
        Next
        Return text.ToString()
    End Function

    <Fact>
    Public Sub StartOpensTheBoardAndLeavesTheLcdBlank()
        Dim form As New Form1()
        Try
            Assert.Empty(ShowForm(form))
            ' While the form holds the board, a second Open returns 0.
            Assert.Equal(0, USBM_Open(Nothing))
            Assert.Equal(Space(20), ReadLcd(DeviceOf(form), 0, 20))
            Assert.Equal(Space(20), ReadLcd(DeviceOf(form), &H40, 20))
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ClockWritesTheDateAndTimeOnLineOne()
        Dim form As New Form1()
        Try
            ShowForm(form)
            ' Polls for up to 3 seconds and pumps messages so that the form's timer can tick. It
            ' stops once line one is no longer 14 spaces, which is the length of "MM/dd HH:mm:ss".
            Dim deadline = Date.Now.AddSeconds(3)
            Dim shown = Space(14)
            Do While shown = Space(14) AndAlso Date.Now < deadline
                Application.DoEvents()
                Threading.Thread.Sleep(20)
                shown = ReadLcd(DeviceOf(form), 0, 14)
            Loop
            Dim time = Date.ParseExact(shown, "MM/dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
            Assert.InRange((Date.Now - time).TotalSeconds, 0, 3)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub SendWritesTheTextAtTheStartOfLineTwo()
        Dim form As New Form1()
        Try
            ShowForm(form)
            form.TextBox1.Text = "Hello LCD"
            form.SendBtn.PerformClick()
            ' Ten characters are the nine of the text plus one more, which must be a space.
            Assert.Equal("Hello LCD ", ReadLcd(DeviceOf(form), &H40, 10))
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ExitDetachesTheLcdAndClosesTheBoard()
        Dim form As New Form1()
        ShowForm(form)
        Dim oldDevice = DeviceOf(form)
        form.ExitBtn.PerformClick()
        Assert.True(form.IsDisposed)
        ' A nonzero Initialize result on the old handle shows that it was closed. A fresh Open
        ' succeeding and a failed LCD read show that the LCD was detached as well.
        Assert.NotEqual(0, USBM_Initialize(oldDevice))
        Dim hDev = USBM_Open(Nothing)
        Assert.NotEqual(0, hDev)
        Try
            Dim c As Byte
            Assert.NotEqual(0, ATF_LCDReadData(hDev, c))
        Finally
            USBM_Close(hDev)
        End Try
    End Sub

    <Fact>
    Public Sub NoBoardShowsItsMessageAndIgnoresTheButtons()
        Dim form As New Form1()
        Assert.Equal({"デバイスに接続できませんでした"}, ShowForm(form, "unplugged"))
        ' After a connection failure the timer stays off, and neither button may throw. Exit still
        ' disposes the form.
        Assert.False(form.Timer1.Enabled)
        form.SendBtn.PerformClick()
        form.ExitBtn.PerformClick()
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub FailedDownloadClosesTheHandleOnce()
        Dim form As New Form1()
        Assert.Equal({"ATFファイルのダウンロードに失敗しました"}, ShowForm(form, "atf-fail"))
        Dim hDev = USBM_Open(Nothing)
        Assert.NotEqual(0, hDev)
        Try
            form.Close()
            ' Closing the form must not close a handle a second time. Initialize returning 0 shows
            ' that the handle opened here still works.
            Assert.Equal(0, USBM_Initialize(hDev))
        Finally
            USBM_Close(hDev)
        End Try
    End Sub

End Class
