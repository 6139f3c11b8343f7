Namespace cntFkeyPanel86

    ''' <summary>Function-key bar: buttons F1–F12, a message line and a progress bar.</summary>
    Public Class cntFkeyPanel86
        Inherits System.Windows.Forms.UserControl

        ''' <summary>
        ''' Carries the key number, 1 to 12, taken from the button's Tag.
        ''' </summary>
        Public Event cntFkey_Down(ByVal e As Integer)

        ''' <summary>
        ''' Sized 0 to 24, but cntsubFP_Disp and the buttons use only indices 1 to 12.
        ''' </summary>
        Public mcntFPintF_FUNC(24) As Boolean
        Public mcntFPstrL_NAME(24) As String
        Public mcntFPstrB_NAME(24) As String
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        Public mcntFPstrMsg As String
        ''' <summary>
        ''' Element 0 is the progress bar's maximum and element 1 its current value.
        ''' </summary>
        Public mcntFPintPbar(1) As Integer

        Private ReadOnly mlblMsg As New Label With {.Bounds = New Rectangle(4, 2, 560, 22), .BorderStyle = BorderStyle.Fixed3D, .TextAlign = ContentAlignment.MiddleLeft}
        Private ReadOnly mpbrBar As New ProgressBar With {.Bounds = New Rectangle(570, 2, 222, 22)}
        ''' <summary>
        ''' Element 0 stays Nothing, and buttons 1 to 12 are created in New.
        ''' </summary>
        Private ReadOnly mbtnF(12) As Button

        ''' <summary>A key button that never takes the focus, so a click leaves the input box as it is.</summary>
        Private Class cntFButton
            Inherits Button
            Public Sub New()
                ' Turning Selectable off keeps a click from taking the focus away from the input
                ' box.
                SetStyle(ControlStyles.Selectable, False)
            End Sub
        End Class

        Public Sub New()
            Size = New Size(796, 99)
            TabStop = False
            Controls.Add(mlblMsg)
            Controls.Add(mpbrBar)
            ' Four groups of four keys.
            For i As Integer = 1 To 12
                ' Each key is 64 pixels on from the last, plus 12 more per finished group of four.
                ' Key 4 sits at x 196 and key 5 at 4 + 256 + 12 = 272.
                mbtnF(i) = New cntFButton With {.Tag = i, .Bounds = New Rectangle(4 + (i - 1) * 64 + (i - 1) \ 4 * 12, 28, 62, 66)}
                ' A disabled button raises no Click, and cntFkey_Down_Chk checks the flag again in
                ' any case.
                AddHandler mbtnF(i).Click, Sub(s As Object, e As EventArgs) cntFkey_Down_Chk(s.Tag)
                Controls.Add(mbtnF(i))
            Next
            ' The arrays are cleared but nothing is drawn yet, so the buttons stay blank until
            ' cntsubFP_Disp(1) is called.
            mcntFP_Init()
        End Sub

        Public Sub mcntFP_Init()
            ' Array.Clear sets the flags to False, the names to Nothing, the colours to
            ' Color.Empty and the bar values to 0.
            For Each arr As Array In New Array() {mcntFPintF_FUNC, mcntFPstrL_NAME, mcntFPstrB_NAME, mcntFPcolBColor, mcntFPcolFColor, mcntFPintPbar}
                Array.Clear(arr, 0, arr.Length)
            Next
            mcntFPstrMsg = ""
        End Sub

        ''' <summary>1 draws buttons 1–12 from the arrays, 5 the message line, 6 the progress bar.</summary>
        Public Sub cntsubFP_Disp(ByVal intMode As Integer)
            Select Case intMode
                Case 1
                    For i As Integer = 1 To 12
                        mbtnF(i).Text = mcntFPstrL_NAME(i) & vbCrLf & mcntFPstrB_NAME(i)
                        mbtnF(i).Enabled = mcntFPintF_FUNC(i)
                        mbtnF(i).BackColor = mcntFPcolBColor(i)
                        mbtnF(i).ForeColor = mcntFPcolFColor(i)
                    Next
                Case 5
                    mlblMsg.Text = mcntFPstrMsg
                Case 6
                    mpbrBar.Maximum = mcntFPintPbar(0)
                    ' ProgressBar throws when Value exceeds Maximum, so the value is capped. A
                    ' maximum of 25 and a value of 31 shows 25.
                    mpbrBar.Value = Math.Min(mcntFPintPbar(1), mpbrBar.Maximum)
            End Select
        End Sub

        ''' <summary>Raises cntFkey_Down for key intKey when that key is enabled.</summary>
        Public Sub cntFkey_Down_Chk(ByVal intKey As Integer)
            ' A disabled key raises nothing, and a key outside 0 to 24 throws on the array index.
            If mcntFPintF_FUNC(intKey) Then RaiseEvent cntFkey_Down(intKey)
        End Sub

    End Class

End Namespace
