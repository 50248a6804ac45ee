<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgDone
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
        Me.lblDone = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblDone
        '
        Me.lblDone.BackColor = System.Drawing.SystemColors.ControlLight
        Me.lblDone.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDone.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblDone.ForeColor = System.Drawing.Color.DodgerBlue
        Me.lblDone.Location = New System.Drawing.Point(0, 0)
        Me.lblDone.Name = "lblDone"
        Me.lblDone.Size = New System.Drawing.Size(417, 42)
        Me.lblDone.TabIndex = 0
        Me.lblDone.Text = "登録しました。"
        Me.lblDone.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'dlgDone
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(417, 42)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblDone)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgDone"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblDone As System.Windows.Forms.Label
End Class
