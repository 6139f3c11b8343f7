' Reads records for one date, report group and store range into gdtbKakuDoUp, expands each into
' rows of gdtbMain, and then applies those rows. gFrmプリント範囲 supplies the date and ranges in its
' text boxes and shows progress through CntFP. Records pass one at a time through the shared Item
' structure into gdtbMain, keyed by date, store, KUBN, DENP and GYO, with columns copied from
' gobjSyohn. The apply step first assigns IDO_DENP/IDO_GYO numbers and runs the purchase step
' outside any transaction. It then opens one transaction from mcnnMate and hands it through
' mtrnOracle to gobjIDOT, gobjSITZ and gobjKakuDoUp. The output, product changes and the final
' record update run in that transaction, which is committed only when all of them succeed.
Partial Public Class mFrmF7045HT
    Inherits System.Windows.Forms.Form

    Private mintTenpo As Integer

    ''' <summary>
    ''' Holds the rate chosen by SubTax_Ritu_Get; being Integer, it keeps only the rounded value of
    ''' the decimal RITU fields assigned to it.
    ''' </summary>
    Private mintTaxRitu As Integer

    ''' <summary>
    ''' Fetches, expands and applies in that order, and each stage starts only after the one before
    ''' it returns True.
    ''' </summary>
    Private Sub subAutorun_実行処理()

        With gFrmプリント範囲
            ' Slashes are stripped from the date text, so mintdate holds the date as digits only;
            ' that value becomes the SDATE key for the read and the final update, and it appears
            ' in every log line.
            mintdate = Replace(.txt日付From.Text, "/", "")
            ' The store range is written into the form's boxes because Fnc適用データ取得処理_Go and
            ' FncKakuDoUp_End_UpDate read the range back from these same text boxes.
            .txt店舗From.Text = mintTENPO_S
            .txt店舗To.Text = mintTENPO_E
        End With

        ' A read that failed has logged its error and stops the run here.
        If Fnc適用データ取得処理() = False Then Exit Sub

        ' Otherwise whether to continue depends only on this row count.
        mdecRec_Cnt = gdtbKakuDoUp.Rows.Count

        ' Each of the three outcomes below writes its own log line with the date, so an automatic
        ' run leaves a trace whether it applied, failed or found nothing.
        If mdecRec_Cnt > 0 Then
            If Fnc適用データ処理() = True Then
                If Fnc適用データ実行処理() = True Then
                Else
                    gobjCommDB.psbログ出力("H7045NS,自動実行 ,格下格上データー実行処理中にエラーです。 " & ",適用日付 : " & mintdate)
                End If
            Else
                gobjCommDB.psbログ出力("H7045NS,自動実行 ,格下格上データー内部処理中にエラーです。 " & ",適用日付 : " & mintdate)
            End If
        Else
            gobjCommDB.psbログ出力("H7045NS,自動実行 ,実行すべき格下格上データーはありませんでした。 " & ",適用日付 : " & mintdate)
        End If


    End Sub
    ''' <summary>
    ''' When fncTAXMF_Check returns False, mintTaxRitu is not assigned and keeps whatever value it
    ''' held before.
    ''' </summary>
    Private Sub SubTax_Ritu_Get(ByVal intDate As Integer)


        With gobjTaxMf
            .mintKAISYA = gintIni会社
            .mintCD = 1

            If .fncTAXMF_Check = False Then
            Else
                ' ZDATE of 0, or a ZDATE after intDate, selects RITU1; from ZDATE onward RITU2
                ' applies. With ZDATE 500, an intDate of 499 gives RITU1 and an intDate of 500
                ' gives RITU2.
                If .mintZDATE = 0 Or .mintZDATE > intDate Then
                    mintTaxRitu = .mdecRITU1
                Else
                    mintTaxRitu = .mdecRITU2
                End If
            End If
        End With

    End Sub
    ''' <summary>
    ''' Copies each fetched record into Item and expands it into gdtbMain, then reorders gdtbMain by
    ''' S_DATE, TENPO and KUBN; blnReturn is not changed anywhere in the body.
    ''' </summary>
    Private Function Fnc適用データ処理() As Boolean

        Dim blnReturn As Boolean = True
        Dim I As Integer
        Dim intRecCnt As Integer
        Dim wRow As DataRow
        Dim strSort As String

        intRecCnt = gdtbKakuDoUp.Rows.Count

        strSort = "S_DATE, TENPO , KUBN "
        With gFrmプリント範囲

            .CntFP.mcntFPstrMsg = "格下格上データー処理中です。"
            .CntFP.cntsubFP_Disp(5)

            ' mcntFPintPbar(0) takes the total and (1) the current position; the loop below moves
            ' only (1).
            .CntFP.mcntFPintPbar(0) = intRecCnt
            .CntFP.mcntFPintPbar(1) = 0
            .CntFP.cntsubFP_Disp(6)

            .CntFP.Refresh()

            ' gdtbMain is emptied first, so Rows.Find in SubgdtbMain_In_Syohn can only merge
            ' records from this run.
            gdtbMain.Clear()

            For I = 0 To intRecCnt - 1
                ' The bar is redrawn on rows 0, 10, 20 and so on, showing 1, 11, 21, to limit
                ' repainting on large inputs.
                If I Mod 10 = 0 Then
                    gFrmプリント範囲.CntFP.mcntFPintPbar(1) = I + 1
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
                    gFrmプリント範囲.CntFP.Refresh()
                End If

                wRow = gdtbKakuDoUp.Rows(I)

                ' Item is shared state read by SubgdtbMain_In_Syori, so every field must be filled
                ' before the call.
                Item.intTenpoG = wRow("GRUP")
                Item.intTenpo = wRow("TENPO")

                Item.intKubn = wRow("KUBN")
                Item.lngJAN = wRow("JAN")

                Item.intS_Date = wRow("SDATE")
                Item.intDenp = wRow("DENP")
                Item.intGyo = wRow("GYO")

                Item.decUkin_O = wRow("UKIN_O")
                Item.decUkin_N = wRow("UKIN_N")

                Item.decUkinS_O = wRow("UKINS_O")
                Item.decUkinS_N = wRow("UKINS_N")
                Item.decDkin_O = wRow("DKIN_O")
                Item.decDkin_N = wRow("DKIN_N")

                Item.decDkinS_O = wRow("DKINS_O")
                Item.decDkinS_N = wRow("DKINS_N")

                Item.strMemo = wRow("MEMO")

                Item.intTaisyo = wRow("TAISYO")

                Item.strHinban = wRow("HINBAN")
                Item.strColor = wRow("COLOR")

                Item.strSsize = wRow("SSIZE")

                Item.intBumon = wRow("BUMON")
                Item.intSiire = wRow("SIIRE")
                Item.intMaker = wRow("MAKER")
                Item.intColono = wRow("COLONO")
                Item.intSizeno = wRow("SIZENO")

                Item.intkisetu = wRow("KISETU")

                Item.decKosu = wRow("KOSU")
                ' One record can add several gdtbMain rows here when its GRUP is 1 to 4.
                SubgdtbMain_In_Syori()

            Next I

            ' The bar is set to the full count at the end because the loop updates it only every
            ' tenth row.
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = intRecCnt
            gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
            gFrmプリント範囲.CntFP.Refresh()

            '***********************************************************
            '* 売上ファイルをソートする
            '***********************************************************
            Dim wView As DataView
            Dim wtableTo As DataTable
            Dim rowView As DataRowView

            wView = gdtbMain.DefaultView
            ' Clone copies the schema and constraints, including the primary key, so Rows.Find
            ' still works on the sorted table.
            wtableTo = gdtbMain.Clone

            wView.Sort = strSort
            For Each rowView In wView
                wtableTo.ImportRow(rowView.Row)
            Next
            ' The old table is emptied before the reference moves, so any other reference still
            ' held to it sees no rows.
            gdtbMain.Clear()
            gdtbMain = wtableTo
            '************************************
            '*  ソート処理　終わり
            '************************************

            .CntFP.mcntFPstrMsg = ""
            .CntFP.cntsubFP_Disp(5)
            .CntFP.mcntFPintPbar(0) = 0
            .CntFP.cntsubFP_Disp(6)
            .CntFP.Refresh()

        End With
        Return blnReturn

    End Function

    ''' <summary>
    ''' Item.intTenpoG picks the stores that receive the record. 0 uses Item.intTenpo as given; 1, 2
    ''' and 3 use each gdtbTenpo store with CD in 100-199, 200-299 or 300-399; 4 uses every store.
    ''' Any other value adds nothing. For example, group 2 with stores 105, 210 and 230 adds rows
    ''' for 210 and 230 only.
    ''' </summary>
    Private Sub SubgdtbMain_In_Syori()
        Dim I As Integer
        ' The store table is taken from the form again on each call rather than cached.
        gdtbTenpo = gFrmプリント範囲.gdtbTenpo
        Dim wMaxKenSu As Integer = gdtbTenpo.Rows.Count
        Dim wRowTenpo As DataRow

        Select Case Item.intTenpoG
            Case 0
                SubgdtbMain_In_Syohn()

            Case 1
                For I = 0 To wMaxKenSu - 1
                    wRowTenpo = gdtbTenpo.Rows(I)
                    If CInt(wRowTenpo("CD")) >= 100 And CInt(wRowTenpo("CD")) < 200 Then
                        ' Item.intTenpo is overwritten for each matching store, so after the loop
                        ' it holds the last store that matched.
                        Item.intTenpo = wRowTenpo("CD")
                        SubgdtbMain_In_Syohn()
                    End If
                Next
            Case 2
                For I = 0 To wMaxKenSu - 1
                    wRowTenpo = gdtbTenpo.Rows(I)

                    If CInt(wRowTenpo("CD")) >= 200 And CInt(wRowTenpo("CD")) < 300 Then
                        Item.intTenpo = wRowTenpo("CD")
                        SubgdtbMain_In_Syohn()
                    End If
                Next
            Case 3
                For I = 0 To wMaxKenSu - 1
                    wRowTenpo = gdtbTenpo.Rows(I)
                    If CInt(wRowTenpo("CD")) >= 300 And CInt(wRowTenpo("CD")) < 400 Then
                        Item.intTenpo = wRowTenpo("CD")
                        SubgdtbMain_In_Syohn()
                    End If
                Next
            Case 4
                For I = 0 To wMaxKenSu - 1
                    wRowTenpo = gdtbTenpo.Rows(I)
                    Item.intTenpo = wRowTenpo("CD")
                    SubgdtbMain_In_Syohn()
                Next
        End Select
    End Sub
    ''' <summary>
    ''' intGroup is the base of the store's group, so store 215 gives 200. Stores outside 100-399
    ''' give 0.
    ''' </summary>
    Private Sub SubgdtbMain_In_Syohn()
        Dim intGroup As Integer

        ' Rows.Find matches these five values against gdtbMain's primary key in order, so their
        ' order has to follow the key's column order.
        Dim objKey(4) As Object
        Dim rowFind As DataRow

        intGroup = 0
        If Item.intTenpo >= 100 And Item.intTenpo < 200 Then
            intGroup = 100
        ElseIf Item.intTenpo >= 200 And Item.intTenpo < 300 Then
            intGroup = 200
        ElseIf Item.intTenpo >= 300 And Item.intTenpo < 400 Then
            intGroup = 300
        End If

        objKey(0) = Item.intS_Date
        objKey(1) = Item.intTenpo
        objKey(2) = Item.intKubn
        objKey(3) = Item.intDenp
        objKey(4) = Item.intGyo

        ' A record whose key is already present only refreshes the Item-driven columns and adds
        ' its KOSU to ZKOSU; the product columns set on first insert are kept.
        rowFind = gdtbMain.Rows.Find(objKey)
        If rowFind Is Nothing Then
            rowFind = gdtbMain.NewRow

            rowFind("GROUP") = Item.intTenpoG

            rowFind("TENPO") = Item.intTenpo
            rowFind("JAN") = Item.lngJAN

            rowFind("S_DATE") = Item.intS_Date

            rowFind("DENP") = Item.intDenp
            rowFind("GYO") = Item.intGyo

            ' Product values are looked up at three levels: the store itself, then the group base,
            ' then store 0. SYOHN_Get is set only on a store-level hit, and S_TENPO only on a
            ' group-level hit. At level 0 fncSyohn_Check is skipped and the price lookup is called
            ' directly. When Fnc在庫売価原価取得 returns False, the product columns keep the new row's
            ' defaults.
            With gobjSyohn
                .mintKaisya = gintIni会社
                .mintTenpo = Item.intTenpo
                .mlngCd = Item.lngJAN
                If .fncSyohn_Check Then
                    rowFind("SYOHN_Get") = True

                    If .Fnc在庫売価原価取得 Then
                        SubgdtbMain_In_NewSyohn_UpDate(rowFind)
                    End If
                Else
                    ' For a store outside 100-399, intGroup is 0, so this second lookup already
                    ' uses store 0.
                    .mintTenpo = intGroup
                    .mlngCd = Item.lngJAN
                    If .fncSyohn_Check Then

                        rowFind("S_TENPO") = intGroup

                        If .Fnc在庫売価原価取得 Then
                            SubgdtbMain_In_NewSyohn_UpDate(rowFind)
                        End If

                    Else
                        .mintTenpo = 0
                        .mlngCd = Item.lngJAN

                        If .Fnc在庫売価原価取得 Then
                            SubgdtbMain_In_NewSyohn_UpDate(rowFind)
                        End If
                    End If
                End If
            End With
            ' The update runs before Rows.Add, so ZKOSU is read from the new row's default; the
            ' schema must give ZKOSU a non-null default, or CDec throws.
            SubgdtbMain_In_Syohn_UpDate(rowFind)
            gdtbMain.Rows.Add(rowFind)
        Else
            SubgdtbMain_In_Syohn_UpDate(rowFind)
        End If

    End Sub
    ''' <summary>
    ''' All values come from the first element of mudtSYOHN, as filled by the last Fnc在庫売価原価取得 call.
    ''' </summary>
    Private Sub SubgdtbMain_In_NewSyohn_UpDate(ByVal RowFind As DataRow)

        With gobjSyohn
            RowFind("UKIN_O") = .mudtSYOHN(0).mdecUKIN
            RowFind("UKINS_O") = .mudtSYOHN(0).mdecUKINS
            RowFind("DKIN_O") = .mudtSYOHN(0).mdecDKIN
            RowFind("DKINS_O") = .mudtSYOHN(0).mdecDKINS
            RowFind("BUMON") = .mudtSYOHN(0).mintBUMON
            RowFind("SIIRE") = .mudtSYOHN(0).mintSIIRE
            RowFind("MAKER") = .mudtSYOHN(0).mintMAKER

            RowFind("HINBAN") = .mudtSYOHN(0).mstrHINBAN

            ' Colour and size text are trimmed, while HINBAN is stored as returned.
            RowFind("COLOR") = Trim(.mudtSYOHN(0).mstrCOLOR)
            RowFind("SSIZE") = Trim(.mudtSYOHN(0).mstrSSIZE)
            RowFind("COLONO") = .mudtSYOHN(0).mintCOLONO
            RowFind("SIZENO") = .mudtSYOHN(0).mintSIZENO
            RowFind("KISETU") = .mudtSYOHN(0).mintKISETU
            RowFind("ITAK") = .mudtSYOHN(0).mintITAK
            RowFind("SIRTAX") = .mudtSYOHN(0).mintSIRTAX
            ' The KIKAKCD1 to KIKAKCD3 codes are stored under the SOUGAKU, TAXKUBN and CYOUAI
            ' columns.
            RowFind("SOUGAKU") = .mudtSYOHN(0).mintKIKAKCD1
            RowFind("TAXKUBN") = .mudtSYOHN(0).mintKIKAKCD2
            RowFind("CYOUAI") = .mudtSYOHN(0).mintKIKAKCD3

        End With

    End Sub
    ''' <summary>
    ''' Writes the record's new values to the _N columns and its old values to the _NO columns.
    ''' These _NO columns are separate from the _O columns filled from the product data, and
    ''' FncKakuDo_Frikae_Syori compares the _NO columns with the _N columns.
    ''' </summary>
    Private Sub SubgdtbMain_In_Syohn_UpDate(ByVal RowFind As DataRow)

        RowFind("KUBN") = Item.intKubn

        RowFind("UKIN_N") = Item.decUkin_N
        RowFind("UKINS_N") = Item.decUkinS_N
        RowFind("DKIN_N") = Item.decDkin_N
        RowFind("DKINS_N") = Item.decDkinS_N

        RowFind("MEMO") = Item.strMemo

        RowFind("TAISYO") = Item.intTaisyo

        RowFind("UKIN_NO") = Item.decUkin_O
        RowFind("UKINS_NO") = Item.decUkinS_O
        RowFind("DKIN_NO") = Item.decDkin_O
        RowFind("DKINS_NO") = Item.decDkinS_O

        ' ZKOSU accumulates across every record that lands on the same key: records with KOSU 3
        ' and 2 on one key give 5, starting from the default.
        RowFind("ZKOSU") = (CDec(RowFind("ZKOSU")) + Item.decKosu)

    End Sub
    ''' <summary>
    ''' False when the records can't be read; else callers go by the row count. The records are
    ''' sorted by DENP and GYO.
    ''' </summary>
    Private Function Fnc適用データ取得処理() As Boolean

        Dim blnReturn As Boolean = True

        Dim strSort As String

        strSort = " DENP , GYO "

        ' The table is cleared before the read, so a failed read does not leave rows from a
        ' previous run.
        gdtbKakuDoUp.Clear()
        If Fnc適用データ取得処理_Go() = True Then
            ' mdecRec_Cnt is set here as well as by the caller, so it reflects the fetched count
            ' even before sorting.
            mdecRec_Cnt = gdtbKakuDoUp.Rows.Count

            If mdecRec_Cnt > 0 Then

                '***********************************************************
                '* 売上ファイルをソートする
                '***********************************************************
                Dim wView As DataView
                Dim wtableTo As DataTable
                Dim rowView As DataRowView

                wView = gdtbKakuDoUp.DefaultView
                wtableTo = gdtbKakuDoUp.Clone


                ' Sorting uses the same DefaultView-and-ImportRow copy as the sort in Fnc適用データ処理,
                ' and then replaces the gdtbKakuDoUp reference.
                wView.Sort = strSort
                For Each rowView In wView
                    wtableTo.ImportRow(rowView.Row)
                Next
                gdtbKakuDoUp.Clear()
                gdtbKakuDoUp = wtableTo
                '************************************
                '*  ソート処理　終わり
                '************************************

            End If

        Else
            blnReturn = False
        End If

        Return blnReturn

    End Function
    Private Function Fnc適用データ取得処理_Go() As Boolean

        Dim blnReturn As Boolean = True

        With gobjKakuDoUp
            .mudtKEY.mintKAISYA = gintIni会社
            .mudtKEY.mintSDATE = mintdate
            ' GRUP, TenpoFrom and TenpoTo are assigned from text boxes by implicit conversion, so
            ' empty or non-numeric text throws here.
            .mudtKEY.mintGRUP = gFrmプリント範囲.txtレポートFrom.Text

            .mudtKEY.intTenpoFrom = gFrmプリント範囲.txt店舗From.Text
            .mudtKEY.intTenpoTo = gFrmプリント範囲.txt店舗To.Text
            ' The result rows are written into gdtbKakuDoUp, and the return value alone reports
            ' success.
            blnReturn = .FncKakuDoUp_Read_F7045HT(gdtbKakuDoUp)

        End With

        Return blnReturn

    End Function
    ''' <summary>
    ''' Numbering and purchase preparation run before any transaction is opened. The transfer
    ''' output, the purchase output and the record update share one transaction, and Commit is
    ''' reached only when every step returned True; otherwise the transaction is rolled back.
    ''' </summary>
    Private Function Fnc適用データ実行処理() As Boolean

        Dim blnReturn As Boolean = True

        Try
            With gFrmプリント範囲
                .CntFP.mcntFPstrMsg = "格下格上データー振替処理中です。"
                .CntFP.cntsubFP_Disp(5)
                .CntFP.Refresh()

                If FncKakuDOUP_Frikae_Syori() = True Then
                    .CntFP.mcntFPstrMsg = "格下格上データー仕入処理中です。"
                    .CntFP.cntsubFP_Disp(5)
                    .CntFP.Refresh()

                    If FncKakuDOUP_Sitz_Syori() = True Then
                        ' Both objects are initialised before they receive the transaction, so the
                        ' transaction is not overwritten.
                        gobjIDOT.Sub初期設定()
                        gobjSITZ.Sub初期設定()

                        ' The transaction opens only after numbering and purchase preparation
                        ' succeed, so a failure in those steps has nothing to roll back.
                        mtrnOracle = mcnnMate.BeginTransaction
                        ' gobjIDOT and gobjSITZ are given the same transaction, so their output
                        ' commits or rolls back together.
                        gobjIDOT.mtrnOracle = mtrnOracle
                        gobjSITZ.mtrnOracle = mtrnOracle

                        .CntFP.mcntFPstrMsg = "格下格上データー振替作成処理中です。"
                        .CntFP.cntsubFP_Disp(5)
                        .CntFP.Refresh()

                        If FncKakuDoUp_Furikae_Out() = True Then
                            .CntFP.mcntFPstrMsg = "格下格上データー仕入作成処理中です。"
                            .CntFP.cntsubFP_Disp(5)
                            .CntFP.Refresh()

                            If FncKakuDoUp_Sitz_Out() = True Then
                                .CntFP.mcntFPstrMsg = "格下格上データー新規商品作成処理中です。"
                                .CntFP.cntsubFP_Disp(5)
                                .CntFP.Refresh()

                                If FncKakuDoUp_NEW_Syohn() = True Then
                                    .CntFP.mcntFPstrMsg = "格下格上データー売価原価変更処理中です。"
                                    .CntFP.cntsubFP_Disp(5)
                                    .CntFP.Refresh()

                                    If FncKakuDoUp_UpDate_Syohn() = True Then

                                        .CntFP.mcntFPstrMsg = "格下格上データー後処理中です。"
                                        .CntFP.cntsubFP_Disp(5)
                                        .CntFP.Refresh()

                                        ' FncKakuDoUp_End_UpDate also receives mtrnOracle, which
                                        ' makes the record update part of the same commit.
                                        If FncKakuDoUp_End_UpDate() Then
                                        Else
                                            blnReturn = False
                                        End If
                                    Else
                                        blnReturn = False
                                    End If
                                Else
                                    blnReturn = False
                                End If
                            Else
                                blnReturn = False
                            End If
                        Else
                            blnReturn = False
                        End If
                    Else
                        blnReturn = False
                    End If
                Else
                    blnReturn = False
                End If
                ' The message is cleared on every path, success or failure, before the commit
                ' decision.
                .CntFP.mcntFPstrMsg = ""
                .CntFP.cntsubFP_Disp(5)
                .CntFP.Refresh()

                If blnReturn = True Then
                    mtrnOracle.Commit()
                    ' The variable is set to Nothing right after Commit, so the Finally block does
                    ' not attempt a rollback.
                    mtrnOracle = Nothing
                    gobjCommDB.psbログ出力("H7045NS,格下格上適用は正常終了しました。 " & ",適用日付 : " & mintdate & _
                                           " ,データー数 : " & Format(gdtbKakuDoUp.Rows.Count, "0"))

                    ' The message box is shown only for interactive runs, so an automatic run does
                    ' not wait for a click.
                    If gblnAutoRun = False Then
                        MsgBox("格下格上適用は正常終了しました。")
                    End If

                End If

            End With
        Finally
            ' A transaction that a False or an exception left uncommitted is rolled back, so no
            ' partial work stays pending on the connection.
            If mtrnOracle IsNot Nothing Then
                mtrnOracle.Rollback()
                mtrnOracle = Nothing
            End If
        End Try

        Return blnReturn

    End Function
    Private Function FncKakuDoUp_End_UpDate() As Boolean

        Dim blnReturn As Boolean = True

        With gobjKakuDoUp
            ' mblnOutmtrnOracle together with mtrnOracle makes the update use the caller's
            ' transaction; the key repeats the read key, and the terminal and program id are
            ' added.
            .mblnOutmtrnOracle = True
            .mtrnOracle = mtrnOracle
            .mudtKEY.mintKAISYA = gintIni会社
            .mudtKEY.mintSDATE = mintdate

            .mintTNMTNO = gintIni端末
            .mstrPGMID = gstrPGMID

            .mudtKEY.mintGRUP = gFrmプリント範囲.txtレポートFrom.Text

            .mudtKEY.intTenpoFrom = gFrmプリント範囲.txt店舗From.Text
            .mudtKEY.intTenpoTo = gFrmプリント範囲.txt店舗To.Text

            blnReturn = .FncKakuDoUp_UpDate_F7045HT()
        End With
        ' Only the failure is logged here; the caller then sets its own result to False, and the
        ' transaction is rolled back.
        If blnReturn = False Then
            gobjCommDB.psbログ出力("H7045NS" & "格下格上ファイルの更新に失敗しました。")
        End If

        Return blnReturn

    End Function
    Private Function FncKakuDOUP_Frikae_Syori() As Boolean

        Dim blnReturn As Boolean = True

        '****************************
        '* ソート処理開始
        '****************************
        Dim strSort As String
        ' The order by KUBN, then date, then store is what lets FncKakuDo_Frikae_Syori start a new
        ' number each time the store or date changes.
        strSort = "KUBN, S_DATE, TENPO, DENP, GYO "
        Dim wView As DataView
        Dim wtableTo As DataTable
        Dim rowView As DataRowView

        wView = gdtbMain.DefaultView
        wtableTo = gdtbMain.Clone


        wView.Sort = strSort
        For Each rowView In wView
            wtableTo.ImportRow(rowView.Row)
        Next
        gdtbMain.Clear()
        gdtbMain = wtableTo
        '************************************
        '*  ソート処理　終わり
        '************************************

        If FncKakuDo_Frikae_Syori() = True Then
            If FncKakuUp_Frikae_Syori() = True Then

            Else
                blnReturn = False
            End If
        Else
            blnReturn = False
        End If

        Return blnReturn

    End Function
    ''' <summary>
    ''' Gives each qualifying gdtbMain row an IDO_DENP number, an IDO_DENP_PR number and a line
    ''' number IDO_GYO. A row qualifies when KUBN is 1, TAISYO is 0, ZKOSU is positive and UKIN or
    ''' DKIN has changed.
    ''' </summary>
    Private Function FncKakuDo_Frikae_Syori() As Boolean
        Dim blnReturn As Boolean = True
        Dim I As Integer
        Dim intDenp As Integer
        Dim intDenpPR As Integer
        Dim intGyo As Integer
        Dim intRecCnt As Integer
        Dim wRow As DataRow
        intRecCnt = gdtbMain.Rows.Count

        '''''"KUBN, S_DATE, TENPO, DENP, GYO" 

        intDenpPR = 0
        With gFrmプリント範囲

            .CntFP.mcntFPintPbar(0) = intRecCnt
            .CntFP.mcntFPintPbar(1) = 0
            .CntFP.cntsubFP_Disp(6)
            .CntFP.Refresh()
            Dim intTenpo As Integer
            Dim intTenpoOLD As Integer
            Dim intDate As Integer

            Dim intDateOLD As Integer
            ' Numbering proceeds when either flag is in 1-89. U=0 with D=5 proceeds; both flags at
            ' 0 or 90 return True without numbering any row.
            If gintKAKU_U_DnFlag > 0 And gintKAKU_U_DnFlag < 90 Then
            Else
                If gintKAKU_D_DnFlag > 0 And gintKAKU_D_DnFlag < 90 Then
                Else
                    Return blnReturn
                End If
            End If

            ' The -1 sentinels force a fresh number for the first qualifying row.
            intTenpoOLD = -1
            intGyo = 0
            intDateOLD = -1
            For I = 0 To intRecCnt - 1

                If I Mod 10 = 0 Then
                    .CntFP.mcntFPintPbar(1) = I + 1
                    .CntFP.cntsubFP_Disp(6)
                    .CntFP.Refresh()
                End If
                wRow = gdtbMain.Rows(I)

                If CInt(wRow("KUBN")) = 1 And CInt(wRow("TAISYO")) = 0 And CDec(wRow("ZKOSU")) > 0 Then
                    ' Only UKIN and DKIN are compared; a row whose only change is in UKINS or
                    ' DKINS gets no number.
                    If CDec(wRow("UKIN_NO")) = CDec(wRow("UKIN_N")) And _
                       CDec(wRow("DKIN_NO")) = CDec(wRow("DKIN_N")) Then

                    Else
                        '伝票を１行で作成してある。通常、格下は１金種１行で作成してあるため、
                        intTenpo = wRow("TENPO")
                        intDate = wRow("S_DATE")

                        If intTenpo <> intTenpoOLD Or _
                           intGyo > 99 Or _
                           intDate <> intDateOLD Then


                            gobjCommDB.pfcGetIdotzSEQ_999()
                            intDenp = gobjCommDB.mintIdotzSEQ_999
                            ' IDO_DENP_PR gets a fresh number only when gintIni履歴実行 is 1;
                            ' otherwise it stays 0 from its initial value.
                            If gintIni履歴実行 = 1 Then
                                gobjCommDB.pfcGetIdotzSEQ_888()
                                intDenpPR = gobjCommDB.mintIdotzSEQ_888
                            End If

                            intGyo = 0
                        End If
                        intGyo = intGyo + 1

                        ' The numbers are written into the sorted gdtbMain rows, which the later
                        ' output steps read.
                        wRow("IDO_DENP") = intDenp
                        wRow("IDO_DENP_PR") = intDenpPR
                        wRow("IDO_GYO") = intGyo

                        ' The OLD values change only on numbered rows, so rows that are skipped do
                        ' not split a number.
                        intTenpoOLD = intTenpo
                        intDateOLD = intDate

                    End If

                End If
            Next I

            .CntFP.mcntFPintPbar(1) = intRecCnt
            .CntFP.cntsubFP_Disp(6)
            .CntFP.Refresh()
        End With
        Return blnReturn

    End Function

End Class
