<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTargetPC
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTargetPC))
        Me.btnIns = New System.Windows.Forms.Button
        Me.btnDelete = New System.Windows.Forms.Button
        Me.btnSave = New System.Windows.Forms.Button
        Me.btnCheck = New System.Windows.Forms.Button
        Me.btnUnCheck = New System.Windows.Forms.Button
        Me.dgvList = New NonLookScreen.clsDataGridView
        Me.clmName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmAddr = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmPort = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmDisp = New System.Windows.Forms.DataGridViewCheckBoxColumn
        CType(Me.dgvList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnIns
        '
        Me.btnIns.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnIns.Location = New System.Drawing.Point(8, 527)
        Me.btnIns.Name = "btnIns"
        Me.btnIns.Size = New System.Drawing.Size(140, 21)
        Me.btnIns.TabIndex = 1
        Me.btnIns.Text = "行挿入"
        Me.btnIns.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDelete.Location = New System.Drawing.Point(154, 527)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(140, 21)
        Me.btnDelete.TabIndex = 2
        Me.btnDelete.Text = "行削除"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnSave.Location = New System.Drawing.Point(300, 527)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(140, 21)
        Me.btnSave.TabIndex = 3
        Me.btnSave.Text = "設　定"
        Me.btnSave.UseVisualStyleBackColor = False
        '
        'btnCheck
        '
        Me.btnCheck.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCheck.Location = New System.Drawing.Point(485, 527)
        Me.btnCheck.Name = "btnCheck"
        Me.btnCheck.Size = New System.Drawing.Size(140, 21)
        Me.btnCheck.TabIndex = 4
        Me.btnCheck.Text = "全選択"
        Me.btnCheck.UseVisualStyleBackColor = True
        '
        'btnUnCheck
        '
        Me.btnUnCheck.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnUnCheck.Location = New System.Drawing.Point(631, 527)
        Me.btnUnCheck.Name = "btnUnCheck"
        Me.btnUnCheck.Size = New System.Drawing.Size(140, 21)
        Me.btnUnCheck.TabIndex = 5
        Me.btnUnCheck.Text = "全解除"
        Me.btnUnCheck.UseVisualStyleBackColor = True
        '
        'dgvList
        '
        Me.dgvList.AllowUserToResizeColumns = False
        Me.dgvList.AllowUserToResizeRows = False
        Me.dgvList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmName, Me.clmAddr, Me.clmPort, Me.clmDisp})
        Me.dgvList.Location = New System.Drawing.Point(8, 8)
        Me.dgvList.Name = "dgvList"
        Me.dgvList.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvList.RowTemplate.Height = 21
        Me.dgvList.Size = New System.Drawing.Size(763, 513)
        Me.dgvList.TabIndex = 0
        '
        'clmName
        '
        Me.clmName.HeaderText = "名前(監視する対象を識別する名称)"
        Me.clmName.Name = "clmName"
        Me.clmName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.clmName.Width = 300
        '
        'clmAddr
        '
        Me.clmAddr.HeaderText = "TCP/IPアドレス"
        Me.clmAddr.Name = "clmAddr"
        Me.clmAddr.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.clmAddr.Width = 200
        '
        'clmPort
        '
        Me.clmPort.HeaderText = "ポート番号"
        Me.clmPort.Name = "clmPort"
        Me.clmPort.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'clmDisp
        '
        Me.clmDisp.HeaderText = "表示 有/無"
        Me.clmDisp.Name = "clmDisp"
        Me.clmDisp.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'frmTargetPC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(778, 555)
        Me.Controls.Add(Me.btnUnCheck)
        Me.Controls.Add(Me.btnCheck)
        Me.Controls.Add(Me.btnIns)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.dgvList)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTargetPC"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = " 監視PC設定"
        CType(Me.dgvList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgvList As clsDataGridView
    Friend WithEvents btnIns As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnCheck As System.Windows.Forms.Button
    Friend WithEvents btnUnCheck As System.Windows.Forms.Button
    Friend WithEvents clmName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmAddr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmPort As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmDisp As System.Windows.Forms.DataGridViewCheckBoxColumn
End Class
