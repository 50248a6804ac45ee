<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmHome
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.wbInfomation = New System.Windows.Forms.WebBrowser()
        Me.SuspendLayout()
        '
        'wbInfomation
        '
        Me.wbInfomation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wbInfomation.Location = New System.Drawing.Point(0, 0)
        Me.wbInfomation.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wbInfomation.Name = "wbInfomation"
        Me.wbInfomation.Size = New System.Drawing.Size(800, 450)
        Me.wbInfomation.TabIndex = 0
        Me.wbInfomation.Url = New System.Uri("http://www.workplan-info.example/workplan/info.html", System.UriKind.Absolute)
        '
        'frmHome
        '
        Me.AllowEndUserDocking = False
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.CloseButton = False
        Me.CloseButtonVisible = False
        Me.ControlBox = False
        Me.Controls.Add(Me.wbInfomation)
        Me.DockAreas = WeifenLuo.WinFormsUI.Docking.DockAreas.Document
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Name = "frmHome"
        Me.TabText = "ホーム"
        Me.Text = "ホーム"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents wbInfomation As WebBrowser
End Class
