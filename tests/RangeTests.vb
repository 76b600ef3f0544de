''' <summary>
''' Tests the comparison range. The range dialog's OK stores its fields into clsEnv.Fields.Check_Env
''' and Env.xml, while Cancel leaves the default record. A stored range limits what a check
''' compares. GetChkWebStr's rules for marker and line-number ranges are traced on a fixed four-line
''' text.
''' </summary>
Public Class RangeTests

    <Fact>
    Public Sub RangeWindowStoresAMarkerRangeWithTheUrlAndCancelStoresNothing()
        OnUi(Sub()
                 StartMain()
                 OpenWindows(Page("ranged", "Ranged", "head", "START body END", "foot"))
                 Main().btnIeSet.PerformClick()
                 ' Selects the button: the first opening cancels, and the second confirms the same
                 ' edits.
                 Dim ok As Boolean = False
                 Handler = Function(f)
                               Dim dlg = TryCast(f, frmCheckSet)
                               If dlg Is Nothing Then Return False
                               ' The dialog opens with the defaults: the line-number option and
                               ' 99999999 as the end value.
                               Assert.True(dlg.rdoStaLine.Checked)
                               Assert.Equal("99999999", dlg.txtEnd.Text)
                               dlg.rdoStaNext.Checked = True
                               dlg.txtStart.Text = "START"
                               dlg.rdoEndPrev.Checked = True
                               dlg.txtEnd.Text = "END"
                               Dim button As Button = If(ok, dlg.btnOK, dlg.btnCancel)
                               dlg.BeginInvoke(New Action(AddressOf button.PerformClick))
                               Return True
                           End Function
                 Main().btnCheckSet.PerformClick()
                 ' The default record has field 2 "1", empty start options, an empty start value
                 ' and end 99999999. After Cancel it is unchanged.
                 Assert.Equal(vbTab & vbTab & "1" & vbTab & vbTab & "1" & vbTab & vbTab & "99999999" & vbTab, clsEnv.Fields.Check_Env)
                 ok = True
                 Main().btnCheckSet.PerformClick()
                 ' Selecting rdoStaNext and rdoEndPrev stores "2" in fields 3 and 5, each followed
                 ' by its marker text.
                 Dim record As String = vbTab & vbTab & "1" & vbTab & "2" & vbTab & "START" & vbTab & "2" & vbTab & "END" & vbTab
                 Assert.Equal(record, clsEnv.Fields.Check_Env)
                 Dim env As String = File.ReadAllText(App & "Env/Env.xml")
                 ' Env.xml holds both the watched address and the same tab-separated record.
                 Assert.Contains("<Check_Url>" & Main().txtUrl.Text & "</Check_Url>", env)
                 Assert.Contains(record, env)
                 ' The next check compares only the range.
                 Page("ranged", "Ranged", "changed head", "START body END", "foot")
                 CheckOnce()
                 ' The change lies outside the START and END markers, so the check finds no
                 ' difference and keeps no earlier text.
                 Assert.Equal("", Main().BefBody)
                 Page("ranged", "Ranged", "head", "START new END", "foot")
                 CheckOnce()
                 ' A change between the markers is detected.
                 Assert.Contains("START new END", Main().NowBody)
             End Sub)
    End Sub

    ''' <summary>
    ''' Four lines: "aa", "xxSTARTabc", "defENDyy" and "zz", with the markers placed mid-line in the
    ''' middle two.
    ''' </summary>
    Private Const Text As String = "aa" & vbCrLf & "xxSTARTabc" & vbCrLf & "defENDyy" & vbCrLf & "zz"

    ' The range of Text that GetChkWebStr compares, the same for the old and the new text.
    Private Shared Function Range(ByVal start As String, ByVal startValue As String, ByVal finish As String, ByVal finishValue As String, Optional ByVal turnedOn As String = "1") As String
        Dim oldText As String = Text, newText As String = Text
        ' Both texts are passed by reference and each is cut to the range the record describes.
        ' Field 2 switches the range on.
        Main().GetChkWebStr(oldText, newText, vbTab & vbTab & turnedOn & vbTab & start & vbTab & startValue & vbTab & finish & vbTab & finishValue & vbTab)
        Assert.Equal(oldText, newText)
        Return newText
    End Function

    <Fact>
    Public Sub ComparisonRangeRules()
        OnUi(Sub()
                 ' Markers found: included ("1") or left out ("2").
                 Assert.Equal("STARTabc" & vbCrLf & "defEND", Range("1", "START", "1", "END"))
                 Assert.Equal("abc" & vbCrLf & "def", Range("2", "START", "2", "END"))
                 ' A missing start marker gives nothing, a missing end marker runs to the end.
                 Assert.Equal("", Range("1", "NONE", "1", "END"))
                 ' With mode 2, the START marker is left out, and since no end marker is found the
                 ' range runs to the end of the text.
                 Assert.Equal("abc" & vbCrLf & "defENDyy" & vbCrLf & "zz", Range("2", "START", "2", "NONE"))
                 ' Line numbers: from line 2 to before line 4; 0 runs to the end.
                 Assert.Equal("xxSTARTabc" & vbCrLf & "defENDyy" & vbCrLf, Range("", "2", "", "3"))
                 Assert.Equal(Text, Range("", "1", "", "0"))
                 ' Field 2 empty turns the range off: nothing is compared.
                 Assert.Equal("", Range("", "1", "", "0", ""))
             End Sub)
    End Sub

End Class
