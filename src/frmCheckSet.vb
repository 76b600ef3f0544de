''' <summary>
''' Dialog for editing the comparison range record. The caller sets EnvDat before showing the form
''' and reads it back after the form closes. Load splits EnvDat on tabs and shows fields 3 to 6 as
''' the start and end options and their values. OK rebuilds the record in the same field order.
''' Cancel empties EnvDat. Fields 0 to 2 are carried over unchanged.
''' </summary>
Public Class frmCheckSet

    ''' <summary>
    ''' The comparison range record (tab-separated, as GetChkWebStr reads it); "" after Cancel.
    ''' </summary>
    Public EnvDat As String

    ''' <summary>
    ''' Kept from Load so that OK can copy fields 0 to 2 back exactly as they were received.
    ''' </summary>
    Dim Fld() As String         '受け取った比較範囲の各項目

    '-----------------------------------------------------------------------------------------------
    '画面起動時
    '   受け取った比較範囲を表示する
    '   Call   ：なし
    '   Return ：なし
    '-----------------------------------------------------------------------------------------------
    Private Sub frmCheckSet_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The six extra tabs guarantee at least seven fields, so an empty or short EnvDat can
        ' still index Fld(6). An empty EnvDat gives seven empty fields and selects both
        ' line-number options.
        Fld = Split(EnvDat & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab, vbTab)
        rdoStaText.Checked = (Fld(3) = "1")
        rdoStaNext.Checked = (Fld(3) = "2")
        ' Any value other than "1" or "2", including an empty one, selects the line-number option.
        rdoStaLine.Checked = Not (rdoStaText.Checked Or rdoStaNext.Checked)
        txtStart.Text = Fld(4)
        rdoEndText.Checked = (Fld(5) = "1")
        rdoEndPrev.Checked = (Fld(5) = "2")
        rdoEndLine.Checked = Not (rdoEndText.Checked Or rdoEndPrev.Checked)
        txtEnd.Text = Fld(6)
    End Sub

    '-----------------------------------------------------------------------------------------------
    '[OK]ボタン押下イベント
    '   比較範囲を同じ並びで組み立て直して閉じる
    '   Call   ：なし
    '   Return ：なし
    '-----------------------------------------------------------------------------------------------
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The line-number option is stored as an empty field, which is exactly what Load turns
        ' back into that option.
        Dim StaMode As String = IIf(rdoStaText.Checked, "1", IIf(rdoStaNext.Checked, "2", ""))
        Dim EndMode As String = IIf(rdoEndText.Checked, "1", IIf(rdoEndPrev.Checked, "2", ""))
        ' The record ends with a tab, like the record Load expects. For example, start "2"/"START"
        ' and end "2"/"END" give the fields "2", "START", "2", "END" after the untouched first
        ' three.
        EnvDat = Fld(0) & vbTab & Fld(1) & vbTab & Fld(2) & vbTab _
               & StaMode & vbTab & txtStart.Text & vbTab _
               & EndMode & vbTab & txtEnd.Text & vbTab
        Me.Close()
    End Sub

    '-----------------------------------------------------------------------------------------------
    '[キャンセル]ボタン押下イベント
    '   Call   ：なし
    '   Return ：なし
    '-----------------------------------------------------------------------------------------------
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        EnvDat = ""
        Me.Close()
    End Sub

End Class
