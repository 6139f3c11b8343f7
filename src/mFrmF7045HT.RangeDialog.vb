' Supplies the logic behind the range form gFrmプリント範囲 for this program: its Shown, Out, Lost and
' change handlers are called with an integer code that selects the action. Interactive use runs
' through gFrmプリント範囲_Out code 12, which confirms the date, shows a message and calls Sub実行処理.
' Sub実行処理 fetches the tax rate and the target rows into gdtbKakuDoUp, then processes and applies
' them. Auto-run skips the user and goes from ShownGo through the date adjustment to
' subAutorun_実行処理 and closes the form. Helpers copy split INI lines into the global item, command
' and header arrays and lay out the columns of gdtbMain. Much state is shared through globals and
' the flag mblnFrmChg_Cancel, which silences the change handlers while an action is in progress.
Imports System.Data.SqlTypes
Imports System.Data.Common
Imports Oracle.DataAccess.Client

Partial Public Class mFrmF7045HT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Run date as an eight-digit integer, taken from txt日付From with the slashes removed; Sub実行処理
    ''' sets it, passes it to the tax-rate lookup and writes it to the log.
    ''' </summary>
    Private mintdate As Integer

#Region "ローカル関数「各項目定義変換処理」"

    '   機能      :INI情報の項目[intI]へコピー
    '-------------------------------------------------------------------------------
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        ' strData is one split INI line. Index 0 is never read, fields start at index 1, and
        ' indices up to 18 are read, so the array needs at least 19 elements. CInt and CLng throw
        ' on any field that is not numeric.
        With gudt項目Data(intI)
            .mstrName = strData(1)
            .mintFlag = CInt(strData(2))
            .mintKey = CInt(strData(3))
            .mintPosX = CInt(strData(4))
            .mintPosY = CInt(strData(5))
            .mintIndex = CInt(strData(6))
            .mintTabStop = CInt(strData(7))
            .mintHome = CInt(strData(8))
            .mintOrder = CInt(strData(9))
            .mintNoteFlag = CInt(strData(10))
            .mstrNoteContents = strData(11)
            ' Field 12 is read only when the flag is 1; for any other flag the value is forced to
            ' 0, so element 12 may then hold anything.
            If .mintFlag = 1 Then
                .mintToTxtFlag = CInt(strData(12))
            Else
                .mintToTxtFlag = 0
            End If

            ' Item 16 keeps its initial From/To as text, with only To trimmed; every other item
            ' parses them as Long.
            If intI = 16 Then
                .mstrInitFrom = strData(13)
                .mstrInitTo = strData(14).Trim
            Else
                .mlngInitFrom = CLng(strData(13))
                .mlngInitTo = CLng(strData(14))
            End If

            .mintNnsMaxByte = CInt(strData(15))

            .mintCopyFlag = CInt(strData(16))

            .mstrMemo1 = strData(17)
            .mstrMemo2 = strData(18)
        End With

    End Sub

#End Region

#Region "ローカル関数「Ｃｏｍmand項目定義変換処理」"

    '   機能      :INI情報のCommand項目へコピー
    '-------------------------------------------------------------------------------
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)

        Dim intI As Integer

        ' Element i goes to command slot i+1, so slot 0 is never written. Elements past index 4
        ' are ignored, and a shorter array leaves the remaining slots unchanged.
        For intI = 0 To strData.GetUpperBound(0)
            Select Case intI
                Case 0
                    gudtCommandData(1).mstrCommand = strData(0)
                Case 1
                    gudtCommandData(2).mstrCommand = strData(1)
                Case 2
                    gudtCommandData(3).mstrCommand = strData(2)
                Case 3
                    gudtCommandData(4).mstrCommand = strData(3)
                Case 4
                    gudtCommandData(5).mstrCommand = strData(4)
            End Select
        Next intI

    End Sub

