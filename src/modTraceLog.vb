''' <summary>
''' Appends one timestamped line, with an optional exception, to TraceLog.txt in the program folder.
''' Form handlers use it to record the failures they catch.
''' </summary>
Public Module modTraceLog

    '-----------------------------------------------------------------------------------------------
    'トレースログ出力
    '   プログラムのフォルダのTraceLog.txtに日時付きで1行追記する(例外があれば併記)
    '   Call   ：text - 出力内容, ex - 例外(Nothing可)
    '   Return ：なし
    '-----------------------------------------------------------------------------------------------
    Public Sub WriteTraceLog(ByVal text As String, Optional ByVal ex As Exception = Nothing)
        ' Any failure while logging is swallowed, so logging never adds an exception to the
        ' caller's own error handling.
        Try
            Dim line As String = Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " " & text
            If ex IsNot Nothing Then
                ' Line breaks in the exception text are replaced so that each entry, stack trace
                ' included, stays on a single line.
                line = line & " " & ex.ToString().Replace(vbCrLf, " ").Replace(vbLf, " ")
            End If
            System.IO.File.AppendAllText(AppDomain.CurrentDomain.BaseDirectory & "TraceLog.txt", line & vbCrLf)
        Catch
        End Try
    End Sub

End Module
