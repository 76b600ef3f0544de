' Watches one browser page for changes in its text and tells the user when the text changes.
' btnIeSet_Click picks the frontmost browser window through Shell.Application and keeps it in
' IeWindoObj, which every later check uses. tmrCheck counts down from BefTickSec, then reloads the
' page and waits until its text stops changing. It then cuts old and new text to the configured
' range with GetChkWebStr and, when they differ, moves NowBody into BefBody and starts tmrNotice
' for the message and sound. Settings live in clsEnv.Fields and are written back with
' clsEnv.serialize on each change. The flags Auto_Start, Manu_Start and Notice_Sta decide whether
' a timer tick may run a check.
Imports System.IO
Imports System.Web
Imports System.Threading

Public Class frmMain

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        '初期化後の処理は、ここでなくInitializeComponent の呼び出しの後に
        '追加してください。

    End Sub

#Region "変数定義"
    Public blnLicenseOK As Boolean              'ライセンス認証
    ''' <summary>
    ''' Set by tmrCheck_Tick to the settled text after each reload, before the range comparison; it
    ''' replaces NowBody only when a change is found.
    ''' </summary>
    Public NewBody As String = ""               '取得したWebページの内容(タグは除去済)
    Public NowBody As String = ""               '現在表示中のWebページ内容(単純差分の場合は取得したWebページの内容)
    ''' <summary>
    ''' Stays empty until the first change found after a page is set, and btnDiff_Click will not
    ''' open the diff while it or NowBody is empty.
    ''' </summary>
    Public BefBody As String = ""               '前一つ前のWebページの内容(単純差分の場合は取得したWebページの内容)

    ''' <summary>
    ''' Created anew each time a page is set; its Windows collection supplies IeWindoObj.
    ''' </summary>
    Dim IeShellObj As Shell32.Shell = Nothing    'WEBページ取得IEのオブジェクト
    ''' <summary>
    ''' Late-bound, so Busy, HWND, Refresh2 and Document resolve at run time and throw once the
    ''' window is gone, which is how tmrCheck_Tick notices a lost page. Nothing means no page is
    ''' set, and the buttons test for that first.
    ''' </summary>
    Dim IeWindoObj As Object = Nothing          '対象のIEオブジェクト

    Dim Auto_Start As Boolean = False           '自動チェック中
    Dim Manu_Start As Boolean = False           '手動チェック中
    ''' <summary>
    ''' While True, tmrCheck_Tick returns at once, so no check runs until btnStop_Click clears it.
    ''' </summary>
    Dim Notice_Sta As Boolean = False           '更新通知中
    ''' <summary>
    ''' Counts tmrNotice ticks; the message form is shown only on count 0.
    ''' </summary>
    Dim Notice_Cnt As Integer = 0               '更新通知カウンター
    ''' <summary>
    ''' Holds DateTime ticks in 100 ns units, not seconds; tmrCheck_Tick subtracts it from Now.Ticks
    ''' and divides by TicksPerSecond to get the elapsed time.
    ''' </summary>
    Dim BefTickSec As Long = 0                  '最後にチェック終了した秒
    ''' <summary>
    ''' Set first in FormClosed, so that exceptions from a check cut short by closing are dropped
    ''' instead of reported.
    ''' </summary>
    Dim FmCloseFlg As Boolean = False           '画面終了フラグ

#End Region

