''' <summary>
''' Tests a first start without a licence. It checks the defaults written to Env.xml, the single
''' evaluation-ended message, and the notice options unchecked and disabled. It also checks that the
''' window position saved on close is restored by a start that keeps the folder, and that the
''' interval box rejects a negative value and saves a valid one when focus leaves.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub StartWritesDefaultsLocksNoticesAndKeepsPosition()
        OnUi(Sub()
                 StartMain()
                 Assert.Equal(clsMain.ProgTitle & " (Ver.1.0.0)", Main().Text)
                 Dim env As String = File.ReadAllText(App & "Env/Env.xml")
                 Assert.Contains("<Check_Sec>60</Check_Sec>", env)
                 Assert.Equal("60", Main().txtSec.Text)
                 Assert.Contains("評価期間が終了しました", Messages.Single())
                 For Each chk In {Main().chkMesg, Main().chkBeep, Main().chkAStp}
                     Assert.False(chk.Checked)
                     Assert.False(chk.Enabled)
                 Next
                 Main().Left = 150
                 Main().Top = 90
                 Main().Close()
                 ' Closing saves the position to exactly one frmMain file in the Env folder.
                 Assert.Single(Directory.GetFiles(App & "Env", "FormInfo_*_frmMain.xml"))
                 ' Keeping the folder leaves the saved position file in place for the next start
                 ' to read.
                 StartMain(clean:=False)
                 Assert.Equal(150, Main().Left)
                 Assert.Equal(90, Main().Top)
             End Sub)
    End Sub

    <Fact>
    Public Sub IntervalRefusesNegativeAndSavesValid()
        OnUi(Sub()
                 StartMain()
                 Main().txtSec.Focus()
                 Main().txtSec.Text = "-5"
                 Main().chkMEnt.Focus()
                 ' The evaluation message is already in the list, so the test waits for a second
                 ' message: the warning that rejects -5.
                 Pump(Function() Messages.Count > 1, 3)
                 Assert.Contains("0秒以上", Messages.Last())
                 ' After rejection the box returns to the last valid value.
                 Assert.Equal("60", Main().txtSec.Text)
                 Main().txtSec.Text = "30"
                 Main().chkMEnt.Focus()
                 ' Leaving the box with a valid value writes it to Env.xml.
                 Assert.True(Pump(Function() File.ReadAllText(App & "Env/Env.xml").Contains("<Check_Sec>30</Check_Sec>"), 3))
             End Sub)
    End Sub

End Class