#End Region

    '********************************************************************************
    '*  機能      :INI情報の帳票ヘッダー項目[intI]へコピー
    '********************************************************************************
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        ' Header names 1 to 30 come from strData(1) to strData(30), so the line needs 31 elements;
        ' as with item lines, element 0 is skipped.
        With gudt帳票ヘッダー項目Data(intI)
            .mstrHeaderNm1 = strData(1)
            .mstrHeaderNm2 = strData(2)
            .mstrHeaderNm3 = strData(3)
            .mstrHeaderNm4 = strData(4)
            .mstrHeaderNm5 = strData(5)
            .mstrHeaderNm6 = strData(6)
            .mstrHeaderNm7 = strData(7)
            .mstrHeaderNm8 = strData(8)
            .mstrHeaderNm9 = strData(9)
            .mstrHeaderNm10 = strData(10)
            .mstrHeaderNm11 = strData(11)
            .mstrHeaderNm12 = strData(12)
            .mstrHeaderNm13 = strData(13)
            .mstrHeaderNm14 = strData(14)
            .mstrHeaderNm15 = strData(15)
            .mstrHeaderNm16 = strData(16)
            .mstrHeaderNm17 = strData(17)
            .mstrHeaderNm18 = strData(18)
            .mstrHeaderNm19 = strData(19)
            .mstrHeaderNm20 = strData(20)
            .mstrHeaderNm21 = strData(21)
            .mstrHeaderNm22 = strData(22)
            .mstrHeaderNm23 = strData(23)
            .mstrHeaderNm24 = strData(24)
            .mstrHeaderNm25 = strData(25)
            .mstrHeaderNm26 = strData(26)
            .mstrHeaderNm27 = strData(27)
            .mstrHeaderNm28 = strData(28)
            .mstrHeaderNm29 = strData(29)
            .mstrHeaderNm30 = strData(30)
        End With

    End Sub

    ''' <summary>
    ''' Stores the flag in gblnAutoRun, which gFrmプリント範囲_ShownGo reads to choose between the
    ''' interactive path and the unattended path.
    ''' </summary>
    Public WriteOnly Property PblnAutoRun() As Boolean
        Set(value As Boolean)
            gblnAutoRun = value
        End Set
    End Property
    ''' <summary>
    ''' Sets gintDate, an integer date such as yyyyMMdd. Zero means no date was given, and
    ''' subAutoRun_Date_check then picks the date from the clock.
    ''' </summary>
    Public WriteOnly Property PintRunDate As Integer
        Set(value As Integer)
            gintDate = value
        End Set
    End Property
    ''' <summary>
    ''' Start and end of a store range, written into module fields; nothing in this file reads them
    ''' back.
    ''' </summary>
    Public WriteOnly Property PintTenpo_S() As Integer
        Set(ByVal Value As Integer)
            mintTENPO_S = Value
        End Set
    End Property

    Public WriteOnly Property PintTenpo_E() As Integer
        Set(ByVal Value As Integer)
            mintTENPO_E = Value
        End Set
    End Property

    '###########################################################################
    Private Sub subMainDataTable_Set()
        ' An upper bound of 4 gives five slots, one for each key column added below.
        Dim PriCol(4) As DataColumn

        ' Clear removes rows only, not columns. The table must not already hold any of the names
        ' added below, or Columns.Add throws a DuplicateNameException.
        gdtbMain.Clear()

        PriCol(0) = gdtbMain.Columns.Add("S_DATE", Type.GetType("System.Int32"))
        PriCol(1) = gdtbMain.Columns.Add("TENPO", Type.GetType("System.Int32"))
        PriCol(2) = gdtbMain.Columns.Add("KUBN", Type.GetType("System.Int32"))
        PriCol(3) = gdtbMain.Columns.Add("DENP", Type.GetType("System.Int32"))
        PriCol(4) = gdtbMain.Columns.Add("GYO", Type.GetType("System.Int32"))

        ' Composite key of the five Int32 columns. Adding a second row with the same five values
        ' throws a ConstraintException, and key columns no longer accept null.
        gdtbMain.PrimaryKey = PriCol

        ' A DefaultValue fills the column in rows made by NewRow when it is not set. Every non-key
        ' column therefore starts as 0, False or an empty string.
        gdtbMain.Columns.Add("GROUP", Type.GetType("System.Int32"))
        gdtbMain.Columns("GROUP").DefaultValue = 0

        gdtbMain.Columns.Add("S_TENPO", Type.GetType("System.Int32"))
        gdtbMain.Columns("S_TENPO").DefaultValue = 0

        gdtbMain.Columns.Add("Syohn_Get", Type.GetType("System.Boolean"))
        gdtbMain.Columns("Syohn_Get").DefaultValue = False

        gdtbMain.Columns.Add("JAN", Type.GetType("System.Int64"))
        gdtbMain.Columns("JAN").DefaultValue = 0

        gdtbMain.Columns.Add("ZKOSU", Type.GetType("System.Int32"))
        gdtbMain.Columns("ZKOSU").DefaultValue = 0

        gdtbMain.Columns.Add("UKIN_O", Type.GetType("System.Decimal"))
        gdtbMain.Columns("UKIN_O").DefaultValue = 0

        gdtbMain.Columns.Add("UKINS_O", Type.GetType("System.Decimal"))
        gdtbMain.Columns("UKINS_O").DefaultValue = 0

        gdtbMain.Columns.Add("UKIN_N", Type.GetType("System.Decimal"))
        gdtbMain.Columns("UKIN_N").DefaultValue = 0

        gdtbMain.Columns.Add("UKINS_N", Type.GetType("System.Decimal"))
        gdtbMain.Columns("UKINS_N").DefaultValue = 0

        gdtbMain.Columns.Add("DKIN_O", Type.GetType("System.Decimal"))
        gdtbMain.Columns("DKIN_O").DefaultValue = 0

        gdtbMain.Columns.Add("DKINS_O", Type.GetType("System.Decimal"))
        gdtbMain.Columns("DKINS_O").DefaultValue = 0

        gdtbMain.Columns.Add("DKIN_N", Type.GetType("System.Decimal"))
        gdtbMain.Columns("DKIN_N").DefaultValue = 0

        gdtbMain.Columns.Add("DKINS_N", Type.GetType("System.Decimal"))
        gdtbMain.Columns("DKINS_N").DefaultValue = 0

        gdtbMain.Columns.Add("MEMO", Type.GetType("System.String"))
        gdtbMain.Columns("MEMO").DefaultValue = ""

        gdtbMain.Columns.Add("TAISYO", Type.GetType("System.Int32"))
        gdtbMain.Columns("TAISYO").DefaultValue = 0

        gdtbMain.Columns.Add("IDO_DENP", Type.GetType("System.Int32"))
        gdtbMain.Columns("IDO_DENP").DefaultValue = 0

        gdtbMain.Columns.Add("IDO_DENP_PR", Type.GetType("System.Int32"))
        gdtbMain.Columns("IDO_DENP_PR").DefaultValue = 0

        gdtbMain.Columns.Add("IDO_GYO", Type.GetType("System.Int32"))
        gdtbMain.Columns("IDO_GYO").DefaultValue = 0

        gdtbMain.Columns.Add("BUMON", Type.GetType("System.Int32"))
        gdtbMain.Columns("BUMON").DefaultValue = 0

        gdtbMain.Columns.Add("SIIRE", Type.GetType("System.Int32"))
        gdtbMain.Columns("SIIRE").DefaultValue = 0

        gdtbMain.Columns.Add("MAKER", Type.GetType("System.Int32"))
        gdtbMain.Columns("MAKER").DefaultValue = 0

        gdtbMain.Columns.Add("HINBAN", Type.GetType("System.String"))
        gdtbMain.Columns("HINBAN").DefaultValue = ""

        gdtbMain.Columns.Add("COLOR", Type.GetType("System.String"))
        gdtbMain.Columns("COLOR").DefaultValue = ""

        gdtbMain.Columns.Add("SSIZE", Type.GetType("System.String"))
        gdtbMain.Columns("SSIZE").DefaultValue = ""

        gdtbMain.Columns.Add("COLONO", Type.GetType("System.Int32"))
        gdtbMain.Columns("COLONO").DefaultValue = 0

        gdtbMain.Columns.Add("SIZENO", Type.GetType("System.Int32"))
        gdtbMain.Columns("SIZENO").DefaultValue = 0

        gdtbMain.Columns.Add("KISETU", Type.GetType("System.Int32"))
        gdtbMain.Columns("KISETU").DefaultValue = 0

        gdtbMain.Columns.Add("ITAK", Type.GetType("System.Int32"))
        gdtbMain.Columns("ITAK").DefaultValue = 0

        gdtbMain.Columns.Add("SIRTAX", Type.GetType("System.Int32"))
        gdtbMain.Columns("SIRTAX").DefaultValue = 0

        gdtbMain.Columns.Add("SIRD_DENP", Type.GetType("System.Int32"))
        gdtbMain.Columns("SIRD_DENP").DefaultValue = 0

        gdtbMain.Columns.Add("SIRD_DENP_PR", Type.GetType("System.Int32"))
        gdtbMain.Columns("SIRD_DENP_PR").DefaultValue = 0

        gdtbMain.Columns.Add("SIRD_GYO", Type.GetType("System.Int32"))
        gdtbMain.Columns("SIRD_GYO").DefaultValue = 0

        gdtbMain.Columns.Add("SIRU_DENP", Type.GetType("System.Int32"))
        gdtbMain.Columns("SIRU_DENP").DefaultValue = 0

        gdtbMain.Columns.Add("SIRU_DENP_PR", Type.GetType("System.Int32"))
        gdtbMain.Columns("SIRU_DENP_PR").DefaultValue = 0

        gdtbMain.Columns.Add("SIRU_GYO", Type.GetType("System.Int32"))
        gdtbMain.Columns("SIRU_GYO").DefaultValue = 0


        gdtbMain.Columns.Add("SOUGAKU", Type.GetType("System.Int32"))
        gdtbMain.Columns("SOUGAKU").DefaultValue = 0
        gdtbMain.Columns.Add("TAXKUBN", Type.GetType("System.Int32"))
        gdtbMain.Columns("TAXKUBN").DefaultValue = 0

        gdtbMain.Columns.Add("TAXKIN", Type.GetType("System.Decimal"))
        gdtbMain.Columns("TAXKIN").DefaultValue = 0

        gdtbMain.Columns.Add("CYOUAI", Type.GetType("System.Decimal"))
        gdtbMain.Columns("CYOUAI").DefaultValue = 0

        gdtbMain.Columns.Add("UKIN_NO", Type.GetType("System.Decimal"))
        gdtbMain.Columns("UKIN_NO").DefaultValue = 0

        gdtbMain.Columns.Add("UKINS_NO", Type.GetType("System.Decimal"))
        gdtbMain.Columns("UKINS_NO").DefaultValue = 0

        gdtbMain.Columns.Add("DKIN_NO", Type.GetType("System.Decimal"))
        gdtbMain.Columns("DKIN_NO").DefaultValue = 0

        gdtbMain.Columns.Add("DKINS_NO", Type.GetType("System.Decimal"))
        gdtbMain.Columns("DKINS_NO").DefaultValue = 0
    End Sub


    '###########################################################################
    Private Sub subSubDataTable_Set()

    End Sub


    '###########################################################################
    Public Sub gFrmプリント範囲_ShownGo()

        ' Runs once the range form is shown. It sets up the report-number box, hides the store
        ' range, and then either waits for the user or runs the whole job and closes.
        With gFrmプリント範囲
            'テキストボックスの桁数規制
            .txtレポートFrom.MaxLength = 1

            '入力項目属性を査定(数字のみ)
            .txtレポートFrom.NnsMaxByte = 1
            ' The numeric range 0 to 9 is broader than the characters listed in NnsOnlyChar below.
            ' Those characters, 0 to 4 and 9, are exactly the report numbers that gFrmプリント範囲_Lost
            ' assigns a store range to.
            .txtレポートFrom.NnsMinValue = 0
            .txtレポートFrom.NnsMaxValue = 9
            'キー入力許可(Falseの時) 
            .txtレポートFrom.NnsOnlyChar = "012349"
            '入力エラーメッセージ(Nullの時 "入力は 0-255 です。")
            .txtレポートFrom.NnsMsg = "入力は 0-4 9 です。"


            ' The store range controls start hidden; only report number 0 in gFrmプリント範囲_Lost makes
            ' them visible.
            .lbl店舗.Visible = False
            .lbl店舗から.Visible = False
            .txt店舗From.Visible = False
            .cbo店舗From.Visible = False
            .lbl店舗NmFrom.Visible = False
            .txt店舗To.Visible = False
            .cbo店舗To.Visible = False
            .lbl店舗NmTo.Visible = False

            ' Passes the run mode on so that later processing in gobjKakuDoUp sees the same
            ' auto-run flag as this form.
            With gobjKakuDoUp
                .mblnAutoRun = gblnAutoRun
            End With

            If gblnAutoRun = False Then
                .txt日付From.SelectAll()
                .txt日付From.Focus()
            Else
                ' This logging flag is cleared for the unattended run and set back to True before
                ' the form closes.
                gobjCommDB.mbln起動終了No_Log = False
                'AUTO_RUN当日判断
                subAutoRun_Date_check()
                ' The date check comes first because it rewrites txt日付From, and the run then works
                ' from that text.
                subAutorun_実行処理()
                .mblnChk_Cancel = True
                gobjCommDB.mbln起動終了No_Log = True
                ' Both cancel flags are raised before Close, so change handlers fired while the
                ' form tears down return at once.
                mblnFrmChg_Cancel = True
                '前回実行者保持
                glngIni担当者 = .glngIni担当者
                .Close()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Decides the run date for auto-run. Without a passed date, it moves the date on screen
    ''' forward by one day from midday on; with a passed date, it overwrites the screen date.
    ''' </summary>
    Private Sub subAutoRun_Date_check()
        Dim 日付 As Date
        Dim sysnow As Integer

        With gFrmプリント範囲

            日付 = CDate(.txt日付From.Text)

            ' Zero in gintDate means no date was passed through PintRunDate.
            If gintDate = 0 Then
                ' The text starts with hour and minute, so the value reaches 120000 only from
                ' 12:00 on. At 13:45 on day 07 the text is "134507", which is at least 120000, so
                ' the date advances. At 11:59 on day 30 it is "115930", which is less, so the date
                ' stays.
                sysnow = Format(Now(), "HHmmdd")
                'パラメータ日付がない場合
                If sysnow >= 120000 Then
                    .txt日付From.Text = Format(日付.AddDays(1), "yyyy/MM/dd")
                End If
            Else
                ' The format "0000/00/00" inserts slashes into the eight digits, grouped 4/2/2,
                ' giving the form's yyyy/MM/dd text.
                .txt日付From.Text = Format(gintDate, "0000/00/00")
            End If

        End With

    End Sub

    '###########################################################################
    Public Sub gFrmプリント範囲_Out(ByVal e As Integer)
        Dim FrmH_SET As FrmHACYU_設定

        ' Raised first so that radio and check handlers triggered by the steps below exit early;
        ' it is lowered again at the end of the method.
        mblnFrmChg_Cancel = True
        With gFrmプリント範囲

            ' The progress bar and message area are cleared before any action, so each command
            ' starts from an empty panel.
            .CntFP.mcntFPintPbar(1) = 0
            .CntFP.cntsubFP_Disp(6)
            .CntFP.mcntFPstrMsg = ""
            .CntFP.cntsubFP_Disp(5)

            Select Case e

                Case 17
                    ' Opens the settings dialog modally, disposes it once it returns, and then
                    ' refreshes the panel with display mode 1.
                    FrmH_SET = New FrmHACYU_設定()
                    FrmH_SET.ShowDialog()
                    FrmH_SET.Dispose()
                    FrmH_SET = Nothing
                    .CntFP.cntsubFP_Disp(1)

                ' 1 saves the operator and closes the range form; this form closes once ShowDialog returns.
                Case 1

                    mblnFrmChg_Cancel = True
                    glngIni担当者 = .glngIni担当者

                    .Close()

                Case 3
                    mblnFrmChg_Cancel = True

                Case 12

                    ' Code 12 runs the job. If the user declines the date confirmation, nothing
                    ' else happens.
                    If Fnc実行条件チェック() = True Then

                        With gobjCommDB
                            If .FncGET_MSG(37, 37) = True Then
                                '実行前にメッセージを表示する
                                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                            End If

                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

                            ' Forces a repaint so the message is visible before the long
                            ' synchronous Sub実行処理 holds the UI thread.
                            Call gFrmプリント範囲.CntFP.Refresh()
                        End With

                        Call Sub実行処理()

                        gFrmプリント範囲.CntFP.mcntFPstrMsg = ""
                        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                    End If
            End Select


            ' Both flags are lowered for every code, including unknown ones, which only reset the
            ' panel.
            .mblnChk_Cancel = False
            mblnFrmChg_Cancel = False
        End With
    End Sub

    '###########################################################################
    Public Sub gFrmプリント範囲_TxtIn(ByVal e As Integer)

        Select Case (e)

            Case 27

        End Select

    End Sub

    ''' <summary>
    ''' Last code handled by gFrmプリント範囲_Lost. It starts at 0, and a repeat of the same code is
    ''' ignored until a different one arrives.
    ''' </summary>
    Dim mintBakLost_e As Integer
    '###########################################################################
    Public Sub gFrmプリント範囲_Lost(ByVal e As Integer)

        Dim intTemp As Integer

        ' The same code twice in a row does nothing. For example, leaving the report box twice
        ' without leaving another field in between does not reapply the store range.
        If mintBakLost_e = e Then
        Else

            mintBakLost_e = e

            With gFrmプリント範囲

                Select Case (e)
                    Case 27

                        ' CInt throws if the report box is empty or not numeric.
                        intTemp = CInt(.txtレポートFrom.Text)
                        Select Case (intTemp)

                            ' Report 0 covers every store (0 to 99999) and is the only choice that
                            ' shows the store range, moving focus there so it can be narrowed.
                            Case 0

                                .txt店舗From.Text = "0"
                                .txt店舗To.Text = "99999"
                                .lbl店舗.Visible = True
                                .lbl店舗から.Visible = True
                                .txt店舗From.Visible = True
                                .cbo店舗From.Visible = True
                                .lbl店舗NmFrom.Visible = True
                                .txt店舗To.Visible = True
                                .cbo店舗To.Visible = True
                                .lbl店舗NmTo.Visible = True
                                .txt店舗From.Focus()
                                .txt店舗From.SelectAll()
                            ' Reports 1, 2 and 3 each fix a hidden range of one hundred store
                            ' numbers: 100 to 199, 200 to 299 and 300 to 399.
                            Case 1
                                .txt店舗From.Text = "100"
                                .txt店舗To.Text = "199"
                                .lbl店舗.Visible = False
                                .lbl店舗から.Visible = False
                                .txt店舗From.Visible = False
                                .cbo店舗From.Visible = False
                                .lbl店舗NmFrom.Visible = False
                                .txt店舗To.Visible = False
                                .cbo店舗To.Visible = False
                                .lbl店舗NmTo.Visible = False

                            Case 2
                                .txt店舗From.Text = "200"
                                .txt店舗To.Text = "299"
                                .lbl店舗.Visible = False
                                .lbl店舗から.Visible = False
                                .txt店舗From.Visible = False
                                .cbo店舗From.Visible = False
                                .lbl店舗NmFrom.Visible = False
                                .txt店舗To.Visible = False
                                .cbo店舗To.Visible = False
                                .lbl店舗NmTo.Visible = False

                            Case 3
                                .txt店舗From.Text = "300"
                                .txt店舗To.Text = "399"
                                .lbl店舗.Visible = False
                                .lbl店舗から.Visible = False
                                .txt店舗From.Visible = False
                                .cbo店舗From.Visible = False
                                .lbl店舗NmFrom.Visible = False
                                .txt店舗To.Visible = False
                                .cbo店舗To.Visible = False
                                .lbl店舗NmTo.Visible = False

                            Case 4

                                ' Reports 4 and 9 use the full store range like report 0, but keep
                                ' it hidden so it cannot be changed.
                                .txt店舗From.Text = "0"
                                .txt店舗To.Text = "99999"
                                .lbl店舗.Visible = False
                                .lbl店舗から.Visible = False
                                .txt店舗From.Visible = False
                                .cbo店舗From.Visible = False
                                .lbl店舗NmFrom.Visible = False
                                .txt店舗To.Visible = False
                                .cbo店舗To.Visible = False
                                .lbl店舗NmTo.Visible = False

                            Case 9

                                .txt店舗From.Text = "0"
                                .txt店舗To.Text = "99999"
                                .lbl店舗.Visible = False
                                .lbl店舗から.Visible = False
                                .txt店舗From.Visible = False
                                .cbo店舗From.Visible = False
                                .lbl店舗NmFrom.Visible = False
                                .txt店舗To.Visible = False
                                .cbo店舗To.Visible = False
                                .lbl店舗NmTo.Visible = False


                            ' Any other number leaves the store text and visibility as they were.
                            Case Else
                        End Select


                    Case Else

                End Select
            End With

        End If

    End Sub

    Public Sub gFrmプリント範囲_TxtChg(ByVal e As Integer)

    End Sub

    '###########################################################################
    '対象ラジオボタンが変わった時
    '###########################################################################
    Public Sub gFrmプリント範囲_Rbn1Chg(ByVal e As Integer)

        ' While Out is working, mblnFrmChg_Cancel is True, so changes made by code do not reach
        ' this handler.
        If mblnFrmChg_Cancel = True Then Exit Sub


        With gFrmプリント範囲

            Select Case e
                Case 1

                Case 2

                Case 3

                Case 4

                Case 5

            End Select

        End With

    End Sub


    '###########################################################################
    '集計区分ラジオボタンが変わった時
    '###########################################################################
    Public Sub gFrmプリント範囲_Rbn2Chg(ByVal e As Integer)

        If mblnFrmChg_Cancel = True Then Exit Sub


        With gFrmプリント範囲

            Select Case e
                Case 1

                Case 2

                Case 3


                Case 4


                Case 5


            End Select
        End With

    End Sub


    '###########################################################################
    Public Sub gFrmプリント範囲_Rbn3Chg(ByVal e As Integer)

        If mblnFrmChg_Cancel = True Then Exit Sub

        Select Case e
            Case 4
            Case 5
            Case 1
            Case 2
            Case 3

        End Select
    End Sub


    '###########################################################################
    Public Sub gFrmプリント範囲_Chk1Chg(ByVal e As Integer)

        If mblnFrmChg_Cancel = True Then Exit Sub


        Select Case e

            Case 4
            Case 5
            Case 1
            Case 2
            Case 3

        End Select

    End Sub


    '###########################################################################
    '抽出期間の選択が変わった時
    '###########################################################################
    Public Sub gFrmプリント範囲_Chk2Chg(ByVal e As Integer)

        If mblnFrmChg_Cancel = True Then Exit Sub

        Select Case e

            Case 4

            Case 5

            Case 1

            Case 2

            Case 3

        End Select

    End Sub

    '+++++++++++++++++++++++++++++++++++++++++++++++++
    '機能:指定年月、指定日のlostプロシージャー
    '入力:
    '出力:無し
    '条件:無し
    '備考:無し
    Private Sub Sub日付設定処理()

        Dim intRep As Integer
        Dim intDate As Integer

        ' Sets the end date from the month and report number. Report 88 enables day entry and lets
        ' the form compute both ends; any other number is used as the day of the month.
        With gFrmプリント範囲
            intDate = CInt(Replace(.txt年月From.Text, "/", ""))
            intRep = CInt(.txtレポートFrom.Text)
            Select Case intRep
                Case 88

                    .txt年月To.Text = .txt年月From.Text
                    .txt日付From.Visible = True
                    .cbo日付From.Visible = True
                    ' The week start, period start and closing day must be in place before the two
                    ' form methods run, since they derive the start and end dates from them.
                    gobj日付管理.mint週開始 = gintIni週開始曜日
                    gobj日付管理.mint期首 = gint期首
                    gobj日付管理.mint締日 = gint締日
                    .subSYyyyMm_To_SDate()
                    .subEYyyyMm_To_EDate()
                Case Else
                    ' The report number doubles as the day: 99 means the last day of the month,
                    ' and any other value is used as the day itself.
                    subTxT日付To_Set(intRep)
                    .txt日付From.Visible = False
                    .cbo日付From.Visible = False
            End Select
        End With

    End Sub

    '###########################################################################
    '機能                : 終了日のセット処理
    '引数                : intDD        =   指定日(99:末日)
    '###########################################################################
    Private Sub subTxT日付To_Set(ByVal intDD As Integer)
        ' Builds the end-date text from the year-month in txt年月From and a day number.
        Dim int指定年月 As Integer
        Dim int末日 As Integer
        Dim dt指定年月日 As Date

        int指定年月 = CInt(Replace(gFrmプリント範囲.txt年月From.Text, "/", ""))

        ' Multiplying the yyyyMM value by 100 and adding 1 gives the first of the month, e.g.
        ' YYYYMM becomes YYYYMM01, which is parsed only to learn the year and month.
        dt指定年月日 = CDate(Format(int指定年月 * 100 + 1, "0000/00/00"))
        int末日 = Date.DaysInMonth(dt指定年月日.Year, dt指定年月日.Month)

        With gFrmプリント範囲
            ' For 99 the month length is used, so a February in a leap year gives day 29. Any
            ' other day number is appended as given.
            If intDD = 99 Then
                .txt日付To.Text = Format(int指定年月 * 100 + int末日, "0000/00/00")
            Else
                .txt日付To.Text = Format(int指定年月 * 100 + intDD, "0000/00/00")
            End If
        End With
    End Sub

    '###########################################################################
    Private Function Fnc実行条件チェック() As Boolean

        Dim strメッセージ As String
        Dim intDate As Integer

        ' Starts as True, so a run date equal to the system date passes with no prompt.
        Fnc実行条件チェック = True

        '今日の日付で、しめようとしているかチェック
        intDate = CInt(Replace(gFrmプリント範囲.txt日付From.Text, "/", ""))
        ' Compares the entered date, as a yyyyMMdd integer, with the system date held in
        ' gobjCommDB.
        If intDate <> gobjCommDB.mintSYSDATE Then
            strメッセージ = "この適用日( " & Format(intDate, "0000/00/00") & " ) は、本日分ではありません。" & vbCrLf & Space(52) _
                            & "適用してもよろしいですか。"
            ' Only an explicit No blocks the run; Yes keeps the True result.
            If MessageBox.Show(strメッセージ, "確認", MessageBoxButtons.YesNo) = DialogResult.No Then
                Fnc実行条件チェック = False
            End If
        End If
    End Function

    '###########################################################################
    Private Sub Sub実行処理()

        With gFrmプリント範囲

            ' The slash-free date is kept in mintdate, because the tax-rate lookup and the
            ' empty-result log both need it.
            mintdate = CInt(Replace(gFrmプリント範囲.txt日付From.Text, "/", ""))
            'Tax率の処理に移る
            Call SubTax_Ritu_Get(mintdate)

        End With

        ' If fetching the target rows fails, processing stops before any count or update.
        If Fnc適用データ取得処理() = False Then Exit Sub

        '適用データ(gdtbKakuDoUp)のレコード数カウント
        mdecRec_Cnt = gdtbKakuDoUp.Rows.Count

        'データの件数チェック(開始)
        If mdecRec_Cnt > 0 Then
        Else
            ' With no rows, message 15 is put in the panel and a message box, and the date is
            ' written to the log before leaving.
            With gobjCommDB

                If .FncGET_MSG(15, 15) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If

                MsgBox(.mstrMsg_1)

            End With

            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            gobjCommDB.psbログ出力("H7045NS,実行すべき格下格上データーはありませんでした。 ,適用日付 : " & mintdate)
            Exit Sub
        End If
        'データの件数チェック(終了)

        If Fnc適用データ処理() = False Then Exit Sub

        ' Reached only when fetching and processing both returned True; the result of the final
        ' apply step is not checked.
        Call Fnc適用データ実行処理()

    End Sub


End Class
