''' <summary>
''' License key dialog. OK rejects an empty key, and any key other than clsLicense.Licensekey1
''' joined to Licensekey2, with a warning, and the dialog stays open. Only on a match does it call
''' clsLicense.LicWrite and close. Cancel simply closes.
''' </summary>
Public Class frmLicense

    '-----------------------------------------------------------------------------------------------
    '[OK]ボタン押下イベント
    '   入力されたライセンスキーが正しければライセンスファイルに書き込んで閉じる
    '   Call   ：なし
    '   Return ：なし
    '-----------------------------------------------------------------------------------------------
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            ' Checked first so that an empty entry gets its own message instead of the wrong-key
            ' one.
            If txtKey.Text = "" Then
                MessageBox.Show("ライセンスキーを入力してください。    ", ProgTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            If txtKey.Text <> clsLicense.Licensekey1 & clsLicense.Licensekey2 Then
                MessageBox.Show("ライセンスキーが正しくありません。    ", ProgTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            ' The licence is written before closing, so a failure here leaves the dialog open.
            Call clsLicense.LicWrite()
            Me.Close()
        Catch ex As Exception
            ' Any failure, including one from LicWrite, is logged, and the dialog stays open for
            ' another try.
            WriteTraceLog(Me.Name & ".btnOK_Click", ex)
        End Try
    End Sub

    '-----------------------------------------------------------------------------------------------
    '[キャンセル]ボタン押下イベント
    '   Call   ：なし
    '   Return ：なし
    '-----------------------------------------------------------------------------------------------
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
