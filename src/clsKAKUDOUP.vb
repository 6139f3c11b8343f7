Namespace clsKAKUDOUP

    Public Structure udtKEY
        Public mintKAISYA As Integer
        Public mintSDATE As Integer
        Public mintGRUP As Integer
        Public intTenpoFrom As Integer
        Public intTenpoTo As Integer
    End Structure

    ''' <summary>
    ''' The markdown (KUBN 1) and markup (KUBN 5) records: read those of a key that are not yet
    ''' applied, and mark them applied. Group 9 stands for every group.
    ''' </summary>
    Public Class mclsKAKUDOUP

        Public mcnnMate As OracleConnection
        Public mtrnOracle As OracleTransaction
        Public mobjcommDB As clsCommDB.mclsCommDB
        Public mudtKEY As udtKEY
        Public mblnAutoRun As Boolean
        Public mblnOutmtrnOracle As Boolean
        Public mintTNMTNO As Integer
        Public mstrPGMID As String

        Private Const C_WHERE As String = " WHERE KAISYA = :KAISYA AND SDATE = :SDATE AND (GRUP = :GRUP OR :GRUP = 9)" &
                                          " AND TENPO BETWEEN :TENPO_F AND :TENPO_T AND TEKIYO = 0"

        Private Function FncKEY_Param(ByVal ParamArray objParam() As Object) As Object()
            Dim objAll As New List(Of Object) From {"KAISYA", mudtKEY.mintKAISYA, "SDATE", mudtKEY.mintSDATE, "GRUP", mudtKEY.mintGRUP,
                                                    "TENPO_F", mudtKEY.intTenpoFrom, "TENPO_T", mudtKEY.intTenpoTo}
            objAll.AddRange(objParam)
            Return objAll.ToArray()
        End Function

        ''' <summary>Fills dtb with the records of mudtKEY that are not yet applied.</summary>
        Public Function FncKakuDoUp_Read_F7045HT(ByVal dtb As DataTable) As Boolean
            Try
                dtb.Merge(FncSQL_Table(mcnnMate, Nothing, "SELECT * FROM KAKUDOUP" & C_WHERE, FncKEY_Param()))
                Return True
            Catch ex As Exception
                mobjcommDB.psbログ出力("H7045NS,格下格上ファイル読込エラー ," & ex.Message)
                Return False
            End Try
        End Function

        ''' <summary>Marks the records of mudtKEY applied, inside mtrnOracle when mblnOutmtrnOracle.</summary>
        Public Function FncKakuDoUp_UpDate_F7045HT() As Boolean
            Try
                FncSQL_Exec(mcnnMate, If(mblnOutmtrnOracle, mtrnOracle, Nothing),
                            "UPDATE KAKUDOUP SET TEKIYO = 1, TNMTNO = :TNMTNO, PGMID = :PGMID" & C_WHERE,
                            FncKEY_Param("TNMTNO", mintTNMTNO, "PGMID", mstrPGMID))
                Return True
            Catch ex As Exception
                mobjcommDB.psbログ出力("H7045NS,格下格上ファイル更新エラー ," & ex.Message)
                Return False
            End Try
        End Function

    End Class

End Namespace
