Partial Public Class s3_cnt
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "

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

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CmbAx As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CmbDir As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TxtSpd As System.Windows.Forms.TextBox
    Friend WithEvents BtnStart As System.Windows.Forms.Button
    Friend WithEvents BtnStop As System.Windows.Forms.Button
    Friend WithEvents LblSts As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して修正できます。  
    'コード エディタを使って修正しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Label1 = New System.Windows.Forms.Label
        Me.CmbAx = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.CmbDir = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.TxtSpd = New System.Windows.Forms.TextBox
        Me.BtnStart = New System.Windows.Forms.Button
        Me.BtnStop = New System.Windows.Forms.Button
        Me.LblSts = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 23)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "軸選択"
        '
        'CmbAx
        '
        Me.CmbAx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbAx.Items.AddRange(New Object() {"X1", "Y1", "Z1", "U1"})
        Me.CmbAx.Location = New System.Drawing.Point(144, 16)
        Me.CmbAx.Name = "CmbAx"
        Me.CmbAx.Size = New System.Drawing.Size(105, 23)
        Me.CmbAx.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 60)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(120, 23)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "方向"
        '
        'CmbDir
        '
        Me.CmbDir.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbDir.Items.AddRange(New Object() {"+", "-"})
        Me.CmbDir.Location = New System.Drawing.Point(144, 56)
        Me.CmbDir.Name = "CmbDir"
        Me.CmbDir.Size = New System.Drawing.Size(105, 23)
        Me.CmbDir.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 100)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(120, 23)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "動作速度"
        '
        'TxtSpd
        '
        Me.TxtSpd.Location = New System.Drawing.Point(144, 96)
        Me.TxtSpd.Name = "TxtSpd"
        Me.TxtSpd.Size = New System.Drawing.Size(105, 23)
        Me.TxtSpd.TabIndex = 5
        Me.TxtSpd.Text = "2000"
        '
        'BtnStart
        '
        Me.BtnStart.Location = New System.Drawing.Point(280, 16)
        Me.BtnStart.Name = "BtnStart"
        Me.BtnStart.Size = New System.Drawing.Size(217, 25)
        Me.BtnStart.TabIndex = 6
        Me.BtnStart.Text = "動作開始"
        '
        'BtnStop
        '
        Me.BtnStop.Location = New System.Drawing.Point(280, 56)
        Me.BtnStop.Name = "BtnStop"
        Me.BtnStop.Size = New System.Drawing.Size(217, 25)
        Me.BtnStop.TabIndex = 7
        Me.BtnStop.Text = "減速停止"
        '
        'LblSts
        '
        Me.LblSts.Location = New System.Drawing.Point(280, 104)
        Me.LblSts.Name = "LblSts"
        Me.LblSts.Size = New System.Drawing.Size(265, 161)
        Me.LblSts.TabIndex = 8
        '
        's3_cnt
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(8, 15)
        Me.ClientSize = New System.Drawing.Size(560, 405)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.LblSts, Me.BtnStop, Me.BtnStart, Me.TxtSpd, Me.Label3, Me.CmbDir, Me.Label2, Me.CmbAx, Me.Label1})
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Name = "s3_cnt"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "連続送り動作"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
