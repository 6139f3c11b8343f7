''' <summary>The range dialog as the user meets it: header, keys, fields, operator, settings screen and layout file.</summary>
Public Class DialogTests

    ''' <summary>
    ''' The settings and layout files are read and written as Shift_JIS.
    ''' </summary>
    Private ReadOnly SJIS As Text.Encoding = Text.Encoding.GetEncoding("Shift_JIS")
    ''' <summary>
    ''' ResetAll deletes this file, so each test starts without it and the first run writes the
    ''' default layout.
    ''' </summary>
    Private ReadOnly LayoutFile As String = Path.Combine(AppDir, "INI", "H7045NS_格下格上適用.xml")

    ''' <summary>
    ''' This gives every test its own fresh schema, settings and message list.
    ''' </summary>
    Public Sub New()
        ResetAll()
    End Sub

    ''' <summary>From a timer, runs act once on the first shown form that matches (for modal dialogs).</summary>
    Private Shared Sub WhenShown(ByVal match As Func(Of Form, Boolean), ByVal act As Action(Of Form))
        ' The timer polls because a modal dialog blocks the call that opened it; its ticks still
        ' arrive while the dialog runs its own message loop.
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick, Sub()
                                 Dim frm As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Visible AndAlso match(f))
                                 If frm Is Nothing Then Exit Sub
                                 ' The timer is disposed before act runs, so act runs only once,
                                 ' even when it opens another modal loop.
                                 tmr.Dispose()
                                 act(frm)
                             End Sub
        tmr.Start()
    End Sub

    ''' <summary>Types str into the dialog's text box and presses its OK button.</summary>
    Private Shared Sub TypeAndOk(ByVal frm As Form, ByVal str As String)
        ' The first text box is used, so the dialog must have a text box and an AcceptButton, or
        ' this throws.
        frm.Controls.OfType(Of TextBox).First().Text = str
        frm.AcceptButton.PerformClick()
    End Sub

    ''' <summary>Types a group into the report box and leaves it for the date box, as the user does.</summary>
    Private Shared Sub LeaveReport(ByVal strGroup As String)
        ' Focus is set first so that moving it to the date box below raises the report box's leave
        ' handling.
        gFrmプリント範囲.txtレポートFrom.Focus()
        gFrmプリント範囲.txtレポートFrom.Text = strGroup
        gFrmプリント範囲.txt日付From.Focus()
        ' DoEvents processes the queued focus events before the caller reads the result.
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub DialogOpensWithHeaderKeysAndTheLayoutFields()
        Dim lstSeen As New List(Of String)
        RunProgram(Sub()
                       With gFrmプリント範囲
                           lstSeen.Add(.Text)
                           ' Index 3 of these header texts is the version string, which is checked
                           ' and removed below.
                           lstSeen.AddRange(.CntHP.Controls.Cast(Of Control).Take(9).Select(Function(c) c.Text))
                           ' Control n + 1 of the function panel is the button for Fn, and control
                           ' 0 holds the guidance message.
                           lstSeen.AddRange({1, 5, 12}.Select(Function(n) .CntFP.Controls(n + 1).Text.Replace(vbCrLf, " ") & ":" & .CntFP.Controls(n + 1).Enabled))
                           lstSeen.Add(.CntFP.Controls(0).Text)
                           ' Today is the host's yyyyMMdd integer, so 20261231 formats as
                           ' 2026/12/31.
                           lstSeen.Add(.txtレポートFrom.Visible & ":" & .txtレポートFrom.Text & "," & .txt日付From.Visible & ":" & .txt日付From.Text)
                           lstSeen.Add(.lbl店舗.Visible & "," & .txt店舗From.Visible & "," & .txt店舗To.Visible & "," & .txt年月From.Visible)
                       End With
                       PressKey(1)
                   End Sub)
        ' Only the version prefix is fixed, so it is matched and then removed, leaving the rest
        ' for an exact comparison.
        Assert.Matches("^Ver 1\.0\.0", lstSeen(3))
        lstSeen.RemoveAt(3)
        Assert.Equal({"H7045NS格下格上適用処理", "格下格上適用処理", "本部",
                      "店舗番号:", "1", "端末番号:", "1", "担当者:", "00001",
                      "F1 終了:True", "F5 表示:False", "F12 実行:True", "適用対象日付を設定してください。",
                      "True:9,True:" & Format(Today, "0000/00/00"), "False,False,False,False"}, lstSeen)
    End Sub

    <Fact>
    Public Sub ReportFieldSetsTheStoreRangeByGroupAndTakesOnly0To4And9()
        Dim lstSeen As New List(Of String)
        Dim lstRefused As New List(Of Char)
        Dim blnStays As Boolean
        RunProgram(Sub()
                       With gFrmプリント範囲
                           ' Group 0 gives the full range 0-99999 and shows and focuses the store
                           ' boxes, 1 to 3 give 100-199, 200-299 and 300-399, and 4 and 9 give the
                           ' full range with the boxes hidden.
                           For Each strGroup As String In {"0", "1", "2", "3", "4", "9"}
                               LeaveReport(strGroup)
                               lstSeen.Add(strGroup & ":" & .txt店舗From.Text & "-" & .txt店舗To.Text & ":" & .txt店舗From.Visible & ":" & (.ActiveControl Is .txt店舗From))
                           Next
                           ' The box is emptied so that every key press below starts from an empty
                           ' box.
                           .txtレポートFrom.Text = ""
                           For Each chr As Char In "0123456789a"
                               Dim e As New KeyPressEventArgs(chr)
                               ' OnKeyPress is protected, so it is invoked through reflection;
                               ' Handled set to True marks a refused character, which leaves 5 to
                               ' 8 and a refused.
                               .txtレポートFrom.GetType().GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(.txtレポートFrom, {e})
                               If e.Handled Then lstRefused.Add(chr)
                           Next
                           ' Leaving the box empty shows the 0-4 9 message and keeps the focus in
                           ' the report box.
                           LeaveReport("")
                           blnStays = .ActiveControl Is .txtレポートFrom
                           .txtレポートFrom.Text = "9"
                       End With
                       PressKey(1)
                   End Sub)
        Assert.Equal({"0:0-99999:True:True", "1:100-199:False:False", "2:200-299:False:False", "3:300-399:False:False",
                      "4:0-99999:False:False", "9:0-99999:False:False"}, lstSeen)
        Assert.Equal("5678a", New String(lstRefused.ToArray()))
        Assert.Equal({"入力は 0-4 9 です。"}, Messages)
        Assert.True(blnStays)
    End Sub

    <Fact>
    Public Sub AStoreCodeShowsItsStoreName()
        ' The seeded stores are 0, 101, 102 and 201, so code 999 has no name and leaves the label
        ' blank.
        SeedMasters(0, 0, 0, 0)
        Dim lstNames As New List(Of String)
        Dim lstHeights As New List(Of Integer)
        RunProgram(Sub()
                       With gFrmプリント範囲
                           LeaveReport("0")
                           ' Setting the text alone updates the name label, without the box being
                           ' left.
                           For Each strCd As String In {"101", "201", "999"}
                               .txt店舗From.Text = strCd
                               lstNames.Add(.lbl店舗NmFrom.Text)
                           Next
                           .txt店舗To.Text = "102"
                           lstNames.Add(.lbl店舗NmTo.Text)
                           ' Mono draws no list row that is shorter than its text.
                           For Each cbo As ComboBox In {.cbo店舗From, .cbo店舗To}
                               ' A negative difference means the item height is smaller than the
                               ' measured height of the first item's text.
                               lstHeights.Add(cbo.ItemHeight - TextRenderer.MeasureText(CStr(cbo.Items(0)), cbo.Font).Height)
                           Next
                       End With
                       PressKey(1)
                   End Sub)
        Assert.Equal({"渋谷店", "新宿店", "", "池袋店"}, lstNames)
        Assert.All(lstHeights, Sub(intSpare) Assert.True(intSpare >= 0, "row shorter than its text by " & -intSpare))
    End Sub

    <Fact>
    Public Sub ShiftF1ChangesTheOperatorAndF1EndsKeepingIt()
        Dim strHead As String = Nothing
        RunProgram(Sub()
                       ' The handler is registered before the key press, because Shift+F1 (key 13)
                       ' opens the modal operator dialog and PressKey only returns once that
                       ' dialog closes.
                       WhenShown(Function(f) f.Text = "担当者", Sub(f) TypeAndOk(f, "123"))
                       PressKey(13)
                       ' Header control 8 shows the operator padded to five digits.
                       strHead = gFrmプリント範囲.CntHP.Controls(8).Text
                       PressKey(1)
                   End Sub)
        Assert.Equal("00123", strHead)
        Assert.Contains("<Xml担当者>00123</Xml担当者>", File.ReadAllText(Path.Combine(AppDir, "INI", "初期設定.xml"), SJIS))
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub SettingsScreenClosesOnAWrongPasswordAndStaysOpenForTheSupervisor()
        Dim blnWrongClosed As Boolean
        Dim strTitle As String = Nothing
        Dim blnClosedByF1 As Boolean
        Dim isSettings As Func(Of Form, Boolean) = Function(f) TypeOf f Is FrmHACYU_設定
        RunProgram(Sub()
                       ' Key 17 is Shift+F5; the wrong password 999 shows the message and the
                       ' settings screen never opens.
                       WhenShown(Function(f) f Is gobjPassWord, Sub(f) TypeAndOk(f, "999"))
                       PressKey(17)
                       blnWrongClosed = Not Application.OpenForms.Cast(Of Form).Any(isSettings)
                       ' This handler is registered for the second Shift+F5; once it types 1234,
                       ' it registers a handler that waits for the settings screen.
                       WhenShown(Function(f) f Is gobjPassWord,
                                 Sub(f)
                                     TypeAndOk(f, "1234")
                                     ' The check that the password box is hidden keeps the handler
                                     ' from firing while the password box is still up.
                                     WhenShown(Function(s) isSettings(s) AndAlso Not gobjPassWord.Visible,
                                               Sub(s)
                                                   strTitle = s.Controls.OfType(Of cntHaedPanel86.cntHeadPanel86).Single().Controls(0).Text
                                                   ' F1 is sent to the settings screen itself, not to
                                                   ' the range dialog.
                                                   PressKey(1, s)
                                               End Sub)
                                 End Sub)
                       ' This press returns only after the settings screen has been closed by the
                       ' F1 above.
                       PressKey(17)
                       blnClosedByF1 = Not Application.OpenForms.Cast(Of Form).Any(isSettings)
                       PressKey(1)
                   End Sub)
        Assert.Equal({"パスワードが違います。処理を終了します。"}, Messages)
        Assert.True(blnWrongClosed)
        Assert.Equal("格上格下適用処理 設定", strTitle)
        Assert.True(blnClosedByF1)
    End Sub

    <Fact>
    Public Sub ACaptionOrPositionEditedInTheLayoutFileShowsOnTheNextStart()
        ' With no layout file, this first run writes the default one.
        RunProgram(Sub() PressKey(1))
        Dim strXml As String = File.ReadAllText(LayoutFile, SJIS)
        Assert.Contains("店舗ｸﾞﾙｰﾌﾟ :,0001,014,0220,0160,", strXml)
        ' The fourth and fifth numbers are moved from 220,160 to 300,250.
        File.WriteAllText(LayoutFile, strXml.Replace("店舗ｸﾞﾙｰﾌﾟ :,0001,014,0220,0160,", "ｸﾞﾙｰﾌﾟ番号 :,0001,014,0300,0250,"), SJIS)

        Dim ptLabel, ptBox As Drawing.Point
        RunProgram(Sub()
                       ptLabel = gFrmプリント範囲.Controls.OfType(Of Label).Single(Function(l) l.Text = "ｸﾞﾙｰﾌﾟ番号 :").Location
                       ptBox = gFrmプリント範囲.txtレポートFrom.Location
                       PressKey(1)
                   End Sub)
        ' From x 300 and y 250, the label lands 3 pixels lower and the report box 110 pixels to
        ' the right.
        Assert.Equal(New Drawing.Point(300, 253), ptLabel)
        Assert.Equal(New Drawing.Point(410, 250), ptBox)
    End Sub

    <Fact>
    Public Sub ALayoutFileThatCannotBeReadShowsMessage90AndCloses()
        ' The text is not valid XML, so loading the layout fails.
        File.WriteAllText(LayoutFile, "<broken", SJIS)
        Dim blnShown As Boolean
        RunProgram(Sub()
                       blnShown = True
                       PressKey(1)
                   End Sub)
        Assert.Equal({"画面定義ファイルが読めません。処理を終了します。"}, Messages)
        ' The program closes before the dialog is shown, so the callback never runs.
        Assert.False(blnShown)
    End Sub

    <Fact>
    Public Sub PeriodDatesFollowTheClosingDayOfTheSystemMaster()
        ' The SYSTM row's last value is the closing day, which each pass of the loop overwrites.
        Sql("INSERT INTO SYSTM VALUES (1, 1, 4, 20)")
        Dim lstDates As New List(Of String)
        ' Closing day 20 gives the period 2026/11/21-2026/12/20, and 99 gives the calendar month
        ' 2026/12/01-2026/12/31.
        For Each intSime As Integer In {20, 99}
            Sql("UPDATE SYSTM SET SIME = :S", "S", intSime)
            RunProgram(Sub()
                           ' The date helper's closing day is set from gint締日 before the two
                           ' conversions run.
                           gobj日付管理.mint締日 = gint締日
                           With gFrmプリント範囲
                               .txt年月From.Text = "2026/12"
                               .txt年月To.Text = "2026/12"
                               ' The From month becomes the period's first day, and the To month
                               ' below becomes its last day.
                               .subSYyyyMm_To_SDate()
                               .subEYyyyMm_To_EDate()
                               lstDates.Add(.txt日付From.Text & "-" & .txt日付To.Text)
                           End With
                           PressKey(1)
                       End Sub)
        Next
        Assert.Equal({"2026/11/21-2026/12/20", "2026/12/01-2026/12/31"}, lstDates)
    End Sub

End Class
