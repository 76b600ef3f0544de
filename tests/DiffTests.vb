''' <summary>
''' Tests the difference window end to end. With no page set, the diff button only warns and opens
''' nothing. After the watched page changes from A,B,C,D to A,B2,D,E, the grid shows aligned old and
''' new rows with line numbers and a colour for each kind of change. The unchanged-rows filter hides
''' and then restores rows.
''' </summary>
Public Class DiffTests

    <Fact>
    Public Sub DifferenceWindowMarksChangedAddedAndRemovedLines()
        OnUi(Sub()
                 StartMain()
                 Main().btnDiff.PerformClick()
                 ' No target has been set yet, so the button shows a warning message box instead
                 ' of opening the window.
                 Assert.Contains("設定をしてください", Messages.Last())
                 Assert.False(Application.OpenForms.OfType(Of frmTextDiff)().Any())
                 OpenWindows(Page("diffed", "Diffed", "A", "B", "C", "D"))
                 Main().btnIeSet.PerformClick()
                 Page("diffed", "Diffed", "A", "B2", "D", "E")
                 ' One manual check stores both the earlier and the current text that the diff
                 ' window compares.
                 CheckOnce()
                 Main().btnDiff.PerformClick()
                 Dim dlg As frmTextDiff = Application.OpenForms.OfType(Of frmTextDiff)().Single()
                 ' Rows appear only once window messages have been processed, so the test pumps
                 ' for up to 10 seconds.
                 Assert.True(Pump(Function() dlg.dgvCOMP.Rows.Count > 0, 10))
                 Dim rows = dlg.dgvCOMP.Rows.Cast(Of DataGridViewRow)().ToList()
                 Dim Cell = Function(r As DataGridViewRow, name As String) CStr(r.Cells(name).Value)
                 ' B becomes B2, so that row is a change. C has no partner on the new side and E
                 ' none on the old. Unchanged rows have no kind, which is read as "".
                 Assert.Equal({"", "UPD", "DEL", "", "ADD"}, rows.Select(Function(r) If(Cell(r, "clmUPD"), "")).ToArray())
                 Assert.Equal({"A", "B", "C", "D", Nothing}, rows.Select(Function(r) Cell(r, "clmOLD")).ToArray())
                 Assert.Equal({"1", "2", "3", "4", Nothing}, rows.Select(Function(r) Cell(r, "clmOLD_NO")).ToArray())
                 Assert.Equal({"A", "B2", Nothing, "D", "E"}, rows.Select(Function(r) Cell(r, "clmNEW")).ToArray())
                 Assert.Equal({"1", "2", Nothing, "3", "4"}, rows.Select(Function(r) Cell(r, "clmNEW_NO")).ToArray())
                 ' Only the first cell is coloured, with one colour each for change, deletion and
                 ' addition, while an unchanged row keeps an empty colour.
                 Assert.Equal(Color.FromArgb(187, 255, 255), rows(1).Cells(0).Style.BackColor)
                 Assert.Equal(Color.FromArgb(221, 221, 221), rows(2).Cells(0).Style.BackColor)
                 Assert.Equal(Color.FromArgb(255, 187, 187), rows(4).Cells(0).Style.BackColor)
                 Assert.True(rows(0).Cells(0).Style.BackColor.IsEmpty)
                 dlg.chkDiffNomi.Checked = True
                 ' The filter hides the unchanged rows 0 and 3 and leaves the three differences
                 ' visible.
                 Assert.Equal({False, True, True, False, True}, rows.Select(Function(r) r.Visible).ToArray())
                 dlg.chkDiffNomi.Checked = False
                 Assert.True(rows.All(Function(r) r.Visible))
             End Sub)
    End Sub

End Class
