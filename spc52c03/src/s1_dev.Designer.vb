Partial Public Class s1_dev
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

    Friend WithEvents BtnDevInf As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CmbID As System.Windows.Forms.ComboBox
    Friend WithEvents BtnDevOpn As System.Windows.Forms.Button
    Friend WithEvents BtnDevCls As System.Windows.Forms.Button
    Friend WithEvents LblHndl As System.Windows.Forms.Label
    Friend WithEvents LblDev As System.Windows.Forms.Label
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して修正できます。  
    'コード エディタを使って修正しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.BtnDevInf = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.CmbID = New System.Windows.Forms.ComboBox
        Me.BtnDevOpn = New System.Windows.Forms.Button
        Me.BtnDevCls = New System.Windows.Forms.Button
        Me.LblHndl = New System.Windows.Forms.Label
        Me.LblDev = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'BtnDevInf
        '
        Me.BtnDevInf.Location = New System.Drawing.Point(16, 16)
        Me.BtnDevInf.Name = "BtnDevInf"
        Me.BtnDevInf.Size = New System.Drawing.Size(153, 25)
        Me.BtnDevInf.TabIndex = 0
        Me.BtnDevInf.Text = "ボードID取得"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 64)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(98, 15)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "ボードID選択"
        '
        'CmbID
        '
        Me.CmbID.Location = New System.Drawing.Point(120, 56)
        Me.CmbID.Name = "CmbID"
        Me.CmbID.Size = New System.Drawing.Size(49, 23)
        Me.CmbID.TabIndex = 2
        Me.CmbID.Text = "ComboBox1"
        '
        'BtnDevOpn
        '
        Me.BtnDevOpn.Location = New System.Drawing.Point(280, 16)
        Me.BtnDevOpn.Name = "BtnDevOpn"
        Me.BtnDevOpn.Size = New System.Drawing.Size(217, 25)
        Me.BtnDevOpn.TabIndex = 3
        Me.BtnDevOpn.Text = "デバイスオープン"
        '
        'BtnDevCls
        '
        Me.BtnDevCls.Location = New System.Drawing.Point(280, 72)
        Me.BtnDevCls.Name = "BtnDevCls"
        Me.BtnDevCls.Size = New System.Drawing.Size(217, 25)
        Me.BtnDevCls.TabIndex = 4
        Me.BtnDevCls.Text = "デバイスクローズ"
        '
        'LblHndl
        '
        Me.LblHndl.Location = New System.Drawing.Point(280, 48)
        Me.LblHndl.Name = "LblHndl"
        Me.LblHndl.Size = New System.Drawing.Size(217, 17)
        Me.LblHndl.TabIndex = 5
        '
        'LblDev
        '
        Me.LblDev.Location = New System.Drawing.Point(288, 104)
        Me.LblDev.Name = "LblDev"
        Me.LblDev.Size = New System.Drawing.Size(265, 161)
        Me.LblDev.TabIndex = 6
        '
        's1_dev
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(8, 15)
        Me.ClientSize = New System.Drawing.Size(560, 405)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.LblDev, Me.LblHndl, Me.BtnDevCls, Me.BtnDevOpn, Me.CmbID, Me.Label1, Me.BtnDevInf})
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Name = "s1_dev"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ﾃﾞﾊﾞｲｽｵｰﾌﾟﾝ/ｸﾛｰｽﾞ"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
