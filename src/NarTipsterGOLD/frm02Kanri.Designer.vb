Namespace NarTipsterGOLD
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm02Kanri
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()

        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.chkReCal = New System.Windows.Forms.CheckBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.TextBox7 = New System.Windows.Forms.TextBox()
        Me.TextBox8 = New System.Windows.Forms.TextBox()
        Me.TextBox_sDate = New System.Windows.Forms.TextBox()
        Me.TextBox_Edate = New System.Windows.Forms.TextBox()
        Me.TextBox_babafile_nen = New System.Windows.Forms.TextBox()
        Me.TextBox_kaisyurituMonth = New System.Windows.Forms.TextBox()
        Me.TextBox_kasiazyouhou_taituki = New System.Windows.Forms.TextBox()
        Me.TextBox_tarNenClass = New System.Windows.Forms.TextBox()
        Me.txtInstHyoudai = New System.Windows.Forms.TextBox()
        Me.cmbInstaHyodai = New System.Windows.Forms.ComboBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.StatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(12, 12)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(150, 22)
        Me.CheckBox1.TabIndex = 0
        Me.CheckBox1.Text = "CheckBox1"
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(182, 12)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(150, 22)
        Me.CheckBox2.TabIndex = 1
        Me.CheckBox2.Text = "CheckBox2"
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Location = New System.Drawing.Point(352, 12)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(150, 22)
        Me.CheckBox3.TabIndex = 2
        Me.CheckBox3.Text = "CheckBox3"
        '
        'CheckBox4
        '
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.Location = New System.Drawing.Point(522, 12)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(150, 22)
        Me.CheckBox4.TabIndex = 3
        Me.CheckBox4.Text = "CheckBox4"
        '
        'chkReCal
        '
        Me.chkReCal.AutoSize = True
        Me.chkReCal.Location = New System.Drawing.Point(12, 42)
        Me.chkReCal.Name = "chkReCal"
        Me.chkReCal.Size = New System.Drawing.Size(150, 22)
        Me.chkReCal.TabIndex = 4
        Me.chkReCal.Text = "chkReCal"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(182, 42)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(150, 22)
        Me.TextBox1.TabIndex = 5
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(352, 42)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(150, 22)
        Me.TextBox3.TabIndex = 6
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(522, 42)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(150, 22)
        Me.TextBox4.TabIndex = 7
        '
        'TextBox6
        '
        Me.TextBox6.Location = New System.Drawing.Point(12, 72)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(150, 22)
        Me.TextBox6.TabIndex = 8
        '
        'TextBox7
        '
        Me.TextBox7.Location = New System.Drawing.Point(182, 72)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(150, 22)
        Me.TextBox7.TabIndex = 9
        '
        'TextBox8
        '
        Me.TextBox8.Location = New System.Drawing.Point(352, 72)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(150, 22)
        Me.TextBox8.TabIndex = 10
        '
        'TextBox_sDate
        '
        Me.TextBox_sDate.Location = New System.Drawing.Point(522, 72)
        Me.TextBox_sDate.Name = "TextBox_sDate"
        Me.TextBox_sDate.Size = New System.Drawing.Size(150, 22)
        Me.TextBox_sDate.TabIndex = 11
        '
        'TextBox_Edate
        '
        Me.TextBox_Edate.Location = New System.Drawing.Point(12, 102)
        Me.TextBox_Edate.Name = "TextBox_Edate"
        Me.TextBox_Edate.Size = New System.Drawing.Size(150, 22)
        Me.TextBox_Edate.TabIndex = 12
        '
        'TextBox_babafile_nen
        '
        Me.TextBox_babafile_nen.Location = New System.Drawing.Point(182, 102)
        Me.TextBox_babafile_nen.Name = "TextBox_babafile_nen"
        Me.TextBox_babafile_nen.Size = New System.Drawing.Size(150, 22)
        Me.TextBox_babafile_nen.TabIndex = 13
        '
        'TextBox_kaisyurituMonth
        '
        Me.TextBox_kaisyurituMonth.Location = New System.Drawing.Point(352, 102)
        Me.TextBox_kaisyurituMonth.Name = "TextBox_kaisyurituMonth"
        Me.TextBox_kaisyurituMonth.Size = New System.Drawing.Size(150, 22)
        Me.TextBox_kaisyurituMonth.TabIndex = 14
        '
        'TextBox_kasiazyouhou_taituki
        '
        Me.TextBox_kasiazyouhou_taituki.Location = New System.Drawing.Point(522, 102)
        Me.TextBox_kasiazyouhou_taituki.Name = "TextBox_kasiazyouhou_taituki"
        Me.TextBox_kasiazyouhou_taituki.Size = New System.Drawing.Size(150, 22)
        Me.TextBox_kasiazyouhou_taituki.TabIndex = 15
        '
        'TextBox_tarNenClass
        '
        Me.TextBox_tarNenClass.Location = New System.Drawing.Point(12, 132)
        Me.TextBox_tarNenClass.Name = "TextBox_tarNenClass"
        Me.TextBox_tarNenClass.Size = New System.Drawing.Size(150, 22)
        Me.TextBox_tarNenClass.TabIndex = 16
        '
        'txtInstHyoudai
        '
        Me.txtInstHyoudai.Location = New System.Drawing.Point(182, 132)
        Me.txtInstHyoudai.Name = "txtInstHyoudai"
        Me.txtInstHyoudai.Size = New System.Drawing.Size(150, 22)
        Me.txtInstHyoudai.TabIndex = 17
        '
        'cmbInstaHyodai
        '
        Me.cmbInstaHyodai.Location = New System.Drawing.Point(352, 132)
        Me.cmbInstaHyodai.Name = "cmbInstaHyodai"
        Me.cmbInstaHyodai.Size = New System.Drawing.Size(150, 22)
        Me.cmbInstaHyodai.TabIndex = 18
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(12, 168)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(660, 300)
        Me.PictureBox1.TabIndex = 19
        Me.PictureBox1.TabStop = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 474)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(684, 22)
        Me.StatusStrip1.TabIndex = 20
        '
        'StatusLabel1
        '
        Me.StatusLabel1.Name = "StatusLabel1"
        Me.StatusLabel1.Size = New System.Drawing.Size(0, 17)
        '
        'frm02Kanri
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(684, 508)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.cmbInstaHyodai)
        Me.Controls.Add(Me.txtInstHyoudai)
        Me.Controls.Add(Me.TextBox_tarNenClass)
        Me.Controls.Add(Me.TextBox_kasiazyouhou_taituki)
        Me.Controls.Add(Me.TextBox_kaisyurituMonth)
        Me.Controls.Add(Me.TextBox_babafile_nen)
        Me.Controls.Add(Me.TextBox_Edate)
        Me.Controls.Add(Me.TextBox_sDate)
        Me.Controls.Add(Me.TextBox8)
        Me.Controls.Add(Me.TextBox7)
        Me.Controls.Add(Me.TextBox6)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.chkReCal)
        Me.Controls.Add(Me.CheckBox4)
        Me.Controls.Add(Me.CheckBox3)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.CheckBox1)
        Me.Name = "frm02Kanri"
        Me.Text = "管理メニュー"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkReCal As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_sDate As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_Edate As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_babafile_nen As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_kaisyurituMonth As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_kasiazyouhou_taituki As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_tarNenClass As System.Windows.Forms.TextBox
    Friend WithEvents txtInstHyoudai As System.Windows.Forms.TextBox
    Friend WithEvents cmbInstaHyodai As System.Windows.Forms.ComboBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
End Class
End Namespace
