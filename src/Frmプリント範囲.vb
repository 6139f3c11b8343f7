Namespace Frmプリント範囲

    ''' <summary>One field row of the layout file (slot 0 title, 1 店舗, 2 年月, 3 日付, 14 レポート, …).</summary>
    Public Structure udt項目Data
        Public mstrName As String
        Public mintFlag As Integer
        Public mintKey As Integer
        Public mintPosX As Integer
        Public mintPosY As Integer
        Public mintIndex As Integer
        Public mintTabStop As Integer
        Public mintHome As Integer
        Public mintOrder As Integer
        Public mintNoteFlag As Integer
        Public mstrNoteContents As String
        Public mintToTxtFlag As Integer
        Public mstrInitFrom As String
        Public mstrInitTo As String
        Public mlngInitFrom As Long
        Public mlngInitTo As Long
        Public mintNnsMaxByte As Integer
        Public mintCopyFlag As Integer
        Public mstrMemo1 As String
        Public mstrMemo2 As String
    End Structure

    ''' <summary>A check box or radio button group of the layout file, with up to eight options.</summary>
    Public Structure udtボックス項目Data
        Public mintFlag As Integer
        Public mstrGbxNm As String
        Public mintLocationX As Integer
        Public mintLocationY As Integer
        Public mintSizeWidth As Integer
        Public mintSizeHeight As Integer
        Public mblnchkNm1Flag As Boolean
        Public mintchkNm1_X As Integer
        Public mintchkNm1_Y As Integer
        Public mstrchkNm1 As String
        Public mblnchkNm2Flag As Boolean
        Public mintchkNm2_X As Integer
        Public mintchkNm2_Y As Integer
        Public mstrchkNm2 As String
        Public mblnchkNm3Flag As Boolean
        Public mintchkNm3_X As Integer
        Public mintchkNm3_Y As Integer
        Public mstrchkNm3 As String
        Public mblnchkNm4Flag As Boolean
        Public mintchkNm4_X As Integer
        Public mintchkNm4_Y As Integer
        Public mstrchkNm4 As String
        Public mblnchkNm5Flag As Boolean
        Public mintchkNm5_X As Integer
        Public mintchkNm5_Y As Integer
        Public mstrchkNm5 As String
        Public mblnchkNm6Flag As Boolean
        Public mintchkNm6_X As Integer
        Public mintchkNm6_Y As Integer
        Public mstrchkNm6 As String
        Public mblnchkNm7Flag As Boolean
        Public mintchkNm7_X As Integer
        Public mintchkNm7_Y As Integer
        Public mstrchkNm7 As String
        Public mblnchkNm8Flag As Boolean
        Public mintchkNm8_X As Integer
        Public mintchkNm8_Y As Integer
        Public mstrchkNm8 As String
    End Structure

    ''' <summary>Report header names 1–30 of the layout file.</summary>
    Public Structure udt帳票ヘッダー項目Data
        Public mstrHeaderNm1 As String
        Public mstrHeaderNm2 As String
        Public mstrHeaderNm3 As String
        Public mstrHeaderNm4 As String
        Public mstrHeaderNm5 As String
        Public mstrHeaderNm6 As String
        Public mstrHeaderNm7 As String
        Public mstrHeaderNm8 As String
        Public mstrHeaderNm9 As String
        Public mstrHeaderNm10 As String
        Public mstrHeaderNm11 As String
        Public mstrHeaderNm12 As String
        Public mstrHeaderNm13 As String
        Public mstrHeaderNm14 As String
        Public mstrHeaderNm15 As String
        Public mstrHeaderNm16 As String
        Public mstrHeaderNm17 As String
        Public mstrHeaderNm18 As String
        Public mstrHeaderNm19 As String
        Public mstrHeaderNm20 As String
        Public mstrHeaderNm21 As String
        Public mstrHeaderNm22 As String
        Public mstrHeaderNm23 As String
        Public mstrHeaderNm24 As String
        Public mstrHeaderNm25 As String
        Public mstrHeaderNm26 As String
        Public mstrHeaderNm27 As String
        Public mstrHeaderNm28 As String
        Public mstrHeaderNm29 As String
        Public mstrHeaderNm30 As String
    End Structure

    ''' <summary>One command-line argument (split on commas).</summary>
    Public Structure udtCommandData
        Public mstrCommand As String
    End Structure

    ''' <summary>
    ''' The range (condition) dialog, built from the layout arrays that the calling form hands in.
    ''' </summary>
    Public Class mFrmプリント範囲
        Inherits System.Windows.Forms.Form

        Public Event Frmプリント範囲_ShownGo()
        Public Event Frmプリント範囲_Out(ByVal e As Integer)
        Public Event Frmプリント範囲_TxtIn(ByVal e As Integer)
        Public Event Frmプリント範囲_Lost(ByVal e As Integer)
        Public Event Frmプリント範囲_Txtchg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn2Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn3Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk2chg(ByVal e As Integer)

        ''' <summary>
        ''' The layout arrays below are indexed by slot or group number, as OnLoad reads them.
        ''' gudt項目Data must reach slot 14, the check array index 2 and the radio array index 3.
        ''' </summary>
        Public mstr画面定義_File As String
        Public mcnnMate As OracleConnection
        Public gobjCommDB As clsCommDB.mclsCommDB
        Public gdtbTenpo As New DataTable
        Public gudt項目Data() As udt項目Data
        Public gudtチェックボックス項目Data() As udtボックス項目Data
        Public gudtラジオボックス項目Data() As udtボックス項目Data
        Public gudtCommandData() As udtCommandData
        ''' <summary>
        ''' Indexed by key number 1–24 (Shift keys are 13–24). Index 0 is never read by subFkey_Out.
        ''' </summary>
        Public Fkey(24) As Boolean
        ''' <summary>
        ''' While True, neither Txtchg nor the Chk/Rbn events are raised, so text and options can be
        ''' set in code without echoing events.
        ''' </summary>
        Public mblnChk_Cancel As Boolean
        ''' <summary>
        ''' The operator number. Key 13 can replace it, and it is shown as five digits in the head
        ''' panel.
        ''' </summary>
        Public glngIni担当者 As Long

        Public WithEvents CntHP As New cntHaedPanel86.cntHeadPanel86
        Public WithEvents CntFP As New cntFkeyPanel86.cntFkeyPanel86
        Public lbl店舗 As New Label
        Public WithEvents txt店舗From As New NnsTextBox.NnsTextBox
        Public WithEvents cbo店舗From As New ComboBox
        Public lbl店舗NmFrom As New Label
        Public lbl店舗から As New Label
        Public WithEvents txt店舗To As New NnsTextBox.NnsTextBox
        Public WithEvents cbo店舗To As New ComboBox
        Public lbl店舗NmTo As New Label
        Public WithEvents txt年月From As New NnsTextBox.NnsTextBox
        Public WithEvents txt年月To As New NnsTextBox.NnsTextBox
        Public WithEvents txt日付From As New NnsTextBox.NnsTextBox
        Public WithEvents cbo日付From As New DateTimePicker
        Public WithEvents txt日付To As New NnsTextBox.NnsTextBox
        Public WithEvents txtレポートFrom As New NnsTextBox.NnsTextBox

        ''' <summary>
        ''' Stays False until subFkey_Function is called, so function keys raise nothing before
        ''' then.
        ''' </summary>
        Private mblnFkey As Boolean

        Public Sub New()
            ClientSize = New Size(800, 580)
            KeyPreview = True
            FormBorderStyle = FormBorderStyle.FixedSingle
            MaximizeBox = False
            StartPosition = FormStartPosition.CenterScreen
            CntFP.Location = New Point(0, 480)
            Controls.Add(CntHP)
            Controls.Add(CntFP)
        End Sub

        ''' <summary>From subFkey_Function on, a key n with Fkey(n) True raises Frmプリント範囲_Out(n).</summary>
        Public Sub subFkey_Function()
            mblnFkey = True
        End Sub

        ''' <summary>First date of the period of txt年月From into txt日付From.</summary>
        Public Sub subSYyyyMm_To_SDate()
            ' Appends "/01" to the yyyy/MM text to get the first of that month, then steps back
            ' one month. The From date is the day after the closing date that gobj日付管理.fnc締日
            ' returns for that earlier month.
            txt日付From.Text = Format(gobj日付管理.fnc締日(CDate(txt年月From.Text & "/01").AddMonths(-1)).AddDays(1), "yyyy/MM/dd")
        End Sub

        ''' <summary>Last date of the period of txt年月To into txt日付To.</summary>
        Public Sub subEYyyyMm_To_EDate()
            ' Uses the closing date that fnc締日 returns for the To month itself, so From and To
            ' cover whole periods.
            txt日付To.Text = Format(gobj日付管理.fnc締日(CDate(txt年月To.Text & "/01")), "yyyy/MM/dd")
        End Sub

        ''' <summary>Builds the rows and groups of the layout; the operator starts as the one of the settings.</summary>
        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            ' Val gives 0 when the setting is empty or not numeric.
            glngIni担当者 = Val(gobjCommDB.Xml初期設定.Xml担当者)
            lbl店舗から.Text = "～"
            ' The intTo argument splits each list. For 店舗, the first three controls are From and
            ' the rest are To; 年月 has one From control and 日付 has two.
            sub行作成(1, lbl店舗, 3, txt店舗From, cbo店舗From, lbl店舗NmFrom, lbl店舗から, txt店舗To, cbo店舗To, lbl店舗NmTo)
            sub行作成(2, New Label, 1, txt年月From, New Label With {.Text = "～"}, txt年月To)
            sub行作成(3, New Label, 2, txt日付From, cbo日付From, New Label With {.Text = "～"}, txt日付To)
            sub行作成(14, New Label, 1, txtレポートFrom)
            ' Groups 1–2 come from the check box array at indexes 1–2. Groups 3–5 come from the
            ' radio array at indexes 1–3 (g − 2).
            For g As Integer = 1 To 5
                subグループ作成(If(g <= 2, gudtチェックボックス項目Data(g), gudtラジオボックス項目Data(g - 2)), g)
            Next
            ' The base OnLoad runs last, so Load handlers already find every row and group in
            ' place.
            MyBase.OnLoad(e)
        End Sub

        ''' <summary>Loads the company's stores for the combos, names and apply, then raises ShownGo.</summary>
        Protected Overrides Sub OnShown(ByVal e As EventArgs)
            ' The setting is converted with CInt, so a non-numeric company setting throws here.
            ' Stores are ordered by CD, and that order matches the combo item order that
            ' cbo店舗_SelectionChangeCommitted relies on.
            gdtbTenpo = FncSQL_Table(mcnnMate, Nothing, "SELECT CD, NAME FROM TENPO WHERE KAISYA = :KAISYA ORDER BY CD", "KAISYA", CInt(gobjCommDB.Xml初期設定.Xml会社))
            For Each cbo As ComboBox In New ComboBox() {cbo店舗From, cbo店舗To}
                cbo.DropDownStyle = ComboBoxStyle.DropDownList
                cbo.DropDownWidth = 200
                cbo.ItemHeight = 18
                cbo.Items.Clear()
                For Each drw As DataRow In gdtbTenpo.Rows
                    ' Items are added in table row order, so SelectedIndex equals the row index in
                    ' gdtbTenpo.
                    cbo.Items.Add(drw("CD") & " " & drw("NAME"))
                Next
            Next
            ' Must run after the table is loaded. The TextChanged raised while OnLoad set the
            ' initial codes found an empty table, so the name labels were still blank.
            sub店舗名表示(Nothing, Nothing)
            MyBase.OnShown(e)
            ' Raised after the base OnShown, once the form is visible and the store data is ready.
            RaiseEvent Frmプリント範囲_ShownGo()
        End Sub

        ''' <summary>
        ''' Places the row of layout slot k at its position: caption, then the controls left to right; those from
        ''' index intTo on are the To part, shown only with mintToTxtFlag 1. A From box raises events as 2k−1, a To box as 2k.
        ''' </summary>
        Private Sub sub行作成(ByVal k As Integer, ByVal lbl As Label, ByVal intTo As Integer, ByVal ParamArray ctl() As Control)
            With gudt項目Data(k)
                ' Controls start 110 pixels right of the caption, which is 110 wide.
                Dim x As Integer = .mintPosX + 110
                lbl.Text = Trim(.mstrName)
                lbl.Bounds = New Rectangle(.mintPosX, .mintPosY + 3, 110, 20)
                lbl.Visible = .mintFlag = 1
                Controls.Add(lbl)
                For i As Integer = 0 To ctl.Length - 1
                    ' A row with mintFlag other than 1 is built fully hidden. A To control is
                    ' hidden unless mintToTxtFlag is 1.
                    Dim blnVisible As Boolean = .mintFlag = 1 AndAlso (i < intTo OrElse .mintToTxtFlag = 1)
                    If TypeOf ctl(i) Is NnsTextBox.NnsTextBox Then
                        Dim txt As NnsTextBox.NnsTextBox = ctl(i)
                        ' Gives the event number: for slot 3, txt日付From (i=0 < 2) is 5 and txt日付To
                        ' (i=3) is 6; slot 14 gives 27.
                        txt.Tag = 2 * k - If(i < intTo, 1, 0)
                        txt.NnsMaxByte = .mintNnsMaxByte
                        ' Width grows 8 pixels per allowed byte. For example, NnsMaxByte 4 gives
                        ' 44, and 0 falls back to 24.
                        txt.Width = Math.Max(8 * .mintNnsMaxByte + 12, 24)
                        If k = 2 OrElse k = 3 Then
                            txt.NnsOnlyChar = "0123456789/"
                            ' Date rows start from the database date. The yyyyMMdd integer is
                            ' masked to yyyy/MM/dd text, parsed, then formatted as yyyy/MM for
                            ' slot 2 or yyyy/MM/dd for slot 3.
                            txt.Text = Format(CDate(Format(gobjCommDB.mintSYSDATE, "0000/00/00")), If(k = 2, "yyyy/MM", "yyyy/MM/dd"))
                        Else
                            txt.NnsOnlyChar = "0123456789"
                            ' The range becomes 0 to the largest number of that many digits; 4
                            ' bytes gives 9999. Because this is above the default NnsMinValue of
                            ' 0, NnsTextBox's range check applies. Date boxes keep 0 and skip it.
                            txt.NnsMaxValue = 10 ^ .mintNnsMaxByte - 1
                            txt.Text = If(i < intTo, .mlngInitFrom, .mlngInitTo)
                        End If
                        AddHandler txt.Enter, AddressOf subTxt_Enter
                        ' BeginInvoke delays subLost until the focus move has finished, so Lost
                        ' handlers see the box that actually received the focus.
                        AddHandler txt.Validated, Sub(s As Object, e As EventArgs) BeginInvoke(New MethodInvoker(Sub() subLost(s.Tag)))
                        AddHandler txt.TextChanged, Sub(s As Object, e As EventArgs)
                                                        If Not mblnChk_Cancel Then RaiseEvent Frmプリント範囲_Txtchg(s.Tag)
                                                    End Sub
                    Else
                        ' Name labels (empty text) get 130, the "～" label 20. Combos and the date
                        ' picker get 20, which leaves only their drop button visible beside the
                        ' text box.
                        ctl(i).Width = If(TypeOf ctl(i) Is Label, If(ctl(i).Text = "", 130, 20), 20)
                        ctl(i).TabStop = False
                    End If
                    ' Each visible control is placed after the previous one plus a 4-pixel gap.
                    ' Hidden controls add no width, so later ones close up.
                    ctl(i).Location = New Point(x, .mintPosY)
                    ctl(i).Visible = blnVisible
                    ' Tab order follows the slot's mintIndex, then the position in the row. For
                    ' example, mintIndex 2 with i=3 gives 23.
                    ctl(i).TabIndex = .mintIndex * 10 + i
                    Controls.Add(ctl(i))
                    If blnVisible Then x += ctl(i).Width + 4
                Next
                If .mintNoteFlag = 1 Then
                    Dim lblNote As New Label With {.AutoSize = True}
                    lblNote.Text = Trim(.mstrNoteContents)
                    ' The note sits 8 pixels after the last visible control, so it moves left when
                    ' the To part is hidden.
                    lblNote.Location = New Point(x + 8, .mintPosY + 3)
                    Controls.Add(lblNote)
                End If
            End With
        End Sub

        ''' <summary>Check groups 1–2 (intG 1–2) and radio groups 1–3 (intG 3–5) with flag 1: the box and its options k with flag True.</summary>
        Private Sub subグループ作成(ByVal udt As udtボックス項目Data, ByVal intG As Integer)
            If udt.mintFlag <> 1 Then Exit Sub
            ' Reads fields by their built names through reflection. Renaming a field of
            ' udtボックス項目Data makes GetField return Nothing and this lookup fail.
            Dim fld = Function(strName As String) GetType(udtボックス項目Data).GetField(strName).GetValue(udt)
            Dim gbx As New GroupBox With {.Text = Trim(udt.mstrGbxNm), .Bounds = New Rectangle(udt.mintLocationX, udt.mintLocationY, udt.mintSizeWidth, udt.mintSizeHeight)}
            For k As Integer = 1 To 8
                If fld("mblnchkNm" & k & "Flag") Then
                    Dim chk As ButtonBase
                    If intG <= 2 Then
                        Dim c As New CheckBox
                        AddHandler c.CheckedChanged, AddressOf subChk_Changed
                        chk = c
                    Else
                        Dim r As New RadioButton
                        AddHandler r.CheckedChanged, AddressOf subChk_Changed
                        chk = r
                    End If
                    chk.Text = fld("mstrchkNm" & k)
                    chk.Location = New Point(fld("mintchkNm" & k & "_X"), fld("mintchkNm" & k & "_Y"))
                    chk.AutoSize = True
                    ' Packs group and option: group 4, option 3 gives 43. subChk_Changed splits
                    ' this back apart.
                    chk.Tag = intG * 10 + k
                    gbx.Controls.Add(chk)
                End If
            Next
            Controls.Add(gbx)
        End Sub

        ''' <summary>Option k of a group changed (a radio button only when it becomes checked).</summary>
        Private Sub subChk_Changed(ByVal sender As Object, ByVal e As EventArgs)
            ' A radio button also fires CheckedChanged when it is cleared. Skipping that case
            ' gives one event per selection.
            If mblnChk_Cancel OrElse (TypeOf sender Is RadioButton AndAlso Not sender.Checked) Then Exit Sub
            Dim k As Integer = sender.Tag Mod 10
            ' With Tag 43, k is 43 Mod 10 = 3 and 43 \ 10 = 4, so Rbn2Chg(3) is raised.
            Select Case sender.Tag \ 10
                Case 1 : RaiseEvent Frmプリント範囲_Chk1Chg(k)
                Case 2 : RaiseEvent Frmプリント範囲_Chk2chg(k)
                Case 3 : RaiseEvent Frmプリント範囲_Rbn1Chg(k)
                Case 4 : RaiseEvent Frmプリント範囲_Rbn2Chg(k)
                Case 5 : RaiseEvent Frmプリント範囲_Rbn3Chg(k)
            End Select
        End Sub

        ''' <summary>
        ''' Lost(n), raised once the focus has settled (Lost may move it on); when Lost has hidden the box that the
        ''' focus went to, the focus goes on to the next one.
        ''' </summary>
        Private Sub subLost(ByVal n As Integer)
            RaiseEvent Frmプリント範囲_Lost(n)
            ' Moves forward through tab-stop controls, including nested ones, and wraps at the
            ' end.
            If ActiveControl IsNot Nothing AndAlso Not ActiveControl.Visible Then SelectNextControl(ActiveControl, True, True, True, True)
        End Sub

        ''' <summary>Entering box n shows the Memo1 of its slot in the key bar, then raises TxtIn(n).</summary>
        Private Sub subTxt_Enter(ByVal sender As Object, ByVal e As EventArgs)
            ' Maps the event number back to its slot: tags 5 and 6 give slot 3, and tag 27 gives
            ' slot 14.
            CntFP.mcntFPstrMsg = Trim(gudt項目Data((sender.Tag + 1) \ 2).mstrMemo1)
            CntFP.cntsubFP_Disp(5)
            RaiseEvent Frmプリント範囲_TxtIn(sender.Tag)
        End Sub

        ''' <summary>A 年月 box (3, 4) takes yyyy/MM, a 日付 box (5, 6) yyyy/MM/dd; anything else keeps the focus.</summary>
        Private Sub sub日付_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txt年月From.Validating, txt年月To.Validating, txt日付From.Validating, txt日付To.Validating
            ' Tags 3–4 are the 年月 boxes. "/01" is appended so that IsDate can check a yyyy/MM
            ' entry as a full date.
            Dim str日 As String = If(sender.Tag <= 4, "/01", "")
            If IsDate(sender.Text & str日) Then
                ' The entry is normalised to zero-padded text, so a single-digit month comes back
                ' with two digits.
                sender.Text = Format(CDate(sender.Text & str日), If(str日 = "", "yyyy/MM/dd", "yyyy/MM"))
            Else
                MsgBox("日付を入力してください。")
                ' Cancelling keeps the focus in the box, and Validated (and therefore Lost) does
                ' not follow.
                e.Cancel = True
            End If
        End Sub

        Private Sub cbo日付From_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbo日付From.ValueChanged
            txt日付From.Text = Format(cbo日付From.Value, "yyyy/MM/dd")
        End Sub

        Private Sub cbo店舗_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles cbo店舗From.SelectionChangeCommitted, cbo店舗To.SelectionChangeCommitted
            Dim txt As TextBox = If(sender Is cbo店舗From, txt店舗From, txt店舗To)
            ' SelectedIndex is also the row index in gdtbTenpo, because both combos were filled in
            ' row order. Setting the text raises sub店舗名表示 through TextChanged.
            If sender.SelectedIndex >= 0 Then txt.Text = gdtbTenpo.Rows(sender.SelectedIndex)("CD")
        End Sub

        ''' <summary>lbl店舗NmFrom/To show the name of the store code in their box.</summary>
        Private Sub sub店舗名表示(ByVal sender As Object, ByVal e As EventArgs) Handles txt店舗From.TextChanged, txt店舗To.TextChanged
            For Each lbl As Label In New Label() {lbl店舗NmFrom, lbl店舗NmTo}
                Dim strCD As String = If(lbl Is lbl店舗NmFrom, txt店舗From, txt店舗To).Text
                lbl.Text = ""
                For Each drw As DataRow In gdtbTenpo.Rows
                    ' The comparison is numeric, so "001" matches CD 1. An empty code or a code
                    ' with no matching row leaves the label blank.
                    If strCD <> "" AndAlso Val(strCD) = drw("CD") Then lbl.Text = drw("NAME")
                Next
            Next
        End Sub

        ''' <summary>F1–F12 are keys 1–12, Shift+F1–F12 are 13–24.</summary>
        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            ' Alt+F-keys pass through untouched.
            If e.KeyCode >= Keys.F1 AndAlso e.KeyCode <= Keys.F12 AndAlso Not e.Alt Then
                e.Handled = True
                ' F1 gives 1 and Shift+F3 gives 3 + 12 = 15. The key is marked handled, so the
                ' focused control does not act on it.
                subFkey_Out(e.KeyCode - Keys.F1 + 1 + If(e.Shift, 12, 0))
            End If
            MyBase.OnKeyDown(e)
        End Sub

        Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
            subFkey_Out(e)
        End Sub

        ''' <summary>Raises Out(n) for a trapped key; key 13 first asks for the operator's number.</summary>
        Private Sub subFkey_Out(ByVal n As Integer)
            ' Keys are ignored until subFkey_Function has run, and so are keys whose Fkey entry is
            ' False.
            If Not mblnFkey OrElse Not Fkey(n) Then Exit Sub
            If n = 13 Then
                ' Cancelling returns an empty string, which fails IsNumeric and keeps the old
                ' number. Out(13) is still raised either way.
                Dim str担当者 As String = InputBox("担当者番号を入力してください。", "担当者", Format(glngIni担当者, "00000"))
                If IsNumeric(str担当者) Then
                    glngIni担当者 = CLng(str担当者)
                    ' Shown as five digits, so 42 displays as 00042.
                    CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
                    CntHP.mcntHP_Disp()
                End If
            End If
            RaiseEvent Frmプリント範囲_Out(n)
        End Sub

    End Class

End Namespace
