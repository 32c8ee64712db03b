<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CYNEREN
    Inherits System.Windows.Forms.Form

    'Form 覆寫 Dispose 以清除元件清單。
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

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.人員名單入錄ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.導出成EXCELToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.人員名單入錄ToolStripMenuItem, Me.導出成EXCELToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1000, 25)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        '人員名單入錄ToolStripMenuItem
        '
        Me.人員名單入錄ToolStripMenuItem.Name = "人員名單入錄ToolStripMenuItem"
        Me.人員名單入錄ToolStripMenuItem.Size = New System.Drawing.Size(96, 21)
        Me.人員名單入錄ToolStripMenuItem.Text = "人員名單入錄"
        '
        '導出成EXCELToolStripMenuItem
        '
        Me.導出成EXCELToolStripMenuItem.Name = "導出成EXCELToolStripMenuItem"
        Me.導出成EXCELToolStripMenuItem.Size = New System.Drawing.Size(96, 21)
        Me.導出成EXCELToolStripMenuItem.Text = "導出成EXCEL"
        '
        'CYNEREN
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 720)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "CYNEREN"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CYNEREN"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents 人員名單入錄ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents 導出成EXCELToolStripMenuItem As ToolStripMenuItem
End Class
