'***************************************
'   ヘッダー部（タイトル・ＰＧＭ・店舗・端末・担当者・プリンター）
'***************************************
Public Class CntHP
    Inherits System.Windows.Forms.UserControl

    Public mcntHP_NAME(11) As String
    Private mlblHP(11) As Label

    Public Sub New()
        '0:タイトル 1:ＰＧＭ 2:Ver 3-8:店舗・端末・担当者 11:プリンター（9,10は未使用）
        Dim intX() As Integer = {10, 760, 850, 10, 80, 150, 220, 290, 350, 0, 0, 450}
        ' Labels 0 to 2 share the top row; labels 3 to 8 and 11 share the second row at y = 38.
        Dim intY() As Integer = {5, 8, 8, 38, 38, 38, 38, 38, 38, 0, 0, 38}
        Dim intI As Integer

        Me.Dock = DockStyle.Top
        Me.Height = 60
        Me.BackColor = Color.FromArgb(0, 0, 128)
        Me.ForeColor = Color.White
        For intI = 0 To 11
            mlblHP(intI) = New Label
            mlblHP(intI).Name = "lblHP" & intI
            mlblHP(intI).AutoSize = True
            mlblHP(intI).Location = New Point(intX(intI), intY(intI))
            Me.Controls.Add(mlblHP(intI))
        Next
        mlblHP(0).Font = New Font(Me.Font.FontFamily, 14, FontStyle.Bold)
    End Sub

    Public Sub mcntHP_Init()
        Dim intI As Integer
        ' Replaces Nothing with empty strings; the labels change only when mcntHP_Disp runs.
        For intI = 0 To 11
            mcntHP_NAME(intI) = ""
        Next
    End Sub

    Public Sub mcntHP_Disp()
        Dim intI As Integer
        ' All 12 slots are copied, so a slot left Nothing blanks its label.
        For intI = 0 To 11
            mlblHP(intI).Text = mcntHP_NAME(intI)
        Next
    End Sub

End Class
