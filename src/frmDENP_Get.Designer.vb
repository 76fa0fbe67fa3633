<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDENP_Get
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblCond = New System.Windows.Forms.Label()
        Me.dgvList = New System.Windows.Forms.DataGridView()
        Me.btnClose = New System.Windows.Forms.Button()
        CType(Me.dgvList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblCond
        '
        Me.lblCond.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCond.Location = New System.Drawing.Point(8, 8)
        Me.lblCond.Name = "lblCond"
        Me.lblCond.Size = New System.Drawing.Size(300, 22)
        Me.lblCond.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dgvList
        '
        Me.dgvList.AllowUserToAddRows = False
        Me.dgvList.AllowUserToDeleteRows = False
        Me.dgvList.Location = New System.Drawing.Point(8, 36)
        Me.dgvList.MultiSelect = False
        Me.dgvList.Name = "dgvList"
        Me.dgvList.ReadOnly = True
        Me.dgvList.RowHeadersVisible = False
        Me.dgvList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvList.Size = New System.Drawing.Size(784, 330)
        Me.dgvList.TabIndex = 0
        Me.dgvList.ColumnCount = 8
        Me.dgvList.Columns(0).HeaderText = "処理日付"
        Me.dgvList.Columns(0).Width = 100
        Me.dgvList.Columns(1).HeaderText = "伝票日付"
        Me.dgvList.Columns(1).Width = 100
        Me.dgvList.Columns(2).HeaderText = "伝票番号"
        Me.dgvList.Columns(2).Width = 90
        Me.dgvList.Columns(3).HeaderText = "店舗"
        Me.dgvList.Columns(3).Width = 60
        Me.dgvList.Columns(4).HeaderText = "担当者"
        Me.dgvList.Columns(4).Width = 170
        Me.dgvList.Columns(5).HeaderText = "行数"
        Me.dgvList.Columns(5).Width = 60
        Me.dgvList.Columns(6).HeaderText = "数量計"
        Me.dgvList.Columns(6).Width = 90
        Me.dgvList.Columns(7).HeaderText = "売価計"
        Me.dgvList.Columns(7).Width = 100
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(712, 374)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(80, 26)
        Me.btnClose.TabIndex = 1
        Me.btnClose.Text = "閉じる"
        '
        'frmDENP_Get
        '
        Me.ClientSize = New System.Drawing.Size(800, 408)
        Me.Controls.Add(Me.lblCond)
        Me.Controls.Add(Me.dgvList)
        Me.Controls.Add(Me.btnClose)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDENP_Get"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "伝票検索"
        CType(Me.dgvList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub
    Friend WithEvents lblCond As System.Windows.Forms.Label
    Friend WithEvents dgvList As System.Windows.Forms.DataGridView
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
