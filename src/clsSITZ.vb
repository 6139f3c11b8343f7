Namespace clsSITZ

    Public Structure udtKey
        Public intKAISYA As Integer
        Public intS_DATE As Integer
        Public intTENPO As Integer
        Public intKUBN As Integer
        Public intSIIRE As Integer
        Public intDDATE As Integer
        Public intCYOUAI As Integer
        Public intSEQ As Integer
        Public intDENP As Integer
    End Structure

    ''' <summary>The slip's totals, written as its total row (line intGYO, 999).</summary>
    Public Structure udtT
        Public intGYO As Integer
        Public decTKOSU As Decimal
        Public decTDKEI As Decimal
        Public decTDKEIS As Decimal
        Public decTDKEIN As Decimal
        Public decTUKEI As Decimal
        Public decTUKEIS As Decimal
        Public decTUKEIN As Decimal
        Public decSZEI_TAISYO_D As Decimal
        Public decSZEI_TAISYO_U As Decimal
        Public decUZEI_TAISYO_D As Decimal
        Public decUZEI_TAISYO_U As Decimal
        Public decHZEI_TAISYO_D As Decimal
        Public decHZEI_TAISYO_U As Decimal
        Public decNEBIKI As Decimal
        Public decSORYO As Decimal
        Public decTAXKIN As Decimal
        Public intITAK As Integer
        Public decSKEI As Decimal
        Public lngTEGATA As Long
        Public intTEDATE As Integer
        Public decTESURYO As Decimal
        Public lngZAN As Long
        Public strMEMO As String
        Public intDENPR As Integer
        Public decTKKEI As Decimal
        Public decTKKEIS As Decimal
        Public decTKKEIN As Decimal
        Public decTPKEIN As Decimal
        Public decSZEI_TAISYO_K As Decimal
        Public decTAXKKIN As Decimal
        Public intEXCODE As Integer
        Public intEXDATE As Integer
        Public decEXRATE As Decimal
        Public intNDATE As Integer
        Public intODATE As Integer
    End Structure

    Public Structure udtM
        Public intMKUBN As Integer
        Public intGYO As Integer
        Public intBGYO As Integer
        Public lngTANTO As Long
        Public intMAKER As Integer
        Public intBUMON As Integer
        Public lngJAN As Long
        Public intTOKUBAI As Integer
        Public intHAHOU As Integer
        Public intITAK As Integer
        Public intTAXKUBN As Integer
        Public decKOSU As Decimal
        Public decDKIN As Decimal
        Public decDKINS As Decimal
        Public decDKINN As Decimal
        Public decUKIN As Decimal
        Public decUKINS As Decimal
        Public decUKINN As Decimal
        Public decDKEI As Decimal
        Public decDKEIS As Decimal
        Public decDKEIN As Decimal
        Public decUKEI As Decimal
        Public decUKEIS As Decimal
        Public decUKEIN As Decimal
        Public intZKOSIN As Integer
        Public intNDATE As Integer
        Public intchkDelete As Integer
        Public intHSDate As Integer
        Public intHTenpo As Integer
        Public intHSiire As Integer
        Public intHDenp As Integer
        Public intHGyo As Integer
        Public intHSIDate As Integer
        Public intHSIKosu As Integer
        Public intHSIDenp As Integer
        Public intHSIENDDate As Integer
        Public strHINBAN As String
        Public intCOLONO As Integer
        Public intSIZENO As Integer
        Public intKISETU As Integer
        Public decKKEI As Decimal
        Public decKKEIS As Decimal
        Public decKKEIN As Decimal
        Public decPKEIN As Decimal
        Public intSIENDDATE As Integer
        Public intNDATE1 As Integer
        Public intKIKAKCD1 As Integer
        Public intKIKAKCD2 As Integer
        Public intKIKAKCD3 As Integer
        Public intKIKAKCD4 As Integer
        Public intKIKAKCD5 As Integer
        Public intKIKAKCD6 As Integer
        Public intHINKUBN1 As Integer
        Public intHINKUBN2 As Integer
        Public intGENKA As Integer
        Public intPRES As Integer
        Public intMGyo As Integer
        Public intHINBAN_Flag As Integer
        Public intJAN_Flag As Integer
        Public strNAME As String
        Public strCOLONAME As String
        Public strSIZENAME As String
        Public intSIRTAX As Integer
        Public intTAG_Flag As Integer
        Public intLABELNO As Integer
        Public decTAGKOSU As Decimal
        Public strBUMONNM As String
        Public lngJan_Old As Long
        Public decZKOSU_Old As Decimal
        Public decZDKEI_Old As Decimal
        Public decZUKEI_Old As Decimal
        Public intERR As Integer
        Public intALL_DKIN_Chg As Integer
    End Structure

    ''' <summary>
    ''' Supplier purchase-correction slips (仕入): lines 1 to mintM_udt_Max of mudtM and the total
    ''' row mudtT under mudtKey, and their monitor copy under mintMoniterSEQ when mblnMoniter.
    ''' </summary>
    Public Class mclsSITZ

        Public mcnnMate As OracleConnection
        Public mtrnOracle As OracleTransaction
        Public mobjcommDB As clsCommDB.mclsCommDB
        Public mintKaisya As Integer
        Public mstrPGMID As String
        Public mlngTANTO As Long
        Public mintTNMTNO As Integer
        Public mudtKey As udtKey
        Public mudtT As udtT
        ''' <summary>
        ''' Only elements 1 to mintM_udt_Max are read by the insert and element 0 is skipped, so the
        ''' array needs at least mintM_udt_Max + 1 elements. Sub初期設定 leaves it empty, so a caller
        ''' must ReDim it before filling lines.
        ''' </summary>
        Public mudtM() As udtM
        ''' <summary>
        ''' Number of slip lines to insert. A value of 0 writes only the total row.
        ''' </summary>
        Public mintM_udt_Max As Integer
        ''' <summary>
        ''' Written to MONSEQ, and only on SIRTZ_MON rows.
        ''' </summary>
        Public mintMoniterSEQ As Integer
        ''' <summary>
        ''' When True, every line and the total row are written twice: all of them to SIRTZ first,
        ''' then all of them to SIRTZ_MON.
        ''' </summary>
        Public mblnMoniter As Boolean

        ''' <summary>
        ''' One list serves both the column list and the value list of the INSERT. SubInsert builds
        ''' the values by replacing each ", " with ", :", so every name must be separated by exactly
        ''' a comma and one space, including across the line joins, and each name needs a name/value
        ''' pair of the same name.
        ''' </summary>
        Private Const C_COLUMNS As String = "KAISYA, S_DATE, TENPO, KUBN, SEQ, GYO, SIIRE, DDATE, DENP, CYOUAI, TANTO, MAKER, BUMON, JAN," &
            " ITAK, TAXKUBN, KOSU, DKIN, DKINS, DKINN, UKIN, UKINS, UKINN, DKEI, DKEIS, DKEIN, UKEI, UKEIS, UKEIN, HINBAN," &
            " COLONO, SIZENO, KISETU, COLONAME, SIZENAME, SZEI_TAISYO_D, UZEI_TAISYO_D, HZEI_TAISYO_D, SZEI_TAISYO_U," &
            " UZEI_TAISYO_U, HZEI_TAISYO_U, TAXKIN, MEMO, TNMTNO, PGMID"

        ''' <summary>Clears the slip.</summary>
        Public Sub Sub初期設定()
            ' Only the key, totals, lines and monitor number are reset. mlngTANTO, mintTNMTNO,
            ' mstrPGMID, mblnMoniter, the connection and the transaction keep their values for the
            ' next slip.
            mudtKey = New udtKey
            mudtT = New udtT
            ' ReDim to -1 leaves a zero-length array, so no line survives from the previous slip.
            ReDim mudtM(-1)
            mintM_udt_Max = 0
            mintMoniterSEQ = 0
        End Sub

        ''' <summary>Inserts the slip's lines and total row inside mtrnOracle; False when that fails.</summary>
        Public Function FncIdotz_KAKUDOUP_Insert_Syori() As Boolean
            ' An exception from any insert ends the loop here. Rows already inserted stay pending
            ' in mtrnOracle, and discarding them is left to whoever ends that transaction.
            Try
                For Each strTable As String In If(mblnMoniter, {"SIRTZ", "SIRTZ_MON"}, {"SIRTZ"})
                    ' The loop is 1-based, so a mintM_udt_Max of 0 skips straight to the total
                    ' row.
                    For intGyo As Integer = 1 To mintM_udt_Max
                        ' Line rows get the slip key from mudtKey. Their tax-base columns and
                        ' TAXKIN are written as 0 and MEMO as empty, because tax figures live only
                        ' on the total row.
                        With mudtM(intGyo)
                            SubInsert(strTable, "GYO", .intGYO, "TANTO", .lngTANTO, "MAKER", .intMAKER, "BUMON", .intBUMON, "JAN", .lngJAN,
                                "ITAK", .intITAK, "TAXKUBN", .intTAXKUBN, "KOSU", .decKOSU, "DKIN", .decDKIN, "DKINS", .decDKINS,
                                "DKINN", .decDKINN, "UKIN", .decUKIN, "UKINS", .decUKINS, "UKINN", .decUKINN, "DKEI", .decDKEI,
                                "DKEIS", .decDKEIS, "DKEIN", .decDKEIN, "UKEI", .decUKEI, "UKEIS", .decUKEIS, "UKEIN", .decUKEIN,
                                "HINBAN", .strHINBAN, "COLONO", .intCOLONO, "SIZENO", .intSIZENO, "KISETU", .intKISETU,
                                "COLONAME", .strCOLONAME, "SIZENAME", .strSIZENAME, "SZEI_TAISYO_D", 0, "UZEI_TAISYO_D", 0,
                                "HZEI_TAISYO_D", 0, "SZEI_TAISYO_U", 0, "UZEI_TAISYO_U", 0, "HZEI_TAISYO_U", 0, "TAXKIN", 0, "MEMO", "")
                        End With
                    Next
                    ' The total row takes TANTO from mlngTANTO rather than from a line. MAKER,
                    ' BUMON, JAN, TAXKUBN and the unit prices are written as 0, and the product
                    ' text columns as empty.
                    With mudtT
                        SubInsert(strTable, "GYO", .intGYO, "TANTO", mlngTANTO, "MAKER", 0, "BUMON", 0, "JAN", 0, "ITAK", .intITAK,
                            "TAXKUBN", 0, "KOSU", .decTKOSU, "DKIN", 0, "DKINS", 0, "DKINN", 0, "UKIN", 0, "UKINS", 0, "UKINN", 0,
                            "DKEI", .decTDKEI, "DKEIS", .decTDKEIS, "DKEIN", .decTDKEIN, "UKEI", .decTUKEI, "UKEIS", .decTUKEIS,
                            "UKEIN", .decTUKEIN, "HINBAN", "", "COLONO", 0, "SIZENO", 0, "KISETU", 0, "COLONAME", "", "SIZENAME", "",
                            "SZEI_TAISYO_D", .decSZEI_TAISYO_D, "UZEI_TAISYO_D", .decUZEI_TAISYO_D, "HZEI_TAISYO_D", .decHZEI_TAISYO_D,
                            "SZEI_TAISYO_U", .decSZEI_TAISYO_U, "UZEI_TAISYO_U", .decUZEI_TAISYO_U, "HZEI_TAISYO_U", .decHZEI_TAISYO_U,
                            "TAXKIN", .decTAXKIN, "MEMO", .strMEMO)
                    End With
                Next
                ' Success means every row of every target table was inserted inside mtrnOracle.
                ' Nothing is committed here.
                Return True
            Catch ex As Exception
                ' The exception message is logged with the program prefix, and the caller only
                ' sees False.
                mobjcommDB.psbログ出力("H7045NS,仕入伝票作成エラー ," & ex.Message)
                Return False
            End Try
        End Function

        ''' <summary>One row of strTable: the slip key, then the line's own values.</summary>
        Private Sub SubInsert(ByVal strTable As String, ByVal ParamArray objLine() As Object)
            ' For SIRTZ_MON the list starts with MONSEQ. The values text becomes ":MONSEQ,
            ' :KAISYA, :S_DATE, …", with the literal "(:" supplying the colon for the first name.
            Dim strColumns As String = If(strTable = "SIRTZ", "", "MONSEQ, ") & C_COLUMNS
            ' The key pairs come first and the line's pairs follow. The MONSEQ pair is passed for
            ' both tables even though only the SIRTZ_MON statement names it.
            Dim objAll As New List(Of Object) From {"MONSEQ", mintMoniterSEQ, "KAISYA", mudtKey.intKAISYA, "S_DATE", mudtKey.intS_DATE,
                "TENPO", mudtKey.intTENPO, "KUBN", mudtKey.intKUBN, "SEQ", mudtKey.intSEQ, "SIIRE", mudtKey.intSIIRE,
                "DDATE", mudtKey.intDDATE, "DENP", mudtKey.intDENP, "CYOUAI", mudtKey.intCYOUAI, "TNMTNO", mintTNMTNO, "PGMID", mstrPGMID}
            objAll.AddRange(objLine)
            ' The table name is joined into the SQL text, while every value goes in as a named
            ' parameter pair.
            FncSQL_Exec(mcnnMate, mtrnOracle, "INSERT INTO " & strTable & " (" & strColumns & ") VALUES (:" & strColumns.Replace(", ", ", :") & ")", objAll.ToArray())
        End Sub

    End Class

End Namespace
