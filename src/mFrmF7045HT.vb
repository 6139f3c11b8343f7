' Form that starts the program, keeping only a tiny window of its own. On Load it opens or adopts
' the database connection, gives it and gobjCommDB to the shared helper objects, copies the
' initial settings into globals, reads control values from the system and name masters, and loads
' the screen layout. On Shown it passes the parsed layout to gFrmプリント範囲, sets up that form's
' header panel and function keys, routes its events back here and shows it modally. When the
' dialog returns, this form closes itself, and FormClosed writes settings back and releases the
' shared objects.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class mFrmF7045HT
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Standard designer disposal: the component container is released only on an explicit
        ' Dispose, not during finalization.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'mFrmF7045HT
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(116, 22)
        Me.ControlBox = False
        Me.ForeColor = System.Drawing.Color.White
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "mFrmF7045HT"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = ""
        Me.ResumeLayout(False)

    End Sub

#Region "デザイナー・デフォルト設定項目"


    ''' <summary>
    ''' Relative path that begins with a backslash, because it is concatenated directly onto the
    ''' application or system directory. It is also handed to the print form.
    ''' </summary>
    Dim mstr画面定義_File As String = "\INI\H7045NS_格下格上適用.xml"

    ''' <summary>
    ''' One encoding serves both reading and writing the layout file.
    ''' </summary>
    Dim Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")    'XML用(Xml用追加)

    ''' <summary>
    ''' Current layout rows. They are filled during Load from the file or the defaults, and read
    ''' again in Shown for the printer name.
    ''' </summary>
    Public mXml画面定義 As New XmlData

    ''' <summary>
    ''' Built once per form for the XmlData type and shared by subXml_画面定義_Read and subXML_NoFile.
    ''' </summary>
    Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(XmlData))    'XML用(Xml用追加)

    ''' <summary>
    ''' True only when Load opened the connection itself. subClose closes the connection only in
    ''' that case and leaves an already-open connection untouched.
    ''' </summary>
    Private mblnDBOpen As Boolean

#End Region

#Region "件数"

    Dim mdecRec_Cnt As Decimal = 0
    Dim mdecRec_Cnt_M As Decimal = 0
    Dim mdecRec_Cnt_T As Decimal = 0

#End Region

#Region "頭悟り画面"

    Dim mTxtBox As NnsTextBox.NnsTextBox
    Dim mintTag As Integer

    Dim mintStepCo As Integer

#End Region

#Region " グローバル変数・定数宣言 "

    Dim mintZan_S As Integer             '残高
    Dim mintKYAKU As Integer             '客数
    Dim mintHenpin As Integer            '返品数
    Dim mintTax As Integer               '消費税額
    Dim mintSonota As Integer            'その他
    Dim mintHarai As Integer             '支払高
    Dim mintZan_E As Integer             '残高

    Dim mintTENPO_S As Integer = 0      '開始店舗位置
    Dim mintTENPO_E As Integer = 99999  '終了店舗位置

    Dim mintCd_S As Integer             'コード開始位置
    Dim mintCd_E As Integer             'コード終了位置

    Dim mblnSyohn_get As Boolean
    Dim mblnSSyohn_get As Boolean

    Dim mlngJan As Long
    Dim mdecWARITU As Decimal        '['掛け率]


    Dim mintBaihn As Integer
    Dim mintSyohnUP As Integer
    Dim mintSSyohnUp As Integer

#End Region

