<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTorviRenConfig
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTorviRenConfig))
        Me.numWidth = New System.Windows.Forms.NumericUpDown()
        Me.numHeight = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.btnEstablish = New System.Windows.Forms.Button()
        Me.gbSize = New System.Windows.Forms.GroupBox()
        CType(Me.numWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbSize.SuspendLayout()
        Me.SuspendLayout()
        '
        'numWidth
        '
        Me.numWidth.Location = New System.Drawing.Point(64, 36)
        Me.numWidth.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.numWidth.Maximum = New Decimal(New Integer() {1024, 0, 0, 0})
        Me.numWidth.Minimum = New Decimal(New Integer() {160, 0, 0, 0})
        Me.numWidth.Name = "numWidth"
        Me.numWidth.Size = New System.Drawing.Size(59, 25)
        Me.numWidth.TabIndex = 1
        Me.numWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numWidth.Value = New Decimal(New Integer() {160, 0, 0, 0})
        '
        'numHeight
        '
        Me.numHeight.Location = New System.Drawing.Point(188, 36)
        Me.numHeight.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.numHeight.Maximum = New Decimal(New Integer() {768, 0, 0, 0})
        Me.numHeight.Minimum = New Decimal(New Integer() {160, 0, 0, 0})
        Me.numHeight.Name = "numHeight"
        Me.numHeight.Size = New System.Drawing.Size(59, 25)
        Me.numHeight.TabIndex = 2
        Me.numHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numHeight.Value = New Decimal(New Integer() {160, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(26, 38)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(32, 18)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "横幅"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(150, 38)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(32, 18)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "縦幅"
        '
        'btnAdd
        '
        Me.btnAdd.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnAdd.Location = New System.Drawing.Point(227, 119)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(75, 43)
        Me.btnAdd.TabIndex = 3
        Me.btnAdd.Text = "保存"
        Me.btnAdd.UseVisualStyleBackColor = False
        '
        'btnEstablish
        '
        Me.btnEstablish.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnEstablish.Location = New System.Drawing.Point(33, 119)
        Me.btnEstablish.Name = "btnEstablish"
        Me.btnEstablish.Size = New System.Drawing.Size(110, 43)
        Me.btnEstablish.TabIndex = 4
        Me.btnEstablish.Text = "既定値に戻す"
        Me.btnEstablish.UseVisualStyleBackColor = False
        '
        'gbSize
        '
        Me.gbSize.Controls.Add(Me.numWidth)
        Me.gbSize.Controls.Add(Me.numHeight)
        Me.gbSize.Controls.Add(Me.Label1)
        Me.gbSize.Controls.Add(Me.Label2)
        Me.gbSize.ForeColor = System.Drawing.Color.White
        Me.gbSize.Location = New System.Drawing.Point(33, 13)
        Me.gbSize.Name = "gbSize"
        Me.gbSize.Size = New System.Drawing.Size(269, 84)
        Me.gbSize.TabIndex = 0
        Me.gbSize.TabStop = False
        Me.gbSize.Text = "設定"
        '
        'frmTorviRenConfig
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DimGray
        Me.ClientSize = New System.Drawing.Size(334, 174)
        Me.Controls.Add(Me.gbSize)
        Me.Controls.Add(Me.btnEstablish)
        Me.Controls.Add(Me.btnAdd)
        Me.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTorviRenConfig"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "表示設定"
        CType(Me.numWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numHeight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbSize.ResumeLayout(False)
        Me.gbSize.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents numWidth As System.Windows.Forms.NumericUpDown
    Friend WithEvents numHeight As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnEstablish As System.Windows.Forms.Button
    Friend WithEvents gbSize As System.Windows.Forms.GroupBox
End Class
