'***************************************************************
'   H1115MT 顧客ポイント失効処理　共通変数・起動処理
'***************************************************************
Public Module modH1115MT

    Public Structure udtCommandData
        Dim mstrConnand As String
    End Structure

    ''' <summary>
    ''' One entry per screen item, indexed by item number; the range form reads the name, flag,
    ''' position, maximum length and To flag from it.
    ''' </summary>
    Public Structure udt項目Data
        Dim mstrName As String
        Dim mintFlag As Integer
        Dim mintKey As Integer
        Dim mintPosX As Integer
        Dim mintPosY As Integer
        Dim mintIndex As Integer
        Dim mintTabStop As Integer
        Dim mintHome As Integer
        Dim mintOrder As Integer
        Dim mintNoteFlag As Integer
        Dim mstrNoteContents As String
        Dim mintToTxtFlag As Integer
        Dim mstrInitFrom As String
        Dim mstrInitTo As String
        Dim mlngInitFrom As Long
        Dim mlngInitTo As Long
        Dim mintNnsMaxByte As Integer
        Dim mintCopyFlag As Integer
        Dim mstrMemo1 As String
        Dim mstrMemo2 As String
    End Structure

    Public Structure udt帳票ヘッダー項目Data
        Dim mstrHeaderNm1, mstrHeaderNm2, mstrHeaderNm3, mstrHeaderNm4, mstrHeaderNm5 As String
        Dim mstrHeaderNm6, mstrHeaderNm7, mstrHeaderNm8, mstrHeaderNm9, mstrHeaderNm10 As String
        Dim mstrHeaderNm11, mstrHeaderNm12, mstrHeaderNm13, mstrHeaderNm14, mstrHeaderNm15 As String
        Dim mstrHeaderNm16, mstrHeaderNm17, mstrHeaderNm18, mstrHeaderNm19, mstrHeaderNm20 As String
        Dim mstrHeaderNm21, mstrHeaderNm22, mstrHeaderNm23, mstrHeaderNm24, mstrHeaderNm25 As String
        Dim mstrHeaderNm26, mstrHeaderNm27, mstrHeaderNm28, mstrHeaderNm29, mstrHeaderNm30 As String
    End Structure

    ''' <summary>
    ''' The eight flags are the starting states of checkboxes 1 to 8 of one group, in that order.
    ''' </summary>
    Public Structure udtチェックボックス項目Data
        Dim mblnchkNm1_Chk, mblnchkNm2_Chk, mblnchkNm3_Chk, mblnchkNm4_Chk As Boolean
        Dim mblnchkNm5_Chk, mblnchkNm6_Chk, mblnchkNm7_Chk, mblnchkNm8_Chk As Boolean
    End Structure

    Public gobjCommDB As clsCommDB
    Public gFrmプリント範囲 As Frmプリント範囲
    Public gudtCommandData(5) As udtCommandData
    ''' <summary>
    ''' Indices 0 to 26 cover item numbers 1 to 26, which the range form lays out.
    ''' </summary>
    Public gudt項目Data(26) As udt項目Data
    Public gudt帳票ヘッダー項目Data(4) As udt帳票ヘッダー項目Data
    Public mstrCommand As String

    Public gstrPGMID As String = "H1115MT"
    Public gstrVER As String
    Public gHeaderTitle As String
    Public gstrAPL_PATH As String

    Public gintIni会社 As Integer
    Public gintIni店舗 As Integer
    Public gintIni端末 As Integer
    Public gintIni担当Level As Integer
    Public glngIni担当者 As Long
    Public gstrIniCSV_WRITE_PATHLast As String

    Public gint失効年数 As Integer
    Public gint有効期限基準 As Integer
    Public gint失効月数 As Integer
    Public gint処理日 As Integer
    Public mintAutoMode As Integer

    Public mcnnMate As Oracle.DataAccess.Client.OracleConnection
    Public mblnDBOpen As Boolean
    Public gobjSyohn, gobjSNAME, gobjTAXMF, gobjBumon As Object

    '***************************************
    '   起動処理
    '***************************************
    Public Sub Main()
        gstrAPL_PATH = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
        ' The whole argument string is kept exactly as given.
        mstrCommand = Command()

        '共通設定の読込
        gobjCommDB = New clsCommDB
        With gobjCommDB.Xml初期設定
            ' CInt and CLng throw on an empty or non-numeric setting, so startup stops before the
            ' database is opened.
            gintIni会社 = CInt(.Xml会社)
            gintIni店舗 = CInt(.Xml店舗)
            gintIni端末 = CInt(.Xml端末)
            glngIni担当者 = CLng(.Xml担当者)
            gintIni担当Level = CInt(.Xml担当Level)
            gstrIniCSV_WRITE_PATHLast = .XmlCSV_WRITE_PATHLast
            gint失効年数 = CInt(.Xml失効年数)
            gint有効期限基準 = CInt(.Xml有効期限基準)
        End With

        'ＤＢ接続
        mcnnMate = gobjCommDB.mcnnMate
        mcnnMate.Open()
        mblnDBOpen = True

        ' Created after the settings are read, so the form's own copy of glngIni担当者 takes the
        ' configured staff number, and created before the main form is shown.
        gFrmプリント範囲 = New Frmプリント範囲

        ' Run as a dialog: under Mono the loop of Application.Run does not end with the host form once
        ' the range form's dialog has run from the host's Shown, and a disabled form is neither closed
        ' nor shown as a dialog.
        Dim frmMain As New mFrmH1115MT
        frmMain.Enabled = True
        ' ShowDialog returns when the main form closes, and Main ends with it.
        frmMain.ShowDialog()
    End Sub

End Module