#Region " センターモジュールバージョン定数 "

    ''' <summary>
    ''' Program id, copied into gstrPGMID at load and placed in front of the print form's title.
    ''' </summary>
    Const C_PGMID As String = "H7045NS"

#End Region

#Region "フォームクローズ"

    ''' <summary>
    ''' Runs on every close, including the one at the end of Shown and the one after a failed layout
    ''' read.
    ''' </summary>
    Private Sub mFrmH7045NS_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Call subClose()
    End Sub

#End Region

#Region "終了処理"

    ''' <summary>
    ''' The user number, user level and last CSV write path go into gobjCommDB.Xml初期設定 before
    ''' psb共通終了 runs and before gobjCommDB is released; after the release nothing can reach them.
    ''' Format pads the numbers, so user 42 is written as 00042 and level 3 as 3.
    ''' </summary>
    Private Sub subClose()

        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "00000")
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast

        gobjCommDB.psb共通終了()

        If mblnDBOpen = True Then
            gobjCommDB.mcnnMate.Close()
        End If

        ' Clearing gobjCommDB is also the signal that the Shown handler tests before doing any
        ' setup.
        gobjCommDB = Nothing
        gobjBumon = Nothing
        gobjSystm = Nothing   'ﾃﾞｽﾄﾗｸﾀ呼び出し
        gobjSyohn = Nothing
        gobjSyohnPR = Nothing
        gobjSiire = Nothing
        gobjTaxMf = Nothing
        gobjSSyohn = Nothing   'ﾃﾞｽﾄﾗｸﾀ呼び出し
        gobjKakuDoUp = Nothing

        gFrmMs_Get = Nothing   'マスター参照画面
        gFrmプリント範囲.Dispose()
        gFrmプリント範囲 = Nothing
        gobjIDOT = Nothing
        gobjSITZ = Nothing

    End Sub

#End Region

