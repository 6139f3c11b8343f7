Namespace NnsTextBox

    ''' <summary>TextBox with a key filter, a Shift_JIS byte limit and a numeric range check.</summary>
    Public Class NnsTextBox
        Inherits System.Windows.Forms.TextBox

        Public NnsMaxByte As Integer
        Public NnsMinValue As Decimal
        Public NnsMaxValue As Decimal
        Public NnsOnlyChar As String
        Public NnsMsg As String

    End Class

End Namespace
