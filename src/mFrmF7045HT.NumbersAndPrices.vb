' Assigns slip numbers and line numbers to the qualifying rows of the shared table gdtbMain, then
' writes product and slip records through the shared objects gobjCommDB, gobjSyohnPR and gobjSITZ.
' Numbering works on runs of adjacent rows, so FncKakuDOUP_Sitz_Syori re-sorts gdtbMain by KUBN,
' S_DATE, TENPO and SIIRE before FncKakuDo_Sitz_Syori and FncKakuUP_Sitz_Syori fill the SIRD_* and
' SIRU_* columns, and FncKakuDoUp_Sitz_OutD later re-sorts by SIRD_DENP to send rows slip by slip.
' Which passes run is chosen by gintKAKU_D_DnFlag, gintKAKU_U_DnFlag, gintKAKU_D_UpFlag and
' gintKAKU_U_UpFlag, where 91 enables a pass. The row loops update the progress control of
' gFrmプリント範囲 every tenth row. The loops that write to the database stop at the first failure and
' report False to their caller.
Partial Public Class mFrmF7045HT
    Inherits System.Windows.Forms.Form

#Region "フィールドの宣言"
#End Region

#Region "メソッド"

    ''' <summary>
    ''' Gives each qualifying KUBN 5 row an IDO slip number and line number in IDO_DENP, IDO_DENP_PR
    ''' and IDO_GYO, taking rows in gdtbMain's current order. Consecutive qualifying rows with the
    ''' same TENPO and S_DATE share a slip until it holds 100 lines, so rows of one store that are
    ''' not adjacent get separate slips. Returns True on every path.
    ''' </summary>
    Private Function FncKakuUp_Frikae_Syori() As Boolean

        Dim wkDENP As Integer '伝票No
        Dim wkDENP_PR As Integer '伝票No
        Dim wkGYO As Integer '行

        Dim wkTENPO As Integer = 0 'マスタ用 ADD(2020/04/22)
        Dim wkS_DATE As Integer = 0 'マスタ用 ADD(2020/04/22)
        Dim wkS_DATE_Old As Integer

        Dim i As Integer
        Dim wkRow As DataRow

        Dim intTenpo As Integer

        ' The count is read once; the loop only writes columns and adds or removes no rows.
        Dim intRecCnt = gdtbMain.Rows.Count

        Dim wkFpGamen As Frmプリント範囲.mFrmプリント範囲 = gFrmプリント範囲

        FncKakuUp_Frikae_Syori = True

        ' Numbering runs only when one of the two up flags lies in 1 to 89; 0, 90 and above, such
        ' as 91, skip it and only the progress reset at the end runs.
        If (gintKAKU_U_UpFlag > 0 And gintKAKU_U_UpFlag < 90) Or _
            (gintKAKU_D_UpFlag > 0 And gintKAKU_D_UpFlag < 90) Then
            '確定数存在する


            wkTenpo = -1
            ' Starting both comparison values at -1 makes the first qualifying row open a slip
            ' unless its TENPO is -1.
            wkS_DATE_Old = -1

            wkGYO = 0

            For i = 0 To intRecCnt - 1

                ' Progress is refreshed at i = 0, 10, 20 and so on, showing i + 1 as the position.
                If i Mod 10 = 0 Then
                    wkFpGamen.CntFP.mcntFPintPbar(1) = i + 1
                    wkFpGamen.CntFP.cntsubFP_Disp(6)
                    wkFpGamen.CntFP.Refresh()
                End If

                wkRow = gdtbMain.Rows(i)

                '確定行の場合
                If CInt(wkRow.Item("KUBN")) = 5 And CInt(wkRow.Item("TAISYO")) = 0 And CDec(wkRow.Item("ZKOSU")) > 0 Then

                    '売上返品確定 出庫無し
                    If CDec(wkRow.Item("UKIN_NO")) = CDec(wkRow.Item("UKIN_N")) And _
                        CDec(wkRow.Item("DKIN_NO")) = CDec(wkRow.Item("DKIN_N")) Then Continue For

                    ' A row skipped just above, because both UKIN and DKIN equal their _NO values,
                    ' keeps its old IDO columns and does not update wkTenpo, so it neither opens
                    ' nor breaks a slip.
                    intTenpo = wkRow.Item("TENPO")

                    wkS_DATE = wkRow.Item("S_DATE") 'マスタ用 ADD(2020/04/22)

                    ' A different store, wkGYO above 99 or a different S_DATE falls through to
                    ' fetch a new slip number; only the same store, the same date and at most 99
                    ' lines jumps to ikou3 and keeps wkDENP.
                    If intTenpo <> wkTenpo Then

                    Else
                        If wkGYO > 99 Then

                        Else
                            '伝票もその前まで
                            If wkS_DATE <> wkS_DATE_Old Then
                            Else
                                GoTo ikou3
                            End If
                        End If
                    End If
                    '伝票No取り直し

                    '伝票No チェンジ
                    '伝票取得
                    gobjCommDB.pfcGetIdotzSEQ_999()
                    ' The number is read from mintIdotzSEQ_999 after pfcGetIdotzSEQ_999 has run,
                    ' so the call must come first.
                    wkDENP = gobjCommDB.mintIdotzSEQ_999

                    ' The second number is fetched only when gintIni履歴実行 is 1; otherwise wkDENP_PR
                    ' keeps its earlier value, 0 before any fetch, and that is written to
                    ' IDO_DENP_PR.
                    If gintIni履歴実行 = 1 Then
                        gobjCommDB.pfcGetIdotzSEQ_888()
                        wkDENP_PR = gobjCommDB.mintIdotzSEQ_888
                    End If

                    '行クリア
                    wkGYO = 0

