Partial Public Class mFrmF7045HT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Row must hold every column read below; a DBNull in any of them makes the CInt, CLng, CDec or
    ''' CStr conversion throw. intKUBN is expected to be 11 or 12, and any other value leaves the
    ''' confirmation kind at 0 and all difference totals at 0.
    ''' </summary>
    Private Sub SubIdoT_Data_Set(ByVal Row As System.Data.DataRow, ByVal intKUBN As Integer)
        Dim intGYO As Integer
        Dim intFRKUBN As Integer                                 '確定区分 伝票区分:3=仕入訂正＝ 元伝票区分=1:基準
        intGYO = CInt(Row.Item("IDO_GYO"))                       'GYO項目
        ' Kind 11 takes the down flag and kind 12 the up flag, both of the U group; this value is
        ' stored in intFRKUBN further down.
        Select Case intKUBN
            Case 11
                intFRKUBN = gintKAKU_U_DnFlag
            Case 12
                intFRKUBN = gintKAKU_U_UpFlag
        End Select
        With gobjIDOT
            If intGYO = 1 Then                                  '行№＝１は、モニター用行№設定
                ReDim .mudtM(-1)                                '明細部用実行時配列再定義(行数)
                .mintM_udt_Max = 0
                .mintMoniterSEQ = CInt(Row.Item("IDO_DENP_PR")) 'モニター用行№
                With .mudtKey
                    .intKAISYA = gintIni会社                    '会社コード
                    .intS_DATE = CInt(Row.Item("S_DATE"))       '日付
                    .intTENPO = CInt(Row.Item("TENPO"))         '店舗
                    .intKUBN = intKUBN                          '区分   Idot.mudtKye.intKUBN変更
                    .intSEQ = CInt(Row.Item("IDO_DENP"))        '伝票番号
                    .intATEN = 0                                '相手店舗
                    .intDDATE = CInt(Row.Item("S_DATE"))        '出庫日付
                    .intDENP = CInt(Row.Item("IDO_DENP"))       '出庫伝票№
                    .intNDATE = 0                               '入庫日付
                End With
            End If
            '----- 一旦マッピングされた処理配列にデータセット
            ReDim Preserve .mudtM(intGYO)                       'マッピングされた処理配列に新規Index
            ' This holds the last line number written, not a count of lines.
            .mintM_udt_Max = intGYO                             'マッピングされた明細の最大行数
            With .mudtM(intGYO)
                .intMKUBN = 0                                   '明細区分
                .intGYO = intGYO                                '行№
                .intBGYO = 1                                    '分類マスター.分類請求印字区分(1.全部印字)
                .lngTANTO = glngIni担当者                       '担当者
                .intSIIRE = CInt(Row.Item("SIIRE"))             '仕入先
                .intMAKER = CInt(Row.Item("MAKER"))             'メーカー
                .intBUMON = CInt(Row.Item("BUMON"))             '部門
                .intABUMON = 0                                  '相手部門
                .lngJAN = CLng(Row.Item("JAN"))                 'JAN
                .intITAK = CInt(Row.Item("ITAK"))               '委託
                .intTAXKUBN = CInt(Row.Item("SIRTAX"))          '仕入税区分
                .decKOSU = 0                                    '個数
                '金額はデフォルト0をセット
                .decDKIN = 0                                    'Dkin
                .decDKINS = 0                                   'Dkin消費税
                .decUKIN = 0                                    'Ukin
                .decUKINS = 0                                   'Ukin消費税
                ' The per-unit amounts come from the _N columns, while the _NO columns are used
                ' only for the differences below.
                .decDKIN = CDec(Row.Item("DKIN_N"))             'Dkin
                .decDKINS = CDec(Row.Item("DKINS_N"))           'Dkin消費税
                .decUKIN = CDec(Row.Item("UKIN_N"))             'Ukin
                .decUKINS = CDec(Row.Item("UKINS_N"))           'Ukin消費税
                .decDKEI = 0                                    'D計
                .decDKEIS = 0                                   'D計消費税
                .decUKEI = 0                                    'U計
                .decUKEIS = 0                                   'U計消費税
                '数量差、単価差によって実行できる項目を判別する。
                Select Case intKUBN
                    Case 11
                        '格下場合
                        If gintKAKU_D_DnFlag > 0 And gintKAKU_D_DnFlag < 90 Then
                            ' Kind 11 negates the difference: with DKIN_N 800, DKIN_NO 1000 and
                            ' ZKOSU 5, the result is (800−1000)×5×−1 = 1000.
                            .decDKEI = ((CDec(Row.Item("DKIN_N")) - CDec(Row.Item("DKIN_NO"))) * CDec(Row.Item("ZKOSU"))) * -1
                            .decDKEIS = ((CDec(Row.Item("DKINS_N")) - CDec(Row.Item("DKINS_NO"))) * CDec(Row.Item("ZKOSU"))) * -1
                        End If
                        If gintKAKU_U_DnFlag > 0 And gintKAKU_U_DnFlag < 90 Then
                            .decUKEI = ((CDec(Row.Item("UKIN_N")) - CDec(Row.Item("UKIN_NO"))) * CDec(Row.Item("ZKOSU"))) * -1
                            .decUKEIS = ((CDec(Row.Item("UKINS_N")) - CDec(Row.Item("UKINS_NO"))) * CDec(Row.Item("ZKOSU"))) * -1
                        End If
                    Case 12
                        '格上の場合 
                        If gintKAKU_D_UpFlag > 0 And gintKAKU_D_UpFlag < 90 Then
                            ' Kind 12 keeps the sign: with DKIN_N 1200, DKIN_NO 1000 and ZKOSU 5,
                            ' the result is (1200−1000)×5 = 1000.
                            .decDKEI = (CDec(Row.Item("DKIN_N")) - CDec(Row.Item("DKIN_NO"))) * CDec(Row.Item("ZKOSU"))
                            .decDKEIS = (CDec(Row.Item("DKINS_N")) - CDec(Row.Item("DKINS_NO"))) * CDec(Row.Item("ZKOSU"))
                        End If
                        If gintKAKU_U_UpFlag > 0 And gintKAKU_U_UpFlag < 90 Then
                            .decUKEI = (CDec(Row.Item("UKIN_N")) - CDec(Row.Item("UKIN_NO"))) * CDec(Row.Item("ZKOSU"))
                            .decUKEIS = (CDec(Row.Item("UKINS_N")) - CDec(Row.Item("UKINS_NO"))) * CDec(Row.Item("ZKOSU"))
                        End If
                End Select
                .intFRKUBN = intFRKUBN                          '確定区分
                .intSKUBN = 2
                .strMEMO = CStr(Row.Item("MEMO"))               '取引伝票名
                .intZKOSIN = 0                                  '在庫更新済フラグ
                .intNDATE = 0                                   '入庫伝票作成日付クリア
                .intchkDelete = 0                               '削除チェックボックスOFF
                .intDENPR = 0               'だれでもLoadしたデータについては、別処理なし
                .strHINBAN = CStr(Row.Item("HINBAN"))           '品番
                .intCOLONO = CInt(Row.Item("COLONO"))           'カラー
                .intSIZENO = CInt(Row.Item("SIZENO"))           'サイズ
                .intKISETU = CInt(Row.Item("KISETU"))           '季節
                .intKIKAKCD1 = 0                                '規格１
                .intKIKAKCD2 = 0                                '規格２
                .intKIKAKCD3 = 0                                '規格３
                .intKIKAKCD4 = 0                                '規格４
                .intKIKAKCD5 = 0                                '規格５
                .intKIKAKCD6 = 0                                '規格６
                .intHINKUBN1 = 0                                '品区分１
                .intHINKUBN2 = 0                                '品区分２
                .intGENKA = 0                                   '原価
                .intPRES = 0                                    '売単価
                .intJAN_Out_Flag = 0                            'JAN登録ＯＵＴFlg
                .intJAN_In_Flag = 0                             'JAN登録IＮFlg
                .strCOLONAME = CStr(Row.Item("COLOR"))          '使用するカラー名
                .strSIZENAME = CStr(Row.Item("SSIZE"))           '使用するサイズ名
                .intSIRTAX = 0          '仕入伝票での仕入先マスターの優先税区分(合計行処理に使用)
                ' The old JAN starts equal to lngJAN, so the two differ only if the line's JAN is
                ' changed later.
                .lngJan_Old = CLng(Row.Item("JAN"))
                .decZKOSU_Old = 0                               '個数
                .decZDKEI_Old = 0
                .decZUKEI_Old = 0
                .intERR = 0
            End With
        End With
    End Sub
    '======================================================================================
    '   機能.先入先出伝票Idot更新処理
    '======================================================================================
    Private Function FncIDOTZ_Insert_Go() As Boolean
        ' The initial True is always replaced by the insert call's result below.
        FncIDOTZ_Insert_Go = True
        With gobjIDOT
            ' The flag is set before the insert call so that the call sees it, and any non-zero
            ' history setting turns it on.
            .mblnMoniter = (gintIni履歴実行 <> 0)
            FncIDOTZ_Insert_Go = .FncIdotz_KAKUDOUP_Insert_Syori()
        End With
    End Function
End Class
