' Turns the rows of gdtbMain into vouchers: consecutive rows sharing a voucher number are gathered
' into one buffered header plus line array, and each finished voucher is written in one call.
' FncKakuDoUp_Sitz_OutU buffers through SubSITZ_Data_Set into gobjSITZ and writes with
' FncSitz_Insert_Go, while FncKakuDoUp_Furikae_Out does the same through SubIdoT_Data_Set,
' gobjIDOT and FncIDOTZ_Insert_Go. Each output first replaces gdtbMain with a copy sorted by KUBN,
' voucher number and line, so a voucher's rows sit together and its first line comes first. There
' are two passes, KUBN 1 then KUBN 5; a failed write stops its pass and keeps the second pass from
' running. Both drive the progress bar on gFrmプリント範囲.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports Oracle.DataAccess.Client

Partial Public Class mFrmF7045HT
    Inherits System.Windows.Forms.Form

#Region "変数宣言"
    ''' <summary>
    ''' Passed to gobjTax as mintInType each time FncTaxKIN_Get asks it for a tax amount.
    ''' </summary>
    Dim mintHasu As Integer
#End Region

#Region "メソッド処理"
#Region "確定出力処理"
    '****************************************************
    '　関数名：FncKakuDoUp_Sitz_OutU()
    '　機能　：仕入返品・追加伝票の出力
    '****************************************************
    Private Function FncKakuDoUp_Sitz_OutU() As Boolean
        ' Returns False when any voucher write fails, and True when all writes succeed or nothing
        ' qualified.
        Dim intDenp As Integer
        Dim intOldDenp As Integer
        Dim rowMain As DataRow
        Dim intLoopSub As Integer
        Dim strSortKey As String
        Dim dvMain As DataView
        Dim dtbSort As DataTable
        Dim intMax As Integer

        FncKakuDoUp_Sitz_OutU = True




        '***** SORT *****
        strSortKey = "KUBN , SIRU_DENP , SIRU_GYO "
        ' The count is taken before the swap below; the sorted copy holds the same rows, so it
        ' also bounds the loops over the new table.
        intMax = gdtbMain.Rows.Count
        dvMain = gdtbMain.DefaultView
        ' Clone copies only the schema, so the sorted rows are added one by one in view order
        ' through ImportRow.
        dtbSort = gdtbMain.Clone

        dvMain.Sort = strSortKey

        For Each dvrowMain As DataRowView In dvMain
            dtbSort.ImportRow(dvrowMain.Row)
        Next dvrowMain

        ' The rows were already copied into dtbSort, so clearing the old table loses nothing; from
        ' here on gdtbMain is the sorted copy that both passes index by position.
        gdtbMain.Clear()
        gdtbMain = dtbSort

        ' Slot 0 holds the bar's maximum and slot 1 its position; both passes reuse the same bar,
        ' so it runs from 0 to intMax once per pass.
        gFrmプリント範囲.CntFP.mcntFPintPbar(0) = intMax
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 0
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
        gFrmプリント範囲.CntFP.Refresh()

        ' Company, program id, staff and terminal are set once here, and every voucher written
        ' below carries them.
        With gobjSITZ
            .mintKaisya = gintIni会社
            .mstrPGMID = gstrPGMID
            .mlngTANTO = glngIni担当者
            .mintTNMTNO = gintIni端末
        End With


        '仕入返品_出力
        If gintKAKU_U_DnFlag = 91 Then
            '仕入返品_出力

            intOldDenp = 0
            For intLoopSub = 0 To intMax - 1
                'プログレスバー
                If intLoopSub Mod 10 = 0 Then
                    ' The bar is refreshed only on every tenth row, at positions 1, 11, 21 and so
                    ' on, which keeps screen redraws down on large tables.
                    gFrmプリント範囲.CntFP.mcntFPintPbar(1) = intLoopSub + 1
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
                    gFrmプリント範囲.CntFP.Refresh()
                End If

                rowMain = gdtbMain.Rows(intLoopSub)
                ' VB And evaluates both sides, so KUBN and SIRU_DENP must convert to Integer on
                ' every row, including rows whose KUBN is not 1; rows with a zero or negative
                ' voucher number are skipped.
                If CInt(rowMain.Item("KUBN")) = 1 And CInt(rowMain.Item("SIRU_DENP")) > 0 Then
                    intDenp = CInt(rowMain.Item("SIRU_DENP"))
                    If intDenp <> intOldDenp Then
                        If intOldDenp = 0 Then
                            ' The first qualifying row has nothing buffered yet, so it only starts
                            ' a voucher.
                            Call SubSITZ_Data_Set(rowMain, 4)
                        ElseIf FncSitz_Insert_Go() = True Then
                            '要書き込み
                            Call SubSITZ_Data_Set(rowMain, 4)
                        Else
                            ' The row that exposed the failure is not buffered, and the loop stops
                            ' at once.
                            FncKakuDoUp_Sitz_OutU = False
                            Exit For
                        End If
                    Else
                        ' Same voucher number: the row is added as another line of the voucher
                        ' being built.
                        Call SubSITZ_Data_Set(rowMain, 4)
                    End If

                    ' intOldDenp is updated only for qualifying rows, so skipped rows between two
                    ' lines of one voucher do not split it.
                    intOldDenp = intDenp
                End If
            Next intLoopSub

            ' No change of number follows the last voucher, so it is written here. intOldDenp
            ' stays 0 when no row had KUBN 1 and a positive SIRU_DENP, and then nothing is
            ' written; nor is anything after a failed write.
            If intOldDenp > 0 AndAlso FncKakuDoUp_Sitz_OutU Then
                If FncSitz_Insert_Go() = False Then
                    FncKakuDoUp_Sitz_OutU = False
                End If
            End If
        End If


        '仕入返品_出力
        ' A failed KUBN 1 pass writes no KUBN 5 vouchers.
        If gintKAKU_U_UpFlag = 91 AndAlso FncKakuDoUp_Sitz_OutU Then
            '仕入返品_出力

            intOldDenp = 0
            ' Mirrors the KUBN 1 pass for KUBN 5 rows, again with kind 4; intOldDenp is reset so
            ' the first KUBN 5 voucher starts without writing anything.
            For intLoopSub = 0 To intMax - 1

                'プログレスバー
                If intLoopSub Mod 10 = 0 Then
                    gFrmプリント範囲.CntFP.mcntFPintPbar(1) = intLoopSub + 1
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
                    gFrmプリント範囲.CntFP.Refresh()
                End If

                rowMain = gdtbMain.Rows(intLoopSub)
                If CInt(rowMain.Item("KUBN")) = 5 And CInt(rowMain.Item("SIRU_DENP")) > 0 Then
                    intDenp = CInt(rowMain.Item("SIRU_DENP"))
                    If intDenp <> intOldDenp Then
                        If intOldDenp = 0 Then
                            Call SubSITZ_Data_Set(rowMain, 4)
                        ElseIf FncSitz_Insert_Go() = True Then
                            '要書き込み
                            Call SubSITZ_Data_Set(rowMain, 4)
                        Else
                            FncKakuDoUp_Sitz_OutU = False
                            Exit For
                        End If
                    Else
                        Call SubSITZ_Data_Set(rowMain, 4)
                    End If

                    intOldDenp = intDenp
                End If
            Next intLoopSub

            ' Writes the last KUBN 5 voucher, which no later number change would trigger.
            If intOldDenp > 0 AndAlso FncKakuDoUp_Sitz_OutU Then
                If FncSitz_Insert_Go() = False Then
                    FncKakuDoUp_Sitz_OutU = False
                End If
            End If
        End If

        ' Forces the bar to full, whatever positions the every-tenth-row updates reached.
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = intMax
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
        gFrmプリント範囲.CntFP.Refresh()

    End Function

    '**************************************************************
    '機能:仕入・返品・追加の在庫異動データセット　

    '**************************************************************
    Private Sub SubSITZ_Data_Set(ByVal Row As DataRow, ByVal intkubn As Integer)
        ' Kind 3 reads the SIRD_ columns and kind 4 the SIRU_ columns; any other kind leaves
        ' intGyo at 0, so neither the reset nor the header setup runs.
        Dim intGyo As Integer


        '伝票番号のセット
        With gobjSITZ
            ' mintMoniterSEQ is reassigned on every row from the *_DENP_PR column, so the value
            ' that is written comes from the voucher's last buffered row.
            Select Case intkubn
                Case 3
                    .mintMoniterSEQ = CInt(Row.Item("SIRD_DENP_PR"))
                    intGyo = CInt(Row.Item("SIRD_GYO"))
                Case 4
                    .mintMoniterSEQ = CInt(Row.Item("SIRU_DENP_PR"))
                    intGyo = CInt(Row.Item("SIRU_GYO"))

            End Select
            '初期化

            If intGyo = 1 Then

                ReDim .mudtM(-1)
                .mintM_udt_Max = 0
                '直送発注データ

                With .mudtKey
                    ' The voucher key comes from the first line only; later lines of the same
                    ' voucher do not change it.
                    .intKAISYA = gintIni会社
                    .intS_DATE = CInt(Row.Item("S_DATE"))
                    .intTENPO = CInt(Row.Item("TENPO"))
                    .intKUBN = intkubn
                    .intSIIRE = CInt(Row.Item("SIIRE"))
                    .intDDATE = CInt(Row.Item("S_DATE"))
                    .intCYOUAI = CInt(Row.Item("CYOUAI"))
                End With

                Select Case intkubn
                    Case 3
                        With .mudtKey
                            .intSEQ = CInt(Row.Item("SIRD_DENP"))
                            .intDENP = CInt(Row.Item("SIRD_DENP"))
                        End With

                        '調合相手指定
                        With .mudtKey
                            .intSEQ = CInt(Row.Item("SIRD_DENP"))
                            .intDENP = CInt(Row.Item("SIRD_DENP"))
                        End With

                    Case 4
                        With .mudtKey
                            .intSEQ = CInt(Row.Item("SIRU_DENP"))
                            .intDENP = CInt(Row.Item("SIRU_DENP"))
                        End With

                        '調合相手指定
                        With .mudtKey
                            .intSEQ = CInt(Row.Item("SIRU_DENP"))
                            .intDENP = CInt(Row.Item("SIRU_DENP"))
                        End With
                End Select

                '***** 直送発注トヘッダー *****
                With .mudtT
                    ' The header takes line number 999, and its totals start at 0 so the additions
                    ' further down build them up one line at a time.
                    .intGYO = 999
                    .decTKOSU = 0
                    .decTDKEI = 0
                    .decTDKEIS = 0
                    .decTDKEIN = 0
                    .decTUKEI = 0
                    .decTUKEIS = 0
                    .decTUKEIN = 0
                    .decSZEI_TAISYO_D = 0
                    .decSZEI_TAISYO_U = 0
                    .decUZEI_TAISYO_D = 0
                    .decUZEI_TAISYO_U = 0
                    .decHZEI_TAISYO_D = 0
                    .decHZEI_TAISYO_U = 0
                    .decNEBIKI = 0
                    .decSORYO = 0

                    .decTAXKIN = CDec(Row.Item("TAXKIN"))
                    .intITAK = 0
                    .decSKEI = 0
                    .lngTEGATA = 0
                    .intTEDATE = 0
                    .decTESURYO = 0
                    .lngZAN = 0
                    .strMEMO = CStr(Row.Item("MEMO"))
                    .intDENPR = 0
                    .decTKKEI = 0
                    .decTKKEIS = 0
                    .decTKKEIN = 0
                    .decTPKEIN = 0
                    .decSZEI_TAISYO_K = 0
                    .decTAXKIN = 0
                    .intEXCODE = 0
                    .intEXDATE = 0
                    .decEXRATE = 0
                    .intNDATE = 0
                    .intODATE = 0
                End With
            End If

            '直送発注データ

            ReDim Preserve .mudtM(intGyo)
            ' The array is sized to the line number itself, so index 0 stays unused. If line
            ' numbers skip, the gaps stay at default values, and the max becomes the number of the
            ' last line added.
            .mintM_udt_Max = intGyo

            With .mudtM(intGyo)
                .intMKUBN = 0

                ' Each line's amounts start at 0 and are filled below only when the matching KAKU
                ' flags equal 91; otherwise the line carries no amounts.
                .intGYO = intGyo
                .intBGYO = 1
                .lngTANTO = glngIni担当者
                .intMAKER = CInt(Row.Item("MAKER"))
                .intBUMON = CInt(Row.Item("BUMON"))
                .lngJAN = CLng(Row.Item("JAN"))

                .intTOKUBAI = 0
                .intHAHOU = 0
                .intITAK = CInt(Row.Item("ITAK"))
                .intTAXKUBN = CInt(Row.Item("SIRTAX"))

                .decKOSU = 0

                .decDKIN = 0
                .decDKINS = 0
                .decDKINN = 0
                .decUKIN = 0
                .decUKINS = 0
                .decUKINN = 0
                .decDKEI = 0
                .decDKEIS = 0
                .decDKEIN = 0
                .decUKEI = 0
                .decUKEIS = 0
                .decUKEIN = 0


                If intkubn = 3 Then
                    If gintKAKU_D_DnFlag = 91 Or gintKAKU_D_UpFlag = 91 Then
                        .decDKIN = CDec(Row.Item("DKIN_N"))
                        .decDKINS = CDec(Row.Item("DKINS_N"))
                        ' The line amount is the price difference times ZKOSU, with the sign
                        ' flipped. Example: DKIN_N 120, DKIN_NO 100 and ZKOSU 5 give (120 - 100) *
                        ' 5 * -1 = -100.
                        .decDKEI = (CDec(Row.Item("DKIN_N")) - CDec(Row.Item("DKIN_NO"))) * CDec(Row.Item("ZKOSU")) * -1
                        .decDKEIS = (CDec(Row.Item("DKINS_N")) - CDec(Row.Item("DKINS_NO"))) * CDec(Row.Item("ZKOSU")) * -1
                        ' SOUGAKU 1 picks the S variants for the N fields, and any other value
                        ' picks the plain ones.
                        If CInt(Row.Item("SOUGAKU")) = 1 Then
                            .decDKINN = .decDKINS
                            .decDKEIN = .decDKEIS
                        Else
                            .decDKINN = .decDKIN
                            .decDKEIN = .decDKEI
                        End If
                    End If
                End If

                If intkubn = 4 Then
                    If gintKAKU_U_DnFlag = 91 Or gintKAKU_U_UpFlag = 91 Then
                        .decUKIN = CDec(Row.Item("UKIN_N"))
                        .decUKINS = CDec(Row.Item("UKINS_N"))
                        ' Same rule as for kind 3. Example: UKIN_N 80, UKIN_NO 100 and ZKOSU 3
                        ' give (80 - 100) * 3 * -1 = 60.
                        .decUKEI = (CDec(Row.Item("UKIN_N")) - CDec(Row.Item("UKIN_NO"))) * CDec(Row.Item("ZKOSU")) * -1
                        .decUKEIS = (CDec(Row.Item("UKINS_N")) - CDec(Row.Item("UKINS_NO"))) * CDec(Row.Item("ZKOSU")) * -1
                        If CInt(Row.Item("SOUGAKU")) = 1 Then
                            .decUKINN = .decUKINS
                            .decUKEIN = .decUKEIS
                        Else
                            .decUKINN = .decUKIN
                            .decUKEIN = .decUKEI
                        End If

                    End If
                End If
                .intZKOSIN = 0

                .intNDATE = 0
                .intchkDelete = 0

                .intHSDate = 0
                .intHTenpo = 0
                .intHSiire = 0
                .intHDenp = 0
                .intHGyo = 0

                .intHSIDate = 0
                .intHSIKosu = 0
                .intHSIDenp = 0
                .intHSIENDDate = 0

                .strHINBAN = CStr(Row.Item("HINBAN"))
                .intCOLONO = CInt(Row.Item("COLONO"))
                .intSIZENO = CInt(Row.Item("SIZENO"))
                .intKISETU = CInt(Row.Item("KISETU"))
                .decKKEI = 0
                .decKKEIS = 0
                .decKKEIN = 0
                .decPKEIN = 0

                If intkubn = 3 Then
                    ' The K totals are copied from the D totals only for kind 3, so on kind 4
                    ' lines they stay 0.
                    .decKKEI = .decDKEI
                    .decKKEIS = .decDKEIS
                    .decKKEIN = .decDKEIN
                End If
                .intSIENDDATE = 0


                .intNDATE1 = 0

                .intKIKAKCD1 = 0
                .intKIKAKCD2 = 0
                .intKIKAKCD3 = 0
                .intKIKAKCD4 = 0
                .intKIKAKCD5 = 0
                .intKIKAKCD6 = 0
                .intHINKUBN1 = 0
                .intHINKUBN2 = 0

                .intGENKA = 0
                .intPRES = 0
                .intMGyo = 0
                .intHINBAN_Flag = 0
                .intJAN_Flag = 0

                .strNAME = ""
                .strCOLONAME = CStr(Row.Item("COLOR"))
                .strSIZENAME = CStr(Row.Item("SSIZE"))
                .intSIRTAX = 0
                .intTAG_Flag = 0
                .intLABELNO = 0
                .decTAGKOSU = 0
                .intNDATE = 0
                .strBUMONNM = ""

                ' The old JAN is seeded with the current JAN, while the old quantity and old
                ' totals start at 0.
                .lngJan_Old = CLng(Row.Item("JAN"))
                .decZKOSU_Old = 0
                .decZDKEI_Old = 0
                .decZUKEI_Old = 0

                .intERR = 0
                .intALL_DKIN_Chg = 0

            End With

            With .mudtT

                If intkubn = 3 Then
                    If gintKAKU_D_DnFlag = 91 Or gintKAKU_D_UpFlag = 91 Then
                        .decTDKEI = .decTDKEI + gobjSITZ.mudtM(intGyo).decDKEI
                        .decTDKEIS = .decTDKEIS + gobjSITZ.mudtM(intGyo).decDKEIS
                        .decTDKEIN = .decTDKEIN + gobjSITZ.mudtM(intGyo).decDKEIN
                        ' SIRTAX 0, 1 and 2 pick the bucket the line amount is added to; any other
                        ' value adds to no bucket, although the line still counts in the overall
                        ' totals.
                        Select Case CInt(Row.Item("SIRTAX"))
                            Case 0
                                .decSZEI_TAISYO_D = .decSZEI_TAISYO_D + gobjSITZ.mudtM(intGyo).decDKEIN
                            Case 1
                                .decUZEI_TAISYO_D = .decUZEI_TAISYO_D + gobjSITZ.mudtM(intGyo).decDKEIN
                            Case 2
                                .decHZEI_TAISYO_D = .decHZEI_TAISYO_D + gobjSITZ.mudtM(intGyo).decDKEIN
                        End Select

                        .decTKKEI = .decTDKEI
                        .decTKKEIS = .decTDKEIS
                        .decTKKEIN = .decTDKEIN

                        ' When SOUGAKU is 0 and TAXKUBN is 1, tax is recomputed from the bucket-0
                        ' running total on every line, so the value left after the last line
                        ' reflects the whole voucher.
                        If CInt(Row.Item("SOUGAKU")) = 0 And CInt(Row.Item("TAXKUBN")) = 1 Then
                            .decTAXKIN = FncTaxKIN_Get(.decSZEI_TAISYO_D)
                            .decSZEI_TAISYO_K = .decSZEI_TAISYO_D
                            .decTAXKKIN = .decTAXKIN
                        End If
                    End If
                End If

                If intkubn = 4 Then
                    If gintKAKU_U_DnFlag = 91 Or gintKAKU_U_UpFlag = 91 Then
                        ' Kind 4 only accumulates totals and buckets; no tax is computed on this
                        ' path.
                        .decTUKEI = .decTUKEI + gobjSITZ.mudtM(intGyo).decUKEI
                        .decTUKEIS = .decTUKEIS + gobjSITZ.mudtM(intGyo).decUKEIS
                        .decTUKEIN = .decTUKEIN + gobjSITZ.mudtM(intGyo).decUKEIN

                        Select Case CInt(Row.Item("SIRTAX"))
                            Case 0
                                .decSZEI_TAISYO_U = .decSZEI_TAISYO_U + gobjSITZ.mudtM(intGyo).decUKEIN
                            Case 1
                                .decUZEI_TAISYO_U = .decUZEI_TAISYO_U + gobjSITZ.mudtM(intGyo).decUKEIN
                            Case 2
                                .decHZEI_TAISYO_U = .decHZEI_TAISYO_U + gobjSITZ.mudtM(intGyo).decUKEIN
                        End Select
                    End If
                End If


            End With
        End With
    End Sub

    ''' <summary>
    ''' Returns whatever the insert on gobjSITZ returns, so the starting True never reaches the
    ''' caller.
    ''' </summary>
    Private Function FncSitz_Insert_Go() As Boolean
        FncSitz_Insert_Go = True
        With gobjSITZ

            ' Any nonzero gintIni履歴実行 turns the monitor flag on for this write.
            .mblnMoniter = (gintIni履歴実行 <> 0)
            FncSitz_Insert_Go = .FncIdotz_KAKUDOUP_Insert_Syori
        End With
    End Function
#End Region

#Region "仕入確定処理"
    ''' <summary>
    ''' Returns only the tax part. The amount goes to gobjTax as mdecTAXOutData, and what comes back
    ''' in mdecTAXInData has the amount taken off again. Example: if subTAXIN turns 1000 into 1100,
    ''' the result is 100.
    ''' </summary>
    Private Function FncTaxKIN_Get(ByVal decSouData As Decimal) As Decimal


        FncTaxKIN_Get = decSouData

        With gobjTax
            .mdecTAXOutData = decSouData
            .mintInType = mintHasu
            .mintTAX = mintTaxRitu
            .subTAXIN()
            FncTaxKIN_Get = .mdecTAXInData - decSouData
        End With


    End Function
