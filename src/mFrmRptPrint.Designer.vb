<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class mFrmRptPrint
    Inherits System.Windows.Forms.Form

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

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.vwrReport = New DataDynamics.ActiveReports.Viewer.Viewer()
        Me.SuspendLayout()
        '
        'vwrReport
        '
        Me.vwrReport.Dock = System.Windows.Forms.DockStyle.Fill
        Me.vwrReport.Location = New System.Drawing.Point(0, 0)
        Me.vwrReport.Name = "vwrReport"
        Me.vwrReport.Size = New System.Drawing.Size(1184, 761)
        Me.vwrReport.TabIndex = 0
        '
        'mFrmRptPrint
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1184, 761)
        Me.Controls.Add(Me.vwrReport)
        Me.KeyPreview = True
        Me.Name = "mFrmRptPrint"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "印刷プレビュー"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents vwrReport As DataDynamics.ActiveReports.Viewer.Viewer
End Class
