<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class s0_inx
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'メモメ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents OprMode1 As System.Windows.Forms.RadioButton
    Friend WithEvents OprMode2 As System.Windows.Forms.RadioButton
    Friend WithEvents OprMode3 As System.Windows.Forms.RadioButton
    Friend WithEvents OprMode4 As System.Windows.Forms.RadioButton
    Friend WithEvents OprMode5 As System.Windows.Forms.RadioButton
    Friend WithEvents OprMode6 As System.Windows.Forms.RadioButton
    Friend WithEvents OprMode7 As System.Windows.Forms.RadioButton
    Public WithEvents OprMode As System.Windows.Forms.RadioButton
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.OprMode7 = New System.Windows.Forms.RadioButton
        Me.OprMode6 = New System.Windows.Forms.RadioButton
        Me.OprMode5 = New System.Windows.Forms.RadioButton
        Me.OprMode4 = New System.Windows.Forms.RadioButton
        Me.OprMode3 = New System.Windows.Forms.RadioButton
        Me.OprMode2 = New System.Windows.Forms.RadioButton
        Me.OprMode1 = New System.Windows.Forms.RadioButton
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.OprMode7, Me.OprMode6, Me.OprMode5, Me.OprMode4, Me.OprMode3, Me.OprMode2, Me.OprMode1})
        Me.GroupBox1.Location = New System.Drawing.Point(16, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(527, 373)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "動作選択"
        '
        'OprMode7
        '
        Me.OprMode7.Location = New System.Drawing.Point(48, 320)
        Me.OprMode7.Name = "OprMode7"
        Me.OprMode7.Size = New System.Drawing.Size(234, 25)
        Me.OprMode7.TabIndex = 7
        Me.OprMode7.Text = "プログラム終了"
        '
        'OprMode6
        '
        Me.OprMode6.Location = New System.Drawing.Point(48, 240)
        Me.OprMode6.Name = "OprMode6"
        Me.OprMode6.Size = New System.Drawing.Size(234, 25)
        Me.OprMode6.TabIndex = 6
        Me.OprMode6.Text = "円弧補間動作"
        '
        'OprMode5
        '
        Me.OprMode5.Location = New System.Drawing.Point(48, 200)
        Me.OprMode5.Name = "OprMode5"
        Me.OprMode5.Size = New System.Drawing.Size(234, 25)
        Me.OprMode5.TabIndex = 5
        Me.OprMode5.Text = "直線補間動作"
        '
        'OprMode4
        '
        Me.OprMode4.Location = New System.Drawing.Point(48, 160)
        Me.OprMode4.Name = "OprMode4"
        Me.OprMode4.Size = New System.Drawing.Size(234, 25)
        Me.OprMode4.TabIndex = 4
        Me.OprMode4.Text = "位置決め動作"
        '
        'OprMode3
        '
        Me.OprMode3.Location = New System.Drawing.Point(48, 120)
        Me.OprMode3.Name = "OprMode3"
        Me.OprMode3.Size = New System.Drawing.Size(234, 25)
        Me.OprMode3.TabIndex = 3
        Me.OprMode3.Text = "連続送り動作"
        '
        'OprMode2
        '
        Me.OprMode2.Location = New System.Drawing.Point(48, 80)
        Me.OprMode2.Name = "OprMode2"
        Me.OprMode2.Size = New System.Drawing.Size(234, 25)
        Me.OprMode2.TabIndex = 2
        Me.OprMode2.Text = "原点復帰動作"
        '
        'OprMode1
        '
        Me.OprMode1.Location = New System.Drawing.Point(48, 40)
        Me.OprMode1.Name = "OprMode1"
        Me.OprMode1.Size = New System.Drawing.Size(234, 25)
        Me.OprMode1.TabIndex = 1
        Me.OprMode1.Text = "デバイスオ－プン/クローズ"
        '
        's0_inx
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(8, 15)
        Me.ClientSize = New System.Drawing.Size(560, 405)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.GroupBox1})
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Name = "s0_inx"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "[WELLAREL] HPCI-CPD5212M Sample Program"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
