''' <summary>
''' Tests the licence rules through the main window. The default key starts an evaluation whose
''' start time is stored encrypted in License.dat after "***". An evaluation older than 15 days
''' fails, one inside its last five days passes with a warning, and a line that cannot be decrypted
''' fails. The key dialog refuses empty and wrong keys without writing any file.
''' </summary>
Public Class LicenseTests

    ''' <summary>
    ''' The test reads and writes License.dat with clsCriptDes3 using this string, so it must match
    ''' the key the program uses for that file.
    ''' </summary>
    Private Const Key As String = "DES_KEY_PLACEHOLDER"

    <Fact>
    Public Sub DefaultKeyStartsTheEvaluation()
        OnUi(Sub()
                 StartMain(clsLicense.DefLicensekey)
                 Assert.Empty(Messages)
                 Assert.True(Main().chkMesg.Enabled AndAlso Main().chkMesg.Checked)
                 Dim line As String = File.ReadAllLines(App & "License.dat")(0)
                 Assert.StartsWith("***", line)
                 ' The text after the three-character prefix decrypts to the start time, which
                 ' must fall within the last minute.
                 Dim started As Date = CDate(clsCriptDes3.CryptDesStrs(line.Substring(3), False, Key))
                 Assert.InRange(started, Now.AddMinutes(-1), Now)
                 ' The start also creates a file under the USERPROFILE folder, which StartMain
                 ' points into the program folder.
                 Assert.True(File.Exists(App & "profile/.non/cwc1000"))
                 Assert.True(clsLicense.LicCheck())
                 Assert.False(clsLicense.EvaWarning)
             End Sub)
    End Sub

    <Fact>
    Public Sub EvaluationEndsAfterFifteenDaysAndWarnsInItsLastFive()
        OnUi(Sub()
                 StartMain()
                 ' Writes a License.dat whose evaluation began the given number of days ago, in
                 ' the same prefixed, encrypted form that the program reads.
                 Dim Since = Sub(days As Integer)
                                 File.WriteAllText(App & "License.dat", "***" & clsCriptDes3.CryptDesStrs(Now.AddDays(-days).ToString("yyyy/MM/dd HH:mm:ss"), True, Key) & vbCrLf)
                             End Sub
                 ' Sixteen days is past the 15-day evaluation. Eleven days leaves four, inside the
                 ' last five, so that case passes and sets the warning.
                 Since(16)
                 Assert.False(clsLicense.LicCheck())
                 Since(11)
                 Assert.True(clsLicense.LicCheck())
                 Assert.True(clsLicense.EvaWarning)
                 ' This text is not Base64, so decryption fails, and LicCheck returns False
                 ' instead of throwing.
                 File.WriteAllText(App & "License.dat", "***not-encrypted" & vbCrLf)
                 Assert.False(clsLicense.LicCheck())
             End Sub)
    End Sub

    <Fact>
    Public Sub KeyWindowRefusesEmptyAndWrongKeys()
        OnUi(Sub()
                 StartMain()
                 Messages.Clear()
                 Dim stage As Integer = 0
                 ' Runs on each answerer tick. Stage 0 submits an empty key, stage 1 a wrong key,
                 ' and stage 2 cancels. A stage acts only once the previous stage's message box
                 ' has been answered, that is, when Messages.Count has reached the stage number.
                 Handler = Function(f)
                               Dim lic = TryCast(f, frmLicense)
                               If lic Is Nothing OrElse Messages.Count < stage Then Return False
                               lic.txtKey.Text = If(stage = 0, "", "wrong-key")
                               Dim button As Button = If(stage < 2, lic.btnOK, lic.btnCancel)
                               ' BeginInvoke lets the handler return before the click runs, so the
                               ' click's own modal message box does not block inside the timer
                               ' tick.
                               lic.BeginInvoke(New Action(AddressOf button.PerformClick))
                               stage += 1
                               Return True
                           End Function
                 Main().stsLicense.PerformClick()
                 ' The menu click returns only after the modal dialog closes, by which point all
                 ' three stages have run.
                 Assert.Equal(3, stage)
                 Assert.Contains("入力してください", Messages(0))
                 Assert.Contains("正しくありません", Messages(1))
                 Assert.False(File.Exists(App & "License.dat"))
                 Assert.False(Main().chkMesg.Enabled)
             End Sub)
    End Sub

End Class
