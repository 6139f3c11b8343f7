Namespace NnsTextBox

    ''' <summary>TextBox with a key filter, a Shift_JIS byte limit and a numeric range check.</summary>
    Public Class NnsTextBox
        Inherits System.Windows.Forms.TextBox

        Public NnsMaxByte As Integer
        Public NnsMinValue As Decimal
        Public NnsMaxValue As Decimal
        Public NnsOnlyChar As String
        Public NnsMsg As String

        Private Shared ReadOnly Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

        ''' <summary>Refuses a key outside NnsOnlyChar (when set) and one that would pass NnsMaxByte (when set).</summary>
        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            If Not Char.IsControl(e.KeyChar) Then
                Dim strNew As String = Text.Remove(SelectionStart, SelectionLength) & e.KeyChar
                If (NnsOnlyChar <> "" AndAlso NnsOnlyChar.IndexOf(e.KeyChar) < 0) OrElse
                   (NnsMaxByte > 0 AndAlso Shift_JIS.GetByteCount(strNew) > NnsMaxByte) Then e.Handled = True
            End If
            MyBase.OnKeyPress(e)
        End Sub

        ''' <summary>With a range set, the box keeps the focus until it holds a number within NnsMinValue–NnsMaxValue.</summary>
        Protected Overrides Sub OnValidating(ByVal e As System.ComponentModel.CancelEventArgs)
            If NnsMaxValue > NnsMinValue AndAlso Not (IsNumeric(Text) AndAlso CDec(Text) >= NnsMinValue AndAlso CDec(Text) <= NnsMaxValue) Then
                MsgBox(If(NnsMsg <> "", NnsMsg, "入力は " & NnsMinValue & "-" & NnsMaxValue & " です。"))
                e.Cancel = True
                SelectAll()
            End If
            MyBase.OnValidating(e)
        End Sub

    End Class

End Namespace
