<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmScheduler
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lvwSchedulers = New System.Windows.Forms.ListView
        Me.colName = New System.Windows.Forms.ColumnHeader
        Me.colDue = New System.Windows.Forms.ColumnHeader
        Me.colCount = New System.Windows.Forms.ColumnHeader
        Me.colStatus = New System.Windows.Forms.ColumnHeader
        Me.cmdRefresh = New System.Windows.Forms.Button
        Me.cmdClose = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lvwSchedulers
        '
        Me.lvwSchedulers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colName, Me.colDue, Me.colCount, Me.colStatus})
        Me.lvwSchedulers.FullRowSelect = True
        Me.lvwSchedulers.GridLines = True
        Me.lvwSchedulers.Location = New System.Drawing.Point(12, 12)
        Me.lvwSchedulers.Name = "lvwSchedulers"
        Me.lvwSchedulers.Size = New System.Drawing.Size(520, 260)
        Me.lvwSchedulers.TabIndex = 0
        Me.lvwSchedulers.View = System.Windows.Forms.View.Details
        '
        'colName
        '
        Me.colName.Text = "اسم المجدول"
        Me.colName.Width = 160
        '
        'colDue
        '
        Me.colDue.Text = "وقت الإرسال"
        Me.colDue.Width = 140
        '
        'colCount
        '
        Me.colCount.Text = "عدد الأرقام"
        Me.colCount.Width = 80
        '
        'colStatus
        '
        Me.colStatus.Text = "الحالة"
        Me.colStatus.Width = 120
        '
        'cmdRefresh
        '
        Me.cmdRefresh.Location = New System.Drawing.Point(376, 280)
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.Size = New System.Drawing.Size(75, 23)
        Me.cmdRefresh.TabIndex = 2
        Me.cmdRefresh.Text = "تحديث"
        Me.cmdRefresh.UseVisualStyleBackColor = True
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(457, 280)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(75, 23)
        Me.cmdClose.TabIndex = 3
        Me.cmdClose.Text = "إغلاق"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'frmScheduler
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(544, 315)
        Me.Controls.Add(Me.lvwSchedulers)
        Me.Controls.Add(Me.cmdRefresh)
        Me.Controls.Add(Me.cmdClose)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmScheduler"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "المجدول"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lvwSchedulers As System.Windows.Forms.ListView
    Friend WithEvents colName As System.Windows.Forms.ColumnHeader
    Friend WithEvents colDue As System.Windows.Forms.ColumnHeader
    Friend WithEvents colCount As System.Windows.Forms.ColumnHeader
    Friend WithEvents colStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdRefresh As System.Windows.Forms.Button
    Friend WithEvents cmdClose As System.Windows.Forms.Button
End Class
