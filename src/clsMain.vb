Imports System.Web
Imports mshtml


''' <summary>
''' Entry point: logs a start and an end marker around the main form's message loop. Any exception
''' that escapes the loop goes to SystemError, which logs it and by default shows an error box
''' titled with ProgTitle.
''' </summary>
Public Class clsMain

    Public Shared ProgTitle As String = "CarWebCheck"
    ''' <summary>
    ''' Base directory of the application; LicWrite builds the License.dat path from it.
    ''' </summary>
    Public Shared AppPath As String = AppDomain.CurrentDomain.BaseDirectory

    Public Shared Sub Main()
        Dim ClassNm As String
        Dim FuncNm As String
        ' Frame 0 is Main itself, so the log entries name clsMain.Main.
        Dim Stack As New System.Diagnostics.StackTrace(False)
        ClassNm = Stack.GetFrame(0).GetMethod().ReflectedType.FullName
        FuncNm = Stack.GetFrame(0).GetMethod().Name
        Try
            WriteTraceLog(ClassNm & "." & FuncNm & "-----START-----")

            ' Blocks until frmMain closes; the end marker is logged only when the loop returns
            ' normally.
            Application.Run(My.Forms.frmMain)

            WriteTraceLog(ClassNm & "." & FuncNm & "-----E N D-----")
        Catch ex As Exception
            SystemError(ClassNm & "." & FuncNm, ex)
        End Try
    End Sub

    Private Shared Sub SystemError(ByVal funcnm As String, ex As Exception)
        SystemError(funcnm, ex, True)
    End Sub

    ''' <summary>
    ''' With dsp False the error is only logged; exceptions raised while logging or showing the box
    ''' are swallowed, so reporting never throws out of Main.
    ''' </summary>
    Private Shared Sub SystemError(ByVal funcnm As String, ex As Exception, ByVal dsp As Boolean)
        Try
            WriteTraceLog(funcnm, ex)
            If dsp Then
                MessageBox.Show("<System Error>" & vbNewLine _
                                     & funcnm & "  " & vbNewLine _
                                     & vbNewLine _
                                     & ex.Message, ProgTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Catch exp As Exception
        End Try
    End Sub

End Class
