' Shows a line-by-line comparison of the old and new page bodies held by frmMain, in a grid with
' coloured rows. Load restores the saved window geometry, creates the NonDiffClass object and
' enables tmrInit. The timer tick then builds a two-dimensional result array and passes it to
' DspDiffList. The array's first index is the column (0 kind, 1 old number, 2 old text, 3 new
' number, 4 new text), and its second index is the row, with row 0 as the header. chkDiffNomi
' hides rows that have no kind, and closing the form saves its geometry.
Imports NonDiffNet

Public Class frmTextDiff

    ''' <summary>
    '''  新旧ソース内容差分
    ''' </summary>
    ''' <remarks></remarks>
    Public EnvDat As String

    ''' <summary>
    ''' Created by InitNonDiff during Load, before the timer is enabled, so tmrInit_Tick can rely on
    ''' it being set.
    ''' </summary>
    Dim objDiff As NonDiffClass

    ''' <summary>
    ''' When True, tmrInit_Tick pairs lines by position instead of calling NonDiff.
    ''' </summary>
    Dim binMode As Boolean = False ' バイナリモード

    Private Sub frmTextDiff_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim callName As String
        ' Frame 0 is the current method, so callName is this form's class and funcnm is the method
        ' name; both label trace log entries and error messages.
        Dim st As New System.Diagnostics.StackTrace(False) '呼び出し元メソッド名用
        callName = st.GetFrame(0).GetMethod.ReflectedType.FullName  '呼び出し元クラス名
        Dim funcnm As String = st.GetFrame(0).GetMethod.Name
        Try
            WriteTraceLog(callName & "-----START-----", Nothing)

            Me.Text = "WEBページの新旧差分表示"

            'フォーム位置と画面サイズの復元
            Dim l, t, w, h As Integer
            Dim wst As System.Windows.Forms.FormWindowState
            Dim formInfo As New clsFormInfo
            ' This restores the size and position stored under the form name. SaveFormSize writes
            ' them back on close.
            formInfo.ReadFormSize(Me.Name, l, t, w, h, wst)
            Me.Left = l
            Me.Top = t
            Me.Width = w
            Me.Height = h
            Me.WindowState = wst    ' ウィンドウ状態

            dgvCOMP.Rows.Clear()

            InitNonDiff()

            Me.txtUrl.Text = frmMain.txtUrl.Text
            Me.txtTtl.Text = frmMain.txtTtl.Text
            stsLabel1.Text = ""
            ' The diff is not built in Load; it runs from the timer tick after Load has returned.
            tmrInit.Enabled = True

        Catch ex As System.Exception
            SystemError(callName & "." & funcnm, ex)
        End Try
    End Sub

    Private Sub tmrInit_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrInit.Tick

        Dim callName As String
        Dim st As New System.Diagnostics.StackTrace(False)
        callName = st.GetFrame(0).GetMethod.ReflectedType.FullName
        Dim funcnm As String = st.GetFrame(0).GetMethod.Name

        Dim diffout(,) As String ' 差分出力用(多次元配列)
        Dim prmip, prmop, wkPrm As String ' 関数用
        Dim ttl() As String

        Try
            ' Disabling the timer first makes the tick run only once.
            tmrInit.Enabled = False
            stsLabel1.Text = ""

            ' ソース内容差分作成
            prmip = frmMain.BefBody
            prmop = frmMain.NowBody
            ' ttlの分割処理後の配列数が7未満なら7にする
            ttl = Split(EnvDat & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab, vbTab)
            ' ttl(1) is replaced by an empty field, and the result still has seven tab-separated
            ' fields.
            wkPrm = ttl(0) & vbTab & vbTab & ttl(2) & vbTab & ttl(3) & vbTab & ttl(4) & vbTab & ttl(5) & vbTab & ttl(6)

            frmMain.GetChkWebStr(prmip, prmop, wkPrm)

            stsProgress.Value = 50
            ' Lets the progress bar repaint before the diff work, which can take some time.
            Application.DoEvents()

            If binMode = False Then
                Dim bstr As Boolean = True
                ' The baseline result uses 10 as the fourth argument; the loop below retries with
                ' 9 down to 1 and keeps every other argument the same.
                diffout = objDiff.NonDiff(prmip, prmop, bstr, 10, 1, 1, "file0", "file1")
                Dim dfcnt As Integer = DiffCnt(diffout)
                ' 差分１から最大９まで試して、差分が少なく、最初に一致所が現れる物を採用
                For i As Integer = 9 To 1 Step -1
                    Dim df(,) As String = objDiff.NonDiff(prmip, prmop, bstr, i, 1, 1, "file0", "file1")
                    Dim wdfcnt As Integer = DiffCnt(df)
                    If dfcnt > wdfcnt Then
                        ' 差分件数が今よりも少ない
                        diffout = df
                        dfcnt = wdfcnt
                    ElseIf dfcnt < wdfcnt Then
                        Exit For
                    End If
                Next
            Else
                ' バイナリモード
                Dim ip(), op() As String
                ' Empty arrays give UBound -1, so an empty body contributes zero lines.
                ip = {}
                op = {}
                If prmip.Length >= 2 Then
                    ' Dropping one trailing CRLF stops Split from producing an extra empty last
                    ' line; "a" & vbCrLf & "b" & vbCrLf becomes two lines.
                    If prmip.Substring(prmip.Length - 2, 2) = vbCrLf Then
                        prmip = prmip.Substring(0, prmip.Length - 2)
                    End If
                End If
                If prmip <> "" Then
                    ip = Split(prmip, vbCrLf)
                End If
                If prmop.Length >= 2 Then
                    If prmop.Substring(prmop.Length - 2, 2) = vbCrLf Then
                        prmop = prmop.Substring(0, prmop.Length - 2)
                    End If
                End If
                If prmop <> "" Then
                    op = Split(prmop, vbCrLf)
                End If
                ' i1 is the line count of the longer side; with 3 old and 5 new lines, diffout
                ' gets rows 0 to 5.
                Dim i1 As Long = UBound(ip) + 1
                If i1 < (UBound(op) + 1) Then
                    i1 = UBound(op) + 1
                End If
                ReDim diffout(4, i1)
                diffout(0, 0) = "区分"
                diffout(1, 0) = "NO"
                diffout(2, 0) = "file1"
                diffout(3, 0) = "NO"
                diffout(4, 0) = "file2"
                For i As Long = 1 To i1
                    ' Past the end of the shorter side, the number and text cells stay Nothing.
                    If i - 1 <= UBound(ip) Then
                        diffout(1, i) = i
                        diffout(2, i) = ip(i - 1)
                    End If
                    If i - 1 <= UBound(op) Then
                        diffout(3, i) = i
                        diffout(4, i) = op(i - 1)
                    End If
                    ' VB treats Nothing as equal to "", so a missing line counts as empty; an
                    ' empty old line against a non-empty new one is also ADD, and identical lines
                    ' leave the kind as Nothing.
                    If (diffout(2, i) = "") And (diffout(4, i) <> "") Then
                        diffout(0, i) = "ADD"
                    ElseIf (diffout(2, i) <> "") And (diffout(4, i) = "") Then
                        diffout(0, i) = "DEL"
                    ElseIf diffout(2, i) <> diffout(4, i) Then
                        diffout(0, i) = "UPD"
                    End If
                Next

            End If

            DspDiffList(diffout)

            stsProgress.Value = 100
            Application.DoEvents()

        Catch ex As Exception
            SystemError(callName & "." & funcnm, ex)

        Finally
            stsLabel1.Text = ""
            stsProgress.Value = 0

        End Try

    End Sub

    ''' <summary>
    ''' Counts rows 1 to the last row whose kind column is non-empty, skipping the header row 0;
    ''' both Nothing and "" count as unchanged.
    ''' </summary>
    Public Function DiffCnt(ByVal diff(,) As String) As Integer
        DiffCnt = 0
        For i As Integer = 1 To UBound(diff, 2)
            If diff(0, i) <> "" Then
                DiffCnt = DiffCnt + 1
            End If
        Next
    End Function

    Private Sub frmTextDiff_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        Dim callName As String
        Dim st As New System.Diagnostics.StackTrace(False)
        callName = st.GetFrame(0).GetMethod.ReflectedType.FullName
        Dim funcnm As String = st.GetFrame(0).GetMethod.Name
        Try
            'フォーム位置と画面サイズの保存
            Dim formInfo As New clsFormInfo
            ' Load reads these values back through ReadFormSize under the same Me.Name.
            formInfo.SaveFormSize(Me.Name, Me.Left, Me.Top, Me.Width, Me.Height, Me.WindowState)

            WriteTraceLog(callName & "-----E N D-----", Nothing)

        Catch ex As System.Exception
            SystemError(callName & "." & funcnm, ex)
        End Try
    End Sub

    Private Sub InitNonDiff()
        objDiff = New NonDiffClass
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from the array, so grid row i - 1 shows array row i; when chkDiffNomi is
    ''' checked, each row starts hidden and only ADD, DEL or UPD rows are made visible again.
    ''' </summary>
    Private Sub DspDiffList(ByRef dfList(,) As String)

        dgvCOMP.Rows.Clear()

        Dim col1top As Long = 0 ' 追加か削除を含む行の中の最初の行

        For i As Long = 1 To UBound(dfList, 2)
            ' 行追加
            Dim row As New System.Windows.Forms.DataGridViewRow()
            ' CreateCells gives the row the grid's column layout, so the cells can be addressed by
            ' column name after Add.
            row.CreateCells(dgvCOMP)

            If chkDiffNomi.Checked Then
                row.Visible = False
            Else
                row.Visible = True
            End If

            dgvCOMP.Rows.Add(row)
            ' 値を追加
            Dim cc() As String = {Replace(dfList(2, i), vbTab, " "), Replace(dfList(4, i), vbTab, " ")}

            ' pr(1) holds the array row number but is never written to the grid; clmNEW_NO takes
            ' pr(6) and clmNEW takes pr(5).
            Dim pr() As String = {Nothing, CStr(i), dfList(0, i), dfList(1, i), cc(0), cc(1), dfList(3, i)}
            ' The kind is shown, and rows are coloured, only when both bodies are non-empty;
            ' otherwise clmUPD is empty, and the filter hides every row.
            If frmMain.BefBody <> "" And frmMain.NowBody <> "" Then
                dgvCOMP.Rows(i - 1).Cells("clmUPD").Value = pr(2)
            Else
                dgvCOMP.Rows(i - 1).Cells("clmUPD").Value = ""
            End If
            dgvCOMP.Rows(i - 1).Cells("clmOLD_NO").Value = pr(3)
            dgvCOMP.Rows(i - 1).Cells("clmOLD").Value = pr(4)
            dgvCOMP.Rows(i - 1).Cells("clmNEW_NO").Value = pr(6)
            dgvCOMP.Rows(i - 1).Cells("clmNEW").Value = pr(5)

            If frmMain.BefBody <> "" And frmMain.NowBody <> "" Then
                ' 行色設定
                If pr(2) = "ADD" Then
                    ' データは追加だったので色を変えて表示
                    If col1top <= 0 Then
                        col1top = i
                    End If
                    For j As Integer = 0 To dgvCOMP.Columns.Count - 1
                        dgvCOMP.Rows(i - 1).Cells(j).Style.BackColor = Color.FromArgb(255, 187, 187)
                    Next
                    dgvCOMP.Rows(i - 1).Visible = True
                ElseIf pr(2) = "DEL" Then
                    ' データは削除だったので色を変えて表示
                    If col1top <= 0 Then
                        col1top = i
                    End If
                    For j As Integer = 0 To dgvCOMP.Columns.Count - 1
                        dgvCOMP.Rows(i - 1).Cells(j).Style.BackColor = Color.FromArgb(221, 221, 221)
                    Next
                    dgvCOMP.Rows(i - 1).Visible = True
                ElseIf pr(2) = "UPD" Then
                    ' データは更新だったので色を変えて表示
                    If col1top <= 0 Then
                        col1top = i
                    End If
                    For j As Integer = 0 To dgvCOMP.Columns.Count - 1
                        dgvCOMP.Rows(i - 1).Cells(j).Style.BackColor = Color.FromArgb(187, 255, 255)
                    Next
                    dgvCOMP.Rows(i - 1).Visible = True
                End If
            End If
        Next

        ' 追加・削除のあった行先頭に移動
        If col1top - 1 >= 0 Then
            dgvCOMP.FirstDisplayedScrollingRowIndex = col1top - 1
        End If

    End Sub

    Private Sub chkDiffNomi_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDiffNomi.CheckedChanged
        Dim callName As String
        Dim st As New System.Diagnostics.StackTrace(False)
        callName = st.GetFrame(0).GetMethod.ReflectedType.FullName
        Dim funcnm As String = st.GetFrame(0).GetMethod.Name
        Try
            For i As Integer = 0 To dgvCOMP.Rows.Count - 1
                ' A row is hidden when the filter is on and its kind cell is empty (Nothing or
                ' an empty string), as DspDiffList hides unchanged rows.
                If Not chkDiffNomi.Checked Or dgvCOMP.Rows(i).Cells("clmUPD").Value <> "" Then
                    dgvCOMP.Rows(i).Visible = True
                Else
                    dgvCOMP.Rows(i).Visible = False
                End If
            Next
            ' Runs on every toggle, whether or not any row changed visibility.
            clsEnv.serialize()
        Catch ex As Exception
            SystemError(callName & "." & funcnm, ex)
        End Try
    End Sub

    ' ----------------------------------------------------------------
    ' 機能      : 即時画面表示処理
    ' 返り値    : なし
    ' 機能説明  : ステータスバーのレイアウト変更発生で呼ばれる
    ' 引数      : sender As System.Object
    '           : e As System.Windows.Forms.LayoutEventArgs
    Private Sub stsBar_Layout(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles stsBar.Layout
        Try
            ' プログレスバー
            stsProgress.Width = stsBar.Width - stsLabel1.Width - stsLabel2.Width - 30
        Catch ex As Exception
            ' Passes False, so a layout error is logged but no message box is shown.
            SystemError(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' This overload always shows the message box after logging.
    ''' </summary>
    Private Sub SystemError(ByVal funcnm As String, _
                            ByVal ex As System.Exception)
        SystemError(funcnm, ex, True)
    End Sub
    Private Sub SystemError(ByVal funcnm As String, _
                            ByVal ex As System.Exception, _
                            ByVal dsp As Boolean)
        ' The empty Catch swallows any failure in logging or in the message box, so this method
        ' never throws back into the handler that called it.
        Try
            WriteTraceLog(funcnm, ex)
            If dsp Then
                MessageBox.Show("<System Error>" & vbCrLf & _
                                funcnm & _
                                "  " & vbCrLf & vbCrLf & ex.Message, _
                                clsMain.ProgTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

        Catch ex2 As Exception
        End Try
    End Sub

End Class
