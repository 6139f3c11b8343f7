' Loads the screen-layout definition for this form from a Shift_JIS XML file and turns its
' comma-separated rows into the shared gudt項目Data, checkbox, radio, report-header and command
' definition arrays. subXml_画面定義_Read picks the file path, deserializes the file into mXml画面定義
' with the form's XmlSerializer, and then calls subXml_to_項目Data. When no file exists,
' subXML_NoFile first writes a built-in default layout to that path, and the same conversion runs
' on those defaults. mstrCommand must be filled before the read, because the conversion splits it
' last.
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization
Imports System.IO

Partial Public Class mFrmF7045HT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Full path of the layout file actually used. subXml_画面定義_Read sets it, and subXML_NoFile
    ''' reuses it as the place to write the defaults, so the path choice must run first.
    ''' </summary>
    Private mstrXml画面定義_File As String
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '　　Xmlデータ形式
    ''2016/06/09 オリジナルXML設定用構造体
    ''--------------------------------------------------
    Structure XmlData
        ''' <summary>
        ''' Each field carries one definition row as a single comma-separated string. XmlSerializer
        ''' stores each public field as an element of the same name, and a field whose element is
        ''' absent from the file stays Nothing after deserialization.
        ''' </summary>
        Public Xml名称 As String
        Public Xmlタイトル As String
        Public Xml店舗 As String
        Public Xml年月 As String
        Public Xml日付 As String
        Public Xml大分類 As String
        Public Xml分類 As String
        Public Xml部門 As String
        Public Xml仕入先 As String
        Public Xmlメーカー As String
        Public Xml商品 As String
        Public Xml得意先 As String
        Public Xml担当者 As String
        Public Xmlクラス As String
        Public Xml委託 As String
        Public Xmlレポート As String
        Public Xmlレジ As String
        Public Xml品番 As String
        Public Xmlカラー As String
        Public Xmlサイズ As String
        Public Xml季節 As String
        Public Xml年月日 As String
        Public Xml年月日２ As String
        Public Xml年月日３ As String
        Public Xml年月日４ As String
        Public Xml年月日５ As String
        Public Xml店舗１ As String
        Public Xmlテンダー As String
        Public Xmlチェック1 As String
        Public Xmlチェック2 As String
        Public Xmlラジオ1 As String
        Public Xmlラジオ2 As String
        Public Xmlラジオ3 As String
        ''' <summary>
        ''' The four report-header rows hold column captions rather than control positions. They go
        ''' to sub帳票ヘッダー項目定義変換処理 with slots 1 to 4.
        ''' </summary>
        Public Xml帳票ヘッダーA As String
        Public Xml帳票ヘッダーB As String
        Public Xml帳票ヘッダーC As String
        Public Xml帳票ヘッダーD As String
        ''' <summary>
        ''' Printer name copied to gstrPrinterNm. The default is an empty string, and the Shown
        ''' handler puts it into the header panel only when it is non-blank.
        ''' </summary>
        Public Xmlプリンター As String
    End Structure

    ''' <summary>
    ''' Raw command-line text. The Load handler sets it before the layout is read, and it is split
    ''' on commas at the end of subXml_to_項目Data.
    ''' </summary>
    Private mstrCommand As String

    ''' <summary>
    ''' Chooses the layout file, fills mXml画面定義 from it or from the defaults, then converts the
    ''' rows. Example: with gintSYS_TYPE = 1 and no file in either folder, the path falls back to
    ''' the application folder, so the defaults are written there and not under the system
    ''' directory.
    ''' </summary>
    Private Sub subXml_画面定義_Read()
        Dim objStreamReader As StreamReader

        With gobjCommDB

            ' Type 1 tries the copy under mstrSYSTEM_DIR first and falls back to the
            ' application-folder path when that file is missing. Any other type uses only the
            ' application folder.
            If .gintSYS_TYPE = 1 Then
                mstrXml画面定義_File = .mstrSYSTEM_DIR & mstr画面定義_File

                If File.Exists(mstrXml画面定義_File) = False Then
                    mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File

                End If
            Else
                mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File

            End If
        End With

        If File.Exists(mstrXml画面定義_File) = True Then
            ' Reading and writing both use Shift_JIS, so the Japanese captions in the rows survive
            ' the round trip.
            objStreamReader = New StreamReader(mstrXml画面定義_File, Shift_JIS)
            Try
                '高速化
                mXml画面定義 = CType(serializer.Deserialize(objStreamReader), XmlData)
                ' The reader is closed before conversion, so the file is released while the rest
                ' of the load runs.
                objStreamReader.Close()

                subXml_to_項目Data()

            Catch
                ' This is reached when Deserialize fails, and also when converting a malformed row
                ' throws, for example CInt on a non-numeric field. The reader is closed here too,
                ' because the Close inside Try may not have run.
                With gobjCommDB
                    If .FncGET_MSG(90, 90) = True Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                objStreamReader.Close()
                ' Closing from inside Load starts the form's shutdown path, so the load must not
                ' go on using the shared objects after this returns.
                Me.Close()
            End Try
        Else
            ' No file exists at the chosen path, so the defaults are written there first and the
            ' next start finds a file to read.
            subXML_NoFile()

            ' Converts the in-memory defaults; the file just written is not read back.
            subXml_to_項目Data()
        End If

    End Sub
    ''' <summary>
    ''' Fills each row of mXml画面定義 with a built-in default and serializes the whole structure to
    ''' mstrXml画面定義_File. Field rows follow the column order named in Xml名称: a leading marker, a
    ''' label, then Flag, Key, position, index, tab and range columns, a note, and memo text.
    ''' Numeric columns are zero-padded text.
    ''' </summary>
    Private Sub subXML_NoFile()

        Dim objStreamWriter As StreamWriter

        ' Header row naming the columns of the field rows. subXml_to_項目Data never converts it.
        mXml画面定義.Xml名称 = "Dummy,Name           ,Flag,Key,PosX,PosY,Inde,Tabs,Home,Order,Note,NoteContents          ,ToTxtFlag,InitFrom,     InitTo       ,NnsMaxByte,CopyFlag,Memo1                                                      ,Meno2             ,"
        ' Title row, converted into slot 0. The Shown handler builds the window title from slot
        ' 0's mstrMemo1.
        mXml画面定義.Xmlタイトル = "Dummy,           ,0001,000,0000,0000,0000,0000,0999,00000,0000,                      ,000000000,0000000000000,0000000000000,0000000000,00000000,格下格上適用処理                                        ,                  ,"
        mXml画面定義.Xml店舗 = "Dummy,店舗*:         ,0001,003,0220,0210,0003,0001,0003,00000,0000,店舗                  ,000000001,0000000000000,0000000099999,0000000005,00000001,店舗を設定してください。　０－９９９９９                   ,                  ,"
        mXml画面定義.Xml年月 = "Dummy,基準年月*:     ,0000,000,0220,0160,0000,0000,0900,00000,0002,年月                  ,000000001,0000000000000,0000000999999,0000000008,00000000,年月を設定してください。                                   ,                  ,"
        mXml画面定義.Xml日付 = "Dummy,適用日付*:     ,0001,001,0220,0110,0001,0001,0900,00000,0002,日付                  ,000000000,0000000000000,0000088888888,0000000010,00000000,適用対象日付を設定してください。                                   ,                  ,"
        mXml画面定義.Xml大分類 = "Dummy,大分類*:     ,0000,004,0220,0215,0000,0000,0007,00000,0000,大分類                ,000000001,0000000000000,0000000009999,0000000004,00000001,大分類を設定してください。　０－９９９９                   ,                  ,"
        mXml画面定義.Xml分類 = "Dummy,分類*:         ,0000,005,0220,0200,0000,0000,0006,00000,0000,分類                  ,000000001,0000000000000,0000000009999,0000000004,00000001,分類を設定してください。　０－９９９９                     ,                  ,"
        mXml画面定義.Xml部門 = "Dummy,部門*:      　 ,0000,006,0220,0250,0000,0000,0005,00000,0000,部門                  ,000000001,0000000000000,0000000009999,0000000004,00000001,部門を設定してください。　０－９９９９                     ,                  ,"
        mXml画面定義.Xml仕入先 = "Dummy,仕入先*:     ,0000,007,0220,0210,0000,0000,0008,00000,0000,仕入先                ,000000001,0000000000000,0000000999999,0000000006,00000001,仕入先を設定してください。　０－９９９９９９               ,                  ,"
        mXml画面定義.Xmlメーカー = "Dummy,メーカー*: ,0000,008,0220,0350,0000,0000,0009,00000,0000,メーカー              ,000000001,0000000000000,0000999999999,0000000009,00000001,メーカーを設定してください。　０－９９９９９９９９９       ,                  ,"
        mXml画面定義.Xml商品 = "Dummy,商品*:         ,0000,010,0220,0415,0000,0000,0101,00000,0000,商品　　              ,000000001,0000000000000,9999999999999,0000000013,00000001,商品を設定してください。　０－９９９９９９９９９           ,                  ,"
        mXml画面定義.Xml得意先 = "Dummy,顧客*:       ,0000,012,0220,0210,0000,0000,0022,00000,0000,得意先　              ,000000001,0000000000001,9999999999999,0000000005,00000001,得意先を設定してください。　０－９９９９９９９９９         ,                  ,"
        mXml画面定義.Xml担当者 = "Dummy,担当者*:   　,0000,011,0220,0310,0000,0000,0014,00000,0000,担当者　　            ,000000001,0000000000000,9999999999999,0000000013,00000001,担当者を設定してください。　０－９９９９９９９９９         ,                  ,"
        mXml画面定義.Xmlクラス = "Dummy,クラス*:   　,0000,009,0220,0498,0000,0000,0023,00000,0000,クラス　　            ,000000001,0000000000000,0000000009999,0000000004,00000001,クラスを設定してください。　０－９９９９                   ,                  ,"
        mXml画面定義.Xml委託 = "Dummy,取引区分 :     ,0000,019,0220,0260,0000,0000,0999,00000,0001,1:商品移動 3:部門振替 ,000000001,0000000000001,0000000000003,0000000001,00000000,取引区分を設定してください　０－９９。　             　　　,                  ,"
        ' This is the one default row whose marker column reads tUse instead of Dummy. Its note
        ' column lists the allowed codes.
        mXml画面定義.Xmlレポート = "tUse,店舗ｸﾞﾙｰﾌﾟ :,0001,014,0220,0160,0002,0001,0000,00001,0001,0=個店 1=ﾌﾞﾗﾝﾄﾞA 2=ﾌﾞﾗﾝﾄﾞB 3=ﾌﾞﾗﾝﾄﾞC 4=全店 9=すべて,000000000,0000000000009,0000000000000,0000000001,00000001,店舗グループを設定してください。　０－４ 　　    ,                  ,"
        mXml画面定義.Xmlレジ = "Dummy,レジ番号 :     ,0000,020,0220,0430,0000,0000,0999,00000,0000,レジ番号　            ,000000001,0000000000000,0000000009999,0000000004,00000001,レジ番号を設定してください。　０－９９９９  　　      　　 ,                  ,"
        ' The range columns here hold a blank and a run of z characters instead of digits.
        mXml画面定義.Xml品番 = "Dummy,品番*: 　　　　,0000,021,0220,0260,0000,0000,0030,00000,0000,品番番号　            ,000000001, ,zzzzzzzzzzzzzzz,0000000015,00000000,品番を設定してください。　　　　　　　　　　　　     　　  ,                  ,"
        mXml画面定義.Xmlカラー = "Dummy,会社*:   　　,0000,021,0220,0220,0000,0000,1391,00000,0000,会社　　　            ,000000001,0000000000000,0000000009999,0000000003,00000001,会社番号を設定してください。　　　　　　　　　　　　     ,                  ,"
        mXml画面定義.Xmlサイズ = "Dummy,船名*:   　　,0000,021,0220,0270,0000,0000,1392,00000,0000,船名　                ,000000001,0000000000000,0000000009999,0000000003,00000001,船名番号を設定してください。　　　　　　　　　　　　     ,                  ,"
        mXml画面定義.Xml季節 = "Dummy,部署*:     　　,0000,021,0220,0320,0000,0000,1393,00000,0000,部署　　              ,000000001,0000000000000,0000000009999,0000000001,00000001,部署番号を設定してください。　　　　　　　　　　　　   ,                  ,"
        mXml画面定義.Xml年月日 = "Dummy,  伝票日付*: ,0000,001,0220,0410,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000010,00000000,伝票日付を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日２ = "Dummy,売上期間*: ,0000,001,0220,0265,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,売上対象期間を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日３ = "Dummy,年月日３*: ,0000,001,0220,0486,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日４ = "Dummy,年月日４*: ,0000,001,0220,0536,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日５ = "Dummy,年月日５*: ,0000,001,0220,0536,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
        mXml画面定義.Xml店舗１ = "Dummy,移動先店舗*: ,0000,003,0220,0210,0003,0000,0003,00001,0000,店舗                  ,000000001,0000000000000,0000000099999,0000000005,00000001,移動先店舗を設定してください。　０－９９９９９                   ,                  ,"
        mXml画面定義.Xmlテンダー = "Dummy,テンダー*: ,0000,003,0220,0450,0000,0000,1307,00001,0000,テンダー              ,000000001,0000000000000,0000000000999,0000000003,00000000,テンダーを設定してください。　０－９９９                   ,                  ,"
        ' Checkbox rows use their own layout: marker, flag, group caption, group X, Y, width and
        ' height, then eight groups of enable flag, X, Y and caption. The trailing comma leaves an
        ' empty last element that is never read.
        mXml画面定義.Xmlチェック1 = "Dummy,0,区分選択  　,220,500,590,062,1,100,024,取置中　,1,250,024,引渡済み,1,400,024,取消済み,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6            ,0,588,014,box7,0,588,014,box8,"
        mXml画面定義.Xmlチェック2 = "Dummy,0,０を印字する,220,500,590,062,1,152,024,数量０を印字する,0,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,0,588,014,box7,0,588,014,box8,"
        ' Radio rows follow the same layout as the checkbox rows. The leading full-width space
        ' only affects element 0, which the conversion ignores.
        mXml画面定義.Xmlラジオ1 = "　Dummy,0,商品明細印字,220,410,590,050,1,175,017,する　  ,1,350,017,しない  ,0,040,080,仕入数  ,0,040,105,仕入額  ,0,040,130,在庫数　,0,040,155,在庫額　        ,0,040,180,粗利益率,0,040,205,粗利益額,"
        mXml画面定義.Xmlラジオ2 = "　Dummy,0,横軸項目    ,820,360,180,250,1,040,030,売上数  ,1,040,055,売上額  ,1,040,080,仕入数  ,1,040,105,仕入額  ,1,040,130,在庫数　,1,040,155,在庫額　        ,1,040,180,粗利益率,1,040,205,粗利益額,"
        mXml画面定義.Xmlラジオ3 = "　Dummy,0,店舗改頁    ,220,470,590,050,1,175,017,する　  ,1,350,017,しない  ,0,040,120,月　次  ,0,040,160,４半期  ,0,040,200,年　次  ,0,040,240,期間指定        ,0,588,014,box7,0,588,014,box8,"
        ' Report-header rows are caption lists padded with empty elements. Element 0 holds a tag
        ' such as 帳表, CSV or Dummy.
        mXml画面定義.Xml帳票ヘッダーA = "帳表 ,番号,名称,開始日,終了日,品番,品番名称,ﾒｰｶｰ,ﾒｰｶｰ名称,売価(込),割引率,商品,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーB = "CSV  ,店舗,店舗名称 ,番号,名称,開始日,終了日,品番,品番名称,ﾒｰｶｰ,ﾒｰｶｰ名称,売価(込),割引率,商品,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーC = "Dummy,合計数量,合計金額,入金１,金額１,入金２,金額２,入金３,金額３,入金４,金額４,入金５,金額５,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーD = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xmlプリンター = ""

        ' False creates or overwrites the file. The folder in the path must already exist.
        objStreamWriter = New StreamWriter(mstrXml画面定義_File, False, Shift_JIS)

        '高速化
        serializer.Serialize(objStreamWriter, mXml画面定義)

        objStreamWriter.Close()
    End Sub

    ''' <summary>
    ''' Splits each row on commas and hands the pieces to a converter for a fixed slot. The title
    ''' and the field rows through Xml年月日４ go to gudt項目Data slots 0 to 23 in declaration order, and
    ''' 店舗１ goes to slot 27. After those come checkbox slots 1 and 2, radio slots 1 to 3, report
    ''' headers 1 to 4, the printer name, and last the command line. The target arrays must already
    ''' reach these indexes.
    ''' </summary>
    Private Sub subXml_to_項目Data()

        Dim strData() As String

        gudt項目Data(0).mintHome = 14      'ＨＯＭＥボタンの位置とし

        '↓↓2016.01.19 CHANGE START↓↓↓↓
        strData = Split(mXml画面定義.Xmlタイトル, ",")
        ' Slot 0 receives the title row. Later code reads the window heading from this slot.
        sub各項目定義変換処理(strData, 0)

        strData = Split(mXml画面定義.Xml店舗, ",")
        sub各項目定義変換処理(strData, 1)

        strData = Split(mXml画面定義.Xml年月, ",")
        sub各項目定義変換処理(strData, 2)

        strData = Split(mXml画面定義.Xml日付, ",")
        sub各項目定義変換処理(strData, 3)

        strData = Split(mXml画面定義.Xml大分類, ",")
        sub各項目定義変換処理(strData, 4)

        strData = Split(mXml画面定義.Xml分類, ",")
        sub各項目定義変換処理(strData, 5)

        strData = Split(mXml画面定義.Xml部門, ",")
        sub各項目定義変換処理(strData, 6)

        strData = Split(mXml画面定義.Xml仕入先, ",")
        sub各項目定義変換処理(strData, 7)

        strData = Split(mXml画面定義.Xmlメーカー, ",")
        sub各項目定義変換処理(strData, 8)

        strData = Split(mXml画面定義.Xml商品, ",")
        sub各項目定義変換処理(strData, 9)

        strData = Split(mXml画面定義.Xml得意先, ",")
        sub各項目定義変換処理(strData, 10)

        strData = Split(mXml画面定義.Xml担当者, ",")
        sub各項目定義変換処理(strData, 11)

        strData = Split(mXml画面定義.Xmlクラス, ",")
        sub各項目定義変換処理(strData, 12)

        strData = Split(mXml画面定義.Xml委託, ",")
        sub各項目定義変換処理(strData, 13)

        strData = Split(mXml画面定義.Xmlレポート, ",")
        sub各項目定義変換処理(strData, 14)

        strData = Split(mXml画面定義.Xmlレジ, ",")
        sub各項目定義変換処理(strData, 15)

        strData = Split(mXml画面定義.Xml品番, ",")
        sub各項目定義変換処理(strData, 16)

        strData = Split(mXml画面定義.Xmlカラー, ",")
        sub各項目定義変換処理(strData, 17)

        strData = Split(mXml画面定義.Xmlサイズ, ",")
        sub各項目定義変換処理(strData, 18)

        strData = Split(mXml画面定義.Xml季節, ",")
        sub各項目定義変換処理(strData, 19)

        strData = Split(mXml画面定義.Xml年月日, ",")
        sub各項目定義変換処理(strData, 20)

        strData = Split(mXml画面定義.Xml年月日２, ",")
        sub各項目定義変換処理(strData, 21)

        strData = Split(mXml画面定義.Xml年月日３, ",")
        sub各項目定義変換処理(strData, 22)

        strData = Split(mXml画面定義.Xml年月日４, ",")
        sub各項目定義変換処理(strData, 23)

        ' Comparing a String with Nothing by = is also true for an empty string. So a row that is
        ' absent from the file or left blank is skipped, rather than split into a single empty
        ' element.
        If mXml画面定義.Xml年月日５ = Nothing Then
            '処理なし
        Else
            strData = Split(mXml画面定義.Xml年月日５, ",")
            sub各項目定義変換処理(strData, 23)
        End If

        If mXml画面定義.Xml店舗１ = Nothing Then
            '処理なし
        Else
            strData = Split(mXml画面定義.Xml店舗１, ",")
            sub各項目定義変換処理(strData, 27)
        End If

        If mXml画面定義.Xmlテンダー = Nothing Then
            '処理なし
        Else
            strData = Split(mXml画面定義.Xmlテンダー, ",")
            sub各項目定義変換処理(strData, 23) '一時的に年月日5の枠を利用
        End If
        '↑↑2016.01.19 CHANGE E.N.D↑↑↑
        strData = Split(mXml画面定義.Xmlチェック1, ",")
        ' Checkbox and radio slots start at 1; slot 0 of those arrays is not filled here.
        subチェックボックス定義変換処理(strData, 1)

        strData = Split(mXml画面定義.Xmlチェック2, ",")
        subチェックボックス定義変換処理(strData, 2)

        strData = Split(mXml画面定義.Xmlラジオ1, ",")
        subラジオボックス定義変換処理(strData, 1)

        strData = Split(mXml画面定義.Xmlラジオ2, ",")
        subラジオボックス定義変換処理(strData, 2)

        strData = Split(mXml画面定義.Xmlラジオ3, ",")
        subラジオボックス定義変換処理(strData, 3)

        '帳票ヘッダー項目
        strData = Split(mXml画面定義.Xml帳票ヘッダーA, ",")
        sub帳票ヘッダー項目定義変換処理(strData, 1)

        strData = Split(mXml画面定義.Xml帳票ヘッダーB, ",")
        sub帳票ヘッダー項目定義変換処理(strData, 2)

        strData = Split(mXml画面定義.Xml帳票ヘッダーC, ",")
        sub帳票ヘッダー項目定義変換処理(strData, 3)

        strData = Split(mXml画面定義.Xml帳票ヘッダーD, ",")
        sub帳票ヘッダー項目定義変換処理(strData, 4)

        ' The printer row is copied as it stands, empty string included.
        gstrPrinterNm = mXml画面定義.Xmlプリンター


        'Ｃｏｍｍａｎｄ別項目
        strData = Split(mstrCommand, ",")
        ' Command() returns an empty string when no arguments were given, and Split then yields
        ' one empty element. So the converter receives input in that case as well.
        subＣｏｍｍａｎｄ項目定義変換処理(strData)

    End Sub

    ''' <summary>
    ''' Maps one split checkbox row onto gudtチェックボックス項目Data(intI) by fixed position. Elements 1 to 6
    ''' describe the group box, and box n takes four elements starting at 7 + 4 × (n − 1): enable
    ''' flag, X, Y and caption. A row with fewer than 39 elements raises IndexOutOfRangeException,
    ''' and non-numeric text raises InvalidCastException.
    ''' </summary>
    Private Sub subチェックボックス定義変換処理(strData() As String, intI As Integer)

        With gudtチェックボックス項目Data(intI)
            .mintFlag = CInt(strData(1))
            .mstrGbxNm = strData(2)
            .mintLocationX = CInt(strData(3))
            .mintLocationY = CInt(strData(4))
            .mintSizeWidth = CInt(strData(5))
            .mintSizeHeight = CInt(strData(6))
            ' CBool on text accepts numeric strings, so "1" gives True and "0" gives False. For
            ' example, the default 区分選択 row enables boxes 1 to 3 and disables boxes 4 to 8.
            .mblnchkNm1Flag = CBool(strData(7))
            .mintchkNm1_X = CInt(strData(8))
            .mintchkNm1_Y = CInt(strData(9))
            ' Trim removes the padding, including the full-width space, so 取置中 followed by a
            ' full-width space is stored as 取置中. The group caption in element 2 is stored
            ' untrimmed.
            .mstrchkNm1 = strData(10).Trim
            .mblnchkNm2Flag = CBool(strData(11))
            .mintchkNm2_X = CInt(strData(12))
            .mintchkNm2_Y = CInt(strData(13))
            .mstrchkNm2 = strData(14).Trim
            .mblnchkNm3Flag = CBool(strData(15))
            .mintchkNm3_X = CInt(strData(16))
            .mintchkNm3_Y = CInt(strData(17))
            .mstrchkNm3 = strData(18).Trim
            .mblnchkNm4Flag = CBool(strData(19))
            .mintchkNm4_X = CInt(strData(20))
            .mintchkNm4_Y = CInt(strData(21))
            .mstrchkNm4 = strData(22).Trim
            .mblnchkNm5Flag = CBool(strData(23))
            .mintchkNm5_X = CInt(strData(24))
            .mintchkNm5_Y = CInt(strData(25))
            .mstrchkNm5 = strData(26).Trim
            .mblnchkNm6Flag = CBool(strData(27))
            .mintchkNm6_X = CInt(strData(28))
            .mintchkNm6_Y = CInt(strData(29))
            .mstrchkNm6 = strData(30).Trim
            .mblnchkNm7Flag = CBool(strData(31))
            .mintchkNm7_X = CInt(strData(32))
            .mintchkNm7_Y = CInt(strData(33))
            .mstrchkNm7 = strData(34).Trim
            .mblnchkNm8Flag = CBool(strData(35))
            .mintchkNm8_X = CInt(strData(36))
            .mintchkNm8_Y = CInt(strData(37))
            .mstrchkNm8 = strData(38).Trim
        End With

    End Sub

    ''' <summary>
    ''' Uses the same fixed positions as subチェックボックス定義変換処理 but writes to gudtラジオボックス項目Data(intI).
    ''' For the default Xmlラジオ1 row, boxes 1 and 2 are enabled at (175, 17) and (350, 17) with
    ''' captions する and しない, and boxes 3 to 8 carry flag 0.
    ''' </summary>
    Private Sub subラジオボックス定義変換処理(strData() As String, intI As Integer)

        With gudtラジオボックス項目Data(intI)
            .mintFlag = CInt(strData(1))
            .mstrGbxNm = strData(2)
            .mintLocationX = CInt(strData(3))
            .mintLocationY = CInt(strData(4))
            .mintSizeWidth = CInt(strData(5))
            .mintSizeHeight = CInt(strData(6))
            .mblnchkNm1Flag = CBool(strData(7))
            .mintchkNm1_X = CInt(strData(8))
            .mintchkNm1_Y = CInt(strData(9))
            .mstrchkNm1 = strData(10).Trim
            .mblnchkNm2Flag = CBool(strData(11))
            .mintchkNm2_X = CInt(strData(12))
            .mintchkNm2_Y = CInt(strData(13))
            .mstrchkNm2 = strData(14).Trim
            .mblnchkNm3Flag = CBool(strData(15))
            .mintchkNm3_X = CInt(strData(16))
            .mintchkNm3_Y = CInt(strData(17))
            .mstrchkNm3 = strData(18).Trim
            .mblnchkNm4Flag = CBool(strData(19))
            .mintchkNm4_X = CInt(strData(20))
            .mintchkNm4_Y = CInt(strData(21))
            .mstrchkNm4 = strData(22).Trim
            .mblnchkNm5Flag = CBool(strData(23))
            .mintchkNm5_X = CInt(strData(24))
            .mintchkNm5_Y = CInt(strData(25))
            .mstrchkNm5 = strData(26).Trim
            .mblnchkNm6Flag = CBool(strData(27))
            .mintchkNm6_X = CInt(strData(28))
            .mintchkNm6_Y = CInt(strData(29))
            .mstrchkNm6 = strData(30).Trim
            .mblnchkNm7Flag = CBool(strData(31))
            .mintchkNm7_X = CInt(strData(32))
            .mintchkNm7_Y = CInt(strData(33))
            .mstrchkNm7 = strData(34).Trim
            .mblnchkNm8Flag = CBool(strData(35))
            .mintchkNm8_X = CInt(strData(36))
            .mintchkNm8_Y = CInt(strData(37))
            .mstrchkNm8 = strData(38).Trim
        End With

    End Sub

End Class
