''' <summary>
''' Runs a small LCD clock on a USB-connected device. On load, the form opens the device,
''' initializes it, attaches the LCD, clears the display and starts Timer1. Each tick writes the
''' current date and time to the first LCD line, and the display button writes the text box contents
''' to the second line. Closing the form detaches and closes the device. Every handler shares the
''' m_hDev handle and does nothing when it is zero.
''' </summary>
Public Class Form1

    ''' <summary>
    ''' Load sets this back to zero when opening or attaching fails, so the later handlers never use
    ''' a half-set-up device.
    ''' </summary>
    Private m_hDev As Integer                                   '//デバイスのハンドル(0は接続できない場合)

    '****************************************************
    '**                                                **
    '**      ＜フォームが閉じられた時に呼び出される関数＞    **
    '**                                                **
    '****************************************************
    Private Sub Form1_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' Detach runs before close and only for a live handle, because a failed load has already
        ' closed the device and reset this to zero.
        If (m_hDev <> 0) Then
            '//切断処理
            ATF_LCDDetach(m_hDev)
            '//クローズ処理
            USBM_Close(m_hDev)
        End If

    End Sub

    '****************************************************
    '**                                                **
    '**      ＜フォーム描画の前に呼び出される関数＞    **
    '**                                                **
    '****************************************************
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Holds the ATF_LCDAttach result, where zero means success.
        Dim lReturn As Long

        '//オープン処理
        m_hDev = USBM_Open(Nothing)
        If (m_hDev = 0) Then
            ' Leaving here skips the Timer1.Enabled step, so this code never starts the timer.
            MsgBox("デバイスに接続できませんでした")
            Exit Sub
        End If

        '//使用できるようにする
        Call USBM_Initialize(m_hDev)

        '//LCDを使うためのATFファイルのダウンロードと通信の開始
        lReturn = ATF_LCDAttach(m_hDev)
        ' The device is closed and the handle cleared here, so FormClosed does not detach or close
        ' it a second time.
        If (lReturn <> 0) Then
            MsgBox("ATFファイルのダウンロードに失敗しました")
            Call USBM_Close(m_hDev)
            m_hDev = 0
            Exit Sub
        End If

        '//初期化
        Call ATF_LCDInit(m_hDev)

        '//表示をクリア
        Call ATF_LCDWriteReg(m_hDev, ATF_LCD_CLEAR)

        '//カーソル非表示&ブリンク非表示
        Call ATF_LCDWriteReg(m_hDev, ATF_LCD_ENABLE)

        '//１秒ごとの繰り返しのタイマーを開始
        Timer1.Enabled = True

    End Sub

    '****************************************************
    '**                                                **
    '**  ＜１秒ごとに繰り返し呼び出される予定の関数＞  **
    '**                                                **
    '****************************************************
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        ' Holds a 14-character month/day and 24-hour time string. Homing the cursor first means
        ' each tick overwrites the first line instead of adding to it.
        Dim sTimer As String

        '//失敗した場合は実行しない
        If (m_hDev = 0) Then
            Exit Sub
        End If

        '//日付時刻セットした文字列の生成
        sTimer = Format(Date.Now, "MM/dd HH:mm:ss")

        '//1ラインめにカーソルをセット
        Call ATF_LCDWriteReg(m_hDev, ATF_LCD_HOME)

        '//データの描画
        Call ATF_LCDPuts(m_hDev, sTimer)

    End Sub

    '****************************************************
    '**                                                **
    '**             ＜終了ボタンを押したら＞           **
    '**                                                **
    '****************************************************
    Private Sub ExitBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitBtn.Click

        '//自分を閉じる
        Close()

    End Sub

    '****************************************************
    '**                                                **
    '**             ＜表示ボタンを押したら＞           **
    '**                                                **
    '****************************************************
    Private Sub SendBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SendBtn.Click

        '//失敗した場合は実行しない
        If (m_hDev = 0) Then
            ' Sends no LCD command when there is no open device.
            Exit Sub
        End If

        '//カーソルを2ライン目の先頭にセット
        Call ATF_LCDWriteReg(m_hDev, ATF_LCD_SET_DDRAM Or &H40)

        '//テキストボックスに入力された半角文字の描画
        Call ATF_LCDPuts(m_hDev, TextBox1.Text)

    End Sub

End Class