#Region "フォームロード(起動時の設定）"

    ''' <summary>
    ''' If the common layer fails to start or the database cannot be opened, a message is shown and
    ''' End stops the whole process. The later steps can therefore assume both succeeded.
    ''' </summary>
    Private Sub mFrmH7045NS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim intAuto As Integer = 0

        '基本設定
        gstrVER = "Ver " & Me.ProductVersion
        gstrPGMID = C_PGMID

        ' The application folder is also the fallback layout location. It is given to gobjCommDB
        ' before the common start runs.
        gstrAPL_PATH = Application.StartupPath                      'ｱﾌﾟﾘケーションパス
        gobjCommDB.mstrPATH = gstrAPL_PATH

        ' pfc共通開始 receives 1 in auto-run mode and 0 otherwise.
        If gblnAutoRun = True Then intAuto = 1

        '共通処理開始
        If gobjCommDB.pfc共通開始(intAuto) = False Then
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            End
        End If
        'データベースオープン
        If mcnnMate.State = ConnectionState.Closed Then

            ' The connection is closed, so gobjCommDB opens its own, this form adopts it, and
            ' marks it as owned so subClose will close it.
            If gobjCommDB.pfcDBOpen() = False Then
                MsgBox("データベースに接続できませんでした。強制終了いたします。")
                End
            End If

            mcnnMate = gobjCommDB.mcnnMate

            mblnDBOpen = True

        Else

            ' The connection is already open, so gobjCommDB reuses it and it is not flagged for
            ' closing.
            gobjCommDB.mcnnMate = mcnnMate

            mblnDBOpen = False

        End If


        '単一処理

        gobjBumon.mcnnMate = gobjCommDB.mcnnMate
        ' The helpers share the one connection chosen above, so these assignments must come after
        ' the open-or-adopt step.
        gobjSyohn.mcnnMate = gobjCommDB.mcnnMate
        gobjSSyohn.mcnnMate = gobjCommDB.mcnnMate
        gobjSyohnPR.mcnnMate = gobjCommDB.mcnnMate
        gobjSiire.mcnnMate = gobjCommDB.mcnnMate
        gobjTaxMf.mcnnMate = gobjCommDB.mcnnMate
        gobjSystm.mcnnMate = gobjCommDB.mcnnMate
        gobjSname.mcnnMate = gobjCommDB.mcnnMate
        gobjKakuDoUp.mcnnMate = gobjCommDB.mcnnMate
        gFrmMs_Get.mcnnMate = gobjCommDB.mcnnMate
        gFrmプリント範囲.mcnnMate = gobjCommDB.mcnnMate
        gobjIDOT.mcnnMate = gobjCommDB.mcnnMate
        gobjSITZ.mcnnMate = gobjCommDB.mcnnMate

        ' The helpers also receive the same gobjCommDB instance; the print form gets it through
        ' its gobjCommDB field.
        gobjBumon.mobjcommDB = gobjCommDB
        gobjSystm.mobjcommDB = gobjCommDB
        gobjSyohn.mobjcommDB = gobjCommDB
        gobjSSyohn.mobjcommDB = gobjCommDB
        gobjSyohnPR.mobjcommDB = gobjCommDB
        gobjSiire.mobjcommDB = gobjCommDB
        gobjTaxMf.mobjcommDB = gobjCommDB
        gobjSname.mobjcommDB = gobjCommDB
        gobjKakuDoUp.mobjcommDB = gobjCommDB
        gFrmプリント範囲.gobjCommDB = gobjCommDB
        gobjIDOT.mobjcommDB = gobjCommDB
        gobjSITZ.mobjcommDB = gobjCommDB

        '処理日付の取得
        gobjCommDB.pfcGetSysdate()

        ' Start date and time come from the pfcGetSysdate call just above, so that call must come
        ' first.
        gintSTART_Date = gobjCommDB.mintSYSDATE
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time

        ' Copies the initial settings into globals. subClose writes back only the user, the user
        ' level and the last CSV write path.
        gintIni会社 = gobjCommDB.Xml初期設定.Xml会社
        gintIni店舗 = gobjCommDB.Xml初期設定.Xml店舗
        gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称
        gstrName = gstrIni名称
        gintIni端末 = gobjCommDB.Xml初期設定.Xml端末
        gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称
        glngIni担当者 = gobjCommDB.Xml初期設定.Xml担当者
        gintInt複数起動 = gobjCommDB.Xml初期設定.Xml複数起動
        gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル

        gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH
        gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast
        gintIniCSV_READ_Last = gobjCommDB.Xml初期設定.XmlCSV_READ_Last
        gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast
        gintIniCSV_WRITE_Last = gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last
        gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH
        gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH
        gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH
        gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG
        gintIni端末Level = gobjCommDB.Xml初期設定.Xml端末Level
        gintIni担当Level = gobjCommDB.Xml初期設定.Xml担当Level
        gintIniメンテMode = gobjCommDB.Xml初期設定.XmlメンテMode
        gblnIni実行chk = gobjCommDB.Xml初期設定.Xml実行チェック
        gintIniSuperPassWord = gobjCommDB.Xml初期設定.XmlSuperPassWord
        gintIniPrintNo = gobjCommDB.Xml初期設定.XmlPrintNo
        gintIni検索 = gobjCommDB.Xml初期設定.Xml検索
        gintIni処理店舗 = gobjCommDB.Xml初期設定.Xml処理店舗
        gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター
        gintIni週開始曜日 = gobjCommDB.Xml初期設定.Xml週開始曜日
        gintIni履歴実行 = gobjCommDB.Xml初期設定.Xml履歴実行


        'システムマスタより端数処理求める

        mintHasu = 0

        ' mintHasu stays 0 when the system master returns nothing for the company.
        With gobjSystm
            .subシステム_Clear_All()

            .mudtSYSTM(0).mintKAISYA = gintIni会社

            If .fncシステム_get() = True Then
                mintHasu = .mudtSYSTM(0).mintHASU
            End If
        End With

        '自動請求書が登録する時に使うロジック '02/5/24 
        gintInType = 0
        ' Name-master lookups keyed by company, main key 999 and a sub key. Each result stays 0
        ' when its lookup fails. The keys are set again before every call because the same
        ' mudtSNAME(0) slot is reused.
        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社      '会社
            .mudtSNAME(0).mintMAIN = 999                '主検索
            .mudtSNAME(0).mlngSUB = 144                 'SUB
            If .fncその他名_get Then
                ' CInt rounds VALUE1 to the nearest integer, with halves going to the even
                ' neighbour, so 2.5 gives 2.
                gintInType = CInt(.mudtSNAME(0).mdecVALUE1)   'VALUE1
            End If
        End With


        gintKAKU_U_DnFlag = 0
        gintKAKU_U_UpFlag = 0

        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社      '会社
            .mudtSNAME(0).mintMAIN = 999                '主検索
            .mudtSNAME(0).mlngSUB = 188                 'SUB
            If .fncその他名_get Then
                ' Sub key 188 fills the U pair from VALUE1 and VALUE2. Sub key 189 below fills the
                ' D pair the same way.
                gintKAKU_U_DnFlag = CInt(.mudtSNAME(0).mdecVALUE1)   'VALUE1
                gintKAKU_U_UpFlag = CInt(.mudtSNAME(0).mdecVALUE2)   'VALUE2
            End If
        End With


        gintKAKU_D_DnFlag = 0
        gintKAKU_D_UpFlag = 0

        With gobjSname
            .mudtSNAME(0).mintKAISYA = gintIni会社      '会社
            .mudtSNAME(0).mintMAIN = 999                '主検索
            .mudtSNAME(0).mlngSUB = 189                 'SUB
            If .fncその他名_get Then
                gintKAKU_D_DnFlag = CInt(.mudtSNAME(0).mdecVALUE1)   'VALUE1
                gintKAKU_D_UpFlag = CInt(.mudtSNAME(0).mdecVALUE2)   'VALUE2
            End If
        End With


        ' Captured before the layout read, which splits it into the command definitions.
        mstrCommand = Command()

        subXml_画面定義_Read()
        ' A layout file that can't be read has already closed this form, and subClose has cleared the objects.
        If gobjCommDB Is Nothing Then Exit Sub


        'システムマスタより期首月と締日を求める
        gobjSystm.subシステム_Clear_All()                            '初期化
        ' Second system-master read after a clear. Unlike the first, its result is not checked,
        ' and 期首 and 締日 are taken from the slot either way.
        gobjSystm.mudtSYSTM(0).mintKAISYA = gintIni会社
        gobjSystm.fncシステム_get()
        gint期首 = gobjSystm.mudtSYSTM(0).mintHAJIME                '期首月

        gint締日 = gobjSystm.mudtSYSTM(0).mintSIME                  'システム各期首月,締日セット


        subMainDataTable_Set()                                 'メインデータのカラムを設定
        subSubDataTable_Set()                                  'サブデータのカラムを設定

    End Sub

