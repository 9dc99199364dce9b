<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frmプリント範囲
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    '注意: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.CntHP = New H1115MT.CntHP
        Me.CntFP = New H1115MT.CntFP
        Me.lbl店舗 = New System.Windows.Forms.Label
        Me.lbl日付 = New System.Windows.Forms.Label
        Me.lbl部門 = New System.Windows.Forms.Label
        Me.lbl仕入先 = New System.Windows.Forms.Label
        Me.lblメーカー = New System.Windows.Forms.Label
        Me.lbl商品 = New System.Windows.Forms.Label
        Me.lbl品番 = New System.Windows.Forms.Label
        Me.lblカラー = New System.Windows.Forms.Label
        Me.lblサイズ = New System.Windows.Forms.Label
        Me.lbl季節 = New System.Windows.Forms.Label
        Me.lblカラー名称 = New System.Windows.Forms.Label
        Me.lblサイズ名称 = New System.Windows.Forms.Label
        Me.lbl部門NmFrom = New System.Windows.Forms.Label
        Me.lbl仕入先NmFrom = New System.Windows.Forms.Label
        Me.lblメーカーNmFrom = New System.Windows.Forms.Label
        Me.lbl商品NmFrom = New System.Windows.Forms.Label
        Me.lbl品番NmFrom = New System.Windows.Forms.Label
        Me.lblカラーNmFrom = New System.Windows.Forms.Label
        Me.lblサイズNmFrom = New System.Windows.Forms.Label
        Me.lbl季節NmFrom = New System.Windows.Forms.Label
        Me.txt店舗From = New NnsTextBox.NnsTextBox
        Me.txt日付From = New NnsTextBox.NnsTextBox
        Me.txt日付To = New NnsTextBox.NnsTextBox
        Me.txt部門From = New NnsTextBox.NnsTextBox
        Me.txt仕入先From = New NnsTextBox.NnsTextBox
        Me.txtメーカーFrom = New NnsTextBox.NnsTextBox
        Me.txt商品From = New NnsTextBox.NnsTextBox
        Me.txt品番From = New NnsTextBox.NnsTextBox
        Me.txtカラーFrom = New NnsTextBox.NnsTextBox
        Me.txtサイズFrom = New NnsTextBox.NnsTextBox
        Me.txt季節From = New NnsTextBox.NnsTextBox
        Me.txtカラー名称From = New NnsTextBox.NnsTextBox
        Me.txtサイズ名称From = New NnsTextBox.NnsTextBox
        Me.grp対象項目 = New System.Windows.Forms.GroupBox
        Me.grp再設定対象明細 = New System.Windows.Forms.GroupBox
        Me.grp同時再設定 = New System.Windows.Forms.GroupBox
        Me.chk1_1 = New System.Windows.Forms.CheckBox
        Me.chk1_2 = New System.Windows.Forms.CheckBox
        Me.chk1_3 = New System.Windows.Forms.CheckBox
        Me.chk1_4 = New System.Windows.Forms.CheckBox
        Me.chk1_5 = New System.Windows.Forms.CheckBox
        Me.chk1_6 = New System.Windows.Forms.CheckBox
        Me.chk1_7 = New System.Windows.Forms.CheckBox
        Me.chk1_8 = New System.Windows.Forms.CheckBox
        Me.chk2_1 = New System.Windows.Forms.CheckBox
        Me.chk2_2 = New System.Windows.Forms.CheckBox
        Me.chk2_3 = New System.Windows.Forms.CheckBox
        Me.chk2_4 = New System.Windows.Forms.CheckBox
        Me.chk2_5 = New System.Windows.Forms.CheckBox
        Me.chk2_6 = New System.Windows.Forms.CheckBox
        Me.chk2_7 = New System.Windows.Forms.CheckBox
        Me.chk2_8 = New System.Windows.Forms.CheckBox
        Me.chk3_1 = New System.Windows.Forms.CheckBox
        Me.grp対象項目.SuspendLayout()
        Me.grp再設定対象明細.SuspendLayout()
        Me.grp同時再設定.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbl店舗
        '
        Me.lbl店舗.AutoSize = True
        Me.lbl店舗.Name = "lbl店舗"
        '
        'lbl日付
        '
        Me.lbl日付.AutoSize = True
        Me.lbl日付.Name = "lbl日付"
        '
        'lbl部門
        '
        Me.lbl部門.AutoSize = True
        Me.lbl部門.Name = "lbl部門"
        '
        'lbl仕入先
        '
        Me.lbl仕入先.AutoSize = True
        Me.lbl仕入先.Name = "lbl仕入先"
        '
        'lblメーカー
        '
        Me.lblメーカー.AutoSize = True
        Me.lblメーカー.Name = "lblメーカー"
        '
        'lbl商品
        '
        Me.lbl商品.AutoSize = True
        Me.lbl商品.Name = "lbl商品"
        '
        'lbl品番
        '
        Me.lbl品番.AutoSize = True
        Me.lbl品番.Name = "lbl品番"
        '
        'lblカラー
        '
        Me.lblカラー.AutoSize = True
        Me.lblカラー.Name = "lblカラー"
        '
        'lblサイズ
        '
        Me.lblサイズ.AutoSize = True
        Me.lblサイズ.Name = "lblサイズ"
        '
        'lbl季節
        '
        Me.lbl季節.AutoSize = True
        Me.lbl季節.Name = "lbl季節"
        '
        'lblカラー名称
        '
        Me.lblカラー名称.AutoSize = True
        Me.lblカラー名称.Name = "lblカラー名称"
        '
        'lblサイズ名称
        '
        Me.lblサイズ名称.AutoSize = True
        Me.lblサイズ名称.Name = "lblサイズ名称"
        '
        'lbl部門NmFrom
        '
        Me.lbl部門NmFrom.AutoSize = True
        Me.lbl部門NmFrom.Name = "lbl部門NmFrom"
        '
        'lbl仕入先NmFrom
        '
        Me.lbl仕入先NmFrom.AutoSize = True
        Me.lbl仕入先NmFrom.Name = "lbl仕入先NmFrom"
        '
        'lblメーカーNmFrom
        '
        Me.lblメーカーNmFrom.AutoSize = True
        Me.lblメーカーNmFrom.Name = "lblメーカーNmFrom"
        '
        'lbl商品NmFrom
        '
        Me.lbl商品NmFrom.AutoSize = True
        Me.lbl商品NmFrom.Name = "lbl商品NmFrom"
        '
        'lbl品番NmFrom
        '
        Me.lbl品番NmFrom.AutoSize = True
        Me.lbl品番NmFrom.Name = "lbl品番NmFrom"
        '
        'lblカラーNmFrom
        '
        Me.lblカラーNmFrom.AutoSize = True
        Me.lblカラーNmFrom.Name = "lblカラーNmFrom"
        '
        'lblサイズNmFrom
        '
        Me.lblサイズNmFrom.AutoSize = True
        Me.lblサイズNmFrom.Name = "lblサイズNmFrom"
        '
        'lbl季節NmFrom
        '
        Me.lbl季節NmFrom.AutoSize = True
        Me.lbl季節NmFrom.Name = "lbl季節NmFrom"
        '
        'txt店舗From
        '
        Me.txt店舗From.Name = "txt店舗From"
        Me.txt店舗From.Size = New System.Drawing.Size(120, 19)
        '
        'txt日付From
        '
        Me.txt日付From.Name = "txt日付From"
        Me.txt日付From.Size = New System.Drawing.Size(120, 19)
        '
        'txt日付To
        '
        Me.txt日付To.Name = "txt日付To"
        Me.txt日付To.Size = New System.Drawing.Size(120, 19)
        '
        'txt部門From
        '
        Me.txt部門From.Name = "txt部門From"
        Me.txt部門From.Size = New System.Drawing.Size(120, 19)
        '
        'txt仕入先From
        '
        Me.txt仕入先From.Name = "txt仕入先From"
        Me.txt仕入先From.Size = New System.Drawing.Size(120, 19)
        '
        'txtメーカーFrom
        '
        Me.txtメーカーFrom.Name = "txtメーカーFrom"
        Me.txtメーカーFrom.Size = New System.Drawing.Size(120, 19)
        '
        'txt商品From
        '
        Me.txt商品From.Name = "txt商品From"
        Me.txt商品From.Size = New System.Drawing.Size(120, 19)
        '
        'txt品番From
        '
        Me.txt品番From.Name = "txt品番From"
        Me.txt品番From.Size = New System.Drawing.Size(120, 19)
        '
        'txtカラーFrom
        '
        Me.txtカラーFrom.Name = "txtカラーFrom"
        Me.txtカラーFrom.Size = New System.Drawing.Size(120, 19)
        '
        'txtサイズFrom
        '
        Me.txtサイズFrom.Name = "txtサイズFrom"
        Me.txtサイズFrom.Size = New System.Drawing.Size(120, 19)
        '
        'txt季節From
        '
        Me.txt季節From.Name = "txt季節From"
        Me.txt季節From.Size = New System.Drawing.Size(120, 19)
        '
        'txtカラー名称From
        '
        Me.txtカラー名称From.Name = "txtカラー名称From"
        Me.txtカラー名称From.Size = New System.Drawing.Size(120, 19)
        '
        'txtサイズ名称From
        '
        Me.txtサイズ名称From.Name = "txtサイズ名称From"
        Me.txtサイズ名称From.Size = New System.Drawing.Size(120, 19)
        '
        'grp対象項目
        '
        Me.grp対象項目.Controls.Add(Me.chk1_1)
        Me.grp対象項目.Controls.Add(Me.chk1_2)
        Me.grp対象項目.Controls.Add(Me.chk1_3)
        Me.grp対象項目.Controls.Add(Me.chk1_4)
        Me.grp対象項目.Controls.Add(Me.chk1_5)
        Me.grp対象項目.Controls.Add(Me.chk1_6)
        Me.grp対象項目.Controls.Add(Me.chk1_7)
        Me.grp対象項目.Controls.Add(Me.chk1_8)
        Me.grp対象項目.Location = New System.Drawing.Point(50, 370)
        Me.grp対象項目.Name = "grp対象項目"
        Me.grp対象項目.Size = New System.Drawing.Size(950, 90)
        Me.grp対象項目.Text = "対象項目"
        '
        'grp再設定対象明細
        '
        Me.grp再設定対象明細.Controls.Add(Me.chk2_1)
        Me.grp再設定対象明細.Controls.Add(Me.chk2_2)
        Me.grp再設定対象明細.Controls.Add(Me.chk2_3)
        Me.grp再設定対象明細.Controls.Add(Me.chk2_4)
        Me.grp再設定対象明細.Controls.Add(Me.chk2_5)
        Me.grp再設定対象明細.Controls.Add(Me.chk2_6)
        Me.grp再設定対象明細.Controls.Add(Me.chk2_7)
        Me.grp再設定対象明細.Controls.Add(Me.chk2_8)
        Me.grp再設定対象明細.Location = New System.Drawing.Point(50, 465)
        Me.grp再設定対象明細.Name = "grp再設定対象明細"
        Me.grp再設定対象明細.Size = New System.Drawing.Size(950, 90)
        Me.grp再設定対象明細.Text = "再設定対象明細"
        '
        'grp同時再設定
        '
        Me.grp同時再設定.Controls.Add(Me.chk3_1)
        Me.grp同時再設定.Location = New System.Drawing.Point(50, 560)
        Me.grp同時再設定.Name = "grp同時再設定"
        Me.grp同時再設定.Size = New System.Drawing.Size(950, 50)
        Me.grp同時再設定.Text = "同時再設定"
        '
        'chk1_1
        '
        Me.chk1_1.AutoSize = True
        Me.chk1_1.Location = New System.Drawing.Point(20, 20)
        Me.chk1_1.Name = "chk1_1"
        Me.chk1_1.Text = "部門"
        '
        'chk1_2
        '
        Me.chk1_2.AutoSize = True
        Me.chk1_2.Location = New System.Drawing.Point(170, 20)
        Me.chk1_2.Name = "chk1_2"
        Me.chk1_2.Text = "仕入先"
        '
        'chk1_3
        '
        Me.chk1_3.AutoSize = True
        Me.chk1_3.Location = New System.Drawing.Point(320, 20)
        Me.chk1_3.Name = "chk1_3"
        Me.chk1_3.Text = "メーカー"
        '
        'chk1_4
        '
        Me.chk1_4.AutoSize = True
        Me.chk1_4.Location = New System.Drawing.Point(470, 20)
        Me.chk1_4.Name = "chk1_4"
        Me.chk1_4.Text = "品番"
        '
        'chk1_5
        '
        Me.chk1_5.AutoSize = True
        Me.chk1_5.Location = New System.Drawing.Point(20, 50)
        Me.chk1_5.Name = "chk1_5"
        Me.chk1_5.Text = "カラー"
        '
        'chk1_6
        '
        Me.chk1_6.AutoSize = True
        Me.chk1_6.Location = New System.Drawing.Point(170, 50)
        Me.chk1_6.Name = "chk1_6"
        Me.chk1_6.Text = "サイズ"
        '
        'chk1_7
        '
        Me.chk1_7.AutoSize = True
        Me.chk1_7.Location = New System.Drawing.Point(320, 50)
        Me.chk1_7.Name = "chk1_7"
        Me.chk1_7.Text = "季節"
        '
        'chk1_8
        '
        Me.chk1_8.AutoSize = True
        Me.chk1_8.Location = New System.Drawing.Point(470, 50)
        Me.chk1_8.Name = "chk1_8"
        Me.chk1_8.Text = "総数"
        '
        'chk2_1
        '
        Me.chk2_1.AutoSize = True
        Me.chk2_1.Location = New System.Drawing.Point(20, 20)
        Me.chk2_1.Name = "chk2_1"
        Me.chk2_1.Text = "発注関係"
        '
        'chk2_2
        '
        Me.chk2_2.AutoSize = True
        Me.chk2_2.Location = New System.Drawing.Point(170, 20)
        Me.chk2_2.Name = "chk2_2"
        Me.chk2_2.Text = "仕入関係"
        '
        'chk2_3
        '
        Me.chk2_3.AutoSize = True
        Me.chk2_3.Location = New System.Drawing.Point(320, 20)
        Me.chk2_3.Name = "chk2_3"
        Me.chk2_3.Text = "移動関係"
        '
        'chk2_4
        '
        Me.chk2_4.AutoSize = True
        Me.chk2_4.Location = New System.Drawing.Point(470, 20)
        Me.chk2_4.Name = "chk2_4"
        Me.chk2_4.Text = "売上関係"
        '
        'chk2_5
        '
        Me.chk2_5.AutoSize = True
        Me.chk2_5.Location = New System.Drawing.Point(20, 50)
        Me.chk2_5.Name = "chk2_5"
        Me.chk2_5.Text = "棚卸関係"
        '
        'chk2_6
        '
        Me.chk2_6.AutoSize = True
        Me.chk2_6.Location = New System.Drawing.Point(170, 50)
        Me.chk2_6.Name = "chk2_6"
        Me.chk2_6.Text = "在庫関係"
        '
        'chk2_7
        '
        Me.chk2_7.AutoSize = True
        Me.chk2_7.Location = New System.Drawing.Point(320, 50)
        Me.chk2_7.Name = "chk2_7"
        Me.chk2_7.Text = "取置関係"
        '
        'chk2_8
        '
        Me.chk2_8.AutoSize = True
        Me.chk2_8.Location = New System.Drawing.Point(470, 50)
        Me.chk2_8.Name = "chk2_8"
        Me.chk2_8.Text = "商品マスター"
        '
        'chk3_1
        '
        Me.chk3_1.AutoSize = True
        Me.chk3_1.Location = New System.Drawing.Point(20, 20)
        Me.chk3_1.Name = "chk3_1"
        Me.chk3_1.Text = "訂正"
        '
        'Frmプリント範囲
        '
        Me.ClientSize = New System.Drawing.Size(1000, 720)
        Me.ControlBox = False
        Me.Controls.Add(Me.grp対象項目)
        Me.Controls.Add(Me.grp再設定対象明細)
        Me.Controls.Add(Me.grp同時再設定)
        Me.Controls.Add(Me.txt店舗From)
        Me.Controls.Add(Me.txt日付From)
        Me.Controls.Add(Me.txt日付To)
        Me.Controls.Add(Me.txt部門From)
        Me.Controls.Add(Me.txt仕入先From)
        Me.Controls.Add(Me.txtメーカーFrom)
        Me.Controls.Add(Me.txt商品From)
        Me.Controls.Add(Me.txt品番From)
        Me.Controls.Add(Me.txtカラーFrom)
        Me.Controls.Add(Me.txtサイズFrom)
        Me.Controls.Add(Me.txt季節From)
        Me.Controls.Add(Me.txtカラー名称From)
        Me.Controls.Add(Me.txtサイズ名称From)
        Me.Controls.Add(Me.lbl部門NmFrom)
        Me.Controls.Add(Me.lbl仕入先NmFrom)
        Me.Controls.Add(Me.lblメーカーNmFrom)
        Me.Controls.Add(Me.lbl商品NmFrom)
        Me.Controls.Add(Me.lbl品番NmFrom)
        Me.Controls.Add(Me.lblカラーNmFrom)
        Me.Controls.Add(Me.lblサイズNmFrom)
        Me.Controls.Add(Me.lbl季節NmFrom)
        Me.Controls.Add(Me.lbl店舗)
        Me.Controls.Add(Me.lbl日付)
        Me.Controls.Add(Me.lbl部門)
        Me.Controls.Add(Me.lbl仕入先)
        Me.Controls.Add(Me.lblメーカー)
        Me.Controls.Add(Me.lbl商品)
        Me.Controls.Add(Me.lbl品番)
        Me.Controls.Add(Me.lblカラー)
        Me.Controls.Add(Me.lblサイズ)
        Me.Controls.Add(Me.lbl季節)
        Me.Controls.Add(Me.lblカラー名称)
        Me.Controls.Add(Me.lblサイズ名称)
        Me.Controls.Add(Me.CntFP)
        Me.Controls.Add(Me.CntHP)
        Me.KeyPreview = True
        Me.Name = "Frmプリント範囲"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.grp対象項目.ResumeLayout(False)
        Me.grp対象項目.PerformLayout()
        Me.grp再設定対象明細.ResumeLayout(False)
        Me.grp再設定対象明細.PerformLayout()
        Me.grp同時再設定.ResumeLayout(False)
        Me.grp同時再設定.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CntHP As H1115MT.CntHP
    Friend WithEvents CntFP As H1115MT.CntFP
    Friend WithEvents lbl店舗 As System.Windows.Forms.Label
    Friend WithEvents lbl日付 As System.Windows.Forms.Label
    Friend WithEvents lbl部門 As System.Windows.Forms.Label
    Friend WithEvents lbl仕入先 As System.Windows.Forms.Label
    Friend WithEvents lblメーカー As System.Windows.Forms.Label
    Friend WithEvents lbl商品 As System.Windows.Forms.Label
    Friend WithEvents lbl品番 As System.Windows.Forms.Label
    Friend WithEvents lblカラー As System.Windows.Forms.Label
    Friend WithEvents lblサイズ As System.Windows.Forms.Label
    Friend WithEvents lbl季節 As System.Windows.Forms.Label
    Friend WithEvents lblカラー名称 As System.Windows.Forms.Label
    Friend WithEvents lblサイズ名称 As System.Windows.Forms.Label
    Friend WithEvents lbl部門NmFrom As System.Windows.Forms.Label
    Friend WithEvents lbl仕入先NmFrom As System.Windows.Forms.Label
    Friend WithEvents lblメーカーNmFrom As System.Windows.Forms.Label
    Friend WithEvents lbl商品NmFrom As System.Windows.Forms.Label
    Friend WithEvents lbl品番NmFrom As System.Windows.Forms.Label
    Friend WithEvents lblカラーNmFrom As System.Windows.Forms.Label
    Friend WithEvents lblサイズNmFrom As System.Windows.Forms.Label
    Friend WithEvents lbl季節NmFrom As System.Windows.Forms.Label
    Friend WithEvents txt店舗From As NnsTextBox.NnsTextBox
    Friend WithEvents txt日付From As NnsTextBox.NnsTextBox
    Friend WithEvents txt日付To As NnsTextBox.NnsTextBox
    Friend WithEvents txt部門From As NnsTextBox.NnsTextBox
    Friend WithEvents txt仕入先From As NnsTextBox.NnsTextBox
    Friend WithEvents txtメーカーFrom As NnsTextBox.NnsTextBox
    Friend WithEvents txt商品From As NnsTextBox.NnsTextBox
    Friend WithEvents txt品番From As NnsTextBox.NnsTextBox
    Friend WithEvents txtカラーFrom As NnsTextBox.NnsTextBox
    Friend WithEvents txtサイズFrom As NnsTextBox.NnsTextBox
    Friend WithEvents txt季節From As NnsTextBox.NnsTextBox
    Friend WithEvents txtカラー名称From As NnsTextBox.NnsTextBox
    Friend WithEvents txtサイズ名称From As NnsTextBox.NnsTextBox
    Friend WithEvents grp対象項目 As System.Windows.Forms.GroupBox
    Friend WithEvents grp再設定対象明細 As System.Windows.Forms.GroupBox
    Friend WithEvents grp同時再設定 As System.Windows.Forms.GroupBox
    Friend WithEvents chk1_1 As System.Windows.Forms.CheckBox
    Friend WithEvents chk1_2 As System.Windows.Forms.CheckBox
    Friend WithEvents chk1_3 As System.Windows.Forms.CheckBox
    Friend WithEvents chk1_4 As System.Windows.Forms.CheckBox
    Friend WithEvents chk1_5 As System.Windows.Forms.CheckBox
    Friend WithEvents chk1_6 As System.Windows.Forms.CheckBox
    Friend WithEvents chk1_7 As System.Windows.Forms.CheckBox
    Friend WithEvents chk1_8 As System.Windows.Forms.CheckBox
    Friend WithEvents chk2_1 As System.Windows.Forms.CheckBox
    Friend WithEvents chk2_2 As System.Windows.Forms.CheckBox
    Friend WithEvents chk2_3 As System.Windows.Forms.CheckBox
    Friend WithEvents chk2_4 As System.Windows.Forms.CheckBox
    Friend WithEvents chk2_5 As System.Windows.Forms.CheckBox
    Friend WithEvents chk2_6 As System.Windows.Forms.CheckBox
    Friend WithEvents chk2_7 As System.Windows.Forms.CheckBox
    Friend WithEvents chk2_8 As System.Windows.Forms.CheckBox
    Friend WithEvents chk3_1 As System.Windows.Forms.CheckBox
End Class
