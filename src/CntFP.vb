'***************************************
'   ファンクションキー部（F1-F12、Shift+F1-F12＝13-24）・メッセージ・進捗
'***************************************
Public Class CntFP
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Raised with the clicked button's Tag, a key number from 1 to 24; the form decides whether
    ''' that key does anything.
    ''' </summary>
    Public Event cntFP_Click(ByVal intNo As Integer)

    ''' <summary>
    ''' Slot 0 of each 25-slot array is never drawn, because the buttons use slots 1 to 24;
    ''' mcntFP_Init still resets all 25.
    ''' </summary>
    Public mcntFPintF_FUNC(24) As Boolean
    Public mcntFPstrL_NAME(24) As String
    Public mcntFPstrB_NAME(24) As String
    Public mcntFPcolBColor(24) As Color
    Public mcntFPcolFColor(24) As Color
    Public mcntFPstrMsg As String
    ''' <summary>
    ''' Index 0 is the bar's maximum and index 1 its value; only display mode 6 reads them, and
    ''' mcntFP_Init does not reset them.
    ''' </summary>
    Public mcntFPintPbar(1) As Integer
    Private mbtnF(24) As Button
    Private mlblMsg As New Label
    Private mpbrBar As New ProgressBar

    Public Sub New()
        Dim intI As Integer

        Me.Dock = DockStyle.Bottom
        Me.Height = 115
        mlblMsg.Name = "lblMsg"
        mlblMsg.AutoSize = True
        mlblMsg.Location = New Point(5, 8)
        mpbrBar.Location = New Point(760, 5)
        mpbrBar.Size = New Size(230, 20)
        Me.Controls.Add(mlblMsg)
        Me.Controls.Add(mpbrBar)
        For intI = 1 To 24
            mbtnF(intI) = New Button
            mbtnF(intI).Name = "btnF" & intI
            mbtnF(intI).Tag = intI
            mbtnF(intI).Size = New Size(78, 40)
            ' Keys wrap every 12. Key 13 gives (13-1) Mod 12 = 0, so x = 5 on the second row at y
            ' = 72. Key 12 gives x = 5 + 11*82 = 907 on the first row. The 82 pitch leaves a
            ' 4-pixel gap between the 78-wide buttons.
            mbtnF(intI).Location = New Point(5 + ((intI - 1) Mod 12) * 82, If(intI <= 12, 28, 72))
            AddHandler mbtnF(intI).Click, AddressOf btnF_Click
            Me.Controls.Add(mbtnF(intI))
        Next
        mcntFP_Init()
    End Sub

    Public Sub mcntFP_Init()
        Dim intI As Integer
        For intI = 0 To 24
            mcntFPintF_FUNC(intI) = False
            mcntFPstrL_NAME(intI) = ""
            mcntFPstrB_NAME(intI) = ""
            mcntFPcolBColor(intI) = SystemColors.Control
            mcntFPcolFColor(intI) = SystemColors.ControlText
        Next
        mcntFPstrMsg = ""
    End Sub

    '1:キー表示 5:メッセージ表示 6:進捗表示
    Public Sub cntsubFP_Disp(ByVal intMode As Integer)
        Dim intI As Integer
        Select Case intMode
            Case 1
                For intI = 1 To 24
                    With mbtnF(intI)
                        .Text = mcntFPstrL_NAME(intI) & vbCrLf & mcntFPstrB_NAME(intI)
                        ' A key whose lower name is empty is hidden, whatever its enable flag
                        ' says.
                        .Visible = mcntFPstrB_NAME(intI) <> ""
                        .Enabled = mcntFPintF_FUNC(intI)
                        .BackColor = mcntFPcolBColor(intI)
                        .ForeColor = mcntFPcolFColor(intI)
                    End With
                Next
            Case 5
                mlblMsg.Text = mcntFPstrMsg
            Case 6
                ' Maximum is set before Value so that a new value above the old maximum is not
                ' refused; the value must still lie between 0 and the new maximum, or the
                ' ProgressBar throws.
                mpbrBar.Maximum = mcntFPintPbar(0)
                mpbrBar.Value = mcntFPintPbar(1)
        End Select
    End Sub

    Private Sub btnF_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' The Tag set in New holds the key number.
        RaiseEvent cntFP_Click(CInt(sender.Tag))
    End Sub

End Class
