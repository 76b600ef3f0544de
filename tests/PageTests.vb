''' <summary>
''' Tests page selection and watching through the browser windows listed by OpenWindows. The set
''' button takes the last-listed window's address, title and text, or warns when no window is open.
''' A manual check keeps the earlier text only when the page changed. During automatic checking,
''' losing the window stops checking with an error, while a change opens the notice and stops
''' checking.
''' </summary>
Public Class PageTests

    <Fact>
    Public Sub SetTargetTakesTheFrontPageOrWarns()
        OnUi(Sub()
                 StartMain()
                 Main().btnIeSet.PerformClick()
                 ' With no IeWindows.txt there are no windows, so the set button warns and the
                 ' address box stays empty.
                 Assert.Contains("見つかりません", Messages.Last())
                 Assert.Equal("", Main().txtUrl.Text)
                 Dim back As String = Page("back", "Back")
                 ' The last listed window is the front one. Its title entity is decoded, its tags
                 ' are dropped, and each br yields one line.
                 Dim front As String = Page("front", "Front &amp; centre", "first <b>line</b>", "second line")
                 OpenWindows(back, front)
                 Main().btnIeSet.PerformClick()
                 Assert.Equal(front, Main().txtUrl.Text)
                 Assert.Equal("Front & centre", Main().txtTtl.Text)
                 Assert.Equal("first line" & vbCrLf & "second line", Main().NowBody)
             End Sub)
    End Sub

    <Fact>
    Public Sub ManualCheckReportsOnlyAChange()
        OnUi(Sub()
                 StartMain()
                 OpenWindows(Page("watched", "Watched", "one", "two"))
                 Main().btnIeSet.PerformClick()
                 Main().chkMEnt.Checked = True
                 CheckOnce()
                 ' The first check saw the same text as at setting time, so no earlier text is
                 ' kept.
                 Assert.Equal("", Main().BefBody)
                 Page("watched", "Watched", "one", "three")
                 CheckOnce()
                 ' After a change, the earlier text moves to BefBody and the new text to NowBody.
                 Assert.Equal("one" & vbCrLf & "two", Main().BefBody)
                 Assert.Equal("one" & vbCrLf & "three", Main().NowBody)
             End Sub)
    End Sub

    <Fact>
    Public Sub LosingTheWindowStopsAutomaticChecking()
        OnUi(Sub()
                 StartMain()
                 Dim other As String = Page("other", "Other")
                 OpenWindows(other, Page("closing", "Closing"))
                 Main().btnIeSet.PerformClick()
                 ' A one-second interval keeps the test short. The label check waits until
                 ' automatic checking has visibly run.
                 clsEnv.Fields.Check_Sec = 1
                 Main().btnAuto.PerformClick()
                 Assert.True(Pump(Function() Main().stsLabel1.Text.Contains("(1)"), 3))
                 ' Rewriting the file without the watched address makes that window throw on its
                 ' next use. The program answers by reporting an error, stopping the timer,
                 ' resetting the button text and clearing the address.
                 OpenWindows(other)
                 Assert.True(Pump(Function() Messages.Last().Contains("エラーが発生しました"), 10))
                 Assert.False(Main().tmrCheck.Enabled)
                 Assert.Equal("自動更新チェック(開始)", Main().btnAuto.Text)
                 Assert.Equal("", Main().txtUrl.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub ChangeDuringAutomaticCheckingNotifiesAndStops()
        OnUi(Sub()
                 ' The default key starts an evaluation, which leaves the notice options usable;
                 ' an unlicensed start disables them.
                 StartMain(clsLicense.DefLicensekey)
                 OpenWindows(Page("noticed", "Noticed", "old"))
                 Main().btnIeSet.PerformClick()
                 Main().chkBeep.Checked = False
                 ' With the beep off and auto-stop on, a change should open the notice form and
                 ' end automatic checking.
                 Main().chkAStp.Checked = True
                 clsEnv.Fields.Check_Sec = 1
                 Main().btnAuto.PerformClick()
                 Page("noticed", "Noticed", "new")
                 Assert.True(Pump(Function() Application.OpenForms.OfType(Of frmMesg)().Any(), 15))
                 Assert.Equal("自動更新チェック(開始)", Main().btnAuto.Text)
                 Assert.True(Main().tmrNotice.Enabled)
                 ' The stop button both closes the notice form and stops its timer.
                 Main().btnStop.PerformClick()
                 Assert.False(Application.OpenForms.OfType(Of frmMesg)().Any())
                 Assert.False(Main().tmrNotice.Enabled)
             End Sub)
    End Sub

End Class
