<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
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

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.DgvList = New System.Windows.Forms.DataGridView
        Me.BtnLoad = New System.Windows.Forms.Button
        Me.TxtFile = New System.Windows.Forms.TextBox
        Me.BtnFile = New System.Windows.Forms.Button
        Me.CmbEnc = New System.Windows.Forms.ComboBox
        Me.LblEnc = New System.Windows.Forms.Label
        Me.StsStatus = New System.Windows.Forms.StatusStrip
        Me.TssText = New System.Windows.Forms.ToolStripStatusLabel
        Me.TssLoc = New System.Windows.Forms.ToolStripStatusLabel
        Me.TsProgress = New System.Windows.Forms.ToolStripProgressBar
        Me.OfdFile = New System.Windows.Forms.OpenFileDialog
        Me.BtnSave = New System.Windows.Forms.Button
        Me.SfdSave = New System.Windows.Forms.SaveFileDialog
        Me.PnlMain = New System.Windows.Forms.Panel
        CType(Me.DgvList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StsStatus.SuspendLayout()
        Me.PnlMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvList
        '
        Me.DgvList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DgvList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DgvList.Location = New System.Drawing.Point(12, 39)
        Me.DgvList.Name = "dgvList"
        Me.DgvList.RowTemplate.Height = 21
        Me.DgvList.Size = New System.Drawing.Size(583, 362)
        Me.DgvList.TabIndex = 0
        '
        'btnLoad
        '
        Me.BtnLoad.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnLoad.Location = New System.Drawing.Point(462, 1)
        Me.BtnLoad.Name = "btnLoad"
        Me.BtnLoad.Size = New System.Drawing.Size(66, 23)
        Me.BtnLoad.TabIndex = 1
        Me.BtnLoad.Text = "読み込み"
        Me.BtnLoad.UseVisualStyleBackColor = True
        '
        'txtFile
        '
        Me.TxtFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtFile.Location = New System.Drawing.Point(3, 3)
        Me.TxtFile.Name = "txtFile"
        Me.TxtFile.ReadOnly = True
        Me.TxtFile.Size = New System.Drawing.Size(233, 19)
        Me.TxtFile.TabIndex = 2
        '
        'btnFile
        '
        Me.BtnFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnFile.Location = New System.Drawing.Point(237, 1)
        Me.BtnFile.Name = "btnFile"
        Me.BtnFile.Size = New System.Drawing.Size(24, 23)
        Me.BtnFile.TabIndex = 3
        Me.BtnFile.Text = "..."
        Me.BtnFile.UseVisualStyleBackColor = True
        '
        'cmbEnc
        '
        Me.CmbEnc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbEnc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbEnc.FormattingEnabled = True
        Me.CmbEnc.Items.AddRange(New Object() {"Shift-Jis", "EUC-JP", "Unicode", "UTF-8", "UTF-16"})
        Me.CmbEnc.Location = New System.Drawing.Point(330, 2)
        Me.CmbEnc.Name = "cmbEnc"
        Me.CmbEnc.Size = New System.Drawing.Size(126, 20)
        Me.CmbEnc.TabIndex = 4
        '
        'lblEnc
        '
        Me.LblEnc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblEnc.AutoSize = True
        Me.LblEnc.Location = New System.Drawing.Point(271, 6)
        Me.LblEnc.Name = "lblEnc"
        Me.LblEnc.Size = New System.Drawing.Size(56, 12)
        Me.LblEnc.TabIndex = 5
        Me.LblEnc.Text = "文字コード"
        '
        'stsStatus
        '
        Me.StsStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TssText, Me.TssLoc, Me.TsProgress})
        Me.StsStatus.Location = New System.Drawing.Point(0, 411)
        Me.StsStatus.Name = "stsStatus"
        Me.StsStatus.Size = New System.Drawing.Size(602, 22)
        Me.StsStatus.TabIndex = 6
        '
        'tssText
        '
        Me.TssText.Name = "tssText"
        Me.TssText.Size = New System.Drawing.Size(0, 17)
        '
        'tssLoc
        '
        Me.TssLoc.Name = "tssLoc"
        Me.TssLoc.Size = New System.Drawing.Size(0, 17)
        '
        'tsProgress
        '
        Me.TsProgress.Name = "tsProgress"
        Me.TsProgress.Size = New System.Drawing.Size(100, 16)
        Me.TsProgress.Visible = False
        '
        'btnSave
        '
        Me.BtnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnSave.Location = New System.Drawing.Point(529, 1)
        Me.BtnSave.Name = "btnSave"
        Me.BtnSave.Size = New System.Drawing.Size(66, 23)
        Me.BtnSave.TabIndex = 7
        Me.BtnSave.Text = "保存"
        Me.BtnSave.UseVisualStyleBackColor = True
        '
        'pnlMain
        '
        Me.PnlMain.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PnlMain.Controls.Add(Me.TxtFile)
        Me.PnlMain.Controls.Add(Me.BtnSave)
        Me.PnlMain.Controls.Add(Me.BtnLoad)
        Me.PnlMain.Controls.Add(Me.BtnFile)
        Me.PnlMain.Controls.Add(Me.LblEnc)
        Me.PnlMain.Controls.Add(Me.CmbEnc)
        Me.PnlMain.Location = New System.Drawing.Point(0, 6)
        Me.PnlMain.Name = "pnlMain"
        Me.PnlMain.Size = New System.Drawing.Size(602, 25)
        Me.PnlMain.TabIndex = 8
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(602, 433)
        Me.Controls.Add(Me.PnlMain)
        Me.Controls.Add(Me.StsStatus)
        Me.Controls.Add(Me.DgvList)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(610, 460)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CSVEditor"
        CType(Me.DgvList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StsStatus.ResumeLayout(False)
        Me.StsStatus.PerformLayout()
        Me.PnlMain.ResumeLayout(False)
        Me.PnlMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DgvList As System.Windows.Forms.DataGridView
    Friend WithEvents BtnLoad As System.Windows.Forms.Button
    Friend WithEvents TxtFile As System.Windows.Forms.TextBox
    Friend WithEvents BtnFile As System.Windows.Forms.Button
    Friend WithEvents CmbEnc As System.Windows.Forms.ComboBox
    Friend WithEvents LblEnc As System.Windows.Forms.Label
    Friend WithEvents StsStatus As System.Windows.Forms.StatusStrip
    Friend WithEvents OfdFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents BtnSave As System.Windows.Forms.Button
    Friend WithEvents TssText As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents SfdSave As System.Windows.Forms.SaveFileDialog
    Friend WithEvents TsProgress As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents PnlMain As System.Windows.Forms.Panel
    Friend WithEvents TssLoc As System.Windows.Forms.ToolStripStatusLabel

End Class
