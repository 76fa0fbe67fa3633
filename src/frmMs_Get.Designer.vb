<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMs_Get
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblCond1 = New System.Windows.Forms.Label()
        Me.txtCond1From = New System.Windows.Forms.TextBox()
        Me.txtCond1To = New System.Windows.Forms.TextBox()
        Me.lblCond2 = New System.Windows.Forms.Label()
        Me.txtCond2From = New System.Windows.Forms.TextBox()
        Me.txtCond2To = New System.Windows.Forms.TextBox()
        Me.dgvList = New System.Windows.Forms.DataGridView()
        Me.colCD = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colNM = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnClose = New System.Windows.Forms.Button()
        CType(Me.dgvList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblCond1, txtCond1From, txtCond1To
        '
        Me.lblCond1.Location = New System.Drawing.Point(8, 10)
        Me.lblCond1.Name = "lblCond1"
        Me.lblCond1.Size = New System.Drawing.Size(100, 20)
        Me.lblCond1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.txtCond1From.Location = New System.Drawing.Point(112, 10)
        Me.txtCond1From.Name = "txtCond1From"
        Me.txtCond1From.Size = New System.Drawing.Size(80, 20)
        Me.txtCond1From.TabIndex = 0
        Me.txtCond1To.Location = New System.Drawing.Point(200, 10)
        Me.txtCond1To.Name = "txtCond1To"
        Me.txtCond1To.Size = New System.Drawing.Size(80, 20)
        Me.txtCond1To.TabIndex = 1
        '
        'lblCond2, txtCond2From, txtCond2To
        '
        Me.lblCond2.Location = New System.Drawing.Point(8, 36)
        Me.lblCond2.Name = "lblCond2"
        Me.lblCond2.Size = New System.Drawing.Size(100, 20)
        Me.lblCond2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.txtCond2From.Location = New System.Drawing.Point(112, 36)
        Me.txtCond2From.Name = "txtCond2From"
        Me.txtCond2From.Size = New System.Drawing.Size(80, 20)
        Me.txtCond2From.TabIndex = 2
        Me.txtCond2To.Location = New System.Drawing.Point(200, 36)
        Me.txtCond2To.Name = "txtCond2To"
        Me.txtCond2To.Size = New System.Drawing.Size(80, 20)
        Me.txtCond2To.TabIndex = 3
        '
        'dgvList
        '
        Me.dgvList.AllowUserToAddRows = False
        Me.dgvList.AllowUserToDeleteRows = False
        Me.dgvList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colCD, Me.colNM})
        Me.dgvList.Location = New System.Drawing.Point(8, 64)
        Me.dgvList.MultiSelect = False
        Me.dgvList.Name = "dgvList"
        Me.dgvList.ReadOnly = True
        Me.dgvList.RowHeadersVisible = False
        Me.dgvList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvList.Size = New System.Drawing.Size(368, 254)
        Me.dgvList.TabIndex = 4
        Me.colCD.HeaderText = "コード"
        Me.colCD.Name = "colCD"
        Me.colCD.Width = 80
        Me.colNM.HeaderText = "名称"
        Me.colNM.Name = "colNM"
        Me.colNM.Width = 260
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(296, 326)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(80, 26)
        Me.btnClose.TabIndex = 5
        Me.btnClose.Text = "閉じる"
        '
        'frmMs_Get
        '
        Me.ClientSize = New System.Drawing.Size(384, 360)
        Me.Controls.Add(Me.lblCond1)
        Me.Controls.Add(Me.txtCond1From)
        Me.Controls.Add(Me.txtCond1To)
        Me.Controls.Add(Me.lblCond2)
        Me.Controls.Add(Me.txtCond2From)
        Me.Controls.Add(Me.txtCond2To)
        Me.Controls.Add(Me.dgvList)
        Me.Controls.Add(Me.btnClose)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMs_Get"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "マスタ検索"
        CType(Me.dgvList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
    Friend WithEvents lblCond1 As System.Windows.Forms.Label
    Friend WithEvents txtCond1From As System.Windows.Forms.TextBox
    Friend WithEvents txtCond1To As System.Windows.Forms.TextBox
    Friend WithEvents lblCond2 As System.Windows.Forms.Label
    Friend WithEvents txtCond2From As System.Windows.Forms.TextBox
    Friend WithEvents txtCond2To As System.Windows.Forms.TextBox
    Friend WithEvents dgvList As System.Windows.Forms.DataGridView
    Friend WithEvents colCD As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colNM As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
