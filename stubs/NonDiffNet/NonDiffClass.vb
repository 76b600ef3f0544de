' Stand-in for the outside library NonDiffNet, which can't be had: the one class and function
' that frmTextDiff calls, handing the line comparison on to DiffPlex. The third and fourth
' arguments (a mode flag and a search depth of the original) are taken and left unused, as
' DiffPlex has no use for them.
Imports DiffPlex.DiffBuilder
Imports DiffPlex.DiffBuilder.Model

Namespace NonDiffNet

    Public Class NonDiffClass

        ' Returns (4, rows): row 0 the headers, then one row a line pair: (0) "ADD", "DEL", "UPD"
        ' or Nothing for the same line, (1) and (2) the old line's number and text, (3) and (4)
        ' the new line's; a side with no line leaves its two cells Nothing.
        Public Function NonDiff(ByVal oldText As String, ByVal newText As String, ByVal mode As Boolean, ByVal depth As Integer,
                                ByVal oldStart As Integer, ByVal newStart As Integer, ByVal oldName As String, ByVal newName As String) As String(,)
            Dim model As SideBySideDiffModel = SideBySideDiffBuilder.Diff(oldText, newText, False, False)
            Dim rows As Integer = model.OldText.Lines.Count
            Dim result(4, rows) As String
            result(0, 0) = "区分"
            result(1, 0) = "NO"
            result(2, 0) = oldName
            result(3, 0) = "NO"
            result(4, 0) = newName
            For i As Integer = 1 To rows
                Dim oldLine As DiffPiece = model.OldText.Lines(i - 1)
                Dim newLine As DiffPiece = model.NewText.Lines(i - 1)
                If oldLine.Type = ChangeType.Imaginary Then
                    result(0, i) = "ADD"
                ElseIf newLine.Type = ChangeType.Imaginary Then
                    result(0, i) = "DEL"
                ElseIf oldLine.Type <> ChangeType.Unchanged OrElse newLine.Type <> ChangeType.Unchanged Then
                    result(0, i) = "UPD"
                End If
                If oldLine.Type <> ChangeType.Imaginary Then
                    result(1, i) = CStr(oldLine.Position.Value - 1 + oldStart)
                    result(2, i) = oldLine.Text
                End If
                If newLine.Type <> ChangeType.Imaginary Then
                    result(3, i) = CStr(newLine.Position.Value - 1 + newStart)
                    result(4, i) = newLine.Text
                End If
            Next
            Return result
        End Function

    End Class

End Namespace