ikou3:

                    wkGYO += 1

                    '更新項目セット

                    wkRow.Item("IDO_DENP") = wkDENP
                    wkRow.Item("IDO_DENP_PR") = wkDENP_PR
                    wkRow.Item("IDO_GYO") = wkGYO

                    ' This row's store and date become the comparison values for the next
                    ' qualifying row.
                    wkTenpo = intTenpo
                    wkS_DATE_Old = wkS_DATE 'マスタ用 ADD(2020/04/22)

                End If

            Next

        End If

        ' The progress total is set to the row count and the position returned to 0.
        wkFpGamen.CntFP.mcntFPintPbar(0) = intRecCnt
        wkFpGamen.CntFP.mcntFPintPbar(1) = 0
        wkFpGamen.CntFP.cntsubFP_Disp(6)
        wkFpGamen.CntFP.Refresh()
        wkFpGamen = Nothing
        FncKakuUp_Frikae_Syori = True
    End Function


    ''' <summary>
    ''' Sorts gdtbMain into a new table so that rows of one KUBN, date, store and supplier are
    ''' adjacent, then runs the KUBN 1 numbering and, only when it returns True, the KUBN 5
    ''' numbering. Returns False when either of them returns False.
    ''' </summary>
    Private Function FncKakuDOUP_Sitz_Syori() As Boolean

        FncKakuDOUP_Sitz_Syori = True

        Dim strSort As String

        Dim wkORIGINAL_DS As DataView 'DataTableを格納するためのDataView
        Dim wkobjRowView As DataRowView 'DataView内の各DataRowVierを格納するためのDataRowView

        ' ソートに使用する文字列
        strSort = "KUBN ,S_DATE, TENPO , SIIRE , DENP, GYO "


        'DataViewに設定するDataTable
        wkORIGINAL_DS = gdtbMain.DefaultView
        '空のDataTableを生成する
        Dim myNewTable As DataTable = gdtbMain.Clone()

        ' The sort goes through the old table's DefaultView, whose default filter shows current
        ' rows only, so rows marked deleted are not copied into myNewTable.
        wkORIGINAL_DS.Sort = strSort

        'DataViewをループさせる
        For Each wkobjRowView In wkORIGINAL_DS
            'DataViewから1行(DataRowView)取得する
            myNewTable.ImportRow(wkobjRowView.Row)

        Next

        gdtbMain.Clear()
        ' gdtbMain now refers to the sorted copy; the old table object was emptied by Clear, so
        ' any other holder of that object sees no rows. Later methods index gdtbMain.Rows in this
        ' sorted order.
        gdtbMain = myNewTable

        ' FncKakuDo_Sitz_Syori writes only KUBN 1 rows and FncKakuUP_Sitz_Syori only KUBN 5 rows,
        ' so each changes a separate set of rows.
        If FncKakuDo_Sitz_Syori() Then

            If FncKakuUP_Sitz_Syori() Then

            Else

                FncKakuDOUP_Sitz_Syori = False

                Exit Function

            End If

        Else

            FncKakuDOUP_Sitz_Syori = False

            Exit Function

        End If

    End Function

    ''' <summary>
    ''' Numbers KUBN 1 rows with TAISYO 0 and ZKOSU above 0 in up to two passes over the sorted
    ''' table. The pass under gintKAKU_D_DnFlag = 91 fills SIRD_* for rows whose DKIN_N differs from
    ''' DKIN_NO; the pass under gintKAKU_U_DnFlag = 91 fills SIRU_* for rows whose UKIN_N differs
    ''' from UKIN_NO. Each pass resets its own comparison state. Returns True on every path.
    ''' </summary>
    Private Function FncKakuDo_Sitz_Syori() As Boolean

        FncKakuDo_Sitz_Syori = True

        Dim wkSIRD_DENP As Integer
        Dim wkSIRD_DENP_PR As Integer

        Dim wkSIRU_DENP As Integer
        Dim wkSIRU_DENP_PR As Integer

        Dim wkTenpo_Old As Integer

        Dim wkSire_Old As Integer
        Dim wkS_Date_Old As Integer

        Dim wkGYO As Integer

        Dim wkTenpo As Integer
        Dim wkSire As Integer

        Dim wkS_Date As Integer

        Dim i As Integer
        Dim intRecCnt = gdtbMain.Rows.Count

        Dim wkFpGamen As Frmプリント範囲.mFrmプリント範囲 = gFrmプリント範囲

        Dim wkRow As DataRow

        wkFpGamen.CntFP.mcntFPintPbar(0) = intRecCnt
        wkFpGamen.CntFP.mcntFPintPbar(1) = 0
        wkFpGamen.CntFP.cntsubFP_Disp(6)
        wkFpGamen.CntFP.Refresh()

        If gintKAKU_D_DnFlag = 91 Then
            '確定数存在する

            wkTenpo_Old = -1
            ' The -1 start values make the first qualifying row open a slip.
            wkSire_Old = -1

            wkGYO = 0
            wkS_Date_Old = -1

            For i = 0 To intRecCnt - 1

                If i Mod 10 = 0 Then
                    wkFpGamen.CntFP.mcntFPintPbar(1) = i + 1
                    wkFpGamen.CntFP.cntsubFP_Disp(6)
                    wkFpGamen.CntFP.Refresh()
                End If

                wkRow = gdtbMain.Rows(i)

                '明細行の場合
                If CInt(wkRow.Item("KUBN")) = 1 And CInt(wkRow.Item("TAISYO")) = 0 And CDec(wkRow.Item("ZKOSU")) > 0 Then

                    '仮納品返品 出庫無し
                    If CDec(wkRow.Item("DKIN_NO")) = CDec(wkRow.Item("DKIN_N")) Then Continue For

                    ' Rows skipped just above do not update the _Old values, so they neither open
                    ' nor break a slip.
                    wkTenpo = wkRow.Item("TENPO")
                    wkSire = wkRow.Item("SIIRE")

                    wkS_Date = wkRow.Item("S_DATE")

                    If wkTenpo <> wkTenpo_Old Or _
                        wkSire <> wkSire_Old Or _
                        wkGYO > 99 OrElse _
                        wkS_Date <> wkS_Date_Old Then
                        '項目が１つでも違ったら伝票をかえる


                        gobjCommDB.pfcGetSirtzSEQ_999()
                        ' Each new slip takes the number read from mintSirtzSEQ_999 after
                        ' pfcGetSirtzSEQ_999 has run; the SIRU pass draws from the same call.
                        wkSIRD_DENP = gobjCommDB.mintSirtzSEQ_999

                        ' Without gintIni履歴実行 = 1, wkSIRD_DENP_PR is never assigned and stays 0
                        ' for every row of this call.
                        If gintIni履歴実行 = 1 Then
                            gobjCommDB.pfcGetSirtzSEQ_888()
                            wkSIRD_DENP_PR = gobjCommDB.mintSirtzSEQ_888
                        End If

                        wkGYO = 0
                    End If

                    wkGYO += 1

                    wkRow.Item("SIRD_DENP") = wkSIRD_DENP
                    wkRow.Item("SIRD_DENP_PR") = wkSIRD_DENP_PR
                    wkRow.Item("SIRD_GYO") = wkGYO


                    wkTenpo_Old = wkTenpo
                    wkSire_Old = wkSire

                    wkS_Date_Old = wkS_Date
                End If

            Next i

        End If

        ' The SIRU pass starts from fresh comparison state, so its slips are independent of the
        ' SIRD pass and one row can receive both a SIRD and a SIRU slip.
        If gintKAKU_U_DnFlag = 91 Then

            wkTenpo_Old = -1
            wkSire_Old = -1

            wkGYO = 0
            wkS_Date_Old = -1

            For i = 0 To intRecCnt - 1

                If i Mod 10 = 0 Then
                    wkFpGamen.CntFP.mcntFPintPbar(1) = i + 1
                    wkFpGamen.CntFP.cntsubFP_Disp(6)
                    wkFpGamen.CntFP.Refresh()
                End If

                wkRow = gdtbMain.Rows(i)

                '明細行の場合
                If CInt(wkRow.Item("KUBN")) = 1 And CInt(wkRow.Item("TAISYO")) = 0 And CDec(wkRow.Item("ZKOSU")) > 0 Then

                    '仮納品返品 出庫無し
                    If CDec(wkRow.Item("UKIN_NO")) = CDec(wkRow.Item("UKIN_N")) Then Continue For

                    ' The skip test in this pass uses UKIN, so the rows it numbers can differ from
                    ' those of the SIRD pass.
                    wkTenpo = wkRow.Item("TENPO")
                    wkSire = wkRow.Item("SIIRE")

                    wkS_Date = wkRow.Item("S_DATE")

                    If wkTenpo <> wkTenpo_Old Or _
                        wkSire <> wkSire_Old Or _
                        wkGYO > 99 OrElse _
                        wkS_Date <> wkS_Date_Old Then
                        '項目が１つでも違ったら伝票をかえる


                        gobjCommDB.pfcGetSirtzSEQ_999()
                        wkSIRU_DENP = gobjCommDB.mintSirtzSEQ_999

                        If gintIni履歴実行 = 1 Then
                            gobjCommDB.pfcGetSirtzSEQ_888()
                            wkSIRU_DENP_PR = gobjCommDB.mintSirtzSEQ_888
                        End If

                        wkGYO = 0
                    End If

                    wkGYO += 1

                    wkRow.Item("SIRU_DENP") = wkSIRU_DENP
                    wkRow.Item("SIRU_DENP_PR") = wkSIRU_DENP_PR
                    wkRow.Item("SIRU_GYO") = wkGYO

                    wkTenpo_Old = wkTenpo
                    wkSire_Old = wkSire

                    wkS_Date_Old = wkS_Date
                End If

            Next i

        End If

        ' Progress is left at the full count.
        wkFpGamen.CntFP.mcntFPintPbar(1) = intRecCnt
        wkFpGamen.CntFP.cntsubFP_Disp(6)
        wkFpGamen.CntFP.Refresh()
        wkFpGamen = Nothing

    End Function

    ''' <summary>
    ''' Same two-pass numbering as FncKakuDo_Sitz_Syori but for KUBN 5 rows: gintKAKU_D_UpFlag = 91
    ''' enables the SIRD pass with the DKIN test, gintKAKU_U_UpFlag = 91 the SIRU pass with the UKIN
    ''' test. Returns True on every path.
    ''' </summary>
    Private Function FncKakuUP_Sitz_Syori() As Boolean

        FncKakuUP_Sitz_Syori = True

        Dim wkSIRD_DENP As Integer
        Dim wkSIRD_DENP_PR As Integer

        Dim wkSIRU_DENP As Integer
        Dim wkSIRU_DENP_PR As Integer

        Dim wkTenpo_Old As Integer

        Dim wkSire_Old As Integer
        Dim wkS_Date_Old As Integer

        Dim wkGYO As Integer

        Dim wkTenpo As Integer
        Dim wkSire As Integer

        Dim wkS_Date As Integer

        Dim i As Integer
        Dim intRecCnt = gdtbMain.Rows.Count

        Dim wkFpGamen As Frmプリント範囲.mFrmプリント範囲 = gFrmプリント範囲

        Dim wkRow As DataRow

        wkFpGamen.CntFP.mcntFPintPbar(0) = intRecCnt
        wkFpGamen.CntFP.mcntFPintPbar(1) = 0
        wkFpGamen.CntFP.cntsubFP_Disp(6)
        wkFpGamen.CntFP.Refresh()

        If gintKAKU_D_UpFlag = 91 Then

            wkTenpo_Old = -1
            wkSire_Old = -1

            wkGYO = 0
            wkS_Date_Old = -1

            For i = 0 To intRecCnt - 1

                If i Mod 10 = 0 Then
                    wkFpGamen.CntFP.mcntFPintPbar(1) = i + 1
                    wkFpGamen.CntFP.cntsubFP_Disp(6)
                    wkFpGamen.CntFP.Refresh()
                End If

                wkRow = gdtbMain.Rows(i)

                If CInt(wkRow.Item("KUBN")) = 5 And CInt(wkRow.Item("TAISYO")) = 0 And CDec(wkRow.Item("ZKOSU")) > 0 Then

                    '仮納品返品 出庫無し
                    If CDec(wkRow.Item("DKIN_NO")) = CDec(wkRow.Item("DKIN_N")) Then Continue For

                    wkTenpo = wkRow.Item("TENPO")
                    wkSire = wkRow.Item("SIIRE")

                    wkS_Date = wkRow.Item("S_DATE")

                    ' Grouping again relies on the KUBN, S_DATE, TENPO, SIIRE order left by
                    ' FncKakuDOUP_Sitz_Syori.
                    If wkTenpo <> wkTenpo_Old Or _
                        wkSire <> wkSire_Old Or _
                        wkGYO > 99 OrElse _
                        wkS_Date <> wkS_Date_Old Then

                        gobjCommDB.pfcGetSirtzSEQ_999()
                        wkSIRD_DENP = gobjCommDB.mintSirtzSEQ_999

                        If gintIni履歴実行 = 1 Then
                            gobjCommDB.pfcGetSirtzSEQ_888()
                            wkSIRD_DENP_PR = gobjCommDB.mintSirtzSEQ_888
                        End If

                        wkGYO = 0
                    End If

                    wkGYO += 1

                    wkRow.Item("SIRD_DENP") = wkSIRD_DENP
                    wkRow.Item("SIRD_DENP_PR") = wkSIRD_DENP_PR
                    wkRow.Item("SIRD_GYO") = wkGYO


                    wkTenpo_Old = wkTenpo
                    wkSire_Old = wkSire

                    wkS_Date_Old = wkS_Date
                End If

            Next i

        End If

        If gintKAKU_U_UpFlag = 91 Then

            ' Fresh comparison state for the SIRU pass, as in FncKakuDo_Sitz_Syori.
            wkTenpo_Old = -1
            wkSire_Old = -1

            wkGYO = 0
            wkS_Date_Old = -1

            For i = 0 To intRecCnt - 1

                If i Mod 10 = 0 Then
                    wkFpGamen.CntFP.mcntFPintPbar(1) = i + 1
                    wkFpGamen.CntFP.cntsubFP_Disp(6)
                    wkFpGamen.CntFP.Refresh()
                End If

                wkRow = gdtbMain.Rows(i)

                '明細行の場合
                If CInt(wkRow.Item("KUBN")) = 5 And CInt(wkRow.Item("TAISYO")) = 0 And CDec(wkRow.Item("ZKOSU")) > 0 Then

                    '仮納品返品 出庫無し
                    If CDec(wkRow.Item("UKIN_NO")) = CDec(wkRow.Item("UKIN_N")) Then Continue For

                    wkTenpo = wkRow.Item("TENPO")
                    wkSire = wkRow.Item("SIIRE")

                    wkS_Date = wkRow.Item("S_DATE")

                    If wkTenpo <> wkTenpo_Old Or _
                        wkSire <> wkSire_Old Or _
                        wkGYO > 99 OrElse _
                        wkS_Date <> wkS_Date_Old Then

                        gobjCommDB.pfcGetSirtzSEQ_999()
                        wkSIRU_DENP = gobjCommDB.mintSirtzSEQ_999

                        If gintIni履歴実行 = 1 Then
                            gobjCommDB.pfcGetSirtzSEQ_888()
                            wkSIRU_DENP_PR = gobjCommDB.mintSirtzSEQ_888
                        End If

                        wkGYO = 0
                    End If

                    wkGYO += 1

                    wkRow.Item("SIRU_DENP") = wkSIRU_DENP
                    wkRow.Item("SIRU_DENP_PR") = wkSIRU_DENP_PR
                    wkRow.Item("SIRU_GYO") = wkGYO

                    wkTenpo_Old = wkTenpo
                    wkSire_Old = wkSire

                    wkS_Date_Old = wkS_Date
                End If

            Next i

        End If

        wkFpGamen.CntFP.mcntFPintPbar(1) = intRecCnt
        wkFpGamen.CntFP.cntsubFP_Disp(6)
        wkFpGamen.CntFP.Refresh()
        wkFpGamen = Nothing

    End Function

    ''' <summary>
    ''' Calls FncNew_syohn for every row whose SYOHN_Get is not True, with no KUBN filter, stopping
    ''' at the first failure, which is then logged once and returned as False. With no rows, or
    ''' every row skipped, the result stays True.
    ''' </summary>
    Private Function FncKakuDoUp_NEW_Syohn() As Boolean
        FncKakuDoUp_NEW_Syohn = True

        Dim i As Integer
        Dim intRecCnt = gdtbMain.Rows.Count
        Dim wkRow As DataRow

        Dim wkFpGamen As Frmプリント範囲.mFrmプリント範囲 = gFrmプリント範囲

        wkFpGamen.CntFP.mcntFPintPbar(0) = intRecCnt
        wkFpGamen.CntFP.mcntFPintPbar(1) = 0
        wkFpGamen.CntFP.cntsubFP_Disp(6)
        wkFpGamen.CntFP.Refresh()
        For i = 0 To intRecCnt - 1

            If i Mod 10 = 0 Then
                wkFpGamen.CntFP.mcntFPintPbar(1) = i + 1
                wkFpGamen.CntFP.cntsubFP_Disp(6)
                wkFpGamen.CntFP.Refresh()
            End If


            wkRow = gdtbMain.Rows(i)


            '新規商品作成済は書き込まない
            If CBool(wkRow.Item("SYOHN_Get")) = True Then Continue For


            ' TENPO, JAN and S_TENPO are converted implicitly to Integer, Long and Integer; a
            ' DBNull in any of them raises an exception rather than returning False.
            FncKakuDoUp_NEW_Syohn = FncNew_syohn(wkRow.Item("TENPO"), wkRow.Item("JAN"), wkRow.Item("S_TENPO")) 'ADD 2020/05/01

            If FncKakuDoUp_NEW_Syohn = False Then Exit For


        Next


        If FncKakuDoUp_NEW_Syohn = False Then

            gobjCommDB.psbログ出力("H7045NS新規商品の作成に失敗しました。")
        End If

        wkFpGamen.CntFP.mcntFPintPbar(1) = intRecCnt
        wkFpGamen.CntFP.cntsubFP_Disp(6)
        wkFpGamen.CntFP.Refresh()
        wkFpGamen = Nothing

    End Function

    ''' <summary>
    ''' Runs the SQL built by sub店間コピー_SQL_1 from company, store intTenpo, source store intS_Tenpo
    ''' and code lngJAN, then the send-file step for that product, then writes a history row with
    ''' mode 1 through gobjSyohnPR. Each step runs only after the previous one succeeded; any
    ''' failure returns False and skips the rest.
    ''' </summary>
    Private Function FncNew_syohn(ByVal intTenpo As Integer, ByVal lngJAN As Long, ByVal intS_Tenpo As Integer) As Boolean

        Dim wkSQL As String = ""              '２５−１２−０９

        Dim wkobjSyohn As New clsSYOHN.mclsSYOHN



        FncNew_syohn = True


        ' Both the new product object and the shared gobjSyohnPR are given the form's mtrnOracle
        ' before any SQL runs.
        wkobjSyohn.mtrnOracle = mtrnOracle
        gobjSyohnPR.mtrnOracle = mtrnOracle
        '2013/23追加  START
        wkobjSyohn.mintKaisya = gintIni会社
        wkobjSyohn.mintTenpo = intTenpo
        wkobjSyohn.mintTenpo_S = intS_Tenpo '店別商品マスタコピー用 ADD(2020/05/01)
        wkobjSyohn.mlngCd = lngJAN
        wkobjSyohn.mintKinkyu = 0
        ''2013/23　END

        wkobjSyohn.sub店間コピー_SQL_1(wkSQL)


        ' wkSQL is executed only after the builder call above has received it.
        If wkobjSyohn.FncSQL_write_Exec_No(wkSQL) Then


            '２５－１１－２９
            wkobjSyohn.sub商品_Clear_All()
            ' Element 0 of mudtSYOHN is keyed with the same company, store and code used for the
            ' copy before Fnc送信商品ファイル処理(1) is called.
            wkobjSyohn.mudtSYOHN(0).mintKAISYA = wkobjSyohn.mintKaisya
            wkobjSyohn.mudtSYOHN(0).mintTENPO = wkobjSyohn.mintTenpo
            wkobjSyohn.mudtSYOHN(0).mlngCD = wkobjSyohn.mlngCd


            If wkobjSyohn.Fnc送信商品ファイル処理(1) Then


                ' gobjSyohnPR is shared, so every field is set again on each call; PR_DATE and
                ' PR_TIME come from Now formatted as yyyyMMdd and HHmmss.
                With gobjSyohnPR
                    .mintKAISYA = gintIni会社
                    .mintTENPO = intTenpo
                    .mlngCD = lngJAN
                    .mintPR_MODE = 1
                    .mintPR_DATE = Format(Now, "yyyyMMdd")
                    .mintPR_TIME = Format(Now, "HHmmss")
                    .mintPR_TNMTNO = gintIni端末
                    .mlngPR_TANTO = glngIni担当者
                    .mstrPR_PGMID = gstrPGMID


                    ' Cleared before reuse so the copy SQL it still holds is not passed to the
                    ' history builder.
                    wkSQL = ""
                    gobjSyohnPR.subSYOHN_To_SYOHNPR_SQL(wkSQL)

                    If gobjSyohnPR.FncSQL_write_Exec_No(wkSQL) Then

                    Else
                        FncNew_syohn = False
                    End If
                End With
            Else
                FncNew_syohn = False
            End If
        Else
            FncNew_syohn = False
        End If


    End Function


    ''' <summary>
    ''' Calls FncUpDate_syohn for every row of gdtbMain, with no KUBN or TAISYO filter; the first
    ''' failure ends the loop, is logged once and makes the result False. With no rows the result
    ''' stays True.
    ''' </summary>
    Private Function FncKakuDoUp_UpDate_Syohn() As Boolean
        FncKakuDoUp_UpDate_Syohn = True

        Dim i As Integer
        Dim intRecCnt = gdtbMain.Rows.Count
        Dim wkRow As DataRow

        Dim wkFpGamen As Frmプリント範囲.mFrmプリント範囲 = gFrmプリント範囲


        wkFpGamen.CntFP.mcntFPintPbar(0) = intRecCnt
        wkFpGamen.CntFP.mcntFPintPbar(1) = 0
        wkFpGamen.CntFP.cntsubFP_Disp(6)
        wkFpGamen.CntFP.Refresh()
        For i = 0 To intRecCnt - 1

            If i Mod 10 = 0 Then
                wkFpGamen.CntFP.mcntFPintPbar(1) = i + 1
                wkFpGamen.CntFP.cntsubFP_Disp(6)
                wkFpGamen.CntFP.Refresh()
            End If


            wkRow = gdtbMain.Rows(i)

            ' Each call builds its own product object, while gobjSyohnPR is shared by all calls.
            FncKakuDoUp_UpDate_Syohn = FncUpDate_syohn(wkRow)

            If FncKakuDoUp_UpDate_Syohn = False Then Exit For

        Next


        If FncKakuDoUp_UpDate_Syohn = False Then

            gobjCommDB.psbログ出力("H7045NS商品売価原価変更に失敗しました。")
        End If

        wkFpGamen.CntFP.mcntFPintPbar(1) = intRecCnt
        wkFpGamen.CntFP.cntsubFP_Disp(6)
        wkFpGamen.CntFP.Refresh()
        wkFpGamen = Nothing

    End Function


    ''' <summary>
    ''' Reads store, JAN and the new prices UKIN_N, UKINS_N, DKIN_N and DKINS_N from Row, passes
    ''' them with two change flags to Fnc格下格上適用_UpDate, and on success runs the send-file step and
    ''' writes a history row with mode 2. Each step runs only after the previous one succeeded; any
    ''' failure returns False.
    ''' </summary>
    Private Function FncUpDate_syohn(ByVal Row As DataRow) As Boolean
        FncUpDate_syohn = True

        Dim wkSQL As String

        Dim wkUPDEL_REC = True
        Dim wkUPKIND_PRICE = False
        Dim wkResult_Code_F As Boolean

        Dim IntTenpo As Integer
        Dim Lngjan As Long

        Dim decUKIN As Decimal
        Dim decUKINS As Decimal
        Dim decDKIN As Decimal
        Dim decDKINS As Decimal


        ' These implicit conversions raise an exception if the column holds DBNull.
        IntTenpo = Row.Item("TENPO")
        Lngjan = Row.Item("JAN")
        decUKIN = Row.Item("UKIN_N")
        decUKINS = Row.Item("UKINS_N")
        decDKIN = Row.Item("DKIN_N")
        decDKINS = Row.Item("DKINS_N")

        Dim wksyouhin As New clsSYOHN.mclsSYOHN

        wksyouhin.mtrnOracle = mtrnOracle
        gobjSyohnPR.mtrnOracle = mtrnOracle
        '2013/23追加  START
        wksyouhin.mintKaisya = gintIni会社
        wksyouhin.mintTenpo = IntTenpo
        wksyouhin.mlngCd = Lngjan
        wksyouhin.mintKinkyu = 0

        wkSQL = ""

        ' Both flags start True and are cleared for a price that did not change: wkUPKIND_PRICE
        ' when UKIN_NO equals UKIN_N, wkUPDEL_REC when DKIN_NO equals DKIN_N. Example: UKIN 100 to
        ' 120 and DKIN 80 to 80 gives wkUPKIND_PRICE True and wkUPDEL_REC False.
        wkUPDEL_REC = True
        wkUPKIND_PRICE = True

        If CDec(Row.Item("UKIN_NO")) = CDec(Row.Item("UKIN_N")) Then
            wkUPKIND_PRICE = False
        End If
        If CDec(Row.Item("DKIN_NO")) = CDec(Row.Item("DKIN_N")) Then
            wkUPDEL_REC = False
        End If

        ' Called for every row, including one where neither price changed and both flags are
        ' False; the last two arguments are 0.
        wkResult_Code_F = wksyouhin.Fnc格下格上適用_UpDate(decUKINS, decUKIN, decDKINS, decDKIN, wkUPKIND_PRICE, wkUPDEL_REC, 0, 0)

        If wkResult_Code_F Then


            '２５－１１－２９
            wksyouhin.sub商品_Clear_All()
            wksyouhin.mudtSYOHN(0).mintKAISYA = wksyouhin.mintKaisya
            wksyouhin.mudtSYOHN(0).mintTENPO = wksyouhin.mintTenpo
            wksyouhin.mudtSYOHN(0).mlngCD = wksyouhin.mlngCd

            If wksyouhin.Fnc送信商品ファイル処理(1) Then

                With gobjSyohnPR
                    .mintKAISYA = gintIni会社
                    .mintTENPO = IntTenpo
                    .mlngCD = Lngjan
                    ' Mode 2 sets this history row apart from the mode 1 row written by
                    ' FncNew_syohn.
                    .mintPR_MODE = 2
                    .mintPR_DATE = Format(Now, "yyyyMMdd")
                    .mintPR_TIME = Format(Now, "HHmmss")
                    .mintPR_TNMTNO = gintIni端末
                    .mlngPR_TANTO = glngIni担当者
                    .mstrPR_PGMID = gstrPGMID


                    wkSQL = ""
                    gobjSyohnPR.subSYOHN_To_SYOHNPR_SQL(wkSQL)

                    If gobjSyohnPR.FncSQL_write_Exec_No(wkSQL) Then

                    Else
                        FncUpDate_syohn = False
                    End If
                End With
            Else
                FncUpDate_syohn = False
            End If
        Else
            FncUpDate_syohn = False
        End If
    End Function

    ''' <summary>
    ''' Runs FncKakuDoUp_Sitz_OutD and, only when it returns True, FncKakuDoUp_Sitz_OutU; False from
    ''' either becomes the result.
    ''' </summary>
    Private Function FncKakuDoUp_Sitz_Out() As Boolean
        FncKakuDoUp_Sitz_Out = True

        If FncKakuDoUp_Sitz_OutD() Then

            If FncKakuDoUp_Sitz_OutU() Then

            Else

                FncKakuDoUp_Sitz_Out = False

                Exit Function

            End If

        Else

            FncKakuDoUp_Sitz_Out = False

            Exit Function

        End If
    End Function

    ''' <summary>
    ''' Re-sorts gdtbMain by KUBN, SIRD_DENP and SIRD_GYO, sets mintKaisya, mstrPGMID, mlngTANTO and
    ''' mintTNMTNO on gobjSITZ, then for KUBN 1 under gintKAKU_D_DnFlag = 91 and KUBN 5 under
    ''' gintKAKU_D_UpFlag = 91 passes each slip's rows to SubSITZ_Data_Set with 3 and calls
    ''' FncSitz_Insert_Go once per slip.
    ''' </summary>
    Private Function FncKakuDoUp_Sitz_OutD() As Boolean
        FncKakuDoUp_Sitz_OutD = True

        Dim intRecCnt = gdtbMain.Rows.Count
        Dim i As Integer
        Dim wkRow As DataRow

        Dim wkDENP As Integer
        Dim wkDENP_OLD As Integer

        Dim strSort As String

        Dim wkORIGINAL_DS As DataView 'DataTableを格納するためのDataView
        Dim wkobjRowView As DataRowView 'DataView内の各DataRowVierを格納するためのDataRowView

        ' ソートに使用する文字列
        strSort = "KUBN , SIRD_DENP , SIRD_GYO "


        'DataViewに設定するDataTable
        wkORIGINAL_DS = gdtbMain.DefaultView
        '空のDataTableを生成する
        Dim myNewTable As DataTable = gdtbMain.Clone()

        ' Rows of one SIRD slip must be adjacent and in line order. The loops below call
        ' FncSitz_Insert_Go only when SIRD_DENP changes, so a slip scattered through the table
        ' would cause more than one call.
        wkORIGINAL_DS.Sort = strSort

        'DataViewをループさせる
        For Each wkobjRowView In wkORIGINAL_DS
            'DataViewから1行(DataRowView)取得する
            myNewTable.ImportRow(wkobjRowView.Row)

        Next

        gdtbMain.Clear()
        ' As in FncKakuDOUP_Sitz_Syori, gdtbMain is replaced by the sorted copy and the old table
        ' object is emptied.
        gdtbMain = myNewTable


        Dim wkFpGamen As Frmプリント範囲.mFrmプリント範囲 = gFrmプリント範囲


        wkFpGamen.CntFP.mcntFPintPbar(0) = intRecCnt
        wkFpGamen.CntFP.mcntFPintPbar(1) = 0
        wkFpGamen.CntFP.cntsubFP_Disp(6)
        wkFpGamen.CntFP.Refresh()


        ' These fields are set once, before any SubSITZ_Data_Set or FncSitz_Insert_Go call of
        ' either pass.
        gobjSITZ.mintKaisya = gintIni会社
        gobjSITZ.mstrPGMID = gstrPGMID
        gobjSITZ.mlngTANTO = glngIni担当者
        gobjSITZ.mintTNMTNO = gintIni端末

        If gintKAKU_D_DnFlag = 91 Then

            wkDENP_OLD = 0

            For i = 0 To intRecCnt - 1

                If i Mod 10 = 0 Then
                    wkFpGamen.CntFP.mcntFPintPbar(1) = i + 1
                    wkFpGamen.CntFP.cntsubFP_Disp(6)
                    wkFpGamen.CntFP.Refresh()
                End If

                ' Rows whose DKIN_N equals DKIN_NO are skipped, the same DKIN test the numbering
                ' passes used when assigning SIRD numbers.
                wkRow = gdtbMain.Rows(i)

                '仮納品返品
                If CDec(wkRow.Item("DKIN_N")) = CDec(wkRow.Item("DKIN_NO")) Then Continue For

                ' Only KUBN 1 rows holding a positive SIRD_DENP are sent; a row with 0 there is
                ' ignored.
                If CInt(wkRow.Item("KUBN")) = 1 And CInt(wkRow.Item("SIRD_DENP")) > 0 Then

                    wkDENP = wkRow.Item("SIRD_DENP")

                    ' A change of SIRD_DENP while an earlier slip is pending calls
                    ' FncSitz_Insert_Go before this row is set. Between two calls, only rows of
                    ' one SIRD_DENP are set. wkDENP_OLD = 0 means nothing is pending yet.
                    If wkDENP <> wkDENP_OLD Then
                        ' Example with sorted slips 7, 7, 8: row 1 (wkDENP_OLD 0) is set; row 2
                        ' (same slip) is set; row 3 sends slip 7 through FncSitz_Insert_Go and is
                        ' then set; after the loop slip 8 is sent, two sends in all.
                        If wkDENP_OLD = 0 Then
                            SubSITZ_Data_Set(wkRow, 3)
                            '出庫の確定がなかった場合

                        Else
                            If FncSitz_Insert_Go() Then
                                SubSITZ_Data_Set(wkRow, 3)
                            Else
                                FncKakuDoUp_Sitz_OutD = False
                                ' After a failed send the current row is not set and no later rows
                                ' are read.
                                Exit For
                            End If

                        End If
                    Else
                        SubSITZ_Data_Set(wkRow, 3)
                    End If

                    wkDENP_OLD = wkDENP

                End If

            Next

            ' The last slip has no following change to trigger it, so it is sent here. When no row
            ' qualified, wkDENP_OLD is still 0 and nothing is sent; after a failed send, neither.
            If wkDENP_OLD > 0 AndAlso FncKakuDoUp_Sitz_OutD Then

                If FncSitz_Insert_Go() Then

                Else

                    FncKakuDoUp_Sitz_OutD = False

                End If

            End If

        End If

        ' A failed KUBN 1 pass sends no KUBN 5 slips.
        If gintKAKU_D_UpFlag = 91 AndAlso FncKakuDoUp_Sitz_OutD Then

            ' Reset so the KUBN 5 pass starts with nothing pending; the KUBN 1 pass has already
            ' sent its last slip.
            wkDENP_OLD = 0

            For i = 0 To intRecCnt - 1

                If i Mod 10 = 0 Then
                    wkFpGamen.CntFP.mcntFPintPbar(1) = i + 1
                    wkFpGamen.CntFP.cntsubFP_Disp(6)
                    wkFpGamen.CntFP.Refresh()
                End If

                wkRow = gdtbMain.Rows(i)


                ' The same DKIN skip test as in the KUBN 1 pass.
                If CDec(wkRow.Item("DKIN_N")) = CDec(wkRow.Item("DKIN_NO")) Then Continue For

                If CInt(wkRow.Item("KUBN")) = 5 And CInt(wkRow.Item("SIRD_DENP")) > 0 Then


                    wkDENP = wkRow.Item("SIRD_DENP")

                    If wkDENP <> wkDENP_OLD Then
                        If wkDENP_OLD = 0 Then
                            SubSITZ_Data_Set(wkRow, 3)
                            '出庫の確定がなかった場合

                        Else
                            If FncSitz_Insert_Go() Then
                                SubSITZ_Data_Set(wkRow, 3)
                            Else
                                FncKakuDoUp_Sitz_OutD = False
                                Exit For
                            End If

                        End If
                    Else
                        SubSITZ_Data_Set(wkRow, 3)
                    End If

                    wkDENP_OLD = wkDENP

                End If

            Next

            ' Sends the last KUBN 5 slip, only when one is pending and no send in this pass has
            ' failed.
            If wkDENP_OLD > 0 AndAlso FncKakuDoUp_Sitz_OutD Then

                If FncSitz_Insert_Go() Then

                Else

                    FncKakuDoUp_Sitz_OutD = False

                End If

            End If

        End If

        ' Progress is left at the full count.
        wkFpGamen.CntFP.mcntFPintPbar(1) = intRecCnt
        wkFpGamen.CntFP.cntsubFP_Disp(6)
        wkFpGamen.CntFP.Refresh()
        wkFpGamen = Nothing

    End Function

#End Region

End Class
