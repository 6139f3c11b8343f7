Namespace clsIDOT

    ''' <summary>
    ''' Key values shared by every line of one slip. SubInsert writes them into each inserted row.
    ''' </summary>
    Public Structure udtKey
        Public intKAISYA As Integer
        Public intS_DATE As Integer
        Public intTENPO As Integer
        Public intKUBN As Integer
        Public intSEQ As Integer
        Public intATEN As Integer
        Public intDDATE As Integer
        Public intDENP As Integer
        Public intNDATE As Integer
    End Structure

    ''' <summary>
    ''' One slip line. SubInsert writes only the fields named in C_COLUMNS.
    ''' </summary>
    Public Structure udtM
        Public intMKUBN As Integer
        Public intGYO As Integer
        Public intBGYO As Integer
        Public lngTANTO As Long
        Public intSIIRE As Integer
        Public intMAKER As Integer
        Public intBUMON As Integer
        Public intABUMON As Integer
        Public lngJAN As Long
        Public intITAK As Integer
        Public intTAXKUBN As Integer
        Public decKOSU As Decimal
        Public decDKIN As Decimal
        Public decDKINS As Decimal
        Public decUKIN As Decimal
        Public decUKINS As Decimal
        Public decDKEI As Decimal
        Public decDKEIS As Decimal
        Public decUKEI As Decimal
        Public decUKEIS As Decimal
        Public intFRKUBN As Integer
        Public intSKUBN As Integer
        Public strMEMO As String
        Public intZKOSIN As Integer
        Public intNDATE As Integer
        Public intchkDelete As Integer
        Public intDENPR As Integer
        Public strHINBAN As String
        Public intCOLONO As Integer
        Public intSIZENO As Integer
        Public intKISETU As Integer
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
        Public intJAN_Out_Flag As Integer
        Public intJAN_In_Flag As Integer
        Public strCOLONAME As String
        Public strSIZENAME As String
        Public intSIRTAX As Integer
        Public lngJan_Old As Long
        Public decZKOSU_Old As Decimal
        Public decZDKEI_Old As Decimal
        Public decZUKEI_Old As Decimal
        Public intERR As Integer
    End Structure

    ''' <summary>
    ''' Stock transfer slips (在庫異動 振替): lines 1 to mintM_udt_Max of mudtM under mudtKey, and
    ''' their monitor copy under mintMoniterSEQ when mblnMoniter.
    ''' </summary>
    Public Class mclsIDOT

        Public mcnnMate As OracleConnection
        ''' <summary>
        ''' The transaction the inserts join. FncIdotz_KAKUDOUP_Insert_Syori neither commits nor
        ''' rolls it back.
        ''' </summary>
        Public mtrnOracle As OracleTransaction
        Public mobjcommDB As clsCommDB.mclsCommDB
        Public mintKaisya As Integer
        Public mstrPGMID As String
        Public mlngTANTO As Long
        Public mintTNMTNO As Integer
        Public mudtKey As udtKey
        Public mudtM() As udtM
        ''' <summary>
        ''' The highest line index written. Lines are read from mudtM(1) upward, and index 0 is
        ''' never used.
        ''' </summary>
        Public mintM_udt_Max As Integer
        ''' <summary>
        ''' Written as MONSEQ only into the monitor table.
        ''' </summary>
        Public mintMoniterSEQ As Integer
        Public mblnMoniter As Boolean

        ''' <summary>
        ''' Shared by both tables. SubInsert derives the bind names from this list, so each column
        ''' must have a parameter of the same name.
        ''' </summary>
        Private Const C_COLUMNS As String = "KAISYA, S_DATE, TENPO, KUBN, SEQ, GYO, ATEN, DDATE, DENP, NDATE, TANTO, SIIRE, MAKER, BUMON," &
            " JAN, ITAK, TAXKUBN, KOSU, DKIN, DKINS, UKIN, UKINS, DKEI, DKEIS, UKEI, UKEIS, FRKUBN, SKUBN, MEMO, HINBAN," &
            " COLONO, SIZENO, KISETU, COLONAME, SIZENAME, TNMTNO, PGMID"

        ''' <summary>Clears the slip.</summary>
        Public Sub Sub初期設定()
            mudtKey = New udtKey
            ' Leaves an empty array. mudtM must be resized to at least mintM_udt_Max before
            ' inserting.
            ReDim mudtM(-1)
            mintM_udt_Max = 0
            mintMoniterSEQ = 0
        End Sub

        ''' <summary>Inserts the slip's lines inside mtrnOracle; False when that fails.</summary>
        Public Function FncIdotz_KAKUDOUP_Insert_Syori() As Boolean
            Try
                ' Lines are inserted in index order. With mblnMoniter set, each line's monitor
                ' copy goes in right after it.
                For intGyo As Integer = 1 To mintM_udt_Max
                    SubInsert("IDOTZ", intGyo)
                    If mblnMoniter Then SubInsert("IDOTZ_MON", intGyo)
                Next
                Return True
            Catch ex As Exception
                mobjcommDB.psbログ出力("H7045NS,振替伝票作成エラー ," & ex.Message)
                Return False
            End Try
        End Function

        Private Sub SubInsert(ByVal strTable As String, ByVal intGyo As Integer)
            ' Only the monitor table gets the leading MONSEQ column.
            Dim strColumns As String = If(strTable = "IDOTZ", "", "MONSEQ, ") & C_COLUMNS
            With mudtM(intGyo)
                ' Placeholders come from the column list: "KAISYA, S_DATE" becomes ":KAISYA,
                ' :S_DATE". GYO is taken from the line's own intGYO, not from the loop index.
                FncSQL_Exec(mcnnMate, mtrnOracle, "INSERT INTO " & strTable & " (" & strColumns & ") VALUES (:" & strColumns.Replace(", ", ", :") & ")",
                    "MONSEQ", mintMoniterSEQ, "KAISYA", mudtKey.intKAISYA, "S_DATE", mudtKey.intS_DATE, "TENPO", mudtKey.intTENPO,
                    "KUBN", mudtKey.intKUBN, "SEQ", mudtKey.intSEQ, "GYO", .intGYO, "ATEN", mudtKey.intATEN,
                    "DDATE", mudtKey.intDDATE, "DENP", mudtKey.intDENP, "NDATE", mudtKey.intNDATE, "TANTO", .lngTANTO,
                    "SIIRE", .intSIIRE, "MAKER", .intMAKER, "BUMON", .intBUMON, "JAN", .lngJAN, "ITAK", .intITAK,
                    "TAXKUBN", .intTAXKUBN, "KOSU", .decKOSU, "DKIN", .decDKIN, "DKINS", .decDKINS, "UKIN", .decUKIN,
                    "UKINS", .decUKINS, "DKEI", .decDKEI, "DKEIS", .decDKEIS, "UKEI", .decUKEI, "UKEIS", .decUKEIS,
                    "FRKUBN", .intFRKUBN, "SKUBN", .intSKUBN, "MEMO", .strMEMO, "HINBAN", .strHINBAN,
                    "COLONO", .intCOLONO, "SIZENO", .intSIZENO, "KISETU", .intKISETU, "COLONAME", .strCOLONAME,
                    "SIZENAME", .strSIZENAME, "TNMTNO", mintTNMTNO, "PGMID", mstrPGMID)
            End With
        End Sub

    End Class

End Namespace
