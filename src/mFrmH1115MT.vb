' Runs the customer point expiry job through the shared gFrmプリント範囲 dialog. On load it reads a
' Shift_JIS screen-definition XML, or writes a default one when none exists, and parses its
' comma-separated rows into gudt項目Data, the report-header array and gudtCommandData. Shown
' configures the dialog, opens it modally and reacts to its events. The expiry runs either on F12
' after confirmation or at once when the first command value is 1, 2 or 3. Inside one Oracle
' transaction it records the expiring balances in KMF_POINT_HIST, zeroes them in KMF and inserts a
' company total of the points that remain.
Imports System.Xml '2011.03.04 add
Imports System.Xml.Serialization
Imports System.Text

''' <summary>
''' Does its work through the dialog's event handlers. Load prepares the definitions, Shown holds
''' the dialog open modally, and FormClosed ends the session, so this form's lifetime covers one use
''' of the dialog.
''' </summary>
Public Class mFrmH1115MT
    ''' <summary>
    ''' Relative path of the definition file. subXml_画面定義_Read prefixes it with either the system
    ''' directory or gstrAPL_PATH, which is why it starts with a backslash.
    ''' </summary>
    Private mstr画面定義_File As String = "\INI\H1115MT_顧客ポイント失効処理.xml"
    ''' <summary>
    ''' Full path chosen at load. When the file is missing, subXML_NoFile writes the defaults to
    ''' this same path, so the next run reads them back instead of regenerating them.
    ''' </summary>
    Private mstrXml画面定義_File As String
    ''' <summary>
    ''' Both the reader and the writer of the definition file use this encoding, so the Japanese
    ''' labels are read back with the same encoding they were written in.
    ''' </summary>
    Dim Shift_JIS As Encoding = Encoding.GetEncoding("Shift_JIS")

    ''' <summary>
    ''' Definition rows as read from or written to the XML. Each member holds one comma-separated
    ''' row, and XmlSerializer maps the structure's public fields to elements.
    ''' </summary>
    Public mXml画面定義 As XmlData = New XmlData
    ''' <summary>
    ''' Created once per form and used for the single deserialize on load, or for the single
    ''' serialize when the defaults are written.
    ''' </summary>
    Dim serializer As XmlSerializer = New XmlSerializer(GetType(XmlData))
    Private mdecRec_Cnt As Decimal = 0
    Private mdecRec_Cnt_M As Decimal = 0
    Private mdecRec_Cnt_T As Decimal = 0

    '2012.05.22
    '以下、緊急対応
    Private mTxtBox As NnsTextBox.NnsTextBox    'テキストボックスコントロール
    Private mintTag As Integer
    ''' <summary>
    ''' Last field index passed to gFrmプリント範囲_Got, kept so that repeated notifications for the same
    ''' field are skipped.
    ''' </summary>
    Private mintBakGot_e As Integer
    Private mblnBumonFree_Get As Boolean = False
    Private mblnMakerFree_Get As Boolean = False
    Private mblnkisetFree_Get As Boolean = False    'ADD END 2014/10/02
    ''' <summary>
    ''' One command object reused by every FncSQL_write_Exec call. Its text, connection and
    ''' transaction are reassigned on each call, so two writes must never overlap.
    ''' </summary>
    Private mcmdMate As New Oracle.DataAccess.Client.OracleCommand
    Private drdMate As Oracle.DataAccess.Client.OracleDataReader
    ''' <summary>
    ''' Begun in Fncデータ設定実行 and attached to every write by FncSQL_write_Exec. FncSQL_write_Exec
    ''' rolls it back on the first statement that throws.
    ''' </summary>
    Private mtrnOracle As Oracle.DataAccess.Client.OracleTransaction    'SUB 2014/05/27
    Private mblnchkNm9Flag As Boolean   '[Add] 2015/04/30
    Private mintchkNm9_X As Integer     '[Add] 2015/04/30
    Private mintchkNm9_Y As Integer     '[Add] 2015/04/30
    Private mstrchkNm9 As String        '[Add] 2015/04/30
    Private mblnchkNm9_Chk As Boolean   '[Add] 2015/04/30

    ''' <summary>
    ''' Runs when this form closes. Shown triggers that after the modal dialog returns, and the Out
    ''' handler triggers it on F1. The operator, level and CSV path are copied into the shared init
    ''' settings first, because gobjCommDB is set to Nothing a few lines below and cannot be reached
    ''' after that.
    ''' </summary>
    Private Sub mFrmH1115MT_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' Zero-pads the operator number to five digits, so operator 42 is stored as 00042. The F1
        ' branch of the Out handler copies the dialog's operator into glngIni担当者 just before
        ' closing, so the latest value arrives here.
        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "00000")
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast

        gobjCommDB.psb共通終了()    'ADD 2013/08/19 Oravcle

        ' The connection is closed only when mblnDBOpen is set. The shared objects and the dialog
        ' reference are then cleared, and gFrmプリント範囲_Lost tests for that Nothing so it returns
        ' early afterwards.
        If mblnDBOpen Then
            gobjCommDB.mcnnMate.Close()
        End If
        gobjCommDB = Nothing
        gobjSyohn = Nothing
        gobjSNAME = Nothing
        gobjTAXMF = Nothing
        gobjBumon = Nothing

        gFrmプリント範囲 = Nothing
    End Sub

    ''' <summary>
    ''' Records the product version for CntHP and then loads the definitions. If parsing fails, the
    ''' read routine calls Me.Close inside Load. FormClosed then clears gFrmプリント範囲, and the guard at
    ''' the top of Shown tests exactly that.
    ''' </summary>
    Private Sub mFrmH1115MT_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        gstrVER = "Ver " & Me.ProductVersion

        subXml_画面定義_Read()
    End Sub

    Private Sub mFrmH1115MT_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        Dim cnt As Integer
        ' Mono raises Shown even after Load has closed the form (unreadable definition file).
        If gFrmプリント範囲 Is Nothing Then Exit Sub
        ' Wires the dialog's events to this form's handlers before anything else. Focus, check-box
        ' and function-key events raised during the setup below and during ShowDialog therefore
        ' reach this form.
        With gFrmプリント範囲
            AddHandler .Frmプリント範囲_ShownGo, AddressOf gFrmプリント範囲_ShownGo
            AddHandler .Frmプリント範囲_Disp_New_Go, AddressOf gFrmプリント範囲_Disp_New_Go
            AddHandler .Frmプリント範囲_Out, AddressOf gFrmプリント範囲_Out
            AddHandler .Frmプリント範囲_TxtIn, AddressOf gFrmプリント範囲_TxtIn
            AddHandler .Frmプリント範囲_Lost, AddressOf gFrmプリント範囲_Lost
            AddHandler .Frmプリント範囲_Got, AddressOf gFrmプリント範囲_Got
            AddHandler .Frmプリント範囲_Txtchg, AddressOf gFrmプリント範囲_TxtChg      '[Add] 2017/04/17
            AddHandler .Frmプリント範囲_Chk1Chg, AddressOf gFrmプリント範囲_Chk1Chg
            AddHandler .Frmプリント範囲_Chk2Chg, AddressOf gFrmプリント範囲_Chk2Chg
            AddHandler .Frmプリント範囲_Chk3Chg, AddressOf gFrmプリント範囲_Chk3Chg

            ' The dialog receives the same definition file name. The assignments that follow make
            ' the dialog's fields refer to the same array objects as the globals, and since arrays
            ' are reference types, entries changed on either side are visible to both.
            .mstr画面定義_File = mstr画面定義_File
            ReDim .gudtCommandData(gudtCommandData.Length)
            .gudtCommandData = gudtCommandData
            ReDim .gudt項目Data(gudt項目Data.Length)
            .gudt項目Data = gudt項目Data

            '2010.07.26 タイトルをスペース加工
            gHeaderTitle = gudt項目Data(0).mstrMemo1.TrimEnd()

            'NO007-------------------------------------------------------------------------------------------↓↓
            '英字
            .Text = gstrPGMID & Replace(Replace(gHeaderTitle, "　", ""), " ", "")
            'NO007-------------------------------------------------------------------------------------------↑↑
            With .CntHP
                ' CntHP slots: 0 holds the title, 1 the program id, 2 the version, and 3 to 8
                ' label/value pairs for store, terminal and operator. Slot 11 receives the printer
                ' name only when the definition supplies a non-blank one.
                .mcntHP_Init()
                .mcntHP_NAME(0) = gHeaderTitle
                .mcntHP_NAME(1) = gstrPGMID
                .mcntHP_NAME(2) = gstrVER
                .mcntHP_NAME(3) = "店舗番号:"
                .mcntHP_NAME(4) = Format(gintIni店舗, "####0")
                .mcntHP_NAME(5) = "端末番号:"
                .mcntHP_NAME(6) = Format(gintIni端末, "####0")
                .mcntHP_NAME(7) = "担当者:"
                .mcntHP_NAME(8) = Format(glngIni担当者, "####0")

                'NO023 S ----------------------------------------------------------------------------------------------------------
                If Len(mXml画面定義.Xmlプリンター.Trim) > 0 Then
                    .mcntHP_NAME(11) = mXml画面定義.Xmlプリンター
                End If
                'NO023 E-----------------------------------------------------------------------------------------------------------
                .mcntHP_Disp()
            End With

            ' Each CntFP index gets an enabled flag, a label, a button name and two colours.
            ' Indices 13 and 17 carry the labels "F1 " and "F5 " with a trailing space, so they
            ' are separate slots from indices 1 and 5.
            With .CntFP
                .mcntFP_Init()
                .mcntFPintF_FUNC(0) = True
                .mcntFPintF_FUNC(1) = True
                .mcntFPstrL_NAME(1) = "F1"
                .mcntFPstrB_NAME(1) = "終了"
                .mcntFPcolBColor(1) = Color.LightCoral
                .mcntFPcolFColor(1) = Color.Black
                .mcntFPintF_FUNC(3) = False
                .mcntFPstrL_NAME(3) = "F3"
                .mcntFPstrB_NAME(3) = "中止"
                .mcntFPcolBColor(3) = Color.LightPink
                .mcntFPcolFColor(3) = Color.Red
                .mcntFPintF_FUNC(12) = False
                .mcntFPstrL_NAME(12) = "F12"
                .mcntFPstrB_NAME(12) = "実行"
                .mcntFPcolBColor(12) = Color.White
                .mcntFPcolFColor(12) = Color.Black

                'NO028--------------------------------------------------------------------------------------↓↓
                .mcntFPintF_FUNC(13) = False
                .mcntFPstrL_NAME(13) = "F1 "
                .mcntFPstrB_NAME(13) = "担当者"
                .mcntFPcolBColor(13) = Color.LightGray
                .mcntFPcolFColor(13) = Color.Black
                'NO028--------------------------------------------------------------------------------------↑↑

                .mcntFPintF_FUNC(17) = False
                .mcntFPstrL_NAME(17) = "F5 "
                .mcntFPstrB_NAME(17) = "設定"
                .mcntFPcolBColor(17) = Color.LightGray
                .mcntFPcolFColor(17) = Color.Black

            End With

            ' Copies the enabled flags of slots 1 to 24 into the dialog's Fkey array. Until the
            ' overrides below, key 1 starts enabled and keys 3, 12, 13 and 17 start disabled.
            For cnt = 1 To 24
                .Fkey(cnt) = .CntFP.mcntFPintF_FUNC(cnt)
            Next
            .CntFP.cntsubFP_Disp(1)

            ' 2014.07.02
            '---------------------------------------------------------------------------------------------↓↓
            .mblnChk_Cancel = False
            '---------------------------------------------------------------------------------------------↑↑

            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")  'NO028
            ' The operator slot was first formatted with ####0 (42 shows as 42) and has just been
            ' redone with 00000 (42 shows as 00042). Redisplaying makes the padded form visible.
            .CntHP.mcntHP_Disp()

            ' Enables the five keys defined above, and subFkey_Function applies the Fkey array.
            ' Sub初期設定, called next, turns F12 off again, and the Disp_New_Go handler turns it back
            ' on.
            .Fkey(1) = True
            .Fkey(3) = True
            .Fkey(12) = True
            .Fkey(13) = True    'NO028
            .Fkey(17) = True
            .subFkey_Function()

            ' Fills the dialog's fields and check-box data from the parsed definitions before the
            ' command line is interpreted.
            Sub初期設定()

            ' Sets mintAutoMode from the first command value. gFrmプリント範囲_ShownGo evaluates the
            ' same value again and can overwrite the mode: an empty value becomes 0 there, while
            ' this routine gives 3.
            subCommand_処理()


            '2017.10.27
            .gblnSNAME_Home_get = True  'ADD END 2010/08/12

            ' ShowDialog blocks until the dialog closes. All processing, whether interactive via
            ' F12 or automatic via ShownGo, happens in the event handlers while it is open.
            .ShowDialog()

            ' Once the dialog has closed, this host form closes too, which runs FormClosed to save
            ' the settings and release the shared objects.
            Close()

        End With
    End Sub

    ''' <summary>
    ''' Maps the first command value to mintAutoMode: empty or 3 gives 3, 1 gives 1 and 2 gives 2.
    ''' Any other value leaves the mode as it was.
    ''' </summary>
    Private Sub subCommand_処理()

        If gudtCommandData(1).mstrConnand = "" Then
            mintAutoMode = 3
        ElseIf gudtCommandData(1).mstrConnand = "1" Then
            mintAutoMode = 1
        ElseIf gudtCommandData(1).mstrConnand = "2" Then
            mintAutoMode = 2
        ElseIf gudtCommandData(1).mstrConnand = "3" Then
            mintAutoMode = 3
        End If

    End Sub

    'XML関連---------------------------------------------------------------------------------------------↓↓
    '***************************
    'XML画面定義構造体
    '***************************
    Structure XmlData
        ''' <summary>
        ''' Each member is one comma-separated row whose first element is skipped by the parsers.
        ''' Xml名称 only lists column names and is never parsed. The check-box and radio rows are not
        ''' parsed by subXml_to_項目Data either.
        ''' </summary>
        Dim Xml名称 As String
        Dim Xmlタイトル As String
        Dim Xml店舗 As String
        Dim Xml年月 As String
        Dim Xml日付 As String
        Dim Xml大分類 As String
        Dim Xml分類 As String
        Dim Xml部門 As String
        Dim Xml仕入先 As String
        Dim Xmlメーカー As String
        Dim Xml商品 As String
        Dim Xml得意先 As String
        Dim Xml担当者 As String
        Dim Xmlクラス As String
        Dim Xml委託 As String
        Dim Xmlレポート As String
        Dim Xmlレジ As String   '20111024

        '<UPD>---------------------------------------------------
        ' 2017.06.01 Start
        Dim Xml品番 As String
        Dim Xmlカラー As String
        Dim Xmlサイズ As String
        Dim Xml季節 As String
        ' 2017.06.01 End
        '</UPD>--------------------------------------------------
        Dim Xml年月日 As String
        Dim Xml年月日２ As String
        Dim Xml年月日３ As String
        Dim Xml年月日４ As String
        Dim Xml年月日５ As String
        Dim Xmlカラー名称 As String
        Dim Xmlサイズ名称 As String
        Dim Xmlチェック1 As String
        Dim Xmlチェック2 As String
        Dim Xmlラジオ1 As String
        Dim Xmlラジオ2 As String
        Dim Xmlラジオ3 As String
        Dim Xml帳票ヘッダーA As String
        Dim Xml帳票ヘッダーB As String
        Dim Xml帳票ヘッダーC As String
        Dim Xml帳票ヘッダーD As String
        ''' <summary>
        ''' Optional printer name for CntHP slot 11. The default written to file is empty, which
        ''' leaves that slot unset.
        ''' </summary>
        Dim Xmlプリンター As String     'NO021
    End Structure

    '**************************************************
    '   XMLファイルの存在チェック
    '   有　→　定義内容を画面項目定義へ転送
    '   無　→　エラーメッセージを表示し強制終了
    '**************************************************
    Private Sub subXml_画面定義_Read()
        Dim objStreamReader As System.IO.StreamReader
        Dim e As Exception

        '共有Xmlを読み込み
        '-- 2011.03.04 CHANGE START
        With gobjCommDB
            ' With system type 1 the system directory is tried first and the application path is
            ' the fallback; any other type uses the application path only. When no file exists,
            ' the path left here is therefore always the application path, and that is where the
            ' defaults get written.
            If .gintSYS_TYPE = 1 Then
                mstrXml画面定義_File = .mstrSYSTEM_DIR & mstr画面定義_File
                If System.IO.File.Exists(mstrXml画面定義_File) = False Then
                    mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File
                End If
            Else
                mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File
            End If
        End With
        '-- 2011.03.04 CHANGE END

        'Xml定義ファイルが有る時
        If System.IO.File.Exists(mstrXml画面定義_File) = True Then
            '共有Xmlオープン
            objStreamReader = New System.IO.StreamReader(mstrXml画面定義_File, Shift_JIS)
            ' The try block covers both deserialization and subXml_to_項目Data. A malformed row,
            ' such as text where CInt or CLng is applied, ends up in the handler below, not only
            ' broken XML.
            Try
                'シリアル化されたオブジェクトをデシリアライズする
                mXml画面定義 = DirectCast(serializer.Deserialize(objStreamReader), XmlData)

                '閉じる
                objStreamReader.Close()

                '読み込んだＸｍｌ定義内容を画面項目に反映
                subXml_to_項目Data()

            Catch e
                ' FncGET_MSG(90, 90) fills mstrMsg_1 and a box is shown only when it returns True.
                ' The reader is then closed; it is already closed when the failure came from
                ' parsing, and StreamReader tolerates a second Close. The form is then closed from
                ' inside Load.
                With gobjCommDB
                    If .FncGET_MSG(90, 90) Then
                        'メッセージ１
                        MsgBox(.mstrMsg_1)
                    End If 'm_MsgNo9000
                End With

                objStreamReader.Close()

                Me.Close()

            End Try

        Else
            'Xml定義ファイルが無い時

            '画面項目定義をファイルに書き込み
            subXML_NoFile()

            ' Parses the defaults just written, so a first run behaves like a later run that reads
            ' the generated file.
            subXml_to_項目Data()

        End If

    End Sub

    '***************************************
    '   XMLファイルが存在しない時の処理
    '***************************************
    Private Sub subXML_NoFile()
        ' Builds the default rows and writes them to mstrXml画面定義_File; this routine is only called
        ' when that file is absent. After the placeholder, each field row holds in order: label,
        ' flag, key, X, Y, index, tab stop, home, order, note flag, note text, to-text flag,
        ' initial from, initial to, max bytes, copy flag and two memo texts. These match indices 1
        ' to 18 read by sub各項目定義変換処理.
        Dim objStreamWriter As System.IO.StreamWriter

        '２）画面項目定義のXMLを作る　　　　　　↓必ず１バイトカナで設定

        'Xmlデータ作成
        mXml画面定義.Xml名称 = "Dummy,Name              ,Flag,Key,PosX,PosY,Inde,Tabs,Home,Order,Note,NoteContents          ,ToTxtFlag,InitFrom,     InitTo       ,NnsMaxByte,CopyFlag,Memo1                                                      ,Meno2             ,"
        ' The first memo column of the title row becomes gudt項目Data(0).mstrMemo1. Shown trims it
        ' and uses it as the window title and the CntHP title.
        mXml画面定義.Xmlタイトル = "Dummy,              ,0001,000,0000,0000,0000,0000,0999,00000,0000,                      ,000000000,0000000000000,0000000000000,0000000000,00000000,商品範囲明細再設定                                   ,                  ,"

        ' Traced through the parser, this row gives flag 1, X 220, Y 250, an initial range of 0 to
        ' 99999 and a maximum of 5 bytes. The leading zeros disappear because every numeric column
        ' passes through CInt or CLng.
        mXml画面定義.Xml店舗 = "Dummy,店舗コード*:      ,0001,000,0220,0250,0001,0001,0003,00001,0000,店舗                  ,000000001,0000000000000,0000000099999,0000000005,00000001,店舗を設定してください。　０－９９９９９                   ,                  ,"
        mXml画面定義.Xml年月 = "Dummy,基準年月*:        ,0000,000,0220,0180,0000,0000,0900,00000,0002,年月                  ,000000001,0000000000000,0000000999999,0000000008,00000000,年月を設定してください。                                   ,                  ,"
        mXml画面定義.Xml日付 = "Dummy,対象日付*:        ,0001,000,0220,0310,0002,0002,0900,00002,0002,日付                  ,000000001,0000000000000,0000088888888,0000000010,00000000,範囲日付を設定してください。                                   ,                  ,"
        mXml画面定義.Xml大分類 = "Dummy,大分類*:        ,0000,000,0220,0215,0000,0000,0007,00000,0000,大分類                ,000000001,0000000000000,0000000009999,0000000004,00000001,大分類を設定してください。　０－９９９９                   ,                  ,"
        mXml画面定義.Xml分類 = "Dummy,分類*:            ,0000,000,0220,0200,0000,0000,0006,00000,0000,分類                  ,000000001,0000000000000,0000000009999,0000000004,00000001,分類を設定してください。　０－９９９９                     ,                  ,"
        mXml画面定義.Xml部門 = "Dummy,部門*:      　    ,0001,000,0220,0150,0002,0001,0005,00001,0000,部門                  ,000000001,0000000000000,0000000009999,0000000004,00000001,部門を設定してください。　０－９９９９                     ,                  ,"
        mXml画面定義.Xml仕入先 = "Dummy,仕入先*:        ,0001,000,0220,0200,0003,0001,0008,00001,0000,仕入先                ,000000001,0000000000000,0000000999999,0000000006,00000001,仕入先を設定してください。　０－９９９９９９               ,                  ,"
        mXml画面定義.Xmlメーカー = "Dummy,メーカー*:    ,0000,000,0220,0250,0000,0000,0009,00001,0000,メーカー              ,000000001,0000000000000,0000999999999,0000000009,00000001,メーカーを設定してください。　０－９９９９９９９９９       ,                  ,"
        mXml画面定義.Xml商品 = "Dummy,商品*:            ,0001,000,0220,0250,0004,0001,0101,00001,0000,商品　　              ,000000001,0000000000000,9999999999999,0000000013,00000001,商品を設定してください。　０－９９９９９９９９９           ,                  ,"
        mXml画面定義.Xml得意先 = "Dummy,顧客*:          ,0000,000,0220,0300,0000,0000,0022,00001,0000,得意先　              ,000000001,0000000000001,9999999999999,0000000005,00000001,得意先を設定してください。　０－９９９９９９９９９         ,                  ,"
        mXml画面定義.Xml担当者 = "Dummy,担当者*:   　   ,0000,000,0220,0234,0000,0000,0014,00001,0000,担当者　　            ,000000001,0000000000000,0000000099999,0000000005,00000001,担当者を設定してください。　０－９９９９９９９９９         ,                  ,"
        mXml画面定義.Xmlクラス = "Dummy,クラス*:   　   ,0000,000,0220,0498,0000,0000,0023,00001,0000,クラス　　            ,000000001,0000000000000,0000000009999,0000000004,00000001,クラスを設定してください。　０－９９９９                   ,                  ,"
        mXml画面定義.Xml委託 = "Dummy,ランク設定 :      ,0000,000,0220,0480,0000,0000,0999,00001,0001,　　                  ,000000001,0000000000070,0000000000090,0000000002,00000000,ＡＢランクの累積構成比を設定してください。　             　　　,                  ,"
        mXml画面定義.Xmlレポート = "Dummy,対象在庫 :    ,0000,000,0220,0400,0000,0000,0999,00001,0000,対象在庫　　          ,000000001,         -100,0000000099999,0000000005,00000000,対象在庫数を設定してください。　０－９９９９  　　       ,                  ,"
        mXml画面定義.Xmlレジ = "Dummy,レジ番号 :        ,0000,000,0220,0430,0000,0000,0999,00001,0000,レジ番号　            ,000000001,0000000000000,0000000009999,0000000004,00000001,レジ番号を設定してください。　０－９９９９  　　      　　 ,                  ,"

        '<UPD>---------------------------------------------------
        ' 2017.06.01 Start
        mXml画面定義.Xml品番 = "Dummy,品番*: 　　　　   ,0000,000,0270,0253,0000,0000,0030,00001,0000,品番番号　            ,000000000,,zzzzzzzzzzzzzzz,0000000015,00000001,品番を設定してください。　　　　　　　　　　　　     　　  ,                  ,"
        mXml画面定義.Xmlカラー = "Dummy,カラー*: 　　   ,0000,021,0270,0278,0000,0000,1308,00001,0000,カラー　　            ,000000000,0000000000000,0000000009999,0000000003,00000001,カラー番号を設定してください。　　　　　　　　　　　　     ,                  ,"
        mXml画面定義.Xmlサイズ = "Dummy,サイズ*:   　   ,0000,021,0270,0303,0000,0000,1306,00001,0000,サイズ                ,000000000,0000000000000,0000000009999,0000000003,00000001,サイズ番号を設定してください。　　　　　　　　　　　　     ,                  ,"
        mXml画面定義.Xml季節 = "Dummy,季節*:     　　   ,0000,021,0270,0328,0000,0000,1303,00001,0000,季節　　              ,000000000,0000000000000,0000000009999,0000000001,00000001,季節番号を設定してください。　　　　　　　　　　　　   ,                  ,"
        ' 2017.06.01 End
        '</UPD>--------------------------------------------------
        mXml画面定義.Xml年月日 = "Dummy,  仕入期間*:    ,0000,001,0220,0215,0000,0000,0900,00001,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,仕入対象期間を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日２ = "Dummy,売上期間*:    ,0000,001,0220,0265,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,売上対象期間を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日３ = "Dummy,年月日３*:    ,0000,001,0220,0486,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日４ = "Dummy,年月日４*:    ,0000,001,0220,0536,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日５ = "Dummy,年月日５*:    ,0000,001,0220,0536,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
        '<UPD>---------------------------------------------------
        ' 2017.06.02 Start
        mXml画面定義.Xmlカラー名称 = "Dummy,カラー名称 :,0000,012,0270,0353,0000,0000,0000,00000,0000,                      ,000000000,,zzzzzzzzzz,0000000010,00000001,カラー名称を設定してください。　                               ,                  ,"
        mXml画面定義.Xmlサイズ名称 = "Dummy,サイズ名称 :,0000,013,0270,0378,0000,0000,0000,00000,0000,                      ,000000000,,zzzzzzzzzz,0000000010,00000001,サイズ名称を設定してください。　                               ,                  ,"
        ' 2017.06.02 End
        '</UPD>--------------------------------------------------

        mXml画面定義.Xmlチェック1 = "Dummy,1,対象項目　    ,050,320,950,100,1,170,030,部門    ,1,320,030,仕入先  ,1,470,030,メーカー,1,620,030,品番　  ,1,170,060,カラー ,1,320,060,サイズ ,1,470,060,季節　　,1,620,060,原価,1,770,060,クラス,"
        ' Like the other check and radio rows, this row is written for the file but is not parsed
        ' by this form's code.
        mXml画面定義.Xmlチェック2 = "Dummy,1,再設定対象明細,050,430,950,150,1,170,075,発注関係,1,320,075,仕入関係,1,470,075,移動関係,1,620,075,売上関係,1,170,110,棚卸関係,1,320,110,在庫関係,1,470,110,取置関係,0,620,110,商品マスター"
        mXml画面定義.Xmlラジオ1 = "　Dummy,0,基本商品　　,050,100,950,090,0,040,030,売上数  ,0,040,055,売上額  ,0,040,080,仕入数  ,0,040,105,仕入額  ,0,040,130,在庫数　,0,040,155,在庫額　,0,040,180,粗利益率,0,040,205,粗利益額,"
        mXml画面定義.Xmlラジオ2 = "　Dummy,0,期間指定    ,010,100,200,300,1,040,040,日 次   ,1,040,080,週      ,1,040,120,月　次  ,1,040,160,４半期  ,1,040,200,年　次  ,1,040,240,期間指定,0,588,014,box7,0,588,014,box8,"
        mXml画面定義.Xmlラジオ3 = "　Dummy,0,横軸項目    ,820,360,180,250,1,040,030,売上数  ,1,040,055,売上額  ,1,040,080,仕入数  ,1,040,105,仕入額  ,1,040,130,在庫数　,1,040,155,在庫額　,1,040,180,粗利益率,1,040,205,粗利益額,"

        ' The header parser reads indices 1 to 30, so each header row must split into at least 31
        ' elements. Rows C and D carry 0/1 values in their first positions that Sub初期設定 turns into
        ' check states with CBool.
        mXml画面定義.Xml帳票ヘッダーA = "Dummy,店舗,店舗名称,取置日付,区分,　　,レジ,伝票番号,顧客,顧客名称,担当者,担当者名称,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーB = "Dummy,行,商品,部門,名称,売上個数,単価,金額,税区分,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーC = "対象有効,0,0,0,0,0,0,0,0,0,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーD = "設定有効,0,0,0,0,0,0,0,0,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        ' An empty printer name leaves CntHP slot 11 unset when Shown runs.
        mXml画面定義.Xmlプリンター = "" 'NO021


        '3.XMLシリアライズして、XMLファイルへ書込
        objStreamWriter = New System.IO.StreamWriter(mstrXml画面定義_File, False, Shift_JIS)
        'シリアル化し、XMLファイルとして書き込む
        'XMLファイルに書き込むときオブジェクトはシリアル化される
        serializer.Serialize(objStreamWriter, mXml画面定義)
        ' Closing the writer flushes the serialized XML to disk. The caller then parses the
        ' structure from memory without reading the file back.
        objStreamWriter.Close()
    End Sub

    '**************************************************
    '   Xmlデータを画面項目に反映
    '   1.sub各項目定義変換処理を呼んでデータを変換
    '**************************************************
    Private Sub subXml_to_項目Data()
        ' Splits each row on commas and passes it on with a fixed target index: the title goes to
        ' 0 and the field rows to 1 to 26 in declaration order. Header rows A to D go to
        ' report-header slots 1 to 4, and the command string goes last. Other code depends on
        ' these indices, for example 16, 25 and 26 being the text-range fields.
        Dim strXml() As String
        gudt項目Data(0).mintHome = 14

        '****************************************************************************
        '
        'sub各項目定義変換処理(strXml, pcnt項目_画面制御)
        '稼働状況の変換処理
        'strXml　　　XMLファイル定義内容
        'pcnt項目_画面制御　　XMLファイルと×するカウンター
        '戻り値　　なし
        '
        '****************************************************************************
        'Header
        strXml = Split(mXml画面定義.Xmlタイトル, ",")   '文字を区切って配列
        'strXml(0)はDUMMY
        sub各項目定義変換処理(strXml, 0)

        '店舗コード--------------------------------------------------------------------------------------------------------------
        strXml = Split(mXml画面定義.Xml店舗, ",")   '文字を区切って配列
        'strXml(0)はDUMMY
        sub各項目定義変換処理(strXml, 1)

        '年月--------------------------------------------------------------------------------------------------------------
        strXml = Split(mXml画面定義.Xml年月, ",")   '文字を区切って配列
        'strXml(0)はDUMMY
        sub各項目定義変換処理(strXml, 2)


        '日付--------------------------------------------------------------------------------------------------------------
        strXml = Split(mXml画面定義.Xml日付, ",")   '文字を区切って配列
        'strXml(0)はDUMMY
        sub各項目定義変換処理(strXml, 3)

        '<UPD>---------------------------------------------------
        ' 2017.05.15 Start
        '大分類--------------------------------------------------------------------------------------------------------------
        strXml = Split(mXml画面定義.Xml大分類, ",")         '文字を区切って配列
        'strXml(0)はDUMMY
        sub各項目定義変換処理(strXml, 4)

        '分類---------------------------------------------------------------------------------------------------------------
        strXml = Split(mXml画面定義.Xml分類, ",")           '文字を区切って配列
        'strXml(0)はDUMMY
        sub各項目定義変換処理(strXml, 5)
        ' 2017.05.15 End
        '</UPD>--------------------------------------------------

        '部門--------------------------------------------------------------------------------------------------------------
        strXml = Split(mXml画面定義.Xml部門, ",")   '文字を区切って配列
        'strXml(0)はDUMMY
        sub各項目定義変換処理(strXml, 6)

        '仕入先--------------------------------------------------------------------------------------------------------------
        strXml = Split(mXml画面定義.Xml仕入先, ",")   '文字を区切って配列
        'strXml(0)はDUMMY
        sub各項目定義変換処理(strXml, 7)

        'メーカー--------------------------------------------------------------------------------------------------------------
        strXml = Split(mXml画面定義.Xmlメーカー, ",")   '文字を区切って配列
        'strXml(0)はDUMMY
        sub各項目定義変換処理(strXml, 8)

        '商品--------------------------------------------------------------------------------------------------------------
        strXml = Split(mXml画面定義.Xml商品, ",")   '文字を区切って配列
        'strXml(0)はDUMMY
        sub各項目定義変換処理(strXml, 9)

        '得意先--------------------------------------------------------------------------------------------------------------
        strXml = Split(mXml画面定義.Xml得意先, ",")   '文字を区切って配列
        'strXml(0)はDUMMY
        sub各項目定義変換処理(strXml, 10)

        '担当者--------------------------------------------------------------------------------------------------------------
        strXml = Split(mXml画面定義.Xml担当者, ",")   '文字を区切って配列
        'strXml(0)はDUMMY
        sub各項目定義変換処理(strXml, 11)

        'クラス--------------------------------------------------------------------------------------------------------------
        strXml = Split(mXml画面定義.Xmlクラス, ",")   '文字を区切って配列
        'strXml(0)はDUMMY
        sub各項目定義変換処理(strXml, 12)

        '委託--------------------------------------------------------------------------------------------------------------
        strXml = Split(mXml画面定義.Xml委託, ",")   '文字を区切って配列
        'strXml(0)はDUMMY
        sub各項目定義変換処理(strXml, 13)

        'レポート--------------------------------------------------------------------------------------------------------------
        strXml = Split(mXml画面定義.Xmlレポート, ",")   '文字を区切って配列
        'strXml(0)はDUMMY
        sub各項目定義変換処理(strXml, 14)

        'レジ--------------------------------------------------------------------------------------------------------------
        strXml = Split(mXml画面定義.Xmlレジ, ",")   '文字を区切って配列
        'strXml(0)はDUMMY
        sub各項目定義変換処理(strXml, 15)

        '<UPD>---------------------------------------------------
        ' 2017.06.01 Start
        '品番----------------------------------------------------------------------------------------------------------------
        strXml = Split(mXml画面定義.Xml品番, ",")   '文字を区切って配列
        'strXml(0)はDUMMY
        sub各項目定義変換処理(strXml, 16)

        'カラー----------------------------------------------------------------------------------------------------------------
        strXml = Split(mXml画面定義.Xmlカラー, ",")   '文字を区切って配列
        'strXml(0)はDUMMY
        sub各項目定義変換処理(strXml, 17)

        'サイズ----------------------------------------------------------------------------------------------------------------
        strXml = Split(mXml画面定義.Xmlサイズ, ",")   '文字を区切って配列
        'strXml(0)はDUMMY
        sub各項目定義変換処理(strXml, 18)

        '季節----------------------------------------------------------------------------------------------------------------
        strXml = Split(mXml画面定義.Xml季節, ",")   '文字を区切って配列
        'strXml(0)はDUMMY
        sub各項目定義変換処理(strXml, 19)
        ' 2017.06.01 End
        '</UPD>--------------------------------------------------

        '年月日--------------------------------------------------------------------------------------------------------------
        strXml = Split(mXml画面定義.Xml年月日, ",")   '文字を区切って配列
        'strXml(0)はDUMMY
        sub各項目定義変換処理(strXml, 20)

        '年月日２--------------------------------------------------------------------------------------------------------------
        strXml = Split(mXml画面定義.Xml年月日２, ",")   '文字を区切って配列
        'strXml(0)はDUMMY
        sub各項目定義変換処理(strXml, 21)

        '年月日３--------------------------------------------------------------------------------------------------------------
        strXml = Split(mXml画面定義.Xml年月日３, ",")   '文字を区切って配列
        'strXml(0)はDUMMY
        sub各項目定義変換処理(strXml, 22)

        '年月日４--------------------------------------------------------------------------------------------------------------
        strXml = Split(mXml画面定義.Xml年月日４, ",")   '文字を区切って配列
        'strXml(0)はDUMMY
        sub各項目定義変換処理(strXml, 23)

        '年月日５--------------------------------------------------------------------------------------------------------------
        strXml = Split(mXml画面定義.Xml年月日５, ",")   '文字を区切って配列
        'strXml(0)はDUMMY
        sub各項目定義変換処理(strXml, 24)

        '<UPD>---------------------------------------------------
        ' 2017.06.02 Start
        strXml = Split(mXml画面定義.Xmlカラー名称, ",")   '文字を区切って配列
        'strXml(0)はDUMMY
        sub各項目定義変換処理(strXml, 25)
        ' 2017.06.02 End
        '</UPD>--------------------------------------------------

        strXml = Split(mXml画面定義.Xmlサイズ名称, ",")   '文字を区切って配列
        'strXml(0)はDUMMY
        sub各項目定義変換処理(strXml, 26)

        '------------tou------------------------------------------------------------------------------*
        '帳票ヘッダー設定A
        '------------------------------------------------------------------------------------------------*
        strXml = Split(mXml画面定義.Xml帳票ヘッダーA, ",")   '文字を区切って配列
        'strXml(0)はDUMMY
        sub帳票ヘッダー項目定義変換処理(strXml, 1)

        '------------tou------------------------------------------------------------------------------*
        '帳票ヘッダー設定B
        '------------------------------------------------------------------------------------------------*
        strXml = Split(mXml画面定義.Xml帳票ヘッダーB, ",")   '文字を区切って配列
        'strXml(0)はDUMMY
        sub帳票ヘッダー項目定義変換処理(strXml, 2)

        '------------tou------------------------------------------------------------------------------*
        '帳票ヘッダー設定C
        '------------------------------------------------------------------------------------------------*
        strXml = Split(mXml画面定義.Xml帳票ヘッダーC, ",")   '文字を区切って配列
        'strXml(0)はDUMMY
        sub帳票ヘッダー項目定義変換処理(strXml, 3)

        '------------tou------------------------------------------------------------------------------*
        '帳票ヘッダー設定D
        '------------------------------------------------------------------------------------------------*
        strXml = Split(mXml画面定義.Xml帳票ヘッダーD, ",")   '文字を区切って配列
        'strXml(0)はDUMMY
        sub帳票ヘッダー項目定義変換処理(strXml, 4)

        'Ｃｏｍｍａｎｄライン
        strXml = Split(mstrCommand, ",")
        ' The command string is split the same way. Up to five values are kept, and the first
        ' decides the automatic mode.
        subＣｏｍｍａｎｄ項目定義変換処理(strXml)

    End Sub


    '****************************************************************************
    '
    'sub各項目定義変換処理(strXml, pcnt項目_画面制御)
    '各項目の変換処理
    'strXml　　　XMLファイル定義内容
    'pcnt項目_画面制御　　XMLファイルと×するカウンター
    '戻り値　　なし
    '
    '****************************************************************************
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        'Xmlファイルの内容を画面定義へセットする
        With gudt項目Data(intI)
            ' Only the label is trimmed here. Note text and memos keep their padding, which is why
            ' Shown calls TrimEnd on the title memo.
            .mstrName = strData(1).Trim
            ' The numeric columns go through CInt, so a blank or non-numeric entry throws. The
            ' read routine catches that and the form closes.
            .mintFlag = CInt(strData(2))            ' 2014/02/25
            .mintKey = CInt(strData(3))             ' 2014/02/25
            .mintPosX = CInt(strData(4))            ' 2014/02/25
            .mintPosY = CInt(strData(5))            ' 2014/02/25
            .mintIndex = CInt(strData(6))           ' 2014/02/25
            .mintTabStop = CInt(strData(7))         ' 2014/02/25
            .mintHome = CInt(strData(8))            ' 2014/02/25
            .mintOrder = CInt(strData(9))           ' 2014/02/25
            .mintNoteFlag = CInt(strData(10))       ' 2014/02/25
            .mstrNoteContents = (strData(11)) ' 2014/02/25

            ' The to-text flag is read from the row only for fields with flag 1. Every other field
            ' gets 0, whatever the file says.
            If .mintFlag = 1 Then
                .mintToTxtFlag = CInt(strData(12))      ' 2014/02/25
            Else
                .mintToTxtFlag = 0
            End If

            ' Fields 16, 25 and 26 keep their range as text, because their defaults use an empty
            ' lower bound and a run of z characters as the upper bound, which CLng cannot convert.
            ' Every other field stores a numeric range; the store row, for example, yields 0 to
            ' 99999.
            Select Case intI
                '2012.05.18 構成比追加
                Case 16, 25, 26
                    .mstrInitFrom = strData(13)
                    .mstrInitTo = strData(14).Trim
                Case Else
                    .mlngInitFrom = CLng(strData(13))
                    .mlngInitTo = CLng(strData(14))
            End Select

            .mintNnsMaxByte = CInt(strData(15)) ' 2014/02/25
            .mintCopyFlag = CInt(strData(16))   ' 2014/02/25
            .mstrMemo1 = strData(17)
            .mstrMemo2 = strData(18)

        End With
    End Sub

    '******************************************************************************
    'PROCEDURE NAME：Ｃｏｍｍａｎｄ項目定義変換処理
    'PROCEDURE ID　：subＣｏｍｍａｎｄ項目定義変換処理
    'STEP-IN　　　　：Ｃｏｍｍａｎｄの内容を変数へ格納
    'パラメータ　　：なし
    '戻り値　　　　：なし
    '******************************************************************************
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)

        ' Copies command values 0 to 4 into gudtCommandData 1 to 5. Extra values are ignored, and
        ' slots with no value keep their previous content. Split on an empty string still yields
        ' one empty element, so slot 1 then becomes empty.
        Dim pintI As Integer

        For pintI = 0 To strData.GetUpperBound(0)
            Select Case pintI
                Case 0
                    gudtCommandData(1).mstrConnand = strData(0)
                Case 1
                    gudtCommandData(2).mstrConnand = strData(1)
                Case 2
                    gudtCommandData(3).mstrConnand = strData(2)
                Case 3
                    gudtCommandData(4).mstrConnand = strData(3)
                Case 4
                    gudtCommandData(5).mstrConnand = strData(4)


            End Select
        Next

    End Sub


    '帳票ヘッダー項目変換処理

    'strData　　　Xmlファイルの定義内容
    'intI　　　設定テーブル読込カウンター

    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        'Xmlファイルの内容を画面定義へセットする
        With gudt帳票ヘッダー項目Data(intI)
            ' Copies elements 1 to 30 unchanged into the numbered header names and skips element
            ' 0. A row with fewer than 31 elements raises an index error, which the read routine's
            ' handler catches.
            .mstrHeaderNm1 = strData(1)
            .mstrHeaderNm2 = strData(2)
            .mstrHeaderNm3 = strData(3)
            .mstrHeaderNm4 = strData(4)
            .mstrHeaderNm5 = strData(5)
            .mstrHeaderNm6 = strData(6)
            .mstrHeaderNm7 = strData(7)
            .mstrHeaderNm8 = strData(8)
            .mstrHeaderNm9 = strData(9)
            .mstrHeaderNm10 = strData(10)
            .mstrHeaderNm11 = strData(11)
            .mstrHeaderNm12 = strData(12)
            .mstrHeaderNm13 = strData(13)
            .mstrHeaderNm14 = strData(14)
            .mstrHeaderNm15 = strData(15)
            .mstrHeaderNm16 = strData(16)
            .mstrHeaderNm17 = strData(17)
            .mstrHeaderNm18 = strData(18)
            .mstrHeaderNm19 = strData(19)
            .mstrHeaderNm20 = strData(20)
            .mstrHeaderNm21 = strData(21)
            .mstrHeaderNm22 = strData(22)
            .mstrHeaderNm23 = strData(23)
            .mstrHeaderNm24 = strData(24)
            .mstrHeaderNm25 = strData(25)
            .mstrHeaderNm26 = strData(26)
            .mstrHeaderNm27 = strData(27)
            .mstrHeaderNm28 = strData(28)
            .mstrHeaderNm29 = strData(29)
            .mstrHeaderNm30 = strData(30)
        End With
    End Sub


    '------------------------------------------------------
    '   SQLのWrite発行共通ロジック                           |
    '   SUB 2014.05.27 SQLを発行した時のResultを返す
    '------------------------------------------------------
    Private Function FncSQL_write_Exec(ByVal strSQL As String, ByRef intUPdateCont As Integer) As Boolean

        ' Returns True unless the statement throws; the number of affected rows comes back through
        ' intUPdateCont. Every write runs on mcnnMate inside mtrnOracle, so its effect stays
        ' pending until Fncデータ設定実行 commits.
        FncSQL_write_Exec = True

        With mcmdMate

            Try

                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Connection = mcnnMate

                '2014.05.27
                '-------------------------------------------------------------------------------------------------------
                .Transaction = mtrnOracle

                intUPdateCont = .ExecuteNonQuery()

            Catch ex As Exception

                'SUB 2014.07.08 KMF_POINT
                mtrnOracle.Rollback()

                ' The whole transaction has already been rolled back just above, before this
                ' logging. Callers therefore only return False and do not roll back themselves.
                ' The failing SQL text is written to the error log.
                Call gobjCommDB.psbログ出力ERR(gstrPGMID, strSQL, Nothing)

                Return False

            End Try

        End With

    End Function

    Private Function FncSQL_DataTable_EXEC(ByVal mstrSQL As String, ByRef dt As DataTable) As Boolean

        Dim cmd As System.Data.Common.DbCommand    'IDbCommand
        Dim dr As System.Data.Common.DbDataReader  'IDataReader
        Dim ex As Exception


        ' Fills dt from a read query on gobjCommDB.mcnnMate, without the expiry transaction. dt is
        ' cleared first, so after a failure the caller sees an empty table together with the False
        ' result.
        FncSQL_DataTable_EXEC = True
        dt.Clear()

        Try

            dr = Nothing

            cmd = gobjCommDB.mcnnMate.CreateCommand

            ' An execution error is logged and sets the result to False, but control still reaches
            ' the cleanup below. The outer handler catches only failures in creating the command
            ' or in the cleanup itself.
            Try
                With cmd
                    .CommandText = mstrSQL
                    .Connection = gobjCommDB.mcnnMate
                End With

                dr = cmd.ExecuteReader
                ' With OverwriteChanges, loaded rows replace any rows with the same key already in
                ' the table.
                dt.Load(dr, LoadOption.OverwriteChanges)

            Catch ex
                '＜メッセージ＞ 
                Call gobjCommDB.psbログ出力ERR(gstrPGMID, mstrSQL, Nothing)

                FncSQL_DataTable_EXEC = False

            End Try

            ' dr is still Nothing when ExecuteReader threw, hence the check before closing it.
            If Not dr Is Nothing AndAlso Not dr.IsClosed Then
                dr.Close()
            End If

            cmd.Dispose()

        Catch ex
            '＜メッセージ＞ 
            Call gobjCommDB.psbログ出力ERR(gstrPGMID, mstrSQL, Nothing)

            Return False

        End Try

    End Function

    Public Sub gFrmプリント範囲_TxtIn(ByVal e As Integer)
    End Sub


    ''' <summary>
    ''' Handles the dialog's ShownGo event. An empty first command value (Nothing compares equal to
    ''' an empty string here) selects interactive mode 0 and leaves the dialog open. Values 1, 2 and
    ''' 3 set the mode, run the expiry at once and close both the dialog and this form, whatever the
    ''' result. Any other value also means mode 0.
    ''' </summary>
    Public Sub gFrmプリント範囲_ShownGo()

        ' 自動実行処理

        With gFrmプリント範囲

            If gudtCommandData(1).mstrConnand = vbNullString Then
                mintAutoMode = 0
            ElseIf gudtCommandData(1).mstrConnand = "1" Then
                '-------------------------------------------------------------------------------------------------------------
                mintAutoMode = 1
                Fncデータ設定実行()

                .Close()
                Close()
            ElseIf gudtCommandData(1).mstrConnand = "2" Then
                mintAutoMode = 2
                Fncデータ設定実行()
                .Close()
                Close()
            ElseIf gudtCommandData(1).mstrConnand = "3" Then
                mintAutoMode = 3
                Fncデータ設定実行()

                .Close()
                Close()
            Else
                mintAutoMode = 0
            End If
        End With

    End Sub

    ''' <summary>
    ''' Resets the dialog for a new entry. The dates go to the full range, and the three check-box
    ''' handlers are replayed for items 1 to 8 so that colours and dependent visibility match the
    ''' current check states. The from date then becomes today, which is the text Fncデータ設定実行 later
    ''' parses with CDate.
    ''' </summary>
    Public Sub gFrmプリント範囲_Disp_New_Go()

        'ADD START 2014.06.23 商品範囲項目における「ALL」の応急対応
        Dim pintI As Integer
        'ADD END 2014.06.23

        With gFrmプリント範囲

            ' 日付を初期化
            .txt日付From.Text = ("0000/00/00")
            .txt日付To.Text = ("9999/99/99")

            'SUB 2014.06.23 商品範囲項目における「ALL」の応急対応
            '----------------------------------------------
            '   対象項目の初期化
            '----------------------------------------

            For pintI = 1 To 8

                ' The replay runs in order, so item 8 runs after item 2 and settles the final
                ' visibility of chk2_2 from both boxes.
                Call gFrmプリント範囲_Chk1Chg(pintI)

            Next pintI


            '----------------------------------------------
            '   再設定対象明細の初期化
            '----------------------------------------
            For pintI = 1 To 8
                Call gFrmプリント範囲_Chk2Chg(pintI)

            Next pintI

            '----------------------------------------------
            '   同時再設定の初期化
            '----------------------------------------
            For pintI = 1 To 8
                ' Only item 1 has a branch in gFrmプリント範囲_Chk3Chg; the calls for items 2 to 8 do
                ' nothing.
                Call gFrmプリント範囲_Chk3Chg(pintI)

            Next pintI

            'ADD END 2014.06.23

            .txt日付From.Text = Format(Now, "yyyy/MM/dd")

            ' Whatever the replay did, the product-master detail box ends up unchecked and hidden.
            .chk2_8.Checked = False
            .chk2_8.Visible = False

            ' F3 and F11 are disabled and F12 is enabled, then the keys are applied. This is where
            ' execution becomes available after Sub初期設定 disabled it.
            .Fkey(3) = False    'ADD 2014/03/18
            .Fkey(11) = False    'NO019

            .Fkey(12) = True
            .subFkey_Function()

            ' Focus goes to the store field with its text selected, so typing replaces the text.
            .txt店舗From.Focus()
            .txt店舗From.SelectAll()
        End With
    End Sub


    Public Sub gFrmプリント範囲_TxtChg(ByVal e As Integer)
        With gFrmプリント範囲
            Select Case e

            End Select
        End With
    End Sub
    ''**********************************
    ''フォーカスロスト時の処理
    ''パラメータ
    ''e:項目のインデックス
    ''**********************************
    Public Sub gFrmプリント範囲_Lost(ByVal e As Integer)
        '2012.07.30 強制終了ロジック追加
        If gFrmプリント範囲 Is Nothing Then
            ' Returns early once FormClosed has cleared the dialog reference.
            Exit Sub
        End If

        ' The cancel flag is cleared after every focus loss, so a cancel affects only the next
        ' loss that is handled.
        With gFrmプリント範囲

            '-----------------------------------------------
            '   前フォームへ
            '-----------------------------------------------
            If .mblnChk_Cancel = False Then

                Select Case e
                End Select
            End If

            '----------------------------------------------
            '   キャンセル状態の初期化
            '   2014.06.25
            '----------------------------------------------
            .mblnChk_Cancel = False

        End With

    End Sub
    '**********************************************
    '   ラジオボタンのクリック処理
    '**********************************************
    Public Sub gFrmプリント範囲_Rbn1Chg(ByVal e As Integer)
        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub


    Public Sub gFrmプリント範囲_Rbn2Chg(ByVal e As Integer)
        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub

    Public Sub gFrmプリント範囲_Rbn3Chg(ByVal e As Integer)
        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub

    '**********************************************
    '   チェックボックスのクリック処理
    '   2014.06.20
    '**********************************************
    Public Sub gFrmプリント範囲_Chk1Chg(ByVal e As Integer)

        '2012.03.27 色の記述を整理

        With gFrmプリント範囲
            ' Colours each target check box blue when checked and silver when not. Items 2 and 8
            ' also decide which detail boxes in the second group are offered.
            Select Case e

                'SUB START 2014.06.23
                '-----------------------------------------------------------
                ' 部門チェック
                '-----------------------------------------------------------

                Case 1
                    If .chk1_1.Checked = True Then
                        .chk1_1.ForeColor = Color.Blue
                    Else
                        .chk1_1.ForeColor = Color.Silver
                    End If

                Case 2
                    '-----------------------------------------------------------
                    ' 仕入先チェック
                    '-----------------------------------------------------------
                    If .chk1_2.Checked = True Then
                        ' Checking the supplier target hides and unchecks the supplier detail box
                        ' chk2_2.
                        .chk1_2.ForeColor = Color.Blue
                        .chk2_2.Checked = False
                        .chk2_2.Visible = False
                    Else
                        ' Unchecking the supplier target shows chk2_2 again only when chk1_8 is
                        ' also unchecked. In both cases chk2_2 is left unchecked.
                        .chk1_2.ForeColor = Color.Silver

                        '********************************************
                        '   総数のチェック状態によって処理が異なる
                        '********************************************
                        '----------------------------------------------------------------
                        '　仕入先　 ：　総数　にチェックが入っている
                        '----------------------------------------------------------------
                        If .chk1_8.Checked = True Then
                            .chk2_2.Checked = False
                            .chk2_2.Visible = False
                            '----------------------------------------------------------------
                            '　仕入先　 ：　総数　にチェックが入っていない
                            '----------------------------------------------------------------
                        Else
                            .chk2_2.Checked = False
                            .chk2_2.Visible = True
                        End If
                    End If

                Case 3
                    '-----------------------------------------------------------
                    ' メーカーチェック
                    '-----------------------------------------------------------
                    If .chk1_3.Checked = True Then
                        .chk1_3.ForeColor = Color.Blue
                    Else
                        .chk1_3.ForeColor = Color.Silver
                    End If

                Case 4
                    '-----------------------------------------------------------
                    ' 品番チェック
                    '-----------------------------------------------------------

                    If .chk1_4.Checked = True Then
                        .chk1_4.ForeColor = Color.Blue
                    Else
                        .chk1_4.ForeColor = Color.Silver
                    End If

                Case 5
                    '-----------------------------------------------------------
                    ' カラーチェック
                    '-----------------------------------------------------------
                    If .chk1_5.Checked = True Then
                        .chk1_5.ForeColor = Color.Blue
                    Else
                        .chk1_5.ForeColor = Color.Silver
                    End If

                Case 6
                    '-----------------------------------------------------------
                    ' サイズチェック
                    '-----------------------------------------------------------

                    If .chk1_6.Checked = True Then
                        .chk1_6.ForeColor = Color.Blue
                    Else
                        .chk1_6.ForeColor = Color.Silver
                    End If

                Case 7
                    '-----------------------------------------------------------
                    ' 季節チェック
                    '-----------------------------------------------------------

                    If .chk1_7.Checked = True Then
                        .chk1_7.ForeColor = Color.Blue
                    Else
                        .chk1_7.ForeColor = Color.Silver
                    End If


                Case 8
                    '-----------------------------------------------------------
                    ' 総数チェック
                    '-----------------------------------------------------------
                    If .chk1_8.Checked = True Then
                        ' Checking chk1_8 unchecks and hides details 1, 2, 3, 4, 7 and 8. Details
                        ' 5 and 6 keep their state.
                        .chk2_1.Checked = False
                        .chk2_2.Checked = False
                        .chk2_3.Checked = False
                        .chk2_4.Checked = False
                        .chk2_7.Checked = False
                        .chk2_8.Checked = False
                        .chk2_1.Visible = False
                        .chk2_2.Visible = False
                        .chk2_3.Visible = False
                        .chk2_4.Visible = False
                        .chk2_7.Visible = False
                        .chk2_8.Visible = False
                        .chk1_8.ForeColor = Color.Blue

                    Else

                        ' Unchecking chk1_8 shows details 1, 3, 4 and 7 again. Detail 2 returns
                        ' only if the supplier target is unchecked, and detail 8 is unchecked but
                        ' keeps its current visibility.
                        .chk2_1.Visible = True

                        '********************************************
                        '   仕入先のチェック状態によって処理が異なる
                        '********************************************

                        '----------------------------------------------------------------
                        '　仕入先　 ：　にチェックが入っている
                        '----------------------------------------------------------------
                        If .chk1_2.Checked = True Then
                            .chk2_2.Checked = False
                            .chk2_2.Visible = False
                            '----------------------------------------------------------------
                            '　仕入先　 ：　にチェックが入っていない
                            '----------------------------------------------------------------
                        Else
                            .chk2_2.Checked = False
                            .chk2_2.Visible = True
                        End If

                        '----------------------------------------------------------------

                        .chk2_3.Visible = True
                        .chk2_4.Visible = True
                        .chk2_7.Visible = True

                        .chk2_8.Checked = False

                        .chk1_8.ForeColor = Color.Silver

                    End If

            End Select
        End With
    End Sub

    '**********************************************
    '   チェックボックスのクリック処理
    '   2014.06.23
    '**********************************************
    Public Sub gFrmプリント範囲_Chk2Chg(ByVal e As Integer)

        ' Detail boxes are green when checked and silver otherwise; no other state changes.
        With gFrmプリント範囲
            Select Case e

                '-----------------------------------------------------------
                ' 発注ＣＨ
                '-----------------------------------------------------------

                Case 1
                    If .chk2_1.Checked = True Then
                        .chk2_1.ForeColor = Color.Green
                    Else
                        .chk2_1.ForeColor = Color.Silver
                    End If


                    '-----------------------------------------------------------
                    ' 仕入ＣＨ
                    '-----------------------------------------------------------

                Case 2
                    If .chk2_2.Checked = True Then
                        .chk2_2.ForeColor = Color.Green
                    Else
                        .chk2_2.ForeColor = Color.Silver
                    End If

                Case 3
                    '-----------------------------------------------------------
                    ' 移動ＣＨ
                    '-----------------------------------------------------------
                    If .chk2_3.Checked = True Then
                        .chk2_3.ForeColor = Color.Green
                    Else
                        .chk2_3.ForeColor = Color.Silver
                    End If

                Case 4
                    '-----------------------------------------------------------
                    ' 売上ＣＨ
                    '-----------------------------------------------------------
                    If .chk2_4.Checked = True Then
                        .chk2_4.ForeColor = Color.Green
                    Else
                        .chk2_4.ForeColor = Color.Silver
                    End If

                Case 5
                    '-----------------------------------------------------------
                    ' 棚卸ＣＨ
                    '-----------------------------------------------------------
                    If .chk2_5.Checked = True Then
                        .chk2_5.ForeColor = Color.Green
                    Else
                        .chk2_5.ForeColor = Color.Silver
                    End If

                Case 6
                    '-----------------------------------------------------------
                    ' 在庫ＣＨ
                    '-----------------------------------------------------------
                    If .chk2_6.Checked = True Then
                        .chk2_6.ForeColor = Color.Green
                    Else
                        .chk2_6.ForeColor = Color.Silver
                    End If

                Case 7
                    '-----------------------------------------------------------
                    ' 取置ＣＨ
                    '-----------------------------------------------------------
                    If .chk2_7.Checked = True Then
                        .chk2_7.ForeColor = Color.Green
                    Else
                        .chk2_7.ForeColor = Color.Silver
                    End If

                Case 8
                    '-----------------------------------------------------------
                    ' 商品マスターＣＨ
                    '-----------------------------------------------------------
                    If .chk2_8.Checked = True Then
                        .chk2_8.ForeColor = Color.Green
                    Else
                        .chk2_8.ForeColor = Color.Silver
                    End If

            End Select
        End With
    End Sub

    Public Sub gFrmプリント範囲_Chk3Chg(ByVal e As Integer)

        With gFrmプリント範囲
            ' Only item 1 is handled, using the same blue/silver scheme as the target boxes.
            Select Case e
                Case 1
                    '-----------------------------------------------------------
                    ' 訂正チェック
                    '-----------------------------------------------------------
                    If .chk3_1.Checked = True Then
                        .chk3_1.ForeColor = Color.Blue
                    Else
                        .chk3_1.ForeColor = Color.Silver
                    End If


            End Select
        End With
    End Sub
    Public Sub gFrmプリント範囲_Got(ByVal e As Integer)
        '2014.05.27
        If mintBakGot_e <> e Then
            ' Acts only when focus reaches a different field index than last time; repeated events
            ' for the same field are ignored.
            mintBakGot_e = e

            With gFrmプリント範囲

                Select Case e

                End Select
            End With
        End If
    End Sub


    ''' <summary>
    ''' Runs the expiry. It picks the processing day, logs the mode, refuses to run twice for the
    ''' same day and otherwise performs three writes in one transaction. It returns False on a
    ''' database error. It returns True both after a commit and when the day was already processed.
    ''' </summary>
    Private Function Fncデータ設定実行() As Boolean
        Dim intI As Integer = 0

        Dim strBUF As String = ""

        Dim strMSG As String
        strMSG = "顧客ポイントを失効します。よろしいですか？"

        Dim strEndMsg As String = ""
        Dim dtmis As Date

        '2014.06.12
        '前処理チェック
        '以下の３処理を実行できるかチェック
        '   0:該当履歴の有無
        '   1:ポイント失効履歴の登録
        '   2:ポイントの失効
        '   3:ポイントの集計

        With gFrmプリント範囲
            ' Sets the Pbar values 9 and 0, then shows the working message. Each Refresh repaints
            ' CntFP before the database work blocks the UI thread.
            .CntFP.mcntFPintPbar(0) = 9
            .CntFP.mcntFPintPbar(1) = 0
            .CntFP.cntsubFP_Disp(6)  'NO024
            .CntFP.Refresh()    'NO024

            .CntFP.mcntFPstrMsg = "処理中です・・・・"
            .CntFP.cntsubFP_Disp(5)
            .CntFP.Refresh()    'NO024

            ' CDate runs in every mode, so the from-date box must hold a parseable date even
            ' though mode 3 ignores it.
            dtmis = CDate(.txt日付From.Text)

            Select Case mintAutoMode

                ' Modes 0 and 1 use the typed date with its slashes removed, so a yyyy/MM/dd text
                ' becomes a yyyyMMdd integer.
                Case 0, 1
                    gint処理日 = CInt(Replace(.txt日付From.Text, "/", ""))

                ' Mode 2 processes the day before the typed date.
                Case 2
                    dtmis = dtmis.AddDays(-1)
                    gint処理日 = CInt(Format(dtmis, "yyyyMMdd"))
                Case 3
                    ' Mode 3 uses the clock: before noon it processes yesterday, from noon on it
                    ' processes today. At 11:30 the HHmm value is 1130, which is below 1200, so
                    ' yesterday is chosen.
                    If CInt(Format(Now, "HHmm")) < 1200 Then
                        gint処理日 = CInt(Format(Now.AddDays(-1), "yyyyMMdd"))
                    Else
                        gint処理日 = CInt(Format(Now, "yyyyMMdd"))
                    End If
            End Select

            '2014.12.06 夜間バッチでの年数から月数への変換
            '-----------------------------------------------------------------------------------
            gint失効月数 = gint失効年数 * 12
            '-----------------------------------------------------------------------------------
            'NomalMode
            If mintAutoMode <> 0 Then
                ' The line above turns the configured years into the months that fncMakeSQL_WHere
                ' adds (2 years become 24), so it must run before any SQL is built. Any non-zero
                ' mode counts as batch mode and sets mblnMsgBox禁止.
                gobjCommDB.psbログ出力(gstrPGMID & ",夜間バッチモードで顧客失効ポイントを行います。")
                gobjCommDB.mblnMsgBox禁止 = True
            Else
                gobjCommDB.psbログ出力(gstrPGMID & ",画面表示モードで顧客失効ポイントを行います。")
                gobjCommDB.mblnMsgBox禁止 = False
            End If

            ' The 0000/00/00 format puts slashes into the eight-digit day only for the log line;
            ' gint処理日 itself stays an integer.
            gobjCommDB.psbログ出力(gstrPGMID & ",基準日付は ,日付 : " & Format(gint処理日, "0000/00/00"))

            'SUB 2014.06.12
            Dim int既存件数 As Integer = fnc既存チェック()
            '戻り値　99999：エラー
            If int既存件数 = 99999 Then
                Return False
            End If

            ' The transaction begins only when no history rows exist for the day. The history
            ' insert must come before the update: the update zeroes POINT and the shared filter
            ' requires POINT <> 0, so the reverse order would record nothing. The total runs last,
            ' so it counts only points still held after the expiry.
            If int既存件数 = 0 Then

                '2014.05.27 ＳＱＬの整理
                'SUB 2014.05.27
                mtrnOracle = mcnnMate.BeginTransaction

                'SUB 2014.06.12
                If fncポイント失効履歴() = False Then
                    ' A failing step has already rolled everything back inside FncSQL_write_Exec,
                    ' so returning here leaves KMF and the history unchanged.
                    Return False
                End If

                'SUB 2014.06.12
                If fncポイント失効() = False Then
                    Return False
                End If


                'SUB 2014.06.12 ポイント集計
                If fnc有効ポイント() = False Then
                    Return False
                End If

                '2014.05.27 ＳＱＬの整理
                'SUB 2014.05.27
                mtrnOracle.Commit()

                ' Reached only after the commit. The same text is logged and shown in CntFP.
                strEndMsg = "全ての顧客ポイント失効処理が正常に終了しました。"

                gobjCommDB.psbログ出力(strEndMsg)

                With gFrmプリント範囲
                    .CntFP.mcntFPstrMsg = strEndMsg
                    .CntFP.cntsubFP_Disp(5)
                    .CntFP.Refresh()

                End With

            End If

        End With

        Return True

    End Function

    '2014.06.12
    '------------------------------------------------------------------------
    '　既存データのチェックを行う　※仮処理
    '------------------------------------------------------------------------

    Private Function fnc既存チェック() As Integer
        ' Counts history rows for the company and processing day. It returns that count, where 0
        ' lets the day run, or 99999 when the query fails. A positive count also logs and shows a
        ' message that the day is already processed.
        Dim blnResult As Boolean  'Result
        Dim dt_check As DataTable   'データチェック

        fnc既存チェック = 0
        blnResult = True

        Dim strSQL As String = ""

        '-------------------------------------------------------------------------------
        '   既存データ、エラー等の処理   　　　                                     
        '-------------------------------------------------------------------------------
        '   仮実装
        '-------------------------------------------------------------------------------
        dt_check = New DataTable

        strSQL = " SELECT * FROM KMF_POINT_HIST "

        strSQL = strSQL & "  WHERE KAISYA = " & gintIni会社 & vbCrLf
        strSQL = strSQL & "       AND S_DATE = " & gint処理日

        blnResult = FncSQL_DataTable_EXEC(strSQL, dt_check)

        If blnResult Then

            fnc既存チェック = dt_check.Rows.Count

            '-------------------------------------------------------------------------------
            '  既存にデータがある場合の処理を行う
            '-------------------------------------------------------------------------------
            '   仮実装：処理を中止する
            '-------------------------------------------------------------------------------
            If fnc既存チェック > 0 Then

                With gFrmプリント範囲
                    Dim strMSG1 As String = "処理日 " & gint処理日.ToString() & " は処理済みです。処理を中止します。"
                    gobjCommDB.psbログ出力(strMSG1)

                    .CntFP.mcntFPstrMsg = strMSG1
                    .CntFP.cntsubFP_Disp(5)
                    .CntFP.Refresh()

                End With

            End If

        Else
            '戻り値　99999：エラー
            fnc既存チェック = 99999
        End If

    End Function


    '------------------------------------------------------------------------
    '既存データのチェックを行う　※仮処理
    '------------------------------------------------------------------------
    '   ポイント失効
    '   履歴ＤＢ(KMF_POINT_HIST)へ書く
    '------------------------------------------------------------------------

    Private Function fncポイント失効履歴() As Boolean

        ' Copies each customer chosen by fncMakeSQL_WHere into KMF_POINT_HIST as one row. The row
        ' carries the current balance and the KMF date columns, plus the processing day, the kind
        ' value 1, today's date and time, the operator and the program id. The INSERT names no
        ' target columns, so the select-list order must match the table's column order exactly.
        fncポイント失効履歴 = True

        Dim strSQL As String = ""
        Dim intSUBUpdateCont As Integer = 0
        Dim strMSG As String = ""

        strSQL = " INSERT INTO KMF_POINT_HIST" & vbCrLf
        strSQL = strSQL & " SELECT " & vbCrLf                               ' SUB 2014.05.28 
        strSQL = strSQL & "       KAISYA " & vbCrLf
        ' Values are concatenated into the SQL as literals: the processing day and the operator
        ' number as integers, and the program id quoted as text.
        strSQL = strSQL & "     ," & gint処理日.ToString() & vbCrLf         ' SUB 2014.05.28 
        strSQL = strSQL & "     , 1 " & vbCrLf
        strSQL = strSQL & "     , CCD " & vbCrLf
        strSQL = strSQL & "     , POINT " & vbCrLf
        strSQL = strSQL & "     , 0 " & vbCrLf                              'Fri Null
        strSQL = strSQL & "     , UDATE " & vbCrLf
        strSQL = strSQL & "     , PDATE " & vbCrLf
        strSQL = strSQL & "     , YUKODATE " & vbCrLf
        strSQL = strSQL & "     , " & Now.ToString("yyyyMMdd") & vbCrLf     'SUB 2014.05.28 
        strSQL = strSQL & "     , 0 " & vbCrLf                              'Fri Null
        strSQL = strSQL & "     , 0 " & vbCrLf                              'Fri Null
        strSQL = strSQL & "     , " & Now.ToString("yyyyMMdd") & vbCrLf     'SUB 2014.05.28 
        strSQL = strSQL & "     , " & Now.ToString("HHmmss") & vbCrLf       'SUB 2014.05.28 
        strSQL = strSQL & "     , " & glngIni担当者.ToString() & vbCrLf     'SUB 2014.05.28 
        strSQL = strSQL & "     , '" & gstrPGMID & "'" & vbCrLf
        strSQL = strSQL & " FROM " & vbCrLf
        strSQL = strSQL & "       KMF  " & vbCrLf
        strSQL = strSQL & " WHERE " & vbCrLf

        strSQL = strSQL & fncMakeSQL_WHere()

        'Trn.Beginで開始されたトランザクション中で作動する。
        fncポイント失効履歴 = FncSQL_write_Exec(strSQL, intSUBUpdateCont)

        ' Logs the inserted row count with thousands separators, so 1234 rows appear as 1,234.
        If fncポイント失効履歴 Then
            'SUB 2014.05.28
            gobjCommDB.psbログ出力("ポイント失効履歴の登録に成功しました。　" + "件数=" + intSUBUpdateCont.ToString("#,##0"))
        Else
            strMSG = "ポイント失効履歴の登録に失敗しました"

            'SUB 2014.05.28
            gobjCommDB.psbログ出力(strMSG)

            With gFrmプリント範囲
                .CntFP.mcntFPstrMsg = strMSG
                .CntFP.cntsubFP_Disp(5)
                .CntFP.Refresh()
            End With

        End If
    End Function


    '------------------------------------------------------------------------
    '既存データのチェックを行う
    '------------------------------------------------------------------------
    '   ポイント失効
    '   KMFへ書く
    '------------------------------------------------------------------------

    Private Function fncポイント失効() As Boolean

        ' Sets POINT to 0 for the customers matched by the same fncMakeSQL_WHere filter, stamping
        ' today's date and time, the operator and the program id. Because it uses the same filter
        ' and the same transaction as the history insert, it updates the customers that were just
        ' recorded.
        fncポイント失効 = True

        Dim strSQL As String = ""
        Dim intSUBUpdateCont As Integer = 0
        Dim strMSG As String = ""

        ' The keyword fragments carry their own leading spaces, so they stay separated even where
        ' no vbCrLf is appended.
        strSQL = "   UPDATE KMF"
        strSQL = strSQL & "  SET POINT = 0"
        strSQL = strSQL & "     ,KOSDATE = " & Now.ToString("yyyyMMdd") & vbCrLf
        strSQL = strSQL & "     ,KOSTIME = " & Now.ToString("HHmmss") & vbCrLf
        strSQL = strSQL & "     ,TNMTNO  = " & glngIni担当者.ToString() & vbCrLf
        strSQL = strSQL & "     ,PGMID   =  '" & gstrPGMID & "'" & vbCrLf
        strSQL = strSQL & "  WHERE "

        strSQL = strSQL & fncMakeSQL_WHere()

        'Trn.Beginで開始されたトランザクション中で作動する。
        'Fncを呼んだPGでBeginする
        fncポイント失効 = FncSQL_write_Exec(strSQL, intSUBUpdateCont)

        If fncポイント失効 Then
            'SUB 2014.05.28
            gobjCommDB.psbログ出力("ポイント失効に成功しました　" + "件数=" + intSUBUpdateCont.ToString("#,##0"))
        Else
            strMSG = "ポイント失効に失敗しました"

            'SUB 2014.05.28
            gobjCommDB.psbログ出力(strMSG)

            With gFrmプリント範囲
                .CntFP.mcntFPstrMsg = strMSG
                .CntFP.cntsubFP_Disp(5)
                .CntFP.Refresh()
            End With

        End If
    End Function

    ''' <summary>
    ''' Builds the filter shared by the history insert and the update: the company, a non-zero
    ''' balance and no deletion date, plus an expiry test chosen by configuration. A year setting of
    ''' 99 or 0 compares YUKODATE with the processing day. Any other setting lets gint有効期限基準 choose
    ''' the date column, and gint失効月数 months are added before the comparison.
    ''' </summary>
    Private Function fncMakeSQL_WHere() As String
        fncMakeSQL_WHere = ""

        fncMakeSQL_WHere = "        KAISYA = " & gintIni会社 & vbCrLf
        fncMakeSQL_WHere = fncMakeSQL_WHere & "   AND POINT <> 0 " & vbCrLf

        ' The date columns are yyyyMMdd integers, so a plain less-than comparison orders them
        ' correctly. Rows holding 0 are excluded.
        If gint失効年数 = 99 Or gint失効年数 = 0 Then
            fncMakeSQL_WHere = fncMakeSQL_WHere & "   AND YUKODATE < " & gint処理日.ToString() & vbCrLf
            fncMakeSQL_WHere = fncMakeSQL_WHere & "   AND YUKODATE > 0 " & vbCrLf
        Else
            'SUB 2014.06.11 
            ''------------------------------------------------------------------------
            ''失効日付計算（日付加算関数）
            ''------------------------------------------------------------------------

            Select Case gint有効期限基準
                ' Case 0 turns the UDATE integer into text, parses it as a date, adds gint失効月数
                ' months and matches when the result is strictly before the processing day. With
                ' 24 months, a UDATE exactly 24 months before the day does not match, but one a
                ' day earlier does.
                Case 0 '①初回発生日からn年(UDATE)
                    fncMakeSQL_WHere = fncMakeSQL_WHere & "   AND ADD_MONTHS(TO_DATE(TO_CHAR(UDATE),'yyyy/mm/dd')," & gint失効月数 & ") < " _
                                      & "TO_DATE('" & gint処理日.ToString() & "', 'yyyy/mm/dd')" & vbCrLf
                    fncMakeSQL_WHere = fncMakeSQL_WHere & "   AND UDATE > 0 " & vbCrLf

                ' Case 1 applies the same test to PDATE.
                Case 1 '②最新発生日からn年(PDATE)
                    fncMakeSQL_WHere = fncMakeSQL_WHere & "   AND ADD_MONTHS(TO_DATE(TO_CHAR(PDATE),'yyyy/mm/dd')," & gint失効月数 & ") < " _
                                      & "TO_DATE('" & gint処理日.ToString() & "', 'yyyy/mm/dd')" & vbCrLf
                    fncMakeSQL_WHere = fncMakeSQL_WHere & "   AND PDATE > 0 " & vbCrLf

                ' Case 2 requires both PDATE and UDATE to be past the limit. A zero in either
                ' column is replaced by a very early date, so that column alone never blocks
                ' expiry. This branch has no > 0 filter, so a customer with both columns zero
                ' matches.
                Case 2 '③初回発生日からｎ年最新発生日からn年(UPDATE共)
                    '2014.06.11 
                    fncMakeSQL_WHere = fncMakeSQL_WHere & "   AND (ADD_MONTHS(TO_DATE(TO_CHAR(CASE PDATE WHEN 0 THEN 19000101 ELSE PDATE END ),'yyyy/mm/dd')," & gint失効月数 & ") <  " _
                                                  & "TO_DATE('" & gint処理日.ToString() & "', 'yyyy/mm/dd')" & vbCrLf
                    fncMakeSQL_WHere = fncMakeSQL_WHere & "   AND ADD_MONTHS(TO_DATE(TO_CHAR(CASE UDATE WHEN 0 THEN 19000101 ELSE UDATE END ),'yyyy/mm/dd')," & gint失効月数 & ") <  " _
                                                + "TO_DATE('" & gint処理日.ToString() & "', 'yyyy/mm/dd'))" & vbCrLf


                ' Any other basis value uses the same YUKODATE test as the 99/0 year setting.
                Case Else '④有効期限日付(YUKODATE)
                    fncMakeSQL_WHere = fncMakeSQL_WHere & "   AND YUKODATE < " & gint処理日.ToString() & vbCrLf
                    fncMakeSQL_WHere = fncMakeSQL_WHere & "   AND YUKODATE > 0 " & vbCrLf

            End Select
        End If


        ' DELDATE = 0 is appended in every branch, so customers with a deletion date are never
        ' selected.
        fncMakeSQL_WHere = fncMakeSQL_WHere & "   AND DELDATE = 0 " & vbCrLf

    End Function

    '------------------------------------------------------------------------
    '既存データのチェックを行う
    '------------------------------------------------------------------------
    '   有効ポイント
    '   履歴ＤＢ(KMF_POINT_HIST)へ書く
    '------------------------------------------------------------------------

    Private Function fnc有効ポイント() As Boolean

        ' Inserts one summary row of kind 2 holding the sum of all remaining non-zero balances of
        ' non-deleted customers for the company. With the WHERE limited to one company, GROUP BY
        ' KAISYA yields at most one row. If no customer has points left, no row is inserted and
        ' the step still succeeds. It does not use fncMakeSQL_WHere, because it totals everyone
        ' still holding points.
        fnc有効ポイント = True

        Dim strSQL As String = ""
        Dim intSUBUpdateCont As Integer = 0
        Dim strMSG As String = ""

        strSQL = " INSERT INTO KMF_POINT_HIST" & vbCrLf
        strSQL = strSQL & " SELECT " & vbCrLf
        strSQL = strSQL & "       KAISYA " & vbCrLf
        strSQL = strSQL & "     ," & gint処理日.ToString() & vbCrLf
        strSQL = strSQL & "     , 2 " & vbCrLf
        strSQL = strSQL & "     , 0 " & vbCrLf
        strSQL = strSQL & "     , 0 " & vbCrLf
        strSQL = strSQL & "     , SUM(POINT) " & vbCrLf
        strSQL = strSQL & "     , 0 " & vbCrLf
        strSQL = strSQL & "     , 0 " & vbCrLf
        strSQL = strSQL & "     , 0 " & vbCrLf
        strSQL = strSQL & "     , " & Now.ToString("yyyyMMdd") & vbCrLf     'SUB 2014.05.28 
        strSQL = strSQL & "     , 0 " & vbCrLf
        strSQL = strSQL & "     , 0 " & vbCrLf
        strSQL = strSQL & "     , " & Now.ToString("yyyyMMdd") & vbCrLf     'SUB 2014.05.28 
        strSQL = strSQL & "     , " & Now.ToString("HHmmss") & vbCrLf       'SUB 2014.05.28 
        strSQL = strSQL & "     , " & glngIni担当者.ToString() & vbCrLf     'SUB 2014.05.28 
        strSQL = strSQL & "     , '" & gstrPGMID & "'" & vbCrLf        'SUB 2014.05.28 
        strSQL = strSQL & " FROM " & vbCrLf
        strSQL = strSQL & "       KMF  " & vbCrLf
        strSQL = strSQL & " WHERE " & vbCrLf
        strSQL = strSQL & "        KAISYA = " & gintIni会社 & vbCrLf
        strSQL = strSQL & "   AND POINT <> 0 " & vbCrLf
        strSQL = strSQL & "   AND DELDATE = 0 " & vbCrLf
        strSQL = strSQL & " GROUP BY " & vbCrLf
        strSQL = strSQL & "       KAISYA " & vbCrLf

        ' Runs inside the same transaction after the update, so the sum already excludes the
        ' balances just zeroed.
        fnc有効ポイント = FncSQL_write_Exec(strSQL, intSUBUpdateCont)

        If fnc有効ポイント Then
            'SUB 2014.05.28
            gobjCommDB.psbログ出力("有効ポイントの集計に成功しました")
        Else
            strMSG = "有効ポイントの集計に失敗しました"

            'SUB 2014.05.28
            gobjCommDB.psbログ出力(strMSG)

            With gFrmプリント範囲
                .CntFP.mcntFPstrMsg = strMSG
                .CntFP.cntsubFP_Disp(5)
                .CntFP.Refresh()
            End With

        End If
    End Function

    ''' <summary>
    ''' Handles the dialog's function keys. It first sets Pbar to 20 and 0 and clears the CntFP
    ''' message. F1 copies the dialog's operator back to glngIni担当者 and closes the dialog and this
    ''' form. F3 disables F12. F12 checks the run conditions, asks for confirmation and runs the
    ''' expiry.
    ''' </summary>
    Private Sub gFrmプリント範囲_Out(ByVal e As Integer)
        Dim intBtn As DialogResult
        Const mstrMsg1 As String = "＊＊警告＊＊" + vbCrLf
        Const mstrMsg2 As String = "実行すると元に戻せなくなります。" + vbCrLf + _
                                   "顧客ポイント失効処理を実行してもよいですか。？？"            'NO019

        With gFrmプリント範囲

            'NO028--------------------------------------------------------------------------------------↓↓
            .CntFP.mcntFPintPbar(0) = 20
            .CntFP.mcntFPintPbar(1) = 0
            .CntFP.cntsubFP_Disp(6)  'NO024

            .CntFP.mcntFPstrMsg = ""
            .CntFP.cntsubFP_Disp(5)

            Select Case e

                'NO030-------------------------------------------------------------------------------------------
                Case 1
                    glngIni担当者 = .glngIni担当者  'NO028
                    .Close()
                    Close()
                Case 3
                    .Fkey(12) = False
                    .subFkey_Function()
                Case 12

                    If fnc実行条件チェック() Then
                        ' The default button is the second one, No, so pressing Enter cancels.
                        intBtn = MessageBox.Show(mstrMsg1 & vbCrLf & mstrMsg2, _
                                                 "確認", MessageBoxButtons.YesNo, _
                                                 MessageBoxIcon.Exclamation, _
                                                 MessageBoxDefaultButton.Button2)

                        If intBtn = Windows.Forms.DialogResult.Yes Then

                            ' On success CntFP already shows the completion or already-processed
                            ' message set during execution, so only failure is reported here.
                            If Fncデータ設定実行() Then

                            Else
                                Const mstrMsg3 = "顧客ポイント失効処理は完了できませんでした。"
                                '2017.11.13 夜間処理で実行する場合、メッセージは無し
                                Select Case mintAutoMode
                                    ' The message box appears only in interactive mode 0; the
                                    ' CntFP text is updated in every mode.
                                    Case 0
                                        MsgBox(mstrMsg3)
                                    Case Else
                                End Select

                                .CntFP.mcntFPstrMsg = mstrMsg3
                                .CntFP.cntsubFP_Disp(5)
                                .CntFP.Refresh()
                            End If
                        End If
                    End If

            End Select
        End With

        e = 0

    End Sub

    '2014.06.18　処理前チェック
    Private Function fnc実行条件チェック() As Boolean

        ' Returns True in every case, so F12 always goes on to the confirmation.
        fnc実行条件チェック = True

    End Function

    '***************************************
    'ＦＯＲＵＭ項目初期設定処理
    '***************************************
    Private Sub Sub初期設定()

        ' Puts the dialog into its starting state. Range fields are set to 0, or to empty for the
        ' text-coded fields, and name labels are cleared. The check-box data is loaded from header
        ' rows C and D, and F12 stays disabled until the Disp_New_Go handler enables it.
        Dim intI As Integer

        With gFrmプリント範囲


            '--------------------------------------
            ' 商品範囲
            '--------------------------------------

            'ADD START 2014.06.23 商品範囲項目における「ALL」の応急対応

            .txt商品From.Text = "0"
            .lbl商品NmFrom.Text = ""

            .txt部門From.Text = "0"
            .lbl部門NmFrom.Text = ""

            .txt仕入先From.Text = "0"
            .lbl仕入先NmFrom.Text = ""

            .txtメーカーFrom.Text = "0"
            .lblメーカーNmFrom.Text = ""

            .txt品番From.Text = ""
            .lbl品番NmFrom.Text = ""

            .txtカラーFrom.Text = "0"
            .lblカラーNmFrom.Text = ""

            .txtサイズFrom.Text = "0"
            .lblサイズNmFrom.Text = ""

            .txt季節From.Text = "0"
            .lbl季節NmFrom.Text = ""

            .txtカラー名称From.Text = ""
            .txtサイズ名称From.Text = "" ' 2017.06.01

            ' These date texts are not dates that CDate accepts. Execution relies on the
            ' Disp_New_Go handler having put today's date in the from box.
            .txt日付From.Text = ("0000/00/00")
            .txt日付To.Text = ("9999/99/99")

            For intI = 1 To 2   '---- chk 1~5
                .gudtチェックボックス項目Data(intI).mblnchkNm1_Chk = False
                .gudtチェックボックス項目Data(intI).mblnchkNm2_Chk = False
                .gudtチェックボックス項目Data(intI).mblnchkNm3_Chk = False
                .gudtチェックボックス項目Data(intI).mblnchkNm4_Chk = False
                .gudtチェックボックス項目Data(intI).mblnchkNm5_Chk = False
                .gudtチェックボックス項目Data(intI).mblnchkNm6_Chk = False
                .gudtチェックボックス項目Data(intI).mblnchkNm7_Chk = False
                .gudtチェックボックス項目Data(intI).mblnchkNm8_Chk = False
            Next

            ' Check group 1 is loaded from header row C and group 2 from row D, because intI + 2
            ' maps 1 to 3 and 2 to 4. CBool turns "0" into False and "1" into True, while a blank
            ' value throws. Each of these rows therefore needs a number in its first eight
            ' positions.
            For intI = 1 To 2
                .gudtチェックボックス項目Data(intI).mblnchkNm1_Chk = CBool(gudt帳票ヘッダー項目Data(intI + 2).mstrHeaderNm1)
                .gudtチェックボックス項目Data(intI).mblnchkNm2_Chk = CBool(gudt帳票ヘッダー項目Data(intI + 2).mstrHeaderNm2)
                .gudtチェックボックス項目Data(intI).mblnchkNm3_Chk = CBool(gudt帳票ヘッダー項目Data(intI + 2).mstrHeaderNm3)
                .gudtチェックボックス項目Data(intI).mblnchkNm4_Chk = CBool(gudt帳票ヘッダー項目Data(intI + 2).mstrHeaderNm4)
                .gudtチェックボックス項目Data(intI).mblnchkNm5_Chk = CBool(gudt帳票ヘッダー項目Data(intI + 2).mstrHeaderNm5)
                .gudtチェックボックス項目Data(intI).mblnchkNm6_Chk = CBool(gudt帳票ヘッダー項目Data(intI + 2).mstrHeaderNm6)
                .gudtチェックボックス項目Data(intI).mblnchkNm7_Chk = CBool(gudt帳票ヘッダー項目Data(intI + 2).mstrHeaderNm7)
                .gudtチェックボックス項目Data(intI).mblnchkNm8_Chk = CBool(gudt帳票ヘッダー項目Data(intI + 2).mstrHeaderNm8)
            Next

            ' chk3_1 takes its state from the ninth value of header row C.
            .chk3_1.Checked = CBool(gudt帳票ヘッダー項目Data(3).mstrHeaderNm9)

            '2017.10.27
            .Fkey(12) = False
            ' F12 stays off until the Disp_New_Go handler has reset the dialog and set today's
            ' date.
            .subFkey_Function()

        End With

    End Sub


End Class
