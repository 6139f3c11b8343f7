Namespace clsSYOHN

    Public Structure udtSYOHN
        Public mintKAISYA As Integer
        Public mintTENPO As Integer
        Public mlngCD As Long
        Public mdecUKIN As Decimal
        Public mdecUKINS As Decimal
        Public mdecDKIN As Decimal
        Public mdecDKINS As Decimal
        Public mintBUMON As Integer
        Public mintSIIRE As Integer
        Public mintMAKER As Integer
        Public mstrHINBAN As String
        Public mstrCOLOR As String
        Public mstrSSIZE As String
        Public mintCOLONO As Integer
        Public mintSIZENO As Integer
        Public mintKISETU As Integer
        Public mintITAK As Integer
        Public mintSIRTAX As Integer
        Public mintKIKAKCD1 As Integer
        Public mintKIKAKCD2 As Integer
        Public mintKIKAKCD3 As Integer
    End Structure

    ''' <summary>
    ''' Store product master: lookup of product mlngCd in store mintTenpo, copy from store
    ''' mintTenpo_S, the new prices of a markdown or markup, and the send queue.
    ''' </summary>
    Public Class mclsSYOHN

        ''' <summary>
        ''' Every query of this class runs on this connection, and all of them except the plain
        ''' reads pass mtrnOracle.
        ''' </summary>
        Public mcnnMate As OracleConnection
        Public mtrnOracle As OracleTransaction
        Public mobjcommDB As clsCommDB.mclsCommDB
        Public mintKaisya As Integer
        Public mintTenpo As Integer
        ''' <summary>
        ''' The product code matched against SYOHN.CD. The form sets it from the record's JAN.
        ''' </summary>
        Public mlngCd As Long
        ''' <summary>
        ''' Bound as TENPO_S, the store whose row sub店間コピー_SQL_1 copies from.
        ''' </summary>
        Public mintTenpo_S As Integer
        Public mintKinkyu As Integer
        ''' <summary>
        ''' A one-element array. Every method here reads and writes only element 0.
        ''' </summary>
        Public mudtSYOHN(0) As udtSYOHN

        ''' <summary>
        ''' Shared by the existence check, the load and the price update, so all three match the
        ''' same store and code.
        ''' </summary>
        Private Const C_KEY As String = " WHERE KAISYA = :KAISYA AND TENPO = :TENPO AND CD = :CD"

        ''' <summary>Whether store mintTenpo has product mlngCd.</summary>
        Public Function fncSyohn_Check() As Boolean
            ' Passing mtrnOracle makes the check run in the same transaction as this class's
            ' writes.
            Return FncSQL_Table(mcnnMate, mtrnOracle, "SELECT CD FROM SYOHN" & C_KEY, "KAISYA", mintKaisya, "TENPO", mintTenpo, "CD", mlngCd).Rows.Count > 0
        End Function

        ''' <summary>Loads the product into mudtSYOHN(0); False when the store lacks it.</summary>
        Public Function Fnc在庫売価原価取得() As Boolean
            Dim dtb As DataTable = FncSQL_Table(mcnnMate, mtrnOracle, "SELECT * FROM SYOHN" & C_KEY, "KAISYA", mintKaisya, "TENPO", mintTenpo, "CD", mlngCd)
            ' The clear runs before the row test, so a miss leaves all zeros and Nothing rather
            ' than the previously loaded product. For example, after a miss mdecUKIN is 0.
            sub商品_Clear_All()
            If dtb.Rows.Count = 0 Then Return False
            Dim wRow As DataRow = dtb.Rows(0)
            With mudtSYOHN(0)
                ' Each column is assigned with an implicit conversion, so a null column throws
                ' here. This method has no handler, so that exception goes to the caller.
                .mintKAISYA = wRow("KAISYA")
                .mintTENPO = wRow("TENPO")
                .mlngCD = wRow("CD")
                .mdecUKIN = wRow("UKIN")
                .mdecUKINS = wRow("UKINS")
                .mdecDKIN = wRow("DKIN")
                .mdecDKINS = wRow("DKINS")
                .mintBUMON = wRow("BUMON")
                .mintSIIRE = wRow("SIIRE")
                .mintMAKER = wRow("MAKER")
                .mstrHINBAN = wRow("HINBAN")
                .mstrCOLOR = wRow("COLOR")
                .mstrSSIZE = wRow("SSIZE")
                .mintCOLONO = wRow("COLONO")
                .mintSIZENO = wRow("SIZENO")
                .mintKISETU = wRow("KISETU")
                .mintITAK = wRow("ITAK")
                .mintSIRTAX = wRow("SIRTAX")
                .mintKIKAKCD1 = wRow("KIKAKCD1")
                .mintKIKAKCD2 = wRow("KIKAKCD2")
                .mintKIKAKCD3 = wRow("KIKAKCD3")
            End With
            Return True
        End Function

        Public Sub sub商品_Clear_All()
            ' A new structure sets the numbers to 0 and the strings to Nothing.
            mudtSYOHN(0) = New udtSYOHN
        End Sub

        ''' <summary>The SQL that copies product mlngCd from store mintTenpo_S to store mintTenpo.</summary>
        Public Sub sub店間コピー_SQL_1(ByRef strSQL As String)
            ' KAISYA and CD come from the source row, and only TENPO is replaced by :TENPO. If
            ' store TENPO_S lacks the product, the INSERT … SELECT adds no row and still succeeds.
            strSQL = "INSERT INTO SYOHN (KAISYA, TENPO, CD, NAME, UKIN, UKINS, DKIN, DKINS, BUMON, SIIRE, MAKER," &
                     " HINBAN, COLOR, SSIZE, COLONO, SIZENO, KISETU, ITAK, SIRTAX, KIKAKCD1, KIKAKCD2, KIKAKCD3)" &
                     " SELECT KAISYA, :TENPO, CD, NAME, UKIN, UKINS, DKIN, DKINS, BUMON, SIIRE, MAKER," &
                     " HINBAN, COLOR, SSIZE, COLONO, SIZENO, KISETU, ITAK, SIRTAX, KIKAKCD1, KIKAKCD2, KIKAKCD3" &
                     " FROM SYOHN WHERE KAISYA = :KAISYA AND TENPO = :TENPO_S AND CD = :CD"
        End Sub

        ''' <summary>Runs SQL of this class inside mtrnOracle with the object's key as parameters.</summary>
        Public Function FncSQL_write_Exec_No(ByVal strSQL As String, ByVal ParamArray objParam() As Object) As Boolean
            ' All four key pairs are always passed, before any extra pairs, whichever names the
            ' SQL actually uses.
            Dim objAll As New List(Of Object) From {"KAISYA", mintKaisya, "TENPO", mintTenpo, "TENPO_S", mintTenpo_S, "CD", mlngCd}
            objAll.AddRange(objParam)
            Try
                FncSQL_Exec(mcnnMate, mtrnOracle, strSQL, objAll.ToArray())
                Return True
            Catch
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Writes the new retail prices when blnUKIN is True and the new cost prices when blnDKIN
        ''' is True.
        ''' </summary>
        Public Function Fnc格下格上適用_UpDate(ByVal decUKINS As Decimal, ByVal decUKIN As Decimal, ByVal decDKINS As Decimal, ByVal decDKIN As Decimal,
                                             ByVal blnUKIN As Boolean, ByVal blnDKIN As Boolean, ByVal int予備1 As Integer, ByVal int予備2 As Integer) As Boolean
            Dim lstSet As New List(Of String)
            If blnUKIN Then lstSet.Add("UKIN = :UKIN, UKINS = :UKINS")
            If blnDKIN Then lstSet.Add("DKIN = :DKIN, DKINS = :DKINS")
            ' With blnUKIN True and blnDKIN False, the SQL is "UPDATE SYOHN SET UKIN = :UKIN,
            ' UKINS = :UKINS WHERE …". With both flags False, no SQL runs and the result is True.
            If lstSet.Count = 0 Then Return True
            ' All four price pairs are passed even when only one of the pairs appears in the SET
            ' clause.
            Return FncSQL_write_Exec_No("UPDATE SYOHN SET " & String.Join(", ", lstSet) & C_KEY,
                                        "UKIN", decUKIN, "UKINS", decUKINS, "DKIN", decDKIN, "DKINS", decDKINS)
        End Function

        ''' <summary>Puts the product of mudtSYOHN(0) into the send queue with mode intMode.</summary>
        Public Function Fnc送信商品ファイル処理(ByVal intMode As Integer) As Boolean
            ' The key comes from the loaded mudtSYOHN(0), not from mintTenpo and mlngCd, so
            ' Fnc在庫売価原価取得 must have succeeded first, or a zero key is queued.
            With mudtSYOHN(0)
                Try
                    ' The time is stored as digits, so 14:05:09 becomes STIME 140509 and the date
                    ' becomes an eight-digit yyyyMMdd number.
                    FncSQL_Exec(mcnnMate, mtrnOracle, "INSERT INTO SYOHNSD (KAISYA, TENPO, CD, MODE, SDATE, STIME) VALUES (:KAISYA, :TENPO, :CD, :MODE, :SDATE, :STIME)",
                                "KAISYA", .mintKAISYA, "TENPO", .mintTENPO, "CD", .mlngCD, "MODE", intMode,
                                "SDATE", CInt(Format(Now, "yyyyMMdd")), "STIME", CInt(Format(Now, "HHmmss")))
                    Return True
                Catch
                    Return False
                End Try
            End With
        End Function

    End Class

End Namespace
