<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMCalender
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.calDate = New System.Windows.Forms.MonthCalendar()
        Me.SuspendLayout()
        '
        'calDate
        '
        Me.calDate.Location = New System.Drawing.Point(8, 8)
        Me.calDate.MaxSelectionCount = 1
        Me.calDate.Name = "calDate"
        Me.calDate.TabIndex = 0
        '
        'frmMCalender
        '
        Me.ClientSize = New System.Drawing.Size(240, 180)
        Me.Controls.Add(Me.calDate)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = False
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMCalender"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "カレンダー"
        Me.ResumeLayout(False)
    End Sub
    Friend WithEvents calDate As System.Windows.Forms.MonthCalendar
End Class
