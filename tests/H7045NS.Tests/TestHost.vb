Imports System.Reflection
Imports Oracle.DataAccess.Client

''' <summary>
''' Runs the program in this process as Sub Main does, against a freshly loaded schema, answering
''' its message boxes and recording their texts.
''' </summary>
Public Module TestHost

    Public ReadOnly AppDir As String = Application.StartupPath
    Public ReadOnly RepoDir As String = Path.GetFullPath(Path.Combine(AppDir, "..", "..", "..", "..", ".."))
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>The button pressed on a Yes/No message box.</summary>
    Public Answer As DialogResult = DialogResult.Yes
    Public ReadOnly Today As Integer = CInt(Format(Now, "yyyyMMdd"))

    ''' <summary>Loads the schema anew and puts back the shipped settings; removes log and layout files.</summary>
    Public Sub ResetAll()
        Sql("DROP SCHEMA public CASCADE; CREATE SCHEMA public;" & File.ReadAllText(Path.Combine(RepoDir, "src", "H7045NS.sql")))
        File.Copy(Path.Combine(RepoDir, "src", "INI", "初期設定.xml"), Path.Combine(AppDir, "INI", "初期設定.xml"), True)
        File.Delete(Path.Combine(AppDir, "INI", "H7045NS_格下格上適用.xml"))
        File.Delete(LogFile)
        Messages.Clear()
        Answer = DialogResult.Yes
    End Sub

    Public ReadOnly Property LogFile As String
        Get
            Return Path.Combine(AppDir, "H7045NS.log")
        End Get
    End Property

    Public Function LogText() As String
        Return If(File.Exists(LogFile), File.ReadAllText(LogFile, Text.Encoding.GetEncoding("Shift_JIS")), "")
    End Function

    ''' <summary>Runs SQL on the program's database and returns the rows; parameters as name, value pairs.</summary>
    Public Function Sql(ByVal strSQL As String, ByVal ParamArray objParam() As Object) As DataTable
        Dim dtb As New DataTable
        Using cnn As New OracleConnection("Host=localhost;Database=h7045ns;Username=h7045ns;Password=h7045ns")
            cnn.Open()
            Using cmd As New OracleCommand(strSQL, cnn)
                For i As Integer = 0 To objParam.Length - 2 Step 2
                    cmd.Parameters.Add(objParam(i), objParam(i + 1))
                Next
                Call New OracleDataAdapter(cmd).Fill(dtb)
            End Using
        End Using
        Return dtb
    End Function

    Public Function Count(ByVal strSQL As String, ByVal ParamArray objParam() As Object) As Integer
        Return CInt(Sql("SELECT COUNT(*) FROM " & strSQL, objParam).Rows(0)(0))
    End Function

    ''' <summary>Masters of company 1: flags of 999/188 (retail) and 999/189 (cost), rounding, tax and stores.</summary>
    Public Sub SeedMasters(ByVal intU_Dn As Integer, ByVal intU_Up As Integer, ByVal intD_Dn As Integer, ByVal intD_Up As Integer)
        Sql("INSERT INTO SYSTM VALUES (1, 1, 4, 99)")
        Sql("INSERT INTO SNAME (KAISYA, MAIN, SUB, VALUE1, VALUE2) VALUES (1, 999, 188, :A, :B), (1, 999, 189, :C, :D)",
            "A", intU_Dn, "B", intU_Up, "C", intD_Dn, "D", intD_Up)
        Sql("INSERT INTO TAXMF VALUES (1, 1, 20191001, 8, 10)")
        Sql("INSERT INTO TENPO VALUES (1, 0, '本部'), (1, 101, '渋谷店'), (1, 102, '池袋店'), (1, 201, '新宿店')")
    End Sub

    Public Sub SeedProduct(ByVal intTenpo As Integer, ByVal lngCd As Long, ByVal decUkin As Decimal, ByVal decDkin As Decimal, Optional ByVal intSiire As Integer = 10)
        Sql("INSERT INTO SYOHN (KAISYA, TENPO, CD, NAME, UKIN, UKINS, DKIN, DKINS, SIIRE, HINBAN) VALUES (1, :T, :C, 'シャツ', :U, :U * 1.1, :D, :D * 1.1, :S, 'H-1')",
            "T", intTenpo, "C", lngCd, "U", decUkin, "D", decDkin, "S", intSiire)
    End Sub

    ''' <summary>One record: group, store, KUBN (1 markdown, 5 markup), product, date, slip, line, old and new prices, quantity.</summary>
    Public Sub SeedRecord(ByVal intGrup As Integer, ByVal intTenpo As Integer, ByVal intKubn As Integer, ByVal lngJan As Long, ByVal intDate As Integer,
                          ByVal intDenp As Integer, ByVal intGyo As Integer, ByVal decUkinO As Decimal, ByVal decUkinN As Decimal,
                          ByVal decDkinO As Decimal, ByVal decDkinN As Decimal, Optional ByVal decKosu As Decimal = 5)
        Sql("INSERT INTO KAKUDOUP (KAISYA, GRUP, TENPO, KUBN, JAN, SDATE, DENP, GYO, UKIN_O, UKIN_N, UKINS_O, UKINS_N, DKIN_O, DKIN_N, DKINS_O, DKINS_N, MEMO, KOSU)" &
            " VALUES (1, :G, :T, :K, :J, :SD, :DP, :GY, :UO, :UN, :UO, :UN, :DO, :DN, :DO, :DN, '格下', :KOSU)",
            "G", intGrup, "T", intTenpo, "K", intKubn, "J", lngJan, "SD", intDate, "DP", intDenp, "GY", intGyo,
            "UO", decUkinO, "UN", decUkinN, "DO", decDkinO, "DN", decDkinN, "KOSU", decKosu)
    End Sub

    ''' <summary>Fresh program-wide objects, as a new process of the program has them.</summary>
    Private Sub NewGlobals()
        gobjCommDB = New clsCommDB.mclsCommDB
        gobjPassWord = New FrmPassWord.mFrmPassWord
        gobjSystm = New clsSYSTM.mclsSYSTM
        gobjSname = New clsSNAME.mclsSNAME
        gobjTaxMf = New clsTAXMF.mclsTAXMF
        gobjSyohn = New clsSYOHN.mclsSYOHN
        gobjSyohnPR = New clsSYOHNPR.mclsSYOHNPR
        gobjKakuDoUp = New clsKAKUDOUP.mclsKAKUDOUP
        gobjIDOT = New clsIDOT.mclsIDOT
        gobjSITZ = New clsSITZ.mclsSITZ
        gobjBumon = New clsBUMON.mclsBUMON
        gobjSiire = New clsSIIRE.mclsSIIRE
        gobjSSyohn = New clsSSYOHN.mclsSSYOHN
        gFrmMs_Get = New FrmMs_Get.mFrmMs_Get
        gFrmプリント範囲 = New Frmプリント範囲.mFrmプリント範囲
        gdtbMain = New DataTable
        gdtbKakuDoUp = New DataTable
        gblnAutoRun = False
        gintDate = 0
        mcnnMate = New OracleConnection
    End Sub

    ''' <summary>
    ''' Runs the program until it closes. onShown runs once the range dialog is up; with blnAuto
    ''' the form is started as a calling program starts the unattended run, with date and store range.
    ''' </summary>
    Public Sub RunProgram(Optional ByVal onShown As Action = Nothing, Optional ByVal blnAuto As Boolean = False, Optional ByVal intDate As Integer = 0,
                          Optional ByVal intTenpoS As Integer = 0, Optional ByVal intTenpoE As Integer = 99999)
        NewGlobals()
        Dim frmMain As New mFrmF7045HT
        ' The program reads its arguments in Load; those of this test runner are not the program's.
        AddHandler frmMain.Load, Sub() Array.Clear(gudtCommandData, 0, gudtCommandData.Length)
        If blnAuto Then
            frmMain.PblnAutoRun = True
            frmMain.PintRunDate = intDate
            frmMain.PintTenpo_S = intTenpoS
            frmMain.PintTenpo_E = intTenpoE
        End If
        If onShown IsNot Nothing Then
            AddHandler gFrmプリント範囲.Shown, Sub() gFrmプリント範囲.BeginInvoke(onShown)
        End If
        mdtmStop = Now.AddSeconds(90)
        Using tmr As New Timer With {.Interval = 100}
            AddHandler tmr.Tick, AddressOf AnswerMessageBoxes
            tmr.Start()
            Application.Run(frmMain)
        End Using
    End Sub

    Private mdtmStop As Date

    ''' <summary>Records and answers every message box that is open.</summary>
    Private Sub AnswerMessageBoxes(sender As Object, e As EventArgs)
        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Now > mdtmStop Then
                ' A run that hangs fails its test instead of the whole run.
                Messages.Add("TIMEOUT " & frm.Text)
                frm.Close()
                Continue For
            End If
            If frm.GetType().Name <> "MessageBoxForm" OrElse Not frm.Visible Then Continue For
            Dim fld As FieldInfo = frm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            Messages.Add(CStr(fld.GetValue(frm)))
            Dim blnYesNo As Boolean = frm.Controls.Cast(Of Control).Any(Function(c) c.Text.Contains("Yes"))
            frm.DialogResult = If(blnYesNo, Answer, DialogResult.OK)
        Next
    End Sub

    ''' <summary>Presses key n (1–12 F1–F12, 13–24 Shift+F1–F12) on a form, by default the range dialog.</summary>
    Public Sub PressKey(ByVal intKey As Integer, Optional ByVal frm As Form = Nothing)
        Dim keyF As Keys = Keys.F1 + (intKey - 1) Mod 12
        Dim keyData As Keys = If(intKey > 12, keyF Or Keys.Shift, keyF)
        frm = If(frm, gFrmプリント範囲)
        frm.GetType().GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, {New KeyEventArgs(keyData)})
    End Sub

End Module
