Namespace NarTipsterGOLD
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm04Seiseki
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
        Me.GridView_kakuninn = New System.Windows.Forms.DataGridView()
        Me.cmbTarNen = New System.Windows.Forms.ComboBox()
        Me.cmbTarTuki = New System.Windows.Forms.ComboBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.StatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TextBox_sDate = New System.Windows.Forms.TextBox()
        Me.TextBox_eDate = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button_StartYomikomi = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        CType(Me.GridView_kakuninn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GridView_kakuninn
        '
        Me.GridView_kakuninn.AllowUserToOrderColumns = True
        Me.GridView_kakuninn.BackgroundColor = System.Drawing.SystemColors.ButtonFace
        Me.GridView_kakuninn.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridView_kakuninn.AllowUserToAddRows = False
        Me.GridView_kakuninn.Location = New System.Drawing.Point(30, 185)
        Me.GridView_kakuninn.Name = "GridView_kakuninn"
        Me.GridView_kakuninn.RowTemplate.Height = 21
        Me.GridView_kakuninn.Size = New System.Drawing.Size(653, 269)
        Me.GridView_kakuninn.TabIndex = 0
        '
        'cmbTarNen
        '
        Me.cmbTarNen.FormattingEnabled = True
        Me.cmbTarNen.Location = New System.Drawing.Point(30, 159)
        Me.cmbTarNen.Name = "cmbTarNen"
        Me.cmbTarNen.Size = New System.Drawing.Size(79, 20)
        Me.cmbTarNen.TabIndex = 1
        '
        'cmbTarTuki
        '
        Me.cmbTarTuki.FormattingEnabled = True
        Me.cmbTarTuki.Location = New System.Drawing.Point(118, 159)
        Me.cmbTarTuki.Name = "cmbTarTuki"
        Me.cmbTarTuki.Size = New System.Drawing.Size(65, 20)
        Me.cmbTarTuki.TabIndex = 2
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(199, 158)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(132, 21)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "←の成績読込状況確認"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 460)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(695, 22)
        Me.StatusStrip1.TabIndex = 4
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'StatusLabel1
        '
        Me.StatusLabel1.Name = "StatusLabel1"
        Me.StatusLabel1.Size = New System.Drawing.Size(55, 17)
        Me.StatusLabel1.Text = "成績読込"
        '
        'TextBox_sDate
        '
        Me.TextBox_sDate.Location = New System.Drawing.Point(18, 35)
        Me.TextBox_sDate.Name = "TextBox_sDate"
        Me.TextBox_sDate.Size = New System.Drawing.Size(79, 19)
        Me.TextBox_sDate.TabIndex = 5
        '
        'TextBox_eDate
        '
        Me.TextBox_eDate.Location = New System.Drawing.Point(127, 35)
        Me.TextBox_eDate.Name = "TextBox_eDate"
        Me.TextBox_eDate.Size = New System.Drawing.Size(79, 19)
        Me.TextBox_eDate.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(104, 38)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(17, 12)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "～"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Button_StartYomikomi)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.TextBox_eDate)
        Me.GroupBox1.Controls.Add(Me.TextBox_sDate)
        Me.GroupBox1.Location = New System.Drawing.Point(24, 51)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(658, 101)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "過去レースデータをWEBから読込"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(236, 38)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(17, 12)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "⇒"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(19, 65)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(288, 12)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "※開始日は前回までの最終読込日を自動表示しています。"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(127, 21)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(41, 12)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "終了日"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(19, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 12)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "開始日"
        '
        'Button_StartYomikomi
        '
        Me.Button_StartYomikomi.Location = New System.Drawing.Point(284, 35)
        Me.Button_StartYomikomi.Name = "Button_StartYomikomi"
        Me.Button_StartYomikomi.Size = New System.Drawing.Size(132, 21)
        Me.Button_StartYomikomi.TabIndex = 9
        Me.Button_StartYomikomi.Text = "Webからの読込開始"
        Me.Button_StartYomikomi.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(32, 80)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(147, 12)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "2015/1/1から読込可能です。"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(33, 16)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(517, 12)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "過去成績を読込む事により、５走前までしか表示されない通過順位を６層前以前も表示することが出来ます。"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(33, 30)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(565, 12)
        Me.Label8.TabIndex = 10
        Me.Label8.Text = "※通過順位の表示以外に使用されませんので、６走前以前の通過順位が必要ない場合は、操作の必要はありません。"
        '
        'frm04Seiseki
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(695, 482)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.cmbTarTuki)
        Me.Controls.Add(Me.cmbTarNen)
        Me.Controls.Add(Me.GridView_kakuninn)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm04Seiseki"
        Me.Text = "過去成績読込"
        CType(Me.GridView_kakuninn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GridView_kakuninn As System.Windows.Forms.DataGridView
    Friend WithEvents cmbTarNen As System.Windows.Forms.ComboBox
    Friend WithEvents cmbTarTuki As System.Windows.Forms.ComboBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TextBox_sDate As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_eDate As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Button_StartYomikomi As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
End Class
End Namespace
