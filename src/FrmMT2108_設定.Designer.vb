<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMT2108_設定
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.dgv項目 = New System.Windows.Forms.DataGridView()
        Me.col項目 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col値 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btn保存 = New System.Windows.Forms.Button()
        Me.btn閉じる = New System.Windows.Forms.Button()
        CType(Me.dgv項目, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgv項目
        '
        Me.dgv項目.AllowUserToAddRows = False
        Me.dgv項目.AllowUserToDeleteRows = False
        Me.dgv項目.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgv項目.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.col項目, Me.col値})
        Me.dgv項目.Location = New System.Drawing.Point(12, 12)
        Me.dgv項目.Name = "dgv項目"
        Me.dgv項目.RowHeadersVisible = False
        Me.dgv項目.Size = New System.Drawing.Size(976, 530)
        Me.dgv項目.TabIndex = 0
        '
        'col項目
        '
        Me.col項目.HeaderText = "項目"
        Me.col項目.Name = "col項目"
        Me.col項目.ReadOnly = True
        Me.col項目.Width = 140
        '
        'col値
        '
        Me.col値.HeaderText = "値"
        Me.col値.Name = "col値"
        Me.col値.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        '
        'btn保存
        '
        Me.btn保存.Location = New System.Drawing.Point(756, 554)
        Me.btn保存.Name = "btn保存"
        Me.btn保存.Size = New System.Drawing.Size(112, 34)
        Me.btn保存.TabIndex = 1
        Me.btn保存.Text = "保存 (F12)"
        '
        'btn閉じる
        '
        Me.btn閉じる.Location = New System.Drawing.Point(876, 554)
        Me.btn閉じる.Name = "btn閉じる"
        Me.btn閉じる.Size = New System.Drawing.Size(112, 34)
        Me.btn閉じる.TabIndex = 2
        Me.btn閉じる.Text = "閉じる (F1)"
        '
        'FrmMT2108_設定
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 600)
        Me.Controls.Add(Me.dgv項目)
        Me.Controls.Add(Me.btn保存)
        Me.Controls.Add(Me.btn閉じる)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmMT2108_設定"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MT2108 画面定義設定"
        CType(Me.dgv項目, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgv項目 As System.Windows.Forms.DataGridView
    Friend WithEvents col項目 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col値 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btn保存 As System.Windows.Forms.Button
    Friend WithEvents btn閉じる As System.Windows.Forms.Button
End Class
