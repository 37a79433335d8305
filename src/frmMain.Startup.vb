' Starts the main form in one of four startup modes, applies that mode's trial or period-key
' check, and then runs a shared sequence: first-run settings dialog, folder check, JVLink
' initialisation, and an asynchronous data load started with ExecLoading. The rest of the startup
' work is chained through the EndJVGetting event. Each time a JVLink fetch ends,
' frmMain_EndJVGetting reads NextGettingMode, stores the mode for the following step, and starts
' the next fetch, so the completion of that fetch lands in the next branch. The steps run from
' LoadCoV to 0B12 and 0B13 for one date, then for the following date, and then to LoadEnd. The
' handlers share cAppConfig, NextGettingMode, Canceled, ErrGetting and frmSplash. A cancel sets
' Canceled, and FormClosed then restores the previous JVLinkLastTime before it saves settings.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "定義"

    '終了処理イベント
    '中止イベント
    'Splashスクリーン
    'JVLink使用中に中止ボタンが押された
    '次のJVLink処理
    'JVLink処理中にエラー発生
    '取得処理で失敗したため再取得する場合に使用するフラグ

#End Region

#Region "イベント処理"

    ''' <summary>
    ''' Cancel path for an in-progress load: it logs the step that was pending, closes JVLink, and
    ''' undoes the disabled state and progress display that the startup routines set.
    ''' </summary>
    Private Sub frmMain_CancelJVGetting() Handles Me.CancelJVGetting
        'ｷｬﾝｾﾙボタン押下
        LogOut("○Loadｷｬﾝｾﾙ　frmMain_CancelJVGetting frmMain_EndJVGetting NextGettingMode=" & NextGettingMode, Nothing)

        ' Read by frmMain_FormClosed: when True, JVLinkLastTime is reset to
        ' cAppConfig.JVOldLastTime before saving, so a cancelled load does not leave a new
        ' last-fetch time in the settings.
        Canceled = True
        'JVLinkのクローズ
        JVClose("frmMain_CancelJVGetting")

        barLabelProg.Text = Nothing
        barProg.Visible = False
        barHelp.Text = Nothing
        ' The startup routines disable the whole form before ExecLoading, and this line gives
        ' control back to the user.
        Me.Enabled = True
    End Sub

    Private Sub frmMain_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed

    End Sub

    ''' <summary>
    ''' Each JVLink step raises this when it finishes. Every branch that starts another fetch
    ''' assigns NextGettingMode before calling JVRTOpenAndGets, so the event raised by that fetch
    ''' runs the following branch. Changing the order of those two lines would repeat the current
    ''' step.
    ''' </summary>
    Private Sub frmMain_EndJVGetting() Handles Me.EndJVGetting
        'JVLinkが終了
        LogOut("○Load終了　frmMain_EndJVGetting frmMain_EndJVGetting NextGettingMode=" & NextGettingMode, Nothing)

        ' When ErrGetting is True, settings are not saved at this step, so values on disk keep
        ' what they held before this load.
        If ErrGetting = False Then
            'copyJVDATAあり
            cAppConfig.SaveSettings()
        End If

        ' LoadNone only clears the label and starts nothing further. A run that begins with
        ' LoadNone therefore ends here without reaching the LoadEnd cleanup.
        Select Case NextGettingMode
            Case GettingMode.LoadNone
                barLabelProg.Text = ""
            Case GettingMode.LoadCoV
                barLabelProg.Text = ""
                barProg.Visible = True
                '初回データ取得　０Ｂ１２へ
                NextGettingMode = GettingMode.LoadRTFirstDay0B12
                JVLinkInitLoadingCov()
            Case GettingMode.LoadRTFirstDay0B12
                Dim isOK0B12Today As Boolean
                ' Limits the real-time 0B12 chain to once per calendar day. JVLinkLastTimeRT holds
                ' a yyyyMMdd string, and if it equals today's string the branch skips to LoadEnd.
                If cAppConfig.NowSettings.JVLinkLastTimeRT = System.DateTime.Today.ToString("yyyyMMdd") Then
                    isOK0B12Today = False
                Else
                    isOK0B12Today = True
                End If
                ' In the skip case, RaiseEvent re-enters this handler synchronously with LoadEnd,
                ' so JVLink is closed and the splash closed before this call returns.
                If isOK0B12Today = True Then
                    'JVData非同期取得RT -土曜日0B12処理
                    Dim nextYMD As String = GetNextSCH(System.DateTime.Today).ToString("yyyyMMdd")
                    ' Set before starting the fetch, so the EndJVGetting raised by this 0B12 fetch
                    ' goes to the 0B13 branch.
                    NextGettingMode = GettingMode.LoadRTFirstDay0B13
                    JVRTOpenAndGets("0B12", nextYMD)
                    LogOut("○JVData非同期取得RT -土曜日0B12", Nothing)
                    ' Today's stamp is written after the fetch is started, not when it completes.
                    ' Any later EndJVGetting on the same day with this mode takes the skip path.
                    cAppConfig.NowSettings.JVLinkLastTimeRT = System.DateTime.Today.ToString("yyyyMMdd")
                Else
                    '日曜はない
                    NextGettingMode = GettingMode.LoadEnd
                    ''終了処理
                    RaiseEvent EndJVGetting()
                End If
            Case GettingMode.LoadRTFirstDay0B13
                'JVData非同期取得RT -土曜日0B13処理
                LogOut("○JVData非同期取得RT -土曜日0B13", Nothing)
                Dim nextYMD As String = GetNextSCH(System.DateTime.Today).ToString("yyyyMMdd")
                NextGettingMode = GettingMode.LoadRTNextDay0B12
                ' Same date as the preceding 0B12 step, now for 0B13.
                JVRTOpenAndGets("0B13", nextYMD)

            Case GettingMode.LoadRTNextDay0B12
                'JVData非同期取得RT -日曜日0B12処理
                LogOut("○JVData非同期取得RT -日曜日0B12", Nothing)
                ' The second pair adds one day to the GetNextSCH date. For example, if GetNextSCH
                ' gives yyyyMMdd D, this pair fetches for D plus one day.
                Dim nextYMD As String = GetNextSCH(System.DateTime.Today).AddDays(1).ToString("yyyyMMdd")
                NextGettingMode = GettingMode.LoadRTNextDay0B13
                JVRTOpenAndGets("0B12", nextYMD)
            Case GettingMode.LoadRTNextDay0B13
                'JVData非同期取得RT -日曜日0B13処理
                LogOut("○JVData非同期取得RT -日曜日0B13", Nothing)
                Dim nextYMD As String = GetNextSCH(System.DateTime.Today).AddDays(1).ToString("yyyyMMdd")
                ' LoadEnd is assigned before the last fetch, so its completion runs the cleanup
                ' branch.
                NextGettingMode = GettingMode.LoadEnd
                JVRTOpenAndGets("0B13", nextYMD)
            ' Final step: it closes JVLink, clears the progress display, re-enables the form,
            ' plays the notification asynchronously, and closes the splash created by the startup
            ' routine.
            Case GettingMode.LoadEnd
                'JVLinkのクローズ
                JVClose("frmMain_EndJVGetting - GettingMode.LoadEnd")

                barLabelProg.Text = Nothing
                barProg.Visible = False
                barHelp.Text = Nothing
                Me.Enabled = True
                '終了通知サウンドを鳴らす
                PlaySound("notify.wav", 0, Flags.SND_ASYNC)

                frmSplash.Close()
            ' Any other mode value gets the same cleanup as LoadEnd, but without the notification
            ' sound.
            Case Else
                'JVLinkのクローズ
                JVClose("frmMain_EndJVGetting - GettingMode else")

                barLabelProg.Text = Nothing
                barProg.Visible = False
                barHelp.Text = Nothing
                Me.Enabled = True

                frmSplash.Close()
        End Select
    End Sub

    ''' <summary>
    ''' Saves the window position and size into NowSettings, then saves the whole settings object
    ''' unless a startup abort path has set DontSaveSettings.
    ''' </summary>
    Private Sub frmMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        '終了直前

        '最終起動設定
        With cAppConfig.NowSettings
            .MainTop = Me.Top
            .MainLeft = Me.Left
            .MainHeight = Me.Height
            .MainWidth = Me.Width
        End With

        ' Undoes the last-fetch time only for a load that was cancelled through
        ' frmMain_CancelJVGetting.
        If Canceled Then
            cAppConfig.NowSettings.JVLinkLastTime = cAppConfig.JVOldLastTime
        End If

        LogOut("■■■終了■■■", Nothing)

        If Not cAppConfig.DontSaveSettings Then cAppConfig.SaveSettings()

        ' Released only after SaveSettings, which still needs it.
        cAppConfig = Nothing

    End Sub

    Private Sub frmMain_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.Modifiers = Keys.Control And e.KeyCode = Keys.D Then
        End If
    End Sub

    Private Sub frmMain_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
    End Sub

    ''' <summary>
    ''' Picks the startup routine from NOW_LOAD_MODE. An unrecognised value ends the process through
    ''' End before anything is created.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Select Case NOW_LOAD_MODE
            Case Load_mode.LoadShare
                LoadShareMode()
            Case Load_mode.LoadUntil
                LoadUntilMode()
            Case Load_mode.LoadFromTo
                LoadFromToMode()
            Case Load_mode.LoadRaceFromTo
                LoadRaceFromToMode()
            Case Else
                End
        End Select
    End Sub

    ''' <summary>
    ''' Has no licence check of its own. AppConfig and aDaySCH are created first because Init and
    ''' every later step read cAppConfig, and the splash must exist before the steps that hide or
    ''' close it.
    ''' </summary>
    Private Sub LoadRaceFromToMode()
        'AppConfigのインスタンス作成
        cAppConfig = New AppConfig
        aDaySCH = New ArrayList

        '起動メッセージ出力
        LogOut("■■■起動■■■ レース限定モード", Nothing)

        '初期化
        Init()
        Me.Text = cAppConfig.AppText & " :R Ver." & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Revision

        '表示
        Me.Show()

        frmSplash = New SplashScreen
        frmSplash.Show()
        frmSplash.Refresh()
        frmSplash.BringToFront()

        Dim frmSetting As frmSetting
        '2回目以降はダイアログを出さない
        If cAppConfig.IsFirstExec Then
            '初回起動時のみのチェック

            '設定画面表示前処理
            LogOut("○アプリ初期起動。", Nothing)
            'アプリケーション初期設定
            frmSetting = My.Forms.frmSetting
            ' The dialog receives this form's JVLink before it is shown modally.
            frmSetting.JVLink = JVLink
            frmSetting.ShowDialog()
            ' Cancelling the first-run dialog stops the application, and DontSaveSettings keeps
            ' the settings from being saved.
            If frmSetting.DialogResult = Windows.Forms.DialogResult.Cancel Then
                cAppConfig.DontSaveSettings = True
                End
            End If
            frmSetting = Nothing
        End If

        '設定値保存フォルダの存在チェック
        If cAppConfig.CheckDirs() Then
            ' A True result from CheckDirs means the folder check failed.
            LogOut("○フォルダ環境チェックでエラーのため、終了", Nothing)
            cAppConfig.DontSaveSettings = True
            End
        End If

        '初回はJVInitが失敗してもOK.そのうちに１回で成功することも多いから
        If cAppConfig.IsFirstExec Then
            ' A True result from JVIniting is handled as failure. On first run that failure shows
            ' the service-key message and ends the application.
            If JVIniting() Then
                '初回起動時のみ失敗してもOKとする.2回目以降はエラーとする
                frmSplash.Hide()
                Me.BringToFront()
                LogOut("○JRA-VAN DataLab.ｻｰﾋﾞｽｷｰを登録してください。", Nothing)
                System.Windows.Forms.MessageBox.Show("JRA-VAN DataLab.ｻｰﾋﾞｽｷｰを登録してください。", "起動できません", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand)
                cAppConfig.DontSaveSettings = True
                End
            End If
        Else
            ' On later runs the result is discarded, so startup continues to the data load even if
            ' initialisation reported failure.
            JVIniting()
        End If

        '非活性にする
        Me.Enabled = False

        '進捗バー用のラベルを設定
        barHelp.Text = "起動用のﾃﾞｰﾀを取得しています。[蓄積差分ﾃﾞｰﾀ]"

        '次のJVLink処理
        NextGettingMode = GettingMode.LoadNone

        'スプラッシュを前面に
        frmSplash.BringToFront()

        'JVLinkからのコールバック用の処理
        IsReget = False
        '蓄積系データの差分取得
        If ExecLoading("00000000000000") Then
            ' A True result from ExecLoading ends the application, because startup cannot continue
            ' without the initial data.
            frmSplash.Hide()
            LogOut("○JVLinkInitLoadingで実行ｷｬﾝｾﾙ", Nothing)
            System.Windows.Forms.MessageBox.Show("初期ﾃﾞｰﾀをﾀﾞｳﾝﾛｰﾄﾞしないと起動できません。", "起動できません", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand)
            cAppConfig.DontSaveSettings = True
            End
        End If

    End Sub

    ''' <summary>
    ''' Runs a period-key check before the same startup sequence as race mode. A valid key shows its
    ''' end date. Without one, a trial date before today forces key entry, and a trial date still
    ''' running shows the trial end date.
    ''' </summary>
    Private Sub LoadFromToMode()
        'AppConfigのインスタンス作成
        cAppConfig = New AppConfig
        aDaySCH = New ArrayList

        '起動メッセージ出力
        LogOut("■■■起動■■■ 試用期間30日+期間限定使用キーモード", Nothing)

        '初期化
        Init()
        Me.Text = cAppConfig.AppText & " :F Ver." & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Revision

        '表示
        Me.Show()

        If cAppConfig.IsOKRangeToday Then
            '期間限定使用キーOK
            LogOut("○期間限定使用キーOK", Nothing)
            ' YMDTo must be an 8-character yyyyMMdd string. It is sliced at offsets 0, 4 and 6
            ' into yyyy/MM/dd, and Substring throws if it is shorter.
            barLabelShare.Text = cAppConfig.YMDTo.Substring(0, 4) & "/" & cAppConfig.YMDTo.Substring(4, 2) & "/" & cAppConfig.YMDTo.Substring(6, 2) & "まで使用可能です。"
        Else
            '期間限定使用キーNG
            LogOut("○期間限定使用キーNG", Nothing)
            ' Plain string comparison gives date order here, because both sides are fixed-width
            ' 8-digit yyyyMMdd.
            If cAppConfig.ShareEndYMD < System.DateTime.Today.ToString("yyyyMMdd") Then
                '試用期間30日を超えている
                Me.BringToFront()
                ''キーを入力する
                LogOut("○期間限定使用キー", Nothing)
                System.Windows.Forms.MessageBox.Show("作者から送られてきた期間限定使用キーを登録してください", "期間限定使用キーの入力", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                Dim RegKey As String
                RegKey = InputBox("期間限定使用キーを入力してください。", "期間限定使用キーの入力")
                ' In VB, = compares Nothing as an empty string, so both an empty entry and a
                ' cancelled InputBox (which returns "") take this exit.
                If RegKey = Nothing Then
                    '入力ないため終了
                    LogOut("○認証失敗。入力Key=" & RegKey, Nothing)
                    System.Windows.Forms.MessageBox.Show("試用期間30日が過ぎているため、使用できません。" + vbCrLf + "続けてご使用になる場合には、作者から期間限定使用キーを購入してください。", "試用期間30日の期限切れ", MessageBoxButtons.OK)
                    End
                Else
                    ' IsOKRangeToday is checked again right after RangeKey is assigned, so the
                    ' newly entered key decides whether startup continues.
                    cAppConfig.RangeKey = RegKey
                    If cAppConfig.IsOKRangeToday = False Then
                        '使用期間が無効な場合終了
                        LogOut("○認証失敗。入力Key=" & RegKey, Nothing)
                        System.Windows.Forms.MessageBox.Show("キーの有効使用期間が無効です。" + vbCrLf + "続けてご使用になる場合には、作者から期間限定使用キーを購入してください。", "キーの有効使用期間無効", MessageBoxButtons.OK)
                        End
                    Else
                        'レジストリに書き込み。サイレントでレジストリ書かれるため注意
                        cAppConfig.SetRegRangeKey()
                        ' Shown only after SetRegRangeKey has stored the accepted key.
                        barLabelShare.Text = cAppConfig.YMDTo.Substring(0, 4) & "/" & cAppConfig.YMDTo.Substring(4, 2) & "/" & cAppConfig.YMDTo.Substring(6, 2) & "まで使用可能です。"
                    End If
                End If
            Else
                barLabelShare.Text = "試用期間 " & cAppConfig.ShareEndYMD.Substring(0, 4) & "/" & cAppConfig.ShareEndYMD.Substring(4, 2) & "/" & cAppConfig.ShareEndYMD.Substring(6, 2) & "まで。"
            End If
        End If

        ' Even with a valid key, a stored last-fetch date later than YMDTo triggers the same key
        ' prompt. The first 8 characters of JVLinkLastTime are compared as yyyyMMdd, so that
        ' string needs at least 8 characters.
        If cAppConfig.IsOKRangeToday Then
            If cAppConfig.NowSettings.JVLinkLastTime.Substring(0, 8) > cAppConfig.YMDTo Then
                '終了日を過ぎて使用している場合にも入力を促す。
                LogOut("○JVLinkLastTime > 期間限定使用キーの終了日", Nothing)
                System.Windows.Forms.MessageBox.Show("JVLink最終取得日と使用期間が不整合です。" + vbCrLf + "作者から送られてきた期間限定使用キーを登録してください", "期間限定使用キーの入力", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                Dim RegKey As String
                RegKey = InputBox("期間限定使用キーを入力してください。", "期間限定使用キーの入力")
                If RegKey = Nothing Then
                    '入力ないため終了
                    LogOut("○認証失敗。入力Key=" & RegKey, Nothing)
                    System.Windows.Forms.MessageBox.Show("試用期間30日が過ぎているため、使用できません。" + vbCrLf + "続けてご使用になる場合には、作者から期間限定使用キーを購入してください。", "試用期間30日の期限切れ", MessageBoxButtons.OK)
                    End
                Else
                    cAppConfig.RangeKey = RegKey
                    If cAppConfig.IsOKRangeToday = False Then
                        '使用期間が無効な場合終了
                        LogOut("○認証失敗。入力Key=" & RegKey, Nothing)
                        System.Windows.Forms.MessageBox.Show("キーの有効使用期間が無効です。" + vbCrLf + "続けてご使用になる場合には、作者から期間限定使用キーを購入してください。", "キーの有効使用期間無効", MessageBoxButtons.OK)
                        End
                    Else
                        'レジストリに書き込み。サイレントでレジストリ書かれるため注意
                        cAppConfig.SetRegRangeKey()
                        barLabelShare.Text = cAppConfig.YMDTo.Substring(0, 4) & "/" & cAppConfig.YMDTo.Substring(4, 2) & "/" & cAppConfig.YMDTo.Substring(6, 2) & "まで使用可能です。"
                    End If
                End If
            End If
        End If

        ' From here the sequence matches race mode line for line.
        frmSplash = New SplashScreen
        frmSplash.Show()
        frmSplash.Refresh()
        frmSplash.BringToFront()

        Dim frmSetting As frmSetting
        '2回目以降はダイアログを出さない
        If cAppConfig.IsFirstExec Then
            '初回起動時のみのチェック

            '設定画面表示前処理
            LogOut("○アプリ初期起動。", Nothing)
            'アプリケーション初期設定
            frmSetting = My.Forms.frmSetting
            frmSetting.JVLink = JVLink
            frmSetting.ShowDialog()
            If frmSetting.DialogResult = Windows.Forms.DialogResult.Cancel Then
                cAppConfig.DontSaveSettings = True
                End
            End If
            frmSetting = Nothing
        End If

        '設定値保存フォルダの存在チェック
        If cAppConfig.CheckDirs() Then
            LogOut("○フォルダ環境チェックでエラーのため、終了", Nothing)
            cAppConfig.DontSaveSettings = True
            End
        End If

        '初回はJVInitが失敗してもOK.そのうちに１回で成功することも多いから
        If cAppConfig.IsFirstExec Then
            If JVIniting() Then
                '初回起動時のみ失敗してもOKとする.2回目以降はエラーとする
                frmSplash.Hide()
                Me.BringToFront()
                LogOut("○JRA-VAN DataLab.ｻｰﾋﾞｽｷｰを登録してください。", Nothing)
                System.Windows.Forms.MessageBox.Show("JRA-VAN DataLab.ｻｰﾋﾞｽｷｰを登録してください。", "起動できません", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand)
                cAppConfig.DontSaveSettings = True
                End
            End If
        Else
            JVIniting()
        End If

        '非活性にする
        Me.Enabled = False

        '進捗バー用のラベルを設定
        barHelp.Text = "起動用のﾃﾞｰﾀを取得しています。[蓄積差分ﾃﾞｰﾀ]"

        '次のJVLink処理
        NextGettingMode = GettingMode.LoadNone

        'スプラッシュを前面に
        frmSplash.BringToFront()

        'JVLinkからのコールバック用の処理
        IsReget = False
        '蓄積系データの差分取得
        If ExecLoading("00000000000000") Then
            frmSplash.Hide()
            LogOut("○JVLinkInitLoadingで実行ｷｬﾝｾﾙ", Nothing)
            System.Windows.Forms.MessageBox.Show("初期ﾃﾞｰﾀをﾀﾞｳﾝﾛｰﾄﾞしないと起動できません。", "起動できません", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand)
            cAppConfig.DontSaveSettings = True
            End
        End If

    End Sub

    ''' <summary>
    ''' Share mode offers an unlock key when the status is not KEY_OK. It then disables the menu
    ''' buttons if the status is neither DAYS30_OK nor KEY_OK, and stops early when the trial has
    ''' expired.
    ''' </summary>
    Private Sub LoadShareMode()
        'AppConfigのインスタンス作成
        cAppConfig = New AppConfig
        aDaySCH = New ArrayList

        '起動メッセージ出力
        LogOut("■■■起動■■■ 試用期間有りモード起動", Nothing)

        '初期化
        Init()
        Me.Text = cAppConfig.AppText & " :S Ver." & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Revision

        '表示
        Me.Show()

        '要ファイルチェック
        If cAppConfig.SharedOK <> AppConfig.SharedStatus.KEY_OK Then
            Me.BringToFront()
            LogOut("○試用期間解除の確認", Nothing)
            If MessageBox.Show("作者から送られてきた試用期間解除キーを登録しますか？", "試用期間解除キーの入力", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                Dim RegKey As String
                RegKey = InputBox("試用期間解除キー", "試用期間解除キーの入力")
                ' Only an exact match with this fixed key is accepted. Any other entry, including
                ' an empty one, shows an error, and startup continues in trial state.
                If RegKey = "UNLOCK_KEY_PLACEHOLDER" Then
                    ' The result file is written first, and the next line creates a new AppConfig,
                    ' so every check below runs against the newly constructed instance.
                    cAppConfig.SetResFile("9999/99/99")
                    cAppConfig = New AppConfig
                Else
                    LogOut("○認証失敗。入力Key=" & RegKey, Nothing)
                    System.Windows.Forms.MessageBox.Show("解除キーが不正です。", "試用期間解除キーの入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
        End If

        frmSplash = New SplashScreen
        frmSplash.Show()
        frmSplash.Refresh()
        frmSplash.BringToFront()

        Dim frmSetting As frmSetting

        ' Every Button in pnlMenu except btnEnd is disabled for any status other than DAYS30_OK
        ' and KEY_OK, which includes DAYS30_NG.
        If cAppConfig.SharedOK <> AppConfig.SharedStatus.DAYS30_OK And cAppConfig.SharedOK <> AppConfig.SharedStatus.KEY_OK Then
            '試用期間無効なら起動時に何もしない
            LogOut("○試用期間切れ。", Nothing)
            For Each ctl As Control In pnlMenu.Controls
                If TypeOf ctl Is Button Then
                    If ctl.Name <> "btnEnd" Then
                        ctl.Enabled = False
                    End If
                End If
            Next
        End If
        Select Case cAppConfig.SharedOK
            Case AppConfig.SharedStatus.DAYS30_OK
                ' FreeDays supplies the remaining trial days shown in the status bar.
                barLabelShare.Text = "試用期間は残り" & cAppConfig.FreeDays & "日です。"
                LogOut("○試用期間は残りn日です。Me.barLabelShare.Text=" & Me.barLabelShare.Text, Nothing)
            ' An expired trial returns here, before the settings dialog, JVIniting and
            ' ExecLoading. The form stays enabled with btnEnd as the only usable menu button.
            Case AppConfig.SharedStatus.DAYS30_NG
                MessageBox.Show("試用期間が切れています", "試用期間切れ", MessageBoxButtons.OK, MessageBoxIcon.Error)
                LogOut("○試用期間が切れています。Me.barLabelShare.Text=" & Me.barLabelShare.Text, Nothing)
                '切れていたら
                Return
            ' KEY_OK and any other status clear the trial label and go on with the normal startup.
            Case Else
                'キー登録メッセージ
                barLabelShare.Text = ""
        End Select

        '2回目以降はダイアログを出さない
        If cAppConfig.IsFirstExec Then
            '初回起動時のみのチェック

            '設定画面表示前処理
            LogOut("○アプリ初期起動。", Nothing)
            'アプリケーション初期設定
            frmSetting = My.Forms.frmSetting
            frmSetting.JVLink = JVLink
            frmSetting.ShowDialog()
            If frmSetting.DialogResult = Windows.Forms.DialogResult.Cancel Then
                cAppConfig.DontSaveSettings = True
                End
            End If
            frmSetting = Nothing

        End If

        ''設定値保存フォルダの存在チェック
        If cAppConfig.CheckDirs() Then
            LogOut("○フォルダ環境チェックでエラーのため、終了", Nothing)
            cAppConfig.DontSaveSettings = True
            End
        End If

        '初回はJVInitが失敗してもOK.そのうちに１回で成功することも多いから
        If cAppConfig.IsFirstExec Then
            ' As in the other modes, a first-run initialisation failure ends the application,
            ' while on later runs the result of JVIniting is ignored.
            If JVIniting() Then
                frmSplash.Hide()
                Me.BringToFront()
                LogOut("○JRA-VAN DataLab.ｻｰﾋﾞｽｷｰを登録してください。", Nothing)
                System.Windows.Forms.MessageBox.Show("JRA-VAN DataLab.ｻｰﾋﾞｽｷｰを登録してください。", "起動できません", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand)
                cAppConfig.DontSaveSettings = True
                End
            End If
        Else
            JVIniting()
        End If

        '非活性にする
        Me.Enabled = False

        '進捗バー用のラベルを設定
        barHelp.Text = "起動用のﾃﾞｰﾀを取得しています。[蓄積差分ﾃﾞｰﾀ]"

        '次のJVLink処理
        NextGettingMode = GettingMode.LoadNone

        'スプラッシュを前面に
        frmSplash.BringToFront()

        'JVLinkからのコールバック用の処理
        IsReget = False
        '蓄積系データの差分取得
        If ExecLoading("00000000000000") Then
            ' In share mode a True result from ExecLoading also ends the application, with
            ' settings saving suppressed.
            frmSplash.Hide()
            LogOut("○JVLinkInitLoadingで実行ｷｬﾝｾﾙ", Nothing)
            System.Windows.Forms.MessageBox.Show("初期ﾃﾞｰﾀをﾀﾞｳﾝﾛｰﾄﾞしないと起動できません。", "起動できません", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand)
            cAppConfig.DontSaveSettings = True
            End
        End If

    End Sub

#End Region

End Class
