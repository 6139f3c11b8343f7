''' <summary>Start and end of the program, settings, database open, and the tax rounding rule.</summary>
Public Class CommonTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts from a reloaded schema, the
    ''' shipped settings file, no log or layout file and an empty message list.
    ''' </summary>
    Public Sub New()
        ResetAll()
    End Sub

    <Fact>
    Public Sub StartAndEndAreLoggedAndTheOperatorIsWrittenBack()
        ' The dialog is captured inside the callback so that its disposal can be checked after
        ' Application.Run has returned.
        Dim dlg As Form = Nothing
        RunProgram(Sub()
                       dlg = gFrmプリント範囲
                       ' The operator is written back padded to five digits, so 42 appears as
                       ' 00042 in the settings file.
                       gFrmプリント範囲.glngIni担当者 = 42
                       PressKey(1)
                   End Sub)

        Dim strLog As String = LogText()
        Assert.Contains(",1,起動", strLog)
        Assert.Contains(",1,終了", strLog)
        Dim strIni As String = File.ReadAllText(Path.Combine(AppDir, "INI", "初期設定.xml"), Text.Encoding.GetEncoding("Shift_JIS"))
        Assert.Contains("<Xml担当者>00042</Xml担当者>", strIni)
        Assert.Equal("H7045NS", gstrPGMID)
        Assert.Equal("本部", gstrName)
        ' The range dialog is released as the program lets it go, so no finalizer touches it at exit.
        Assert.True(dlg.IsDisposed)
    End Sub

    <Fact>
    Public Sub AMissingSettingsFileOrAnUnreachableDatabaseStopsTheStart()
        ' A folder that does not exist has no settings file, so the start returns False.
        Dim objCommDB As New clsCommDB.mclsCommDB With {.mstrPATH = Path.Combine(AppDir, "nowhere")}
        Assert.False(objCommDB.pfc共通開始(0))

        objCommDB.mstrPATH = AppDir
        ' With argument 1 the start is logged as an automatic run.
        Assert.True(objCommDB.pfc共通開始(1))
        Assert.Contains("起動(自動実行)", LogText())
        ' Nothing listens on port 1, so the open fails and returns False.
        objCommDB.Xml初期設定.Xmlオラクル = "Host=localhost;Port=1;Database=h7045ns;Username=h7045ns;Password=h7045ns"
        Assert.False(objCommDB.pfcDBOpen())
    End Sub

    <Fact>
    Public Sub TaxIsCutRoundedHalfUpOrRoundedUpAsTheSystemMasterSays()
        ' At 8%, 333 gives 359.64: type 0 cuts it to 359, type 1 rounds it to 360 and type 2
        ' rounds it up to 360.
        Dim objTax As New clsTAX.mclsTAX With {.mdecTAXOutData = 333, .mintTAX = 8}
        Dim lstIn As New List(Of Decimal)
        For intType As Integer = 0 To 2
            objTax.mintInType = intType
            objTax.subTAXIN()
            lstIn.Add(objTax.mdecTAXInData)
        Next
        Assert.Equal({359D, 360D, 360D}, lstIn)
        ' 331 gives 357.48, which type 1 rounds down to 357, so type 1 rounds half up and does not
        ' round up.
        objTax.mdecTAXOutData = 331
        objTax.mintInType = 1
        objTax.subTAXIN()
        Assert.Equal(357D, objTax.mdecTAXInData)
    End Sub

End Class
