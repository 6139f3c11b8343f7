''' <summary>
''' Sets up the screen header and three function keys (F1, F3, F12) when the form is shown, records
''' which keys 1–24 are enabled, and then asks for a password, closing the form if it does not match
''' the super password. Presses of F1–F12 are passed to CntFP as numbers 1–12, and CntFP reports the
''' key back through cntFkey_Down, which closes the form for key 1.
''' </summary>
Public Class FrmHACYU_設定

    '-----------
    '共通変数
    '-----------
    Dim Fkey(24) As Boolean             'FキーON/OFF

    '-----------
    '定数
    '-----------
    Const F終了 As Integer = 1
    Const F中止 As Integer = 3
    ''' <summary>
    ''' Each constant equals its key's number, so it indexes CntFP's arrays directly and matches the
    ''' number that KeyDown computes (F12 gives 12).
    ''' </summary>
    Const F実行 As Integer = 12


    ''' <summary>
    ''' CntHP and CntFP are initialised before any name or colour is set, and displayed only after
    ''' all settings are made.
    ''' </summary>
    Private Sub FrmH7045NS_設定_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        CntHP.mcntHP_Init()
        CntFP.mcntFP_Init()
        CntHP.mcntHP_NAME(0) = "格上格下適用処理 設定"
        CntHP.mcntHP_Disp()

        CntFP.mcntFPintF_FUNC(0) = True
        CntFP.mcntFPintF_FUNC(F終了) = True                              'Fキー終了
        CntFP.mcntFPstrL_NAME(F終了) = "F1"
        CntFP.mcntFPstrB_NAME(F終了) = "終了"
        CntFP.mcntFPcolBColor(F終了) = Color.LightCoral                      '赤色
        CntFP.mcntFPcolFColor(F終了) = Color.Black                       '黒色文字


        CntFP.mcntFPintF_FUNC(F中止) = True                              'Fキー中止
        CntFP.mcntFPstrL_NAME(F中止) = "F3"
        CntFP.mcntFPstrB_NAME(F中止) = "中止"
        CntFP.mcntFPcolBColor(F中止) = Color.LightPink
        CntFP.mcntFPcolFColor(F中止) = Color.Red

        CntFP.mcntFPintF_FUNC(F実行) = True                              'Fキー実行
        CntFP.mcntFPstrL_NAME(F実行) = "F12"
        CntFP.mcntFPstrB_NAME(F実行) = "実行"
        CntFP.mcntFPcolBColor(F実行) = Color.WhiteSmoke
        CntFP.mcntFPcolFColor(F実行) = Color.DarkGreen

        ''Fキー入力キャンセル用の現在状態保存
        For i As Integer = 1 To 24
            ' The snapshot is taken after F1, F3 and F12 are switched on, so it records this
            ' screen's key set, and Fkey(0) is never filled.
            Fkey(i) = CntFP.mcntFPintF_FUNC(i)
        Next
        CntFP.cntsubFP_Disp(1)

        ' The password prompt comes last, so it opens over a screen that is already drawn.
        Call sub処理開始()
    End Sub
    Private Sub FrmH7045NS_設定_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F12 Then
            ' The F-key codes run in sequence, so subtracting Keys.F1 and adding 1 gives the key
            ' number; for example, F3 gives 3.
            CntFP.cntFkey_Down_Chk(e.KeyCode - Keys.F1 + 1)
        End If
    End Sub
    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
        Select Case e
            Case F終了
                Me.Close()
            Case F中止
            Case F実行

        End Select
    End Sub
    Private Sub sub処理開始()
        gobjPassWord.ShowDialog()
        ' Only the number left in mintPassWord is compared, and the value that ShowDialog returns
        ' plays no part.
        If gobjPassWord.mintPassWord <> gintIniSuperPassWord Then
            MsgBox("パスワードが違います。処理を終了します。")
            Me.Close()
        End If


    End Sub
End Class
