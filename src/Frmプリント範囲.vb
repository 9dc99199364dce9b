'***************************************************************
'   プリント範囲（共通範囲指定フォーム）
'   画面定義（gudt項目Data）に従って項目を配置し、入力・キーの操作を
'   イベントで呼出し元フォームへ渡す
'***************************************************************
Public Class Frmプリント範囲

    Public Event Frmプリント範囲_Disp_New_Go()
    Public Event Frmプリント範囲_ShownGo()
    Public Event Frmプリント範囲_Out(ByVal e As Integer)
    Public Event Frmプリント範囲_Got(ByVal e As Integer)
    Public Event Frmプリント範囲_Lost(ByVal e As Integer)
    Public Event Frmプリント範囲_Txtchg(ByVal e As Integer)
    Public Event Frmプリント範囲_TxtIn(ByVal e As Integer)
    Public Event Frmプリント範囲_Chk1Chg(ByVal e As Integer)
    Public Event Frmプリント範囲_Chk2Chg(ByVal e As Integer)
    Public Event Frmプリント範囲_Chk3Chg(ByVal e As Integer)

    Public mstr画面定義_File As String
    Public gudtCommandData() As udtCommandData
    ''' <summary>
    ''' This is the form's own field, separate from the module array of the same name; it must be
    ''' assigned before Load, which reads items up to index 26 from it.
    ''' </summary>
    Public gudt項目Data() As udt項目Data
    Public gudtチェックボックス項目Data(2) As udtチェックボックス項目Data
    ''' <summary>
    ''' Copied from the module value when the form is constructed; F13 changes only this copy and
    ''' the header.
    ''' </summary>
    Public glngIni担当者 As Long = modH1115MT.glngIni担当者
    Public mblnChk_Cancel As Boolean
    Public gblnSNAME_Home_get As Boolean
    ''' <summary>
    ''' Enable flag for keys 1 to 24; subFkey_Function copies it onto the key bar, and subFkey_Out
    ''' ignores any key whose flag is False.
    ''' </summary>
    Public Fkey(24) As Boolean

    '***************************************
    '   項目の配置（Flag=1 の項目のみ表示）
    '***************************************
    Private Sub Frmプリント範囲_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Each position pairs an item index with its caption label, From box and name label; each
        ' box gets the item index as its Tag, and the text events pass that Tag on.
        Dim intItem() As Integer = {1, 3, 6, 7, 8, 9, 16, 17, 18, 19, 25, 26}
        Dim lblItem() As Label = {lbl店舗, lbl日付, lbl部門, lbl仕入先, lblメーカー, lbl商品, lbl品番, lblカラー, lblサイズ, lbl季節, lblカラー名称, lblサイズ名称}
        Dim txtItem() As NnsTextBox.NnsTextBox = {txt店舗From, txt日付From, txt部門From, txt仕入先From, txtメーカーFrom, txt商品From, txt品番From, txtカラーFrom, txtサイズFrom, txt季節From, txtカラー名称From, txtサイズ名称From}
        Dim lblNm() As Label = {Nothing, Nothing, lbl部門NmFrom, lbl仕入先NmFrom, lblメーカーNmFrom, lbl商品NmFrom, lbl品番NmFrom, lblカラーNmFrom, lblサイズNmFrom, lbl季節NmFrom, Nothing, Nothing}
        Dim intI As Integer

        For intI = 0 To intItem.Length - 1
            With gudt項目Data(intItem(intI))
                lblItem(intI).Text = .mstrName
                ' With PosX = 200, the caption sits at x = 70, the box at 200 and the name label
                ' at 330; the date item (3) has no name label, so its To box takes x = 330.
                lblItem(intI).Location = New Point(.mintPosX - 130, .mintPosY + 3)
                lblItem(intI).Visible = (.mintFlag = 1)
                txtItem(intI).Location = New Point(.mintPosX, .mintPosY)
                txtItem(intI).MaxLength = .mintNnsMaxByte
                txtItem(intI).Visible = (.mintFlag = 1)
                txtItem(intI).Tag = intItem(intI)
                If lblNm(intI) IsNot Nothing Then
                    lblNm(intI).Location = New Point(.mintPosX + 130, .mintPosY + 3)
                    lblNm(intI).Visible = (.mintFlag = 1)
                End If
            End With
            subTxt_Handler(txtItem(intI))
        Next

        With gudt項目Data(3)
            txt日付To.Location = New Point(.mintPosX + 130, .mintPosY)
            txt日付To.MaxLength = .mintNnsMaxByte
            ' The To box shows only when the date item is shown and its To flag is 1; it carries
            ' Tag 3 like the From box, so the caller sees both boxes as item 3.
            txt日付To.Visible = (.mintFlag = 1 And .mintToTxtFlag = 1)
            txt日付To.Tag = 3
        End With
        subTxt_Handler(txt日付To)
    End Sub

    Private Sub subTxt_Handler(ByVal txt As NnsTextBox.NnsTextBox)
        AddHandler txt.Enter, AddressOf txt_Enter
        AddHandler txt.Leave, AddressOf txt_Leave
        AddHandler txt.TextChanged, AddressOf txt_TextChanged
        AddHandler txt.KeyDown, AddressOf txt_KeyDown
    End Sub

    '***************************************
    '   表示時：チェックボックス初期値 → 新規入力 → 自動実行
    '***************************************
    Private Sub Frmプリント範囲_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        ' Changing Checked raises chk_CheckedChanged, so the caller gets Chk1Chg and Chk2Chg
        ' events before Disp_New_Go; group 3 is not set here.
        subChk_Set(gudtチェックボックス項目Data(1), New CheckBox() {chk1_1, chk1_2, chk1_3, chk1_4, chk1_5, chk1_6, chk1_7, chk1_8})
        subChk_Set(gudtチェックボックス項目Data(2), New CheckBox() {chk2_1, chk2_2, chk2_3, chk2_4, chk2_5, chk2_6, chk2_7, chk2_8})
        RaiseEvent Frmプリント範囲_Disp_New_Go()
        RaiseEvent Frmプリント範囲_ShownGo()
    End Sub

    Private Sub subChk_Set(ByVal udtChk As udtチェックボックス項目Data, ByVal chk() As CheckBox)
        With udtChk
            Dim blnChk() As Boolean = {.mblnchkNm1_Chk, .mblnchkNm2_Chk, .mblnchkNm3_Chk, .mblnchkNm4_Chk, _
                                       .mblnchkNm5_Chk, .mblnchkNm6_Chk, .mblnchkNm7_Chk, .mblnchkNm8_Chk}
            For intI As Integer = 0 To 7
                chk(intI).Checked = blnChk(intI)
            Next
        End With
    End Sub

    '***************************************
    '   ファンクションキーの有効・無効を表示に反映
    '***************************************
    Public Sub subFkey_Function()
        Dim intI As Integer
        For intI = 1 To 24
            ' CntFP is the key bar placed on this form.
            CntFP.mcntFPintF_FUNC(intI) = Fkey(intI)
        Next
        ' Mode 1 redraws every key's caption, visibility, enabled state and colours.
        CntFP.cntsubFP_Disp(1)
    End Sub

    'F1-F12：1-12　Shift+F1-F12：13-24
    Private Sub Frmプリント範囲_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode >= Keys.F1 AndAlso e.KeyCode <= Keys.F12 Then
            e.Handled = True
            ' F1 is the base value: Shift+F5 gives 116 - 112 + 1 + 12 = 17.
            subFkey_Out(e.KeyCode - Keys.F1 + 1 + If(e.Shift, 12, 0))
        End If
    End Sub

    Private Sub CntFP_cntFP_Click(ByVal intNo As Integer) Handles CntFP.cntFP_Click
        subFkey_Out(intNo)
    End Sub

    Private Sub subFkey_Out(ByVal intNo As Integer)
        Dim str担当者 As String

        ' A disabled key does nothing, whether it came from the keyboard or from the bar.
        If Not Fkey(intNo) Then
            Exit Sub
        End If

        '担当者の変更
        If intNo = 13 Then
            ' A cancelled or non-numeric answer leaves the number as it was, yet the header is
            ' still redrawn; a number of 42 shows as 00042 both as the default and in the header.
            str担当者 = InputBox("担当者番号を入力してください。", "担当者", Format(glngIni担当者, "00000"))
            If IsNumeric(str担当者) Then
                glngIni担当者 = CLng(str担当者)
            End If
            ' Header slot 8 shows the staff number.
            CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
            CntHP.mcntHP_Disp()
        End If

        ' The caller hears F13 only after the staff number has changed.
        RaiseEvent Frmプリント範囲_Out(intNo)

        '中止：新規入力へ
        If intNo = 3 Then
            ' The caller handles F3 first, and only then does entry start over.
            RaiseEvent Frmプリント範囲_Disp_New_Go()
        End If
    End Sub

    '***************************************
    '   テキストボックスのイベント（e:項目のインデックス）
    '***************************************
    Private Sub txt_Enter(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent Frmプリント範囲_Got(CInt(sender.Tag))
    End Sub

    Private Sub txt_Leave(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent Frmプリント範囲_Lost(CInt(sender.Tag))
    End Sub

    Private Sub txt_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent Frmプリント範囲_Txtchg(CInt(sender.Tag))
        '入力が始まったら中止を可能にする
        If Me.Visible AndAlso Not Fkey(3) Then
            Fkey(3) = True
            subFkey_Function()
        End If
    End Sub

    Private Sub txt_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            ' Only Enter is passed on, and the key event is not marked as handled.
            RaiseEvent Frmプリント範囲_TxtIn(CInt(sender.Tag))
        End If
    End Sub

    '***************************************
    '   チェックボックスの変更（e:グループ内の番号）
    '***************************************
    Private Sub chk_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _
            chk1_1.CheckedChanged, chk1_2.CheckedChanged, chk1_3.CheckedChanged, chk1_4.CheckedChanged, _
            chk1_5.CheckedChanged, chk1_6.CheckedChanged, chk1_7.CheckedChanged, chk1_8.CheckedChanged, _
            chk2_1.CheckedChanged, chk2_2.CheckedChanged, chk2_3.CheckedChanged, chk2_4.CheckedChanged, _
            chk2_5.CheckedChanged, chk2_6.CheckedChanged, chk2_7.CheckedChanged, chk2_8.CheckedChanged, _
            chk3_1.CheckedChanged
        ' Names take the form chkG_N: for chk2_7, character 4 gives group 2 and the text from
        ' character 6 gives 7; chk3_1, like any group other than 1 or 2, goes to Chk3Chg.
        Dim intNo As Integer = CInt(Mid(sender.Name, 6))
        Select Case Mid(sender.Name, 4, 1)
            Case "1"
                RaiseEvent Frmプリント範囲_Chk1Chg(intNo)
            Case "2"
                RaiseEvent Frmプリント範囲_Chk2Chg(intNo)
            Case Else
                RaiseEvent Frmプリント範囲_Chk3Chg(intNo)
        End Select
    End Sub

End Class
