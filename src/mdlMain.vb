''' <summary>
''' Program-wide values of H7045NS, the shared objects, and Sub Main.
''' </summary>
Public Module mdlMain

    ''' <summary>
    ''' Shared connection for the whole run. FncSQL_Command falls back to trn.Connection only when
    ''' the connection passed is Nothing, and this field is created with New, so it is not Nothing
    ''' unless it is reassigned.
    ''' </summary>
    Public mcnnMate As New OracleConnection
    ''' <summary>
    ''' Nothing until a transaction is begun. FncSQL_Command hands it to each command as it is, and
    ''' a command given Nothing runs outside any transaction.
    ''' </summary>
    Public mtrnOracle As OracleTransaction
    Public mblnFrmChg_Cancel As Boolean

    '共通オブジェクト
    Public gobjCommDB As New clsCommDB.mclsCommDB
    Public gobjPassWord As New FrmPassWord.mFrmPassWord
    Public gobjSystm As New clsSYSTM.mclsSYSTM
    Public gobjSname As New clsSNAME.mclsSNAME
    Public gobjTaxMf As New clsTAXMF.mclsTAXMF
    Public gobjTax As New clsTAX.mclsTAX
    Public gobjSyohn As New clsSYOHN.mclsSYOHN
    Public gobjSyohnPR As New clsSYOHNPR.mclsSYOHNPR
    Public gobjKakuDoUp As New clsKAKUDOUP.mclsKAKUDOUP
    Public gobjIDOT As New clsIDOT.mclsIDOT
    Public gobjSITZ As New clsSITZ.mclsSITZ
    Public gobj日付管理 As New cls日付管理.mcls日付管理
    Public gobjBumon As New clsBUMON.mclsBUMON
    Public gobjSiire As New clsSIIRE.mclsSIIRE
    Public gobjSSyohn As New clsSSYOHN.mclsSSYOHN
    Public gFrmMs_Get As New FrmMs_Get.mFrmMs_Get
    Public gFrmプリント範囲 As New Frmプリント範囲.mFrmプリント範囲

    'データテーブル
    Public gdtbMain As New DataTable
    Public gdtbKakuDoUp As New DataTable
    Public gdtbTenpo As New DataTable

    '画面定義
    Public gudt項目Data(27) As Frmプリント範囲.udt項目Data
    Public gudtチェックボックス項目Data(2) As Frmプリント範囲.udtボックス項目Data
    Public gudtラジオボックス項目Data(3) As Frmプリント範囲.udtボックス項目Data
    Public gudt帳票ヘッダー項目Data(4) As Frmプリント範囲.udt帳票ヘッダー項目Data
    Public gudtCommandData(5) As Frmプリント範囲.udtCommandData
    Public gHeaderTitle As String
    Public gstrPrinterNm As String

    'Ｆキーの色
    Public gcolB表示 As Color = Color.LightSkyBlue
    Public gcolF表示 As Color = Color.Black
    Public gcolB即印字 As Color = Color.LightGreen
    Public gcolF即印字 As Color = Color.Black
    Public gcolBＰＤＦ As Color = Color.Khaki
    Public gcolFＰＤＦ As Color = Color.Black
    Public gcolBＣＳＶ As Color = Color.Plum
    Public gcolFＣＳＶ As Color = Color.Black

    'プログラム情報
    Public gstrPGMID As String
    Public gstrName As String
    Public gstrVER As String
    Public gstrAPL_PATH As String
    Public gblnAutoRun As Boolean
    Public gintDate As Integer
    Public gintSTART_Date As Integer
    Public gintSTART_Time As Integer

    '初期設定
    Public gintIni会社 As Integer
    Public gintIni店舗 As Integer
    Public gstrIni名称 As String
    Public gintIni端末 As Integer
    Public gstrIni端末名称 As String
    Public glngIni担当者 As Long
    Public gintInt複数起動 As Integer
    Public gstrIniオラクル As String
    Public gstrIniCSV_READ_PATH As String
    Public gstrIniCSV_READ_PATHLast As String
    Public gintIniCSV_READ_Last As Integer
    Public gstrIniCSV_WRITE_PATH As String
    Public gstrIniCSV_WRITE_PATHLast As String
    Public gintIniCSV_WRITE_Last As Integer
    Public gstrIniEXCEL_PATH As String
    Public gstrIniPDF_PATH As String
    Public gstrIniLOG_PATH As String
    Public gstrIniLOG As String
    Public gintIni端末Level As Integer
    Public gintIni担当Level As Integer
    Public gintIniメンテMode As Integer
    Public gblnIni実行chk As Boolean
    Public gintIniSuperPassWord As Integer
    Public gintIniPrintNo As Integer
    Public gintIni検索 As Integer
    Public gintIni処理店舗 As Integer
    Public gstrIniプリンター As String
    Public gintIni週開始曜日 As Integer
    ''' <summary>
    ''' Any nonzero value makes FncIDOTZ_Insert_Go set gobjIDOT.mblnMoniter to True before the
    ''' insert runs.
    ''' </summary>
    Public gintIni履歴実行 As Integer

    'マスタ値
    Public gintInType As Integer
    Public gint期首 As Integer
    Public gint締日 As Integer
    ''' <summary>
    ''' For a lower (intKUBN 11), SubIdoT_Data_Set copies gintKAKU_U_DnFlag into each line's
    ''' intFRKUBN, and for a raise (12) it copies gintKAKU_U_UpFlag. The U flags gate the UKEI
    ''' totals and the D flags gate the DKEI totals, each only when the flag lies from 1 to 89. A
    ''' value of 0, or of 90 and above, leaves those totals at 0.
    ''' </summary>
    Public gintKAKU_U_DnFlag As Integer
    Public gintKAKU_U_UpFlag As Integer
    Public gintKAKU_D_DnFlag As Integer
    Public gintKAKU_D_UpFlag As Integer

    ''' <summary>One markdown/markup record as Fnc適用データ処理 spreads it over the stores.</summary>
    Public Structure udtItem
        Public intTenpoG As Integer
        Public intTenpo As Integer
        Public intKubn As Integer
        Public lngJAN As Long
        Public intS_Date As Integer
        Public intDenp As Integer
        Public intGyo As Integer
        Public decUkin_O As Decimal
        Public decUkin_N As Decimal
        Public decUkinS_O As Decimal
        Public decUkinS_N As Decimal
        Public decDkin_O As Decimal
        Public decDkin_N As Decimal
        Public decDkinS_O As Decimal
        Public decDkinS_N As Decimal
        Public strMemo As String
        Public intTaisyo As Integer
        Public strHinban As String
        Public strColor As String
        Public strSsize As String
        Public intBumon As Integer
        Public intSiire As Integer
        Public intMaker As Integer
        Public intColono As Integer
        Public intSizeno As Integer
        Public intkisetu As Integer
        Public decKosu As Decimal
    End Structure
    ''' <summary>
    ''' One shared instance of the structure above, kept for the whole run.
    ''' </summary>
    Public Item As udtItem

    Public Sub Main()
        ' This must run before any form is created, so that visual styles apply to its controls.
        ' Application.Run then blocks until the main form closes.
        Application.EnableVisualStyles()
        Application.Run(New mFrmF7045HT)
    End Sub

End Module