#Region "Windows API宣言部分"
    '-----------------------------------------------------------------------------------------------
    'WindowsのAPIを呼び出すために必要な宣言をする
    '-----------------------------------------------------------------------------------------------
    Private Declare Function PlaySound Lib "winmm.dll" Alias _
        "PlaySoundA" (ByVal lpszName As String, ByVal hModule As Int32, _
        ByVal dwFlags As Int32) As Int32
    ''' <summary>
    ''' Used by EnterIeMsg; a nonzero return means the window was brought to the front.
    ''' </summary>
    Private Declare Function SetForegroundWindow Lib "user32.dll" _
        (ByVal hwnd As Integer) As Integer
#End Region

#Region "最前面IE(WEBページ)取得処理"
    ''' <summary>
    ''' These four are the outputs of GetFrontIeObj; GetWebBodyText also overwrites FrontIeDocBod,
    ''' so callers copy it right after the call.
    ''' </summary>
    Dim FrontIeDocWnP As Integer = 0            '最前面IEのウィンドウハンドル(0:IEなし)
    Dim FrontIeDocUrl As String = ""            '最前面IEのURL
    Dim FrontIeDocTtl As String = ""            '最前面IEのタイトル
    Dim FrontIeDocBod As String = ""            'WebBody部分のテキスト

    '-----------------------------------------------------------------------------------------------
    '最前面IEオブジェクト取得処理
    '   Shell.Applicationのウィンドウを後ろ(最前面)から調べ、HTML文書のないウィンドウとn個の
    '   WEBページを飛ばしたIEのハンドル,URL,タイトル,テキストを取得(なければハンドルは0)
    '   Call   ：n - 飛ばすWEBページ数
    '   Return ：なし
    '-----------------------------------------------------------------------------------------------
    Private Sub GetFrontIeObj(ByVal n As Integer)
        ' A fresh Shell.Application on each call; its Windows collection is scanned from the last
        ' index down.
        Dim ShellObj As Shell32.Shell = CreateObject("Shell.Application")
        Dim win As Object, doc As Object
        Dim Url As String, Ttl As String, Bod As String

        FrontIeDocWnP = 0
        For ii As Integer = ShellObj.Windows.Count - 1 To 0 Step -1
            ' A window whose Document, url, title or body access throws is skipped and does not
            ' count toward n.
            Try
                win = ShellObj.Windows(ii)
                doc = win.Document
                Url = doc.url
                Ttl = doc.title
                ' Appending an empty string turns a Nothing innerText into "".
                Bod = doc.body.innerText & ""
            Catch ex As Exception
                'HTML文書のないウィンドウ
                Continue For
            End Try
            ' Example: with n = 1 the first window that has a readable document is passed over and
            ' the second one is returned.
            If n > 0 Then
                n -= 1
            Else
                ' If the loop ends with no match, FrontIeDocWnP stays 0 while URL, title and body
                ' keep their earlier values.
                FrontIeDocWnP = win.HWND
                FrontIeDocUrl = Url
                FrontIeDocTtl = Ttl
                FrontIeDocBod = Bod
                Exit For
            End If
        Next
    End Sub

    '-----------------------------------------------------------------------------------------------
    'WebBody部分のテキスト取得処理
    '   対象IEのテキストをFrontIeDocBodに取得(テキストがなければ"")
    '   Call   ：なし
    '   Return ：なし
    '-----------------------------------------------------------------------------------------------
    Private Sub GetWebBodyText()
        Try
            ' Reads the body of the stored window, not of the frontmost one.
            FrontIeDocBod = IeWindoObj.Document.body.innerText & ""
        Catch ex As Exception
            ' An empty result covers a lost window or a page between loads; tmrCheck_Tick treats
            ' "" as not ready yet.
            FrontIeDocBod = ""
        End Try
    End Sub

    '-----------------------------------------------------------------------------------------------
    'IEで表示されたMsgBoxにEnterを送信
    '   対象IEが更新中(MsgBoxで読み込みが止まっている)なら前面に出してEnterを送信
    '   Call   ：なし
    '   Return ：なし
    '-----------------------------------------------------------------------------------------------
    Private Sub EnterIeMsg()
        Try
            ' Acts only while the window reports Busy, when a dialog may be holding up the load.
            If IeWindoObj.Busy = True Then
                ' Enter is sent only if the window really came to the front, so that the keystroke
                ' reaches that window rather than whatever had focus.
                If SetForegroundWindow(IeWindoObj.HWND) <> 0 Then
                    SendKeys.SendWait("{ENTER}")
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "イベント定義"
    '-----------------------------------------------------------------------------------------------
    '画面起動時
    '   Call   ：なし
    '   Return ：なし
    '-----------------------------------------------------------------------------------------------
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim FormNm As String
        Dim ProcNm As String
        ' Frame 0 is this method itself and gives the type and method names used in log and error
        ' text; the same pattern opens most handlers below.
        Dim st As New System.Diagnostics.StackTrace(False)
        FormNm = st.GetFrame(0).GetMethod().ReflectedType.FullName
        ProcNm = st.GetFrame(0).GetMethod().Name

        Dim ii As Integer, jj As Integer, kk As Integer, ll As Integer

        Try
            WriteTraceLog(FormNm & "-----START-----", Nothing)

            'バージョン情報取得
            Dim fvi As System.Diagnostics.FileVersionInfo
            fvi = System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location)
            ' The title shows the product version read from this assembly's file.
            Me.Text = ProgTitle & " (Ver." & fvi.ProductVersion & ")"
            'アプリ環境のロード
            Call clsEnv.initialize()
            'フォーム位置情報のロード
            Dim clsfm As New clsFormInfo
            Dim State As System.Windows.Forms.FormWindowState
            ' ii and jj get the saved position, which is applied to Left and Top; the other
            ' outputs are not used here.
            clsfm.ReadFormSize(Me.Name, ii, jj, kk, ll, State)
            Me.Left = ii
            Me.Top = jj
            '画面表示
            txtSec.Text = clsEnv.Fields.Check_Sec
            chkBeep.Checked = clsEnv.Fields.Notice_Beep
            chkMesg.Checked = clsEnv.Fields.Notice_Mesg
            chkMEnt.Checked = clsEnv.Fields.MsgBox_Entr
            chkAStp.Checked = clsEnv.Fields.Auto_Stop
            ' The license check is deferred to tmrInit, so its dialogs appear only after Load has
            ' finished.
            tmrInit.Enabled = True

        Catch ex As Exception
            ' After logging and showing the error, End stops the whole application, so any failure
            ' during startup is fatal.
            Call SystemError(FormNm & "." & ProcNm, ex)
            End
        End Try

    End Sub

    '-----------------------------------------------------------------------------------------------
    '画面起動処理
    '   Call   ：なし
    '   Return ：なし
    '-----------------------------------------------------------------------------------------------
    Private Sub tmrInit_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrInit.Tick
        Dim FormNm As String
        Dim ProcNm As String
        Dim st As New System.Diagnostics.StackTrace(False)
        FormNm = st.GetFrame(0).GetMethod().ReflectedType.FullName
        ProcNm = st.GetFrame(0).GetMethod().Name

        Try
            ' Disabled first so that this tick runs only once.
            Me.tmrInit.Enabled = False
            'ライセンスチェック
            If clsLicense.LicCheck = False Then
                Call WriteTraceLog(FormNm & "." & ProcNm & "-----License Error-----", Nothing)
                MessageBox.Show("評価期間が終了しました。        " & vbCrLf & _
                                "評価期間終了後は機能制限版としてご使用頂けます。        " & vbCrLf & vbCrLf & _
                                "機能制限解除にはライセンスキーの設定が必要です。        " & vbCrLf & _
                                "同梱のReadMe.txtを参照してください。        " _
                                , ProgTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ' Without a license the message, beep and auto-stop options are cleared and
                ' locked, while chkMEnt stays usable. stsLicense_Click unlocks them again once a
                ' key passes.
                chkMesg.Checked = False
                chkMesg.Enabled = False
                chkBeep.Checked = False
                chkBeep.Enabled = False
                chkAStp.Checked = False
                chkAStp.Enabled = False
            Else
                ' A valid license still in its evaluation period only shows a notice and keeps all
                ' options.
                If clsLicense.EvaWarning = True Then
                    MessageBox.Show("まもなく評価期間が終了します。        " & vbCrLf & _
                                    "評価期間終了後は機能制限版としてご使用頂けます。        " & vbCrLf & vbCrLf & _
                                    "機能制限解除にはライセンスキーの設定が必要です。        " & vbCrLf & _
                                    "同梱のReadMe.txtを参照してください。        " _
                                    , ProgTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If

        Catch ex As Exception
            Call SystemError(FormNm & "." & ProcNm, ex)
        End Try
    End Sub

    '-----------------------------------------------------------------------------------------------
    '画面クローズ時
    '   Call   ：なし
    '   Return ：なし
    '-----------------------------------------------------------------------------------------------
    Private Sub frmMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Dim FormNm As String
        Dim ProcNm As String
        Dim st As New System.Diagnostics.StackTrace(False)
        FormNm = st.GetFrame(0).GetMethod().ReflectedType.FullName
        ProcNm = st.GetFrame(0).GetMethod().Name

        Try
            '画面のサイズ,位置情報を保存
            FmCloseFlg = True
            ' Stops further checks before saving; a check still inside its DoEvents loops sees
            ' FmCloseFlg and ends quietly.
            tmrCheck.Enabled = False
            Dim clsfm As New clsFormInfo
            clsfm.SaveFormSize(Me.Name, Me.Left, Me.Top, Me.Width, Me.Height, Me.WindowState)
            WriteTraceLog(FormNm & "-----E N D-----", Nothing)
        Catch ex As Exception
            Call SystemError(FormNm & "." & ProcNm, ex)
        End Try
    End Sub

    '-----------------------------------------------------------------------------------------------
    '[更新チェックするWEBページの設定]ボタン押下イベント
    '   Call   ：なし
    '   Return ：なし
    '-----------------------------------------------------------------------------------------------
    Private Sub btnIeSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIeSet.Click
        Dim FormNm As String
        Dim ProcNm As String
        Dim st As New System.Diagnostics.StackTrace(False)
        FormNm = st.GetFrame(0).GetMethod().ReflectedType.FullName
        ProcNm = st.GetFrame(0).GetMethod().Name

        Dim ii As Short
        Dim jj As Integer
        Dim uri1 As System.Uri, uri2 As System.Uri
        Dim IeUrl As String, FrUrl As String

        Try
            ' n = 0 takes the first window with a readable document, counted from the last shell
            ' window.
            Call GetFrontIeObj(0)       '最前面にあるIEのオブジェクト取得
            If FrontIeDocWnP = 0 Then
                MessageBox.Show("IE(WEBページ)が見つかりません。    ", ProgTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            'IE設定の確認
            Dim IeTtl As String, FrTtl As String
            ' Example: a 70-character URL is shown as its first 64 characters plus "..."; the
            ' title is cut at 32 characters the same way.
            FrTtl = FrontIeDocUrl
            If FrTtl.Length > 64 Then
                FrTtl = FrTtl.Substring(0, 64) & "..."
            End If
            IeTtl = FrontIeDocTtl
            If IeTtl.Length > 32 Then
                IeTtl = IeTtl.Substring(0, 32) & "..."
            End If
            If MessageBox.Show("表示中のWEBページを更新チェック対象に設定します。        " & vbCrLf & _
                               "更新チェックボタンをクリックするとチェックを開始します。        " & vbCrLf & vbCrLf & _
                               "更新チェック中は対象のIEを終了させないでください。        " & vbCrLf & vbCrLf & _
                               "<タイトル> " & IeTtl & "        " & vbCrLf & _
                               "< ＵＲＬ > " & FrTtl & "        ", ProgTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                ' Cleared before the search, so a failed match leaves no page set and every check
                ' button refuses to run.
                IeWindoObj = Nothing
                txtUrl.Text = ""
                txtTtl.Text = ""

                ' The chosen window is found again in a new Shell.Application, so that IeWindoObj
                ' comes from IeShellObj, which the form keeps.
                IeShellObj = CreateObject("Shell.Application")
                For ii = IeShellObj.Windows.Count - 1 To 0 Step -1
                    Try
                        IeUrl = FrontIeDocUrl
                        FrUrl = IeShellObj.Windows(ii).LocationURL
                        uri1 = New System.Uri(IeUrl)
                        uri2 = New System.Uri(FrUrl)
                        IeUrl = uri1.Scheme & Uri.SchemeDelimiter _
                                & uri1.Host _
                                & uri1.PathAndQuery
                        FrUrl = uri2.Scheme & Uri.SchemeDelimiter _
                                & uri2.Host _
                                & uri2.PathAndQuery
                        ' Backslashes become slashes and ":///" is collapsed to "://", so
                        ' file-style URLs written either way compare equal.
                        jj = IeUrl.IndexOf("\")
                        If jj >= 0 Then
                            IeUrl = IeUrl.Replace("\", "/")
                        End If
                        jj = FrUrl.IndexOf("\")
                        If jj >= 0 Then
                            FrUrl = FrUrl.Replace("\", "/")
                        End If
                        While IeUrl.IndexOf(":///") >= 0
                            IeUrl = IeUrl.Replace(":///", "://")
                        End While
                        While FrUrl.IndexOf(":///") >= 0
                            FrUrl = FrUrl.Replace(":///", "://")
                        End While
                        ' Everything from the first "#" on is dropped.
                        jj = IeUrl.IndexOf("#")
                        If jj >= 0 Then
                            IeUrl = IeUrl.Substring(0, jj)
                        End If
                        jj = FrUrl.IndexOf("#")
                        If jj >= 0 Then
                            FrUrl = FrUrl.Substring(0, jj)
                        End If
                        ' A window matches only if it has the same handle and its URL agrees
                        ' either as written or after URL decoding, so "%20" and a space compare
                        ' equal. A URL that cannot be parsed throws, and the empty Catch skips
                        ' that window.
                        If FrontIeDocWnP = IeShellObj.Windows(ii).HWND And _
                               (IeUrl = FrUrl Or _
                               HttpUtility.UrlDecode(IeUrl) = HttpUtility.UrlDecode(FrUrl)) Then
                            txtUrl.Text = FrontIeDocUrl
                            txtTtl.Text = FrontIeDocTtl
                            IeWindoObj = IeShellObj.Windows(ii)
                            Exit For
                        End If
                    Catch ex As Exception
                    End Try
                Next
                ' No window matched, so IeWindoObj is still Nothing.
                If IeWindoObj Is Nothing Then
                    MessageBox.Show("更新チェックするWEBページ(IE)の設定が失敗しました。    ", ProgTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                ' The current text becomes the first baseline; BefBody is cleared, so the diff
                ' stays unavailable until this page changes.
                Call GetWebBodyText()       'WebBody部分のテキスト取得
                NowBody = FrontIeDocBod     'WebBody部分のテキスト
                BefBody = ""

                'バージョン情報取得
                Dim fvi As System.Diagnostics.FileVersionInfo
                fvi = System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location)
                ' The title bar now shows the page title ahead of the program name.
                Me.Text = txtTtl.Text & " - " & ProgTitle & " (Ver." & fvi.ProductVersion & ")"
                If clsEnv.Fields.Check_Url <> txtUrl.Text Then
                    clsEnv.Fields.Check_Url = ""
                    clsEnv.Fields.Check_Env = "" & vbTab & "" & vbTab & "1" & vbTab & "" & vbTab & "1" & vbTab & "" & vbTab & "99999999" & vbTab
                    Call clsEnv.serialize()
                End If
            End If
        Catch ex As Exception
            Call SystemError(FormNm & "." & ProcNm, ex)
        End Try
    End Sub

    '-----------------------------------------------------------------------------------------------
    '[自動更新チェック]ボタン押下イベント
    '   Call   ：なし
    '   Return ：なし
    '-----------------------------------------------------------------------------------------------
    Private Sub btnAuto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAuto.Click
        Dim FormNm As String
        Dim ProcNm As String
        Dim st As New System.Diagnostics.StackTrace(False)
        FormNm = st.GetFrame(0).GetMethod().ReflectedType.FullName
        ProcNm = st.GetFrame(0).GetMethod().Name

        Try
            If IeWindoObj Is Nothing Then
                MessageBox.Show("更新チェックするWEBページ(IE)の設定をしてください。    ", ProgTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            ' The baseline is refreshed on every click, start or stop, so the first comparison is
            ' against the text shown right now.
            Call GetWebBodyText()       'WebBody部分のテキスト取得
            NowBody = FrontIeDocBod     'WebBody部分のテキスト
            If Auto_Start = False Then
                btnAuto.BackColor = Color.LightSkyBlue
                btnAuto.Text = "自動更新チェック(停止)"
                stsLabel1.Text = "WEBページ更新チェック中..."
                ' Counting down from now means the first automatic check runs a full Check_Sec
                ' later.
                BefTickSec = Now.Ticks
                tmrCheck.Enabled = True
                Auto_Start = True
            Else
                ' btnManual's color serves as the neutral color to restore.
                btnAuto.BackColor = btnManual.BackColor
                btnAuto.Text = "自動更新チェック(開始)"
                stsLabel1.Text = ""
                tmrCheck.Enabled = False
                Auto_Start = False
            End If
        Catch ex As Exception
            Call SystemError(FormNm & "." & ProcNm, ex)
        End Try
    End Sub

    '-----------------------------------------------------------------------------------------------
    '[手動更新チェック]ボタン押下イベント
    '   Call   ：なし
    '   Return ：なし
    '-----------------------------------------------------------------------------------------------
    Private Sub btnManual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnManual.Click
        Dim FormNm As String
        Dim ProcNm As String
        Dim st As New System.Diagnostics.StackTrace(False)
        FormNm = st.GetFrame(0).GetMethod().ReflectedType.FullName
        ProcNm = st.GetFrame(0).GetMethod().Name

        Try
            If IeWindoObj Is Nothing Then
                MessageBox.Show("更新チェックするWEBページ(IE)の設定をしてください。    ", ProgTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            If Manu_Start = False Then
                ' When txtSec is read-only a manual check waits a full interval. Otherwise
                ' BefTickSec is set Check_Sec seconds in the past, so the next tick finds no time
                ' left and checks at once. Example: Check_Sec 60 gives BefTickSec = now minus 60 s
                ' and 0 s remaining.
                If txtSec.ReadOnly = True Then
                    BefTickSec = Now.Ticks
                Else
                    BefTickSec = Now.AddSeconds(-clsEnv.Fields.Check_Sec).Ticks
                End If
                tmrCheck.Enabled = True
                Manu_Start = True

            Else
                ' A second click cancels a pending manual check; the timer keeps running if
                ' automatic checking is on.
                stsLabel1.Text = ""
                If Auto_Start = False Then
                    tmrCheck.Enabled = False
                End If
                Manu_Start = False
            End If
        Catch ex As Exception
            Call SystemError(FormNm & "." & ProcNm, ex)
        End Try
    End Sub

    '-----------------------------------------------------------------------------------------------
    '更新チェックタイマー処理
    '   Call   ：なし
    '   Return ：なし
    '-----------------------------------------------------------------------------------------------
    Private Sub tmrCheck_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrCheck.Tick
        Dim FormNm As String
        Dim ProcNm As String
        Dim st As New System.Diagnostics.StackTrace(False)
        FormNm = st.GetFrame(0).GetMethod().ReflectedType.FullName
        ProcNm = st.GetFrame(0).GetMethod().Name

        Dim sec As Double

        Try
            ' No check runs while a notice is active; btnStop_Click clears Notice_Sta.
            If Notice_Sta = True Then
                Exit Sub
            End If
            'チェック間隔時間まで待つ
            sec = Val(clsEnv.Fields.Check_Sec) - (Now.Ticks - BefTickSec) / TimeSpan.TicksPerSecond
            If sec > 0 Then
                ' Int(sec + 0.999) rounds up for display, so 47.2 s left shows as 48.
                stsLabel1.Text = "WEBページ更新チェック中...(" & Int(sec + 0.999) & ")"
                stsProgress.Value = 0
                Exit Sub
            End If
        Catch ex As Exception
        End Try

        Try
            ' The timer stays off for the whole check, so that the DoEvents calls below cannot
            ' start a second, nested check; Finally turns it back on in automatic mode.
            tmrCheck.Enabled = False
            stsLabel1.Text = "WEBページ更新チェック中...(0)"
            stsProgress.Value = 10
            Application.DoEvents()
            If Not IeWindoObj Is Nothing Then
                ' Refresh2 reloads the stored window; any COM error here or in the wait loop, such
                ' as from a closed window, lands in the Catch below.
                Try
                    'IE更新(Refresh2)
                    IeWindoObj.Refresh2(4)
                    ' StaTicks limits the whole wait to WebTout_Sec. Web1Dwn moves forward on each
                    ' pass while the page is Busy, so the loop ends once the page has been idle
                    ' for WebOkOk_Sec. Example: with WebOkOk_Sec 1 and a page busy for 2.5 s, the
                    ' loop exits about 3.5 s after the reload.
                    Dim StaTicks As Long = Now.Ticks
                    Dim Web1Dwn As Long = Now.Ticks
                    While True
                        ' The progress bar creeps toward 90, one step per 100 ms pass.
                        If stsProgress.Value < 90 Then
                            stsProgress.Value += 1
                        End If
                        Thread.Sleep(100)
                        Application.DoEvents()
                        If chkMEnt.Checked = True Then
                            Call EnterIeMsg()
                        End If
                        If IeWindoObj.Busy = True Then
                            Web1Dwn = Now.Ticks
                        End If
                        If ((Now.Ticks - Web1Dwn) / TimeSpan.TicksPerSecond) >= clsEnv.Fields.WebOkOk_Sec Then
                            Exit While
                        End If
                        If ((Now.Ticks - StaTicks) / TimeSpan.TicksPerSecond) >= clsEnv.Fields.WebTout_Sec Then
                            Exit While
                        End If
                    End While

                Catch ex As Exception
                    ' During closing the error is expected and dropped.
                    If FmCloseFlg = True Then
                        Exit Sub
                    End If
                    Call WriteTraceLog(FormNm & "." & ProcNm, ex)
                    ' A lost window ends automatic checking and clears the page, so the user must
                    ' set it again. Finally still runs after this Exit Sub, and with Auto_Start
                    ' now False it leaves the timer off.
                    btnAuto.BackColor = btnManual.BackColor
                    btnAuto.Text = "自動更新チェック(開始)"
                    tmrCheck.Enabled = False
                    Auto_Start = False
                    txtUrl.Text = ""
                    txtTtl.Text = ""
                    IeWindoObj = Nothing
                    MessageBox.Show("更新チェック中のIE(WEBページ)でエラーが発生しました。    " & vbCrLf & vbCrLf & _
                                    "更新チェック続ける場合は、" & vbCrLf & _
                                    "更新チェックするIE(WEBページ)の再設定をしてください。    ", ProgTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try
            End If

            stsProgress.Value = 95
            Application.DoEvents()

            If True Then
                'Webページ更新を確認するロジック----------------------------------------------------------
                '変数定義
                Dim ii As Integer, jj As Integer                    '汎用処理用
                Dim body As String                                  'Webページ
                Dim asgn As String                                  'Webページ比較範囲内容

                ' body keeps the previous baseline, and NewBody will hold the settled text after
                ' the reload.
                NewBody = ""
                asgn = ""
                body = NowBody

                ' At most 10 / Web1To2_Sec passes, about ten seconds of settling; with Web1To2_Sec
                ' 2 that is 5 passes. A pass that finds the browser Busy decrements ii, so it does
                ' not use up a pass.
                For ii = 1 To 10 / clsEnv.Fields.Web1To2_Sec
                    Application.DoEvents()
                    If NewBody = "" Then
                        Call GetWebBodyText()       'WebBody部分のテキスト取得(1回目)
                        ' No text yet, so the loop sleeps one Web1To2_Sec and tries again on the
                        ' next pass.
                        If FrontIeDocBod = "" Then
                            Thread.Sleep(clsEnv.Fields.Web1To2_Sec * 1000)
                            GoTo CONTINUE_FOR
                        Else
                            '1回目の取得に成功
                            NewBody = FrontIeDocBod     'WebBody部分のテキスト
                        End If
                    End If

                    '更新待ち時間
                    '   更新中であることを確認するため処理を0.05秒毎に繰り返し
                    '   更新中でないことが確認してから更新完
                    jj = 0
                    ' Polls every 50 ms for Web1To2_Sec; 0.5 s gives CInt(500 / 50) = 10 polls.
                    While jj < CInt(clsEnv.Fields.Web1To2_Sec * 1000 / 50)
                        jj += 1
                        Thread.Sleep(50)
                        If IeWindoObj.Busy = True Then
                            'IEが更新中ならば最初からここまでの処理を再度実行
                            ii -= 1
                            GoTo CONTINUE_FOR
                        End If
                    End While

                    Application.DoEvents()
                    Call GetWebBodyText()       'WebBody部分のテキスト取得(2回目)
                    ' Second read: if it differs from the first or is empty, the page is still
                    ' changing. A non-empty newer text is kept, and another pass starts.
                    If FrontIeDocBod = "" Or _
                       NewBody <> FrontIeDocBod Then
                        '1回目と2回目が異なるのならもっと更新するものがある
                        If FrontIeDocBod <> "" Then
                            NewBody = FrontIeDocBod     'WebBody部分のテキスト
                        End If
                    Else
                        '更新待ち時間
                        '   更新中であることを確認するため処理を0.05秒毎に繰り返し
                        '   更新中でないことが確認してから更新完
                        jj = 0
                        ' The first two reads matched, so the loop waits Web2To3_Sec more and
                        ' again restarts the pass if the page turns busy.
                        While jj < CInt(clsEnv.Fields.Web2To3_Sec * 1000 / 50)
                            jj += 1
                            If jj > CInt(clsEnv.Fields.Web2To3_Sec * 1000 / 50) Then
                                '一定時間更新がないのでここで更新完と判断(可変)
                                Exit While
                            End If
                            Thread.Sleep(50)
                            If IeWindoObj.Busy = True Then
                                'IEが更新中ならば最初からここまでの処理を再度実行
                                ii -= 1
                                GoTo CONTINUE_FOR
                            End If
                        End While

                        Application.DoEvents()
                        Call GetWebBodyText()       'WebBody部分のテキスト取得(3回目)
                        ' A third read equal to the second means the text has settled and the loop
                        ' ends; otherwise the newest non-empty text is kept and the loop goes on.
                        If FrontIeDocBod = "" Or _
                           NewBody <> FrontIeDocBod Then
                            If FrontIeDocBod <> "" Then
                                '2回目と3回目が異なるのならもっと更新するものがある
                                NewBody = FrontIeDocBod     'WebBody部分のテキスト
                            End If
                        Else
                            'ここに来るということはWebページの更新終了
                            Exit For
                        End If
                    End If
CONTINUE_FOR:
                Next
                ' If every pass ended without settling, NewBody holds the last non-empty text
                ' read, or "" if none was read.
                stsProgress.Value = 100
                Application.DoEvents()

                'チェック範囲以外を除去した比較内容return
                asgn = NewBody
                ' Both texts are cut to the configured range in place, body to the old range and
                ' asgn to the new one. Only these cut strings are compared, while NowBody and
                ' BefBody keep the full text.
                Call GetChkWebStr(body, asgn, clsEnv.Fields.Check_Env)

                ' Any difference inside the range counts as an update, even one caused by a read
                ' that returned "".
                If body <> asgn Then
                    BefBody = NowBody       'BefBody = Webページ(1個前取得)の内容
                    NowBody = NewBody       'NowBody = Webページ(一番新しい内容)の内容
                    If chkMesg.Checked = True Or chkBeep.Checked = True Then
                        Notice_Cnt = 0
                        Notice_Sta = True
                        ' Interval 1 makes the first notice tick fire almost at once.
                        tmrNotice.Interval = 1
                        tmrNotice.Enabled = True
                    End If
                    ' With auto-stop on, automatic checking ends at the first change found.
                    If chkAStp.Checked Then
                        btnAuto.BackColor = btnManual.BackColor
                        btnAuto.Text = "自動更新チェック(開始)"
                        tmrCheck.Enabled = False
                        Auto_Start = False
                    End If
                End If
            End If

        Catch ex As Exception
            If FmCloseFlg = True Then
                Exit Sub
            End If
            Call SystemError(FormNm & "." & ProcNm, ex)
        Finally
            ' Finally also runs after the Exit Sub in the Catch blocks. In automatic mode the
            ' countdown restarts from the end of this check, so the interval is measured between
            ' checks, not between their starts.
            If Auto_Start = True Then
                BefTickSec = Now.Ticks
                tmrCheck.Enabled = True
            Else
                stsProgress.Value = 0
            End If
            ' A manual check runs once and is cleared whatever the outcome.
            Manu_Start = False
            stsLabel1.Text = ""
        End Try
    End Sub

    Private Sub tmrNotice_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrNotice.Tick
        Try
            ' Disabled on entry and enabled again in Finally while Notice_Sta is True, so each
            ' tick can set the next interval before the timer restarts.
            tmrNotice.Enabled = False
            If chkMesg.Checked = True Then
                If Notice_Cnt = 0 Then
                    ' The message form is shown only on the first tick; later ticks only repeat
                    ' the sound.
                    frmMesg.Show()
                    Application.DoEvents()
                End If
            End If
            If chkBeep.Checked = True Then
                If File.Exists(clsEnv.Fields.Beep_Fpath) Then
                    ' Flag 1 plays the file asynchronously. The next tick waits Beep_Fpsec, the
                    ' length SetBeep measured plus 500 ms, so the sounds do not overlap.
                    PlaySound(clsEnv.Fields.Beep_Fpath, 0, 1)
                    tmrNotice.Interval = clsEnv.Fields.Beep_Fpsec
                Else
                    ' When the file is missing, the system beep repeats every 300 ms.
                    Beep()
                    tmrNotice.Interval = 300
                End If
            End If
            ' The count only grows, so the message form opens once per notice.
            Notice_Cnt += 1
        Catch ex As Exception
        Finally
            ' The notice repeats until btnStop_Click sets Notice_Sta to False; errors inside a
            ' tick are ignored so that the repeat continues.
            If Notice_Sta = True Then
                tmrNotice.Enabled = True
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Public so that code outside this form can end a notice; when sender is the message form
    ''' itself, the form is not closed from here.
    ''' </summary>
    Public Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.Click
        Dim FormNm As String
        Dim ProcNm As String
        Dim st As New System.Diagnostics.StackTrace(False)
        FormNm = st.GetFrame(0).GetMethod().ReflectedType.FullName
        ProcNm = st.GetFrame(0).GetMethod().Name

        Try
            If Notice_Sta = True Then
                If frmMesg.Visible = True Then
                    If sender Is My.Forms.m_frmMesg Then
                    Else
                        frmMesg.Close()
                    End If
                End If
                stsProgress.Value = 0
                ' Resetting BefTickSec makes the next automatic check wait a full interval after
                ' the notice ends.
                BefTickSec = Now.Ticks
                tmrNotice.Enabled = False

            End If
            ' Cleared even when no notice was active, which lets tmrCheck_Tick run checks again.
            Notice_Sta = False
        Catch ex As Exception
            Call SystemError(FormNm & "." & ProcNm, ex)
        End Try
    End Sub

#End Region

#Region "更新チェック範囲内容取得処理(GetChkWebStr)"
    '-----------------------------------------------------------------------------------------------
    '更新チェック範囲内容取得処理(GetChkWebStr)
    '   Call   ：なし
    '   Return ：なし
    '-----------------------------------------------------------------------------------------------
    Public Sub GetChkWebStr(ByRef strBB As String, ByRef strNB As String, ByVal env As String)
        ' Cuts new text strNB and old text strBB to the range in env and writes the results back
        ' into both ByRef arguments. env is tab-separated, and field 2 non-empty turns the range
        ' on. Field 3 is the start mode: "1" starts at the start key, "2" just after it, anything
        ' else at line field 4. Field 5 is the end mode: "1" ends after the end key, "2" just
        ' before it, anything else after line field 6.
        Dim enTmp() As String
        Dim strBBTmp As String, strNBTmp As String
        Dim tmpatc As String, tmpatd As String

        ' The six extra tabs make sure indexes 0 to 6 exist even for an empty env, so a missing
        ' field reads as "".
        enTmp = Split(env & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab, vbTab)
        strNBTmp = "": strBBTmp = ""        '最初に復帰[Text]

        tmpatc = "": tmpatd = ""
        ' When field 2 is empty both outputs end up "", so the caller's comparison finds them
        ' equal.
        If enTmp(2) <> "" Then
            Dim ii As Integer, jj As Integer, kk As Integer, ll As Integer  'index
            Dim na As String, nb As String                                  '判定Webページ
            na = ""
            nb = ""

            'かたっぱしから更新チェック範囲を取得
            na = strNB
            ' na is the new text and nb the old; mm and nn are their start offsets and ii and jj
            ' their end offsets, which default to the full length.
            nb = strBB
            kk = 0
            ll = 0
            Dim mm As Integer, nn As Integer                                '取得開始位置
            mm = 0
            nn = 0
            ii = na.Length
            jj = nb.Length
            ' MyIndexOf returns the offset just past the key, or the text length if the key is
            ' absent. kk and ll keep that offset, so the end-key search starts after the start
            ' key; in line mode they stay 0.
            If enTmp(3) = "1" Then
                'LINE開始後から指定文字列の所在まで
                mm = MyIndexOf(na, enTmp(4), 0, 1, False)
                kk = mm
                nn = MyIndexOf(nb, enTmp(4), 0, 1, False)
                ll = nn
                ' Mode "1" steps back over the key so that the key is included. Example: key "ab"
                ' found at 5 returns 7, and 7 - 2 = 5. A result equal to the length means not
                ' found and is left unchanged.
                If mm > 0 And mm < na.Length Then
                    mm = mm - enTmp(4).Length
                End If
                If nn > 0 And nn < nb.Length Then
                    nn = nn - enTmp(4).Length
                End If
            ElseIf enTmp(3) = "2" Then
                'ページ開始から指定文字列の所在まで
                mm = MyIndexOf(na, enTmp(4), 0, 1, False)
                kk = mm
                nn = MyIndexOf(nb, enTmp(4), 0, 1, False)
                ll = nn
            Else
                'ページ開始から指定行数の所在まで
                Dim iTmp As Integer
                ' Line mode starts after the first N-1 CRLFs, which is the start of line N.
                ' Example: "3" skips two CRLFs, while "1", "" or "0" give offset 0.
                iTmp = Val(enTmp(4)) - 1
                If iTmp < 0 Then iTmp = 0
                mm = MyIndexOf(na, vbCrLf, 0, iTmp, False)
                nn = MyIndexOf(nb, vbCrLf, 0, iTmp, False)
            End If

            ' With an empty end key, blnLast True makes MyIndexOf return the text length, so the
            ' range runs to the end.
            If enTmp(5) = "1" Then
                'LINE開始から指定文字列の所在まで
                ii = MyIndexOf(na, enTmp(6), kk, 1, True)
                jj = MyIndexOf(nb, enTmp(6), ll, 1, True)
            ElseIf enTmp(5) = "2" Then
                'ページ開始から指定文字列の所在まで
                ii = MyIndexOf(na, enTmp(6), kk, 1, True)
                jj = MyIndexOf(nb, enTmp(6), ll, 1, True)
                ' Mode "2" steps back before the end key, which leaves the key out.
                If ii > 0 And ii < na.Length Then
                    ii = ii - enTmp(6).Length
                End If
                If jj > 0 And jj < nb.Length Then
                    jj = jj - enTmp(6).Length
                End If
            Else
                'ページ開始から指定行数の所在まで
                Dim iTmp2 As Integer
                ' Line mode ends after the Nth CRLF, or at the length if there are fewer; 0 or
                ' less becomes 99999999, so the whole text is taken. Example: "2" on a, CRLF, b,
                ' CRLF, c ends at offset 6 and keeps everything but the c.
                iTmp2 = Val(enTmp(6))
                If iTmp2 <= 0 Then
                    iTmp2 = 99999999
                End If
                ii = MyIndexOf(na, vbCrLf, 0, iTmp2, True)
                jj = MyIndexOf(nb, vbCrLf, 0, iTmp2, True)
            End If

            'WEBページ内容取得
            If ii - mm > 0 Then tmpatc = na.Substring(mm, ii - mm)
            ' For both texts, an end at or before the start leaves that range "" instead of
            ' calling Substring with a negative length.
            If jj - nn > 0 Then tmpatd = nb.Substring(nn, jj - nn)

        End If
        'WEBページ内容をreturnに設定
        strNB = strNBTmp & tmpatc
        strBB = strBBTmp & tmpatd
        ' At most one leading CRLF is removed from each result.
        If strNB.StartsWith(vbCrLf) = True Then
            strNB = strNB.Substring(2)
        End If
        If strBB.StartsWith(vbCrLf) = True Then
            strBB = strBB.Substring(2)
        End If

    End Sub

    ''' <summary>
    ''' Returns the offset just past the intNum-th occurrence of strKey at or after intSta, or the
    ''' text length if there are fewer; intNum 0 returns intSta. An empty key returns intSta, or the
    ''' length when blnLast is True. Example: ("a,b,c", ",", 0, 2) returns 4, and with intNum 3 it
    ''' returns 5.
    ''' </summary>
    Private Function MyIndexOf(ByVal strTmp As String, ByVal strKey As String, ByVal intSta As Integer, ByVal intNum As Integer, ByVal blnLast As Boolean) As Integer
        Dim ii As Integer, kk As Integer     'index

        kk = intSta
        If strKey <> "" Then
            For ii = 1 To intNum
                ' Each search resumes after the previous match, so matches never overlap.
                kk = strTmp.IndexOf(strKey, kk)
                If kk < 0 Then
                    Exit For
                End If
                kk = kk + strKey.Length
            Next
            If kk < 0 Then
                kk = strTmp.Length
            End If
        Else
            If blnLast = True Then
                kk = strTmp.Length
            End If
        End If
        Return kk
    End Function
#End Region

#Region "[WEBチェック範囲設定]ボタン押下イベント"
    '-----------------------------------------------------------------------------------------------
    '[WEBチェック範囲設定]ボタン押下イベント
    '   共通環境設定ダイアログを開く
    '   Call   ：なし
    '   Return ：なし
    '-----------------------------------------------------------------------------------------------
    Private Sub btnCheckSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckSet.Click
        Dim FormNm As String
        Dim ProcNm As String
        Dim st As New System.Diagnostics.StackTrace(False)
        FormNm = st.GetFrame(0).GetMethod().ReflectedType.FullName
        ProcNm = st.GetFrame(0).GetMethod().Name

        Try
            ' Blocked while the message form is visible.
            If frmMesg.Visible = True Then
                Exit Sub
            End If
            If IeWindoObj Is Nothing Then
                MessageBox.Show("更新チェックするWEBページ(IE)の設定をしてください。    ", ProgTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            Dim dlg As New frmCheckSet
            dlg.EnvDat = clsEnv.Fields.Check_Env
            dlg.ShowDialog()
            ' An empty EnvDat after the dialog closes leaves the saved settings unchanged.
            If dlg.EnvDat <> "" Then
                Dim ttt() As String
                ttt = Split(dlg.EnvDat & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab, vbTab)
                ' A range equal to the whole-page default clears Check_Url; any other range is
                ' tied to the current URL, which btnIeSet_Click checks to decide whether to keep
                ' it.
                If ttt(3) = "" And _
                   ttt(4) = "1" And _
                   ttt(5) = "" And _
                   ttt(6) = "99999999" Then
                    clsEnv.Fields.Check_Url = ""
                Else
                    clsEnv.Fields.Check_Url = txtUrl.Text
                End If
                clsEnv.Fields.Check_Env = dlg.EnvDat
                Call clsEnv.serialize()
            End If
        Catch ex As Exception
            Call SystemError(FormNm & "." & ProcNm, ex)
        End Try
    End Sub

#End Region

#Region "[更新差分情報表示]ボタン押下イベント"
    '-----------------------------------------------------------------------------------------------
    '[更新差分情報表示]ボタン押下イベント
    '   Call   ：なし
    '   Return ：なし
    '-----------------------------------------------------------------------------------------------
    Private Sub btnDiff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDiff.Click
        Dim FormNm As String
        Dim ProcNm As String
        Dim st As New System.Diagnostics.StackTrace(False)
        FormNm = st.GetFrame(0).GetMethod().ReflectedType.FullName
        ProcNm = st.GetFrame(0).GetMethod().Name

        Try
            If frmMesg.Visible = True Then
                Exit Sub
            End If
            If IeWindoObj Is Nothing Then
                MessageBox.Show("更新チェックするWEBページ(IE)の設定をしてください。    ", ProgTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            ' Both are set only after a change has been found since the page was set, because
            ' btnIeSet_Click clears BefBody.
            If NowBody = "" Or BefBody = "" Then
                MessageBox.Show("WEBページが変更されていないため新旧差分表示出来ません。    ", ProgTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            Dim dlg As New frmTextDiff
            dlg.EnvDat = clsEnv.Fields.Check_Env
            ' Shown non-modal, so checking goes on while the diff is open.
            dlg.Show()
        Catch ex As Exception
            Call SystemError(FormNm & "." & ProcNm, ex)
        End Try
    End Sub
#End Region

#Region "ステータスバープログレス幅リサイズ"
    '-----------------------------------------------------------------------------------------------
    'ステータスバープログレス幅リサイズ
    '   ステータスバーリサイズ発生時、プログレス幅を自動調整
    '   Call   ：なし
    '   Return ：なし
    '-----------------------------------------------------------------------------------------------
    Private Sub stsBar_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles stsBar.Layout
        Try
            ' Example: a 600 px bar with a 200 px label and 60 px help item gives 310 px; the 30
            ' px keeps a margin.
            stsProgress.Width = stsBar.Width - stsLabel1.Width - stsHelp.Width - 30
        Catch ex As Exception
            ' The overload with dsp False only logs, so a layout error never pops up a dialog.
            Call SystemError(System.Reflection.MethodBase.GetCurrentMethod().Name, ex, False)
        End Try
    End Sub
#End Region

#Region "ヘルプメニュー(off line help)処理"
    '-----------------------------------------------------------------------------------------------
    'ヘルプメニュー(off line help)処理
    '   マウスをクリックダウンされたらヘルプメニューを表示する
    '   Call   ：なし
    '   Return ：なし
    '-----------------------------------------------------------------------------------------------
    Private Sub stsHelp_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles stsHelp.MouseDown
        Try
            ' The menu drops down on mouse down instead of waiting for a click.
            stsHelp.ShowDropDown()
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "ヘルプメニュー(RalroLinWebページ)処理"
    '-----------------------------------------------------------------------------------------------
    'ヘルプメニュー(RalroLinWebページ)処理
    '   メニュークリックされたらデフォルトのWEBブラウザを起動し
    '   製作者(RalroLin)のWEBページを参照する
    '   Call   ：なし
    '   Return ：なし
    '-----------------------------------------------------------------------------------------------
    Private Sub stsRalroLin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles stsRalroLin.Click
        Try
            Application.DoEvents()
            ' Process.Start with a URL passes it to the default browser; a failure is ignored.
            Call System.Diagnostics.Process.Start("http://homepage.example/author/")

        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "ライセンスキーメニュー処理"
    '-----------------------------------------------------------------------------------------------
    'ヘルプメニュー(ライセンスキー設定)処理
    '   メニュークリックされたらライセンスキー設定画面を表示する
    '   Call   ：なし
    '   Return ：なし
    '-----------------------------------------------------------------------------------------------
    Private Sub stsLicense_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles stsLicense.Click
        Dim FormNm As String
        Dim ProcNm As String
        Dim st As New System.Diagnostics.StackTrace(False)
        FormNm = st.GetFrame(0).GetMethod().ReflectedType.FullName
        ProcNm = st.GetFrame(0).GetMethod().Name

        Try
            ' After the dialog closes, the options are locked or unlocked again by the license
            ' state, in the same way as tmrInit_Tick.
            frmLicense.ShowDialog()
            If clsLicense.LicCheck = False Then
                chkMesg.Checked = False
                chkMesg.Enabled = False
                chkBeep.Checked = False
                chkBeep.Enabled = False
                chkAStp.Checked = False
                chkAStp.Enabled = False
            Else
                chkMesg.Enabled = True
                chkBeep.Enabled = True
                chkAStp.Enabled = True
            End If
        Catch ex As Exception
            Call SystemError(FormNm & "." & ProcNm, ex)
        End Try
    End Sub
#End Region

#Region "更新チェック間隔(秒) 数値Validating"
    '-----------------------------------------------------------------------------------------------
    '更新チェック間隔(秒) Validating
    '    入力文字列を検証
    '    Call   ：なし
    '    Return ：なし
    '-----------------------------------------------------------------------------------------------
    Private Sub txtSec_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtSec.Validating
        Dim FormNm As String
        Dim ProcNm As String
        Dim st As New System.Diagnostics.StackTrace(False)
        FormNm = st.GetFrame(0).GetMethod().ReflectedType.FullName
        ProcNm = st.GetFrame(0).GetMethod().Name

        Try
            ' Val reads the leading number, so "12abc" becomes 12 and "abc" becomes 0; only a
            ' negative entry is rejected, and Cancel keeps the focus in the box.
            If Val(txtSec.Text) < 0 Then
                MessageBox.Show("更新チェック間隔(秒)は0秒以上を入力してください    ", ProgTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtSec.Text = clsEnv.Fields.Check_Sec
                e.Cancel = True
            Else
                txtSec.Text = Val(txtSec.Text)
            End If
        Catch ex As Exception
            Call SystemError(FormNm & "." & ProcNm, ex)
        End Try
    End Sub
#End Region

#Region "更新チェック間隔(秒) 数値Validated"
    '-----------------------------------------------------------------------------------------------
    '更新チェック間隔(秒) Validated
    '    検証完了設定
    '    Call   ：なし
    '    Return ：なし
    '-----------------------------------------------------------------------------------------------
    Private Sub txtSec_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSec.Validated
        Dim FormNm As String
        Dim ProcNm As String
        Dim st As New System.Diagnostics.StackTrace(False)
        FormNm = st.GetFrame(0).GetMethod().ReflectedType.FullName
        ProcNm = st.GetFrame(0).GetMethod().Name

        Try
            ' Saved only after validation has passed; in automatic mode the countdown then
            ' restarts from now with the new interval.
            clsEnv.Fields.Check_Sec = Val(txtSec.Text)
            Call clsEnv.serialize()

            If Auto_Start = True Then
                BefTickSec = Now.Ticks
                ' Switching Enabled off and on restarts the timer's own interval.
                tmrCheck.Enabled = False
                tmrCheck.Enabled = True
            End If
        Catch ex As Exception
            Call SystemError(FormNm & "." & ProcNm, ex)
        End Try
    End Sub
#End Region

#Region "更新チェック間隔(秒) KeyDown"
    '-----------------------------------------------------------------------------------------------
    '更新チェック間隔(秒) KeyDown
    '    入力文字列を検証処理の前に数値保存
    '    Call   ：なし
    '    Return ：なし
    '-----------------------------------------------------------------------------------------------
    Private Sub txtSec_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSec.KeyDown
        Dim FormNm As String
        Dim ProcNm As String
        Dim st As New System.Diagnostics.StackTrace(False)
        FormNm = st.GetFrame(0).GetMethod().ReflectedType.FullName
        ProcNm = st.GetFrame(0).GetMethod().Name

        Try
            ' Enter is turned into Tab to move the focus on, which triggers Validating and
            ' Validated.
            If e.KeyCode = Keys.Enter Then
                SendKeys.Send(vbTab)
            End If
        Catch ex As Exception
            Call SystemError(FormNm & "." & ProcNm, ex)
        End Try
    End Sub
#End Region

#Region "更新通知方法BEEP設定処理"
    '-----------------------------------------------------------------------------------------------
    '更新通知方法BEEP設定処理
    '   クリック後、設定をファイル(INIファイル)に保存
    '   Call   ：なし
    '   Return ：なし
    '-----------------------------------------------------------------------------------------------
    Private Sub chkBeep_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBeep.CheckedChanged
        Dim FormNm As String
        Dim ProcNm As String
        Dim st As New System.Diagnostics.StackTrace(False)
        FormNm = st.GetFrame(0).GetMethod().ReflectedType.FullName
        ProcNm = st.GetFrame(0).GetMethod().Name

        Try
            ' Each change is written to the settings file at once, including changes made in code.
            clsEnv.Fields.Notice_Beep = chkBeep.Checked
            Call clsEnv.serialize()

        Catch ex As Exception
            Call SystemError(FormNm & "." & ProcNm, ex)
        End Try
    End Sub
#End Region

#Region "更新通知方法MSGBOX設定処理"
    '-----------------------------------------------------------------------------------------------
    '更新通知方法MSGBOX設定処理
    '   クリック後、設定をファイル(INIファイル)に保存
    '   Call   ：なし
    '   Return ：なし
    '-----------------------------------------------------------------------------------------------
    Private Sub chkMesg_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMesg.CheckedChanged
        Dim FormNm As String
        Dim ProcNm As String
        Dim st As New System.Diagnostics.StackTrace(False)
        FormNm = st.GetFrame(0).GetMethod().ReflectedType.FullName
        ProcNm = st.GetFrame(0).GetMethod().Name

        Try
            ' Saved at once like the other notice options.
            clsEnv.Fields.Notice_Mesg = chkMesg.Checked
            Call clsEnv.serialize()

        Catch ex As Exception
            Call SystemError(FormNm & "." & ProcNm, ex)
        End Try
    End Sub
#End Region

#Region "MSGBOX自動化処理設定処理"
    '-----------------------------------------------------------------------------------------------
    'MSGBOX自動化処理設定処理
    '   MSGBOX表示時VK_ENTERを送信
    '   チェック後、設定をファイル(INIファイル)に保存
    '   Call   ：なし
    '   Return ：なし
    '-----------------------------------------------------------------------------------------------
    Private Sub chkMEnt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMEnt.CheckedChanged
        Dim FormNm As String
        Dim ProcNm As String
        Dim st As New System.Diagnostics.StackTrace(False)
        FormNm = st.GetFrame(0).GetMethod().ReflectedType.FullName
        ProcNm = st.GetFrame(0).GetMethod().Name

        Try
            ' Read by tmrCheck_Tick on each pass, so a change applies even during a running check.
            clsEnv.Fields.MsgBox_Entr = chkMEnt.Checked
            Call clsEnv.serialize()

        Catch ex As Exception
            Call SystemError(FormNm & "." & ProcNm, ex)
        End Try

    End Sub

#End Region

#Region "更新通知優先設定処理"
    '-----------------------------------------------------------------------------------------------
    '更新通知優先設定処理
    '   更新通知時、更新チェックを自動停止
    '   Call   ：なし
    '   Return ：なし
    '-----------------------------------------------------------------------------------------------
    Private Sub chkAStp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAStp.CheckedChanged
        Dim FormNm As String
        Dim ProcNm As String
        Dim st As New System.Diagnostics.StackTrace(False)
        FormNm = st.GetFrame(0).GetMethod().ReflectedType.FullName
        ProcNm = st.GetFrame(0).GetMethod().Name

        Try
            ' tmrCheck_Tick reads the checkbox itself, so this only persists the choice.
            clsEnv.Fields.Auto_Stop = chkAStp.Checked
            Call clsEnv.serialize()

        Catch ex As Exception
            Call SystemError(FormNm & "." & ProcNm, ex)
        End Try
    End Sub
#End Region

#Region "システムエラー処理"
    '------------------------------------------------------------------------------------------
    'システムエラー処理
    'Call   ：func             - 関数名
    '       ：ex               - Exception
    'Return ：戻り値           - (なし)
    '------------------------------------------------------------------------------------------
    Private Sub SystemError(ByVal funcnm As String, ByVal ex As System.Exception)
        ' This short form both logs the error and shows the error dialog.
        Call SystemError(funcnm, ex, True)
    End Sub
    Private Sub SystemError(ByVal funcnm As String, ByVal ex As System.Exception, ByVal dsp As Boolean)
        ' Errors while reporting are swallowed, so error handling never throws out of a handler.
        Try
            Call WriteTraceLog(funcnm, ex)
            If dsp = True Then
                MessageBox.Show("<System Error>" & vbCrLf & funcnm & "  " & vbCrLf & vbCrLf & ex.Message, _
                                ProgTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Catch ex2 As Exception
        End Try
    End Sub
#End Region

#Region "BEEP変更時処理"
    '------------------------------------------------------------------------------------------
    'BEEP変更時処理
    'Call   ：なし
    'Return ：なし
    '------------------------------------------------------------------------------------------
    Private Sub btnBeepFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBeepFile.Click
        Dim FormNm As String
        Dim ProcNm As String
        Dim st As New System.Diagnostics.StackTrace(False)
        FormNm = st.GetFrame(0).GetMethod().ReflectedType.FullName
        ProcNm = st.GetFrame(0).GetMethod().Name

        Try
            ' Blocked while the message form is visible.
            If frmMesg.Visible = True Then
                Exit Sub
            End If
            Dim stTmp As String
            ' The working directory is set to the application folder, so a relative Beep_Fpath
            ' used by File.Exists and PlaySound resolves there.
            stTmp = AppDomain.CurrentDomain.BaseDirectory
            Call System.IO.Directory.SetCurrentDirectory(stTmp)
            OpenFileBeep.InitialDirectory = Path.GetDirectoryName(clsEnv.Fields.Beep_Fpath)
            OpenFileBeep.FileName = Path.GetFileName(clsEnv.Fields.Beep_Fpath)
            OpenFileBeep.DefaultExt = ".wav"
            OpenFileBeep.Filter = "ブザーのファイル(*.wav)|*.wav|すべてのファイル(*.*)|*.*"
            If OpenFileBeep.ShowDialog() = DialogResult.OK Then
                BeepFile = OpenFileBeep.FileName
                Dim ThdTmp As Thread
                ' SetBeep runs on a separate thread, so the form is not blocked while the sound
                ' plays and is timed.
                ThdTmp = New Thread(AddressOf SetBeep)
                ThdTmp.Start()
            End If
        Catch ex As Exception
            Call SystemError(FormNm & "." & ProcNm, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the chosen path to SetBeep, which runs on its own thread.
    ''' </summary>
    Dim BeepFile As String
    ''' <summary>
    ''' Plays the file synchronously with flag 0 and times it. Beep_Fpsec becomes the length in
    ''' milliseconds plus 500 and serves tmrNotice as its repeat interval. Example: a 1.2 s sound
    ''' stores 1700. Any error is ignored.
    ''' </summary>
    Private Sub SetBeep()
        Try
            Dim ptST As Long
            Dim ptED As Long
            '前処理
            Dim fpath As String
            fpath = BeepFile

            '開始位置を記録
            ptST = Now.Ticks

            'ブザーをならす
            PlaySound(fpath, 0, 0)

            '終了位置を記録
            ptED = Now.Ticks

            'ブザーのファイルを記録
            clsEnv.Fields.Beep_Fpath = BeepFile

            '効果音の時間を記録
            clsEnv.Fields.Beep_Fpsec = (ptED - ptST) / TimeSpan.TicksPerMillisecond + 500
            Call clsEnv.serialize()

        Catch ex As Exception
        End Try
    End Sub
#End Region


End Class
