Namespace FrmPassWord

    ''' <summary>Supervisor password dialog: OK puts the number typed into mintPassWord.</summary>
    Public Class mFrmPassWord
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' Holds 0 until OK is clicked, and again after each reopen. Non-numeric text also gives 0,
        ''' because Val reads only the leading digits.
        ''' </summary>
        Public mintPassWord As Integer

        ''' <summary>
        ''' MaxLength 9 keeps the typed number at most 999,999,999, which fits in an Integer, so the
        ''' CInt on OK cannot overflow.
        ''' </summary>
        Private ReadOnly mtxtPass As New TextBox With {.PasswordChar = "*"c, .MaxLength = 9, .Bounds = New Rectangle(96, 16, 120, 20)}

        Public Sub New()
            Dim btnOK As New Button With {.Text = "OK", .Bounds = New Rectangle(228, 14, 70, 24), .DialogResult = DialogResult.OK}
            ' Val stops at the first non-digit, so "12a" gives 12.
            AddHandler btnOK.Click, Sub() mintPassWord = CInt(Val(mtxtPass.Text))
            Text = "パスワード"
            ClientSize = New Size(312, 54)
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterScreen
            MaximizeBox = False
            MinimizeBox = False
            ShowInTaskbar = False
            AcceptButton = btnOK
            Controls.AddRange(New Control() {New Label With {.Text = "パスワード:", .Bounds = New Rectangle(10, 19, 84, 20)}, mtxtPass, btnOK})
        End Sub

        ''' <summary>Starts empty each time it opens.</summary>
        Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
            ' Reset on every show, so a reopened dialog neither shows nor returns the previous
            ' entry. The focus goes straight to the box.
            If Visible Then mtxtPass.Text = "" : mintPassWord = 0 : mtxtPass.Select()
            MyBase.OnVisibleChanged(e)
        End Sub

    End Class

End Namespace
