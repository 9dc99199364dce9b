Imports System.Xml.Serialization
Imports System.Text

'***************************************************************
'   共通クラス：共通設定、ＤＢ接続、メッセージ、ログ
'***************************************************************
Public Class clsCommDB
    ''' <summary>
    ''' Both paths are appended to gstrAPL_PATH, so that variable must be set before this class is
    ''' constructed.
    ''' </summary>
    Private Const mstr初期設定_File As String = "\INI\H1115MT_初期設定.xml"
    Private Const mstrMSG_File As String = "\INI\H1115MT_MSG.txt"
    Dim Shift_JIS As Encoding = Encoding.GetEncoding("Shift_JIS")
    Dim serializer As XmlSerializer = New XmlSerializer(GetType(XmlIniData))

    '***************************
    'XML共通設定構造体
    '***************************
    Structure XmlIniData
        Dim Xml会社 As String
        Dim Xml店舗 As String
        Dim Xml端末 As String
        Dim Xml担当者 As String
        Dim Xml担当Level As String
        Dim XmlCSV_WRITE_PATHLast As String
        Dim XmlSYS_TYPE As String
        Dim XmlSYSTEM_DIR As String
        Dim XmlDB接続 As String
        Dim Xml失効年数 As String
        Dim Xml有効期限基準 As String
    End Structure

    Public Xml初期設定 As XmlIniData
    Public mcnnMate As Oracle.DataAccess.Client.OracleConnection
    Public gintSYS_TYPE As Integer
    Public mstrSYSTEM_DIR As String
    Public mstrMsg_1 As String
    Public mblnMsgBox禁止 As Boolean = False

    Public Sub New()
        ' A missing file, XML that does not deserialize, or a non-numeric XmlSYS_TYPE throws here
        ' in the constructor.
        Dim objStreamReader As New System.IO.StreamReader(gstrAPL_PATH & mstr初期設定_File, Shift_JIS)
        Xml初期設定 = DirectCast(serializer.Deserialize(objStreamReader), XmlIniData)
        objStreamReader.Close()

        gintSYS_TYPE = CInt(Xml初期設定.XmlSYS_TYPE)
        mstrSYSTEM_DIR = Xml初期設定.XmlSYSTEM_DIR
        ' The connection is only created here; Main opens it.
        mcnnMate = New Oracle.DataAccess.Client.OracleConnection(Xml初期設定.XmlDB接続)
    End Sub

    '***************************************
    '   共通終了：共通設定を書き戻す
    '***************************************
    Public Sub psb共通終了()
        ' Passing False overwrites the settings file with the current Xml初期設定, including any
        ' values changed at run time.
        Dim objStreamWriter As New System.IO.StreamWriter(gstrAPL_PATH & mstr初期設定_File, False, Shift_JIS)
        serializer.Serialize(objStreamWriter, Xml初期設定)
        objStreamWriter.Close()
    End Sub

    '***************************************
    '   メッセージ取得（グループ,番号,本文）
    '***************************************
    Public Function FncGET_MSG(ByVal intGroup As Integer, ByVal intNo As Integer) As Boolean
        Dim strItem() As String
        ' The file is read again on each call, and the first line whose first two fields match
        ' wins.
        For Each strLine As String In System.IO.File.ReadAllLines(gstrAPL_PATH & mstrMSG_File, Shift_JIS)
            ' The limit of 3 keeps commas in the text: "2,15,a,b" gives group 2, number 15 and
            ' message "a,b"; Val turns a non-numeric field into 0.
            strItem = Split(strLine, ",", 3)
            If strItem.Length = 3 AndAlso Val(strItem(0)) = intGroup AndAlso Val(strItem(1)) = intNo Then
                mstrMsg_1 = strItem(2)
                Return True
            End If
        Next
        ' When nothing matches, mstrMsg_1 keeps its previous text.
        Return False
    End Function

    '***************************************
    '   ログ出力
    '***************************************
    Public Sub psbログ出力(ByVal strLog As String)
        ' Each line is a time stamp, a comma and the text, written to a file named after the
        ' program id in the executable's folder.
        System.IO.File.AppendAllText(gstrAPL_PATH & "\" & gstrPGMID & ".log", _
                                     Format(Now, "yyyy/MM/dd HH:mm:ss") & "," & strLog & vbCrLf, Shift_JIS)
    End Sub

    Public Sub psbログ出力ERR(ByVal strPGMID As String, ByVal strSQL As String, ByVal ex As Exception)
        Dim strMSG As String = strPGMID & ",SQLエラー," & strSQL
        If ex IsNot Nothing Then
            strMSG = strMSG & "," & ex.Message
        End If
        psbログ出力(strMSG)
        ' The line is logged before the message box, so a record remains even when the box is
        ' suppressed.
        If Not mblnMsgBox禁止 Then
            MsgBox(strMSG)
        End If
    End Sub

End Class
