' Shows a notice that a watched web page changed, built from frmMain's URL and title text boxes,
' then centres itself on the primary screen. Closing it by any means calls frmMain's stop handler,
' and every handler here swallows its exceptions.
Option Explicit On

Public Class frmMesg
    '起動時
    Private Sub frmMesg_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try


            '####### 表題 ###################
            Me.Text = "WEBページが変更されました - " & clsMain.ProgTitle

            '######## メッセージ #############
            Dim bounds As Rectangle
            Dim wURL As String
            Dim wTtl As String

            wURL = frmMain.txtUrl.Text
            ' The URL is cut to 64 characters plus "...", so a 100-character URL shows as 67; the
            ' title gets the same treatment at 32.
            If wURL.Length > 64 Then
                wURL = wURL.Substring(0, 64) + "..."
            End If
            wURL = wURL + "    "

            wTtl = frmMain.txtTtl.Text
            If wTtl.Length > 32 Then
                wTtl = wTtl.Substring(0, 32) + "..."
            End If
            wTtl = wTtl + "    "

            lblMesg.Text = "　ＵＲＬ：" + wURL + Chr(13) + Chr(10) + _
                           "タイトル：" + wTtl


            bounds = Screen.PrimaryScreen.Bounds

            ' Centres on the full primary screen bounds, taskbar included; e.g. a 1920-wide screen
            ' and a 400-wide form give Left 760.
            Me.Left = CInt((bounds.Width - Me.Width) / 2)
            Me.Top = CInt((bounds.Height - Me.Height) / 2)

        Catch ex As Exception
            '処理なし
        End Try
    End Sub

    '閉じるボタンクリック時
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try

            Me.Close()

        Catch ex As Exception
            '処理なし
        End Try
    End Sub

    'フォーム削除時
    Private Sub frmMesg_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Try

            ' Runs on every close, not only OK, and passes Nothing as the event arguments.
            frmMain.btnStop_Click(Me, Nothing) 'タイマ停止

        Catch ex As Exception
            '処理なし
        End Try
    End Sub
End Class