#End Region

#Region "仕入確定処理"
    '****************************************************
    '　関数名：FncKakuDoUp_Furikae_Out()
    '　機能　：H7045NS振替出力処理
    '****************************************************
    Private Function FncKakuDoUp_Furikae_Out() As Boolean
        ' Same voucher grouping as the Sitz output, but keyed on the IDO_ columns, with kinds 11
        ' and 12 and writes through gobjIDOT.
        Dim intDenp As Integer
        Dim intOldDenp As Integer
        Dim rowMain As DataRow
        Dim intLoopSub As Integer
        Dim strSortKey As String
        Dim dvMain As DataView
        Dim dtbSort As DataTable
        Dim intMax As Integer

        FncKakuDoUp_Furikae_Out = True


        '***** SORT *****
        strSortKey = "KUBN , IDO_DENP , IDO_GYO "
        ' gdtbMain is re-sorted by the IDO_ keys, so the order left by any earlier sort on the
        ' SIRU_ keys does not matter here.
        intMax = gdtbMain.Rows.Count
        dvMain = gdtbMain.DefaultView
        dtbSort = gdtbMain.Clone

        dvMain.Sort = strSortKey

        For Each dvrowMain As DataRowView In dvMain
            dtbSort.ImportRow(dvrowMain.Row)
        Next dvrowMain

        gdtbMain.Clear()
        gdtbMain = dtbSort


        With gobjIDOT
            .mintKaisya = gintIni会社
            .mstrPGMID = gstrPGMID
            .mlngTANTO = glngIni担当者
            .mintTNMTNO = gintIni端末
        End With


        gFrmプリント範囲.CntFP.mcntFPintPbar(0) = intMax
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 0
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
        gFrmプリント範囲.CntFP.Refresh()

        '仕入返品_出力
        If gintKAKU_U_DnFlag > 0 And gintKAKU_U_DnFlag < 90 Or gintKAKU_D_DnFlag > 0 And gintKAKU_D_DnFlag < 90 Then
            '仕入返品_出力

            intOldDenp = 0
            For intLoopSub = 0 To intMax - 1
                'プログレスバー

                If intLoopSub Mod 10 = 0 Then
                    gFrmプリント範囲.CntFP.mcntFPintPbar(1) = intLoopSub + 1
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
                    gFrmプリント範囲.CntFP.Refresh()
                End If

                rowMain = gdtbMain.Rows(intLoopSub)
                ' Only KUBN 1 rows with a positive IDO_DENP become kind 11 lines; as above, And
                ' converts both columns on every row.
                If CInt(rowMain.Item("KUBN")) = 1 And CInt(rowMain.Item("IDO_DENP")) > 0 Then
                    intDenp = CInt(rowMain.Item("IDO_DENP"))
                    If intDenp <> intOldDenp Then
                        If intOldDenp = 0 Then
                            Call SubIdoT_Data_Set(rowMain, 11)
                        ElseIf FncIDOTZ_Insert_Go() = True Then
                            '要書き込み
                            Call SubIdoT_Data_Set(rowMain, 11)
                        Else
                            FncKakuDoUp_Furikae_Out = False
                            Exit For
                        End If
                    Else
                        Call SubIdoT_Data_Set(rowMain, 11)
                    End If

                    intOldDenp = intDenp
                End If
            Next intLoopSub

            ' Writes the final KUBN 1 transfer voucher, but only if something was buffered and no
            ' write has failed.
            If intOldDenp > 0 AndAlso FncKakuDoUp_Furikae_Out Then
                If FncIDOTZ_Insert_Go() = False Then
                    FncKakuDoUp_Furikae_Out = False
                End If
            End If
        End If


        '仕入返品_出力
        If gintKAKU_U_UpFlag > 0 And gintKAKU_U_UpFlag < 90 Or gintKAKU_D_UpFlag > 0 And gintKAKU_D_UpFlag < 90 Then
            '仕入返品_出力
            If FncKakuDoUp_Furikae_Out = True Then
                ' The KUBN 5 pass, built as kind 12, runs only when the first pass succeeded or
                ' did not run.
                intOldDenp = 0
                For intLoopSub = 0 To intMax - 1

                    'プログレスバー
                    If intLoopSub Mod 10 = 0 Then
                        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = intLoopSub + 1
                        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
                        gFrmプリント範囲.CntFP.Refresh()
                    End If

                    rowMain = gdtbMain.Rows(intLoopSub)
                    If CInt(rowMain.Item("KUBN")) = 5 And CInt(rowMain.Item("IDO_DENP")) > 0 Then
                        intDenp = CInt(rowMain.Item("IDO_DENP"))
                        If intDenp <> intOldDenp Then
                            If intOldDenp = 0 Then
                                Call SubIdoT_Data_Set(rowMain, 12)
                            ElseIf FncIDOTZ_Insert_Go() = True Then
                                '要書き込み
                                Call SubIdoT_Data_Set(rowMain, 12)
                            Else
                                FncKakuDoUp_Furikae_Out = False
                                Exit For
                            End If
                        Else
                            Call SubIdoT_Data_Set(rowMain, 12)
                        End If

                        intOldDenp = intDenp
                    End If
                Next intLoopSub

                ' Writes the final KUBN 5 transfer voucher, under the same conditions as the first
                ' pass.
                If intOldDenp > 0 AndAlso FncKakuDoUp_Furikae_Out Then
                    If FncIDOTZ_Insert_Go() = False Then
                        FncKakuDoUp_Furikae_Out = False
                    End If
                End If
            End If

        End If
        ' A single log line covers a failure in either pass; the returned False tells the caller
        ' the same thing.
        If FncKakuDoUp_Furikae_Out = False Then
            gobjCommDB.psbログ出力("H7045NS" & "振替出力に失敗しました。")
        End If
        ' Sets the bar to full at the end, whether or not either pass ran.
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = intMax
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
        gFrmプリント範囲.CntFP.Refresh()

    End Function

#End Region
#End Region

End Class
