Namespace cntHaedPanel86

    ''' <summary>Header: title, name, version, store, terminal, operator and printer.</summary>
    Public Class cntHeadPanel86
        Inherits System.Windows.Forms.UserControl

        Public mcntHP_NAME(11) As String

        Private ReadOnly mlblName(11) As Label

        ''' <summary>0 the title across the top; 1 name and 2 version on the left; 3–8 the store, terminal and operator captions and values and 11 the printer on the right.</summary>
        Public Sub New()
            Dim intX() As Integer = {0, 8, 8, 420, 485, 545, 610, 670, 725, 0, 0, 420}
            Size = New Size(800, 80)
            TabStop = False
            BackColor = Color.SteelBlue
            For i As Integer = 0 To 11
                mlblName(i) = New Label With {.AutoSize = True, .ForeColor = Color.White, .Location = New Point(intX(i), If(i = 2 OrElse i = 11, 60, 42))}
                Controls.Add(mlblName(i))
            Next
            With mlblName(0)
                .AutoSize = False
                .Dock = DockStyle.Top
                .Height = 36
                .TextAlign = ContentAlignment.MiddleCenter
                .Font = New Font(Font.FontFamily, 16, FontStyle.Bold)
            End With
            mcntHP_Init()
        End Sub

        Public Sub mcntHP_Init()
            Array.Clear(mcntHP_NAME, 0, mcntHP_NAME.Length)
        End Sub

        Public Sub mcntHP_Disp()
            For i As Integer = 0 To 11
                mlblName(i).Text = mcntHP_NAME(i)
            Next
        End Sub

    End Class

End Namespace