#End Region

#Region "フォーム表示時"

    ''' <summary>
    ''' Builds the print-range dialog from the parsed layout, shows it modally, and closes this form
    ''' when it returns. Nothing runs if startup was aborted.
    ''' </summary>
    Private Sub FrmH7045NS_Shown(sender As Object, e As System.EventArgs) Handles MyBase.Shown

        If gobjCommDB Is Nothing Then Exit Sub
        ' mblnFrmChg_Cancel is held True for the whole setup and set to False just before the
        ' dialog opens.
        mblnFrmChg_Cancel = True '--- 2010/07/07


        With gFrmプリント範囲
            ' While the dialog runs, its events are handled by methods of this form.
            AddHandler .Frmプリント範囲_ShownGo, AddressOf gFrmプリント範囲_ShownGo
            AddHandler .Frmプリント範囲_Out, AddressOf gFrmプリント範囲_Out
            AddHandler .Frmプリント範囲_TxtIn, AddressOf gFrmプリント範囲_TxtIn
            AddHandler .Frmプリント範囲_Lost, AddressOf gFrmプリント範囲_Lost
            AddHandler .Frmプリント範囲_Txtchg, AddressOf gFrmプリント範囲_TxtChg
            AddHandler .Frmプリント範囲_Rbn1Chg, AddressOf gFrmプリント範囲_Rbn1Chg
            AddHandler .Frmプリント範囲_Rbn2Chg, AddressOf gFrmプリント範囲_Rbn2Chg
            AddHandler .Frmプリント範囲_Rbn3Chg, AddressOf gFrmプリント範囲_Rbn3Chg
            AddHandler .Frmプリント範囲_Chk1Chg, AddressOf gFrmプリント範囲_Chk1Chg
            AddHandler .Frmプリント範囲_Chk2chg, AddressOf gFrmプリント範囲_Chk2Chg

            ' These assignments hand the print form this form's definition arrays. Arrays are
            ' assigned by reference, so both forms see the same elements afterwards.
            .mstr画面定義_File = mstr画面定義_File
            ReDim .gudtCommandData(UBound(gudtCommandData) + 1)
            .gudtCommandData = gudtCommandData
            ReDim .gudtチェックボックス項目Data(UBound(gudtチェックボックス項目Data) + 1)
            .gudtチェックボックス項目Data = gudtチェックボックス項目Data
            ReDim .gudtラジオボックス項目Data(UBound(gudtラジオボックス項目Data) + 1)
            .gudtラジオボックス項目Data = gudtラジオボックス項目Data
            ReDim .gudt項目Data(UBound(gudt項目Data) + 1)
            .gudt項目Data = gudt項目Data

            ' The heading is slot 0's mstrMemo1 with trailing padding removed, and the title bar
            ' also drops every half-width and full-width space. With the default title row, whose
            ' Memo1 column reads 格下格上適用処理, the title becomes H7045NS格下格上適用処理.
            gHeaderTitle = gudt項目Data(0).mstrMemo1.TrimEnd()
            .Text = gstrPGMID & Replace(Replace(gHeaderTitle, "　", ""), " ", "") '--- 2015/10/09 
            .CntHP.mcntHP_Init()

            .CntHP.mcntHP_NAME(0) = gHeaderTitle
            .CntHP.mcntHP_NAME(1) = gstrName
            .CntHP.mcntHP_NAME(2) = gstrVER
            .CntHP.mcntHP_NAME(3) = "店舗番号:"
            ' The ####0 format prints at least one digit and no padding, so 0 shows as 0 and 123
            ' as 123. The user number is redrawn further down as five digits.
            .CntHP.mcntHP_NAME(4) = Format(gintIni店舗, "####0")
            .CntHP.mcntHP_NAME(5) = "端末番号:"
            .CntHP.mcntHP_NAME(6) = Format(gintIni端末, "####0")
            .CntHP.mcntHP_NAME(7) = "担当者:"
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "####0")
            ' Slot 11 is overwritten only when the layout gives a non-blank printer name.
            If Len(mXml画面定義.Xmlプリンター.Trim) > 0 Then
                .CntHP.mcntHP_NAME(11) = mXml画面定義.Xmlプリンター
            End If
            .CntHP.mcntHP_Disp()

            'Fキー初期化
            .CntFP.mcntFP_Init()
            ' These settings define labels and colours for the panel. Of the keys set here, only
            ' F1 and F12 are marked enabled.
            .CntFP.mcntFPintF_FUNC(0) = True
            .CntFP.mcntFPintF_FUNC(1) = True
            .CntFP.mcntFPstrL_NAME(1) = "F1"
            .CntFP.mcntFPstrB_NAME(1) = "終了"
            .CntFP.mcntFPcolBColor(1) = Color.LightCoral
            .CntFP.mcntFPcolFColor(1) = Color.Black
            .CntFP.mcntFPintF_FUNC(3) = False
            .CntFP.mcntFPstrL_NAME(3) = "F3"
            .CntFP.mcntFPstrB_NAME(3) = "中止"
            .CntFP.mcntFPcolBColor(3) = Color.LightPink
            .CntFP.mcntFPcolFColor(3) = Color.Red
            .CntFP.mcntFPintF_FUNC(5) = False
            .CntFP.mcntFPstrL_NAME(5) = "F5"
            .CntFP.mcntFPstrB_NAME(5) = "表示"
            .CntFP.mcntFPcolBColor(5) = gcolB表示
            .CntFP.mcntFPcolFColor(5) = gcolF表示
            .CntFP.mcntFPintF_FUNC(6) = False
            .CntFP.mcntFPstrL_NAME(6) = "F6"
            .CntFP.mcntFPstrB_NAME(6) = "即印字"
            .CntFP.mcntFPcolBColor(6) = gcolB即印字
            .CntFP.mcntFPcolFColor(6) = gcolF即印字
            .CntFP.mcntFPintF_FUNC(7) = False
            .CntFP.mcntFPstrL_NAME(7) = "F7"
            .CntFP.mcntFPstrB_NAME(7) = "ＰＤＦ"
            .CntFP.mcntFPcolBColor(7) = gcolBＰＤＦ
            .CntFP.mcntFPcolFColor(7) = gcolFＰＤＦ
            .CntFP.mcntFPintF_FUNC(8) = False
            .CntFP.mcntFPstrL_NAME(8) = "F8"
            .CntFP.mcntFPstrB_NAME(8) = "ＣＳＶ"
            .CntFP.mcntFPcolBColor(8) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(8) = gcolFＣＳＶ
            .CntFP.mcntFPintF_FUNC(12) = True
            .CntFP.mcntFPstrL_NAME(12) = "F12"
            .CntFP.mcntFPstrB_NAME(12) = "実行"
            .CntFP.mcntFPcolBColor(12) = Color.White
            .CntFP.mcntFPcolFColor(12) = Color.Black
            .CntFP.mcntFPintF_FUNC(13) = False
            .CntFP.mcntFPstrL_NAME(13) = "F1 "
            .CntFP.mcntFPstrB_NAME(13) = "担当者"
            .CntFP.mcntFPcolBColor(13) = Color.LightGray
            .CntFP.mcntFPcolFColor(13) = Color.Black
            .CntFP.mcntFPintF_FUNC(17) = False
            .CntFP.mcntFPstrL_NAME(17) = "F5 "
            .CntFP.mcntFPstrB_NAME(17) = "設定"
            .CntFP.mcntFPcolBColor(17) = Color.LightGray
            .CntFP.mcntFPcolFColor(17) = Color.Black

            ' Copies the panel's enable flags for keys 1 to 24 into the print form's key table.
            For i As Integer = 1 To 24
                .Fkey(i) = .CntFP.mcntFPintF_FUNC(i)
            Next
            .CntFP.cntsubFP_Disp(1)

            .mblnChk_Cancel = False

            '担当者の表示
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
            .CntHP.mcntHP_Disp()

            'トラップをかけるボタン
            .Fkey(1) = True
            .Fkey(3) = True
            .Fkey(5) = False
            .Fkey(6) = False
            .Fkey(7) = False
            .Fkey(8) = False
            .Fkey(12) = True
            .Fkey(13) = True   '--- 2010/07/07
            .Fkey(17) = True
            .subFkey_Function()

            ' Must run before ShowDialog, so that auto-run is decided before the dialog's code
            ' runs.
            Call subCommand_処理()

            '--- 2010/07/07 ---------->>>
            mblnFrmChg_Cancel = False
            '--- 2010/07/07 ----------<<<
            .ShowDialog()

            ' Reached only after the dialog has closed.
            If gblnAutoRun = True Then
                gobjCommDB.mbln起動終了No_Log = True
            End If

            ' Closing raises FormClosed, which runs subClose.
            Me.Close()

        End With  '範囲条件表示

    End Sub

#End Region

#Region "コマンドライン * 2011/10/31 *"

    '----------------------------------------------------------------------
    ' 機能      : コマンドライン処理
    '----------------------------------------------------------------------
    Private Sub subCommand_処理()

        ' An auto-run flag that is already set is kept. Otherwise auto-run turns on exactly when
        ' command slot 1 holds text, because = Nothing is also true for an empty string.
        If gblnAutoRun <> True Then
            If gudtCommandData(1).mstrCommand = Nothing Then
                gblnAutoRun = False
            Else
                gblnAutoRun = True
            End If
        End If

    End Sub

#End Region


End Class
