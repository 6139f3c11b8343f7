Imports System.IO
Imports System.Xml.Serialization

Namespace clsCommDB

    ''' <summary>The settings kept in INI\初期設定.xml.</summary>
    Public Structure udtXml初期設定
        Public Xml会社 As String
        Public Xml店舗 As String
        Public Xml名称 As String
        Public Xml端末 As String
        Public Xml端末名称 As String
        Public Xml担当者 As String
        Public Xml複数起動 As String
        Public Xmlオラクル As String
        Public XmlCSV_READ_PATH As String
        Public XmlCSV_READ_PATHLast As String
        Public XmlCSV_READ_Last As String
        Public XmlCSV_WRITE_PATH As String
        Public XmlCSV_WRITE_PATHLast As String
        Public XmlCSV_WRITE_Last As String
        Public XmlEXCEL_PATH As String
        Public XmlPDF_PATH As String
        Public XmlLOG_PATH As String
        Public XmlLOG As String
        Public Xml端末Level As String
        Public Xml担当Level As String
        Public XmlメンテMode As String
        Public Xml実行チェック As String
        Public XmlSuperPassWord As String
        Public XmlPrintNo As String
        Public Xml検索 As String
        Public Xml処理店舗 As String
        Public Xmlプリンター As String
        Public Xml週開始曜日 As String
        Public Xml履歴実行 As String
        Public XmlSYS_TYPE As String
        Public XmlSYSTEM_DIR As String
    End Structure

    ''' <summary>
    ''' Common start and end, the settings file, the database connection, the system date,
    ''' messages, the log and the slip number sequences.
    ''' </summary>
    Public Class mclsCommDB

        ''' <summary>
        ''' Filled by pfc共通開始 and written back unchanged in form by psb共通終了. Any setting changed in
        ''' between is saved.
        ''' </summary>
        Public Xml初期設定 As udtXml初期設定
        ''' <summary>
        ''' Must be set before pfc共通開始, because the settings file and the log file paths both start
        ''' from it.
        ''' </summary>
        Public mstrPATH As String
        Public gintSYS_TYPE As Integer
        Public mstrSYSTEM_DIR As String
        ''' <summary>
        ''' When True, the start and end log lines are not written.
        ''' </summary>
        Public mbln起動終了No_Log As Boolean
        Public mcnnMate As OracleConnection
        ''' <summary>
        ''' Filled only by pfcGetSysdate. Date fields left unset stay 0.
        ''' </summary>
        Public mintSYSDATE As Integer
        Public mintSYSDATE_Time As Integer
        Public mstrMsg_1 As String
        Public mintIdotzSEQ_999 As Integer
        Public mintIdotzSEQ_888 As Integer
        Public mintSirtzSEQ_999 As Integer
        Public mintSirtzSEQ_888 As Integer

        Private ReadOnly Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        Private ReadOnly serializer As New XmlSerializer(GetType(udtXml初期設定))

        ''' <summary>
        ''' The settings file sits in the INI folder under mstrPATH.
        ''' </summary>
        Private ReadOnly Property pstr初期設定_File As String
            Get
                Return mstrPATH & "\INI\初期設定.xml"
            End Get
        End Property

        ''' <summary>Reads the settings and logs the start; False when the settings can't be read.</summary>
        Public Function pfc共通開始(ByVal intAuto As Integer) As Boolean
            ' Any failure to open or deserialize the file returns False. Nothing is logged and
            ' Xml初期設定 keeps its previous contents.
            Try
                Using objStreamReader As New StreamReader(pstr初期設定_File, Shift_JIS)
                    Xml初期設定 = CType(serializer.Deserialize(objStreamReader), udtXml初期設定)
                End Using
            Catch
                Return False
            End Try
            ' Val turns an empty or non-numeric setting into 0.
            gintSYS_TYPE = Val(Xml初期設定.XmlSYS_TYPE)
            mstrSYSTEM_DIR = Xml初期設定.XmlSYSTEM_DIR
            If mbln起動終了No_Log = False Then
                psbログ出力(If(intAuto = 1, "起動(自動実行)", "起動"))
            End If
            Return True
        End Function

        ''' <summary>Writes the settings back and logs the end.</summary>
        Public Sub psb共通終了()
            ' Overwrites the whole file (append is False) with the in-memory settings, using the
            ' same Shift_JIS encoding used to read it.
            Using objStreamWriter As New StreamWriter(pstr初期設定_File, False, Shift_JIS)
                serializer.Serialize(objStreamWriter, Xml初期設定)
            End Using
            If mbln起動終了No_Log = False Then
                psbログ出力("終了")
            End If
        End Sub

        ''' <summary>Opens the connection that Xmlオラクル names; False when that fails.</summary>
        Public Function pfcDBOpen() As Boolean
            Try
                ' The connection string is the Xmlオラクル setting. On failure, mcnnMate is left
                ' holding the unopened connection.
                mcnnMate = New OracleConnection(Xml初期設定.Xmlオラクル)
                mcnnMate.Open()
                Return True
            Catch
                Return False
            End Try
        End Function

        ''' <summary>The database's date and time: mintSYSDATE (yyyyMMdd) and mintSYSDATE_Time (HHmmss).</summary>
        Public Sub pfcGetSysdate()
            ' The date and time come from one database read as a single 14-digit string, so they
            ' belong to the same moment.
            Dim strNow As String = pfcScalar("SELECT TO_CHAR(LOCALTIMESTAMP, 'YYYYMMDDHH24MISS')")
            mintSYSDATE = CInt(strNow.Substring(0, 8))
            ' CInt drops leading zeros, so 09:30:05 becomes 93005.
            mintSYSDATE_Time = CInt(strNow.Substring(8))
        End Sub

        ''' <summary>The text of message (n1, n2) in mstrMsg_1; False when there is none.</summary>
        Public Function FncGET_MSG(ByVal n1 As Integer, ByVal n2 As Integer) As Boolean
            ' Nothing means no row matched. mstrMsg_1 is then cleared, so stale text from an
            ' earlier call is not shown.
            Dim objMsg As Object = pfcScalar("SELECT MSG FROM MSGMF WHERE NO1 = :NO1 AND NO2 = :NO2", "NO1", n1, "NO2", n2)
            If objMsg Is Nothing Then
                mstrMsg_1 = ""
                Return False
            End If
            mstrMsg_1 = CStr(objMsg)
            Return True
        End Function

        ''' <summary>Appends a line with date, time and terminal to the log file of the settings.</summary>
        Public Sub psbログ出力(ByVal strText As String)
            ' Each line is comma-separated: date, time, terminal, then the text. Commas inside
            ' strText become extra fields.
            Dim strLine As String = Format(Now, "yyyy/MM/dd,HH:mm:ss") & "," & Xml初期設定.Xml端末 & "," & strText
            ' The path joins mstrPATH, a backslash, XmlLOG_PATH and XmlLOG directly, so
            ' XmlLOG_PATH must end with its own separator. True appends rather than overwrites.
            Using objWriter As New StreamWriter(mstrPATH & "\" & Xml初期設定.XmlLOG_PATH & Xml初期設定.XmlLOG, True, Shift_JIS)
                objWriter.WriteLine(strLine)
            End Using
        End Sub

        Public Sub pfcGetIdotzSEQ_999()
            ' Each call takes a new value from the sequence, so a value read here is not handed
            ' out again by later calls.
            mintIdotzSEQ_999 = pfcScalar("SELECT NEXTVAL('IDOTZ_SEQ_999')")
        End Sub

        Public Sub pfcGetIdotzSEQ_888()
            mintIdotzSEQ_888 = pfcScalar("SELECT NEXTVAL('IDOTZ_SEQ_888')")
        End Sub

        Public Sub pfcGetSirtzSEQ_999()
            mintSirtzSEQ_999 = pfcScalar("SELECT NEXTVAL('SIRTZ_SEQ_999')")
        End Sub

        Public Sub pfcGetSirtzSEQ_888()
            mintSirtzSEQ_888 = pfcScalar("SELECT NEXTVAL('SIRTZ_SEQ_888')")
        End Sub

        ''' <summary>The first value of a query; parameters come as name, value pairs.</summary>
        Private Function pfcScalar(ByVal strSQL As String, ByVal ParamArray objParam() As Object) As Object
            ' Runs outside any transaction (Nothing).
            Dim dtb As DataTable = FncSQL_Table(mcnnMate, Nothing, strSQL, objParam)
            ' Returns Nothing when the query gives no row; otherwise returns the first column of
            ' the first row.
            Return If(dtb.Rows.Count = 0, Nothing, dtb.Rows(0)(0))
        End Function

    End Class

End Namespace
