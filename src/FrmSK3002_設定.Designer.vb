<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSK3002_設定
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CntFP = New cntFkeyPanel86.cntFkeyPanel86
        Me.CntHP = New cntHaedPanel86.cntHeadPanel86
        Me.SuspendLayout()
        '
        'CntFP
        '
        Me.CntFP.Location = New System.Drawing.Point(0, 480)
        Me.CntFP.Name = "CntFP"
        Me.CntFP.Size = New System.Drawing.Size(796, 99)
        Me.CntFP.TabIndex = 0
        '
        'CntHP
        '
        Me.CntHP.Location = New System.Drawing.Point(0, 0)
        Me.CntHP.Name = "CntHP"
        Me.CntHP.Size = New System.Drawing.Size(800, 80)
        Me.CntHP.TabIndex = 1
        '
        'FrmSK3002_設定
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 573)
        Me.Controls.Add(Me.CntHP)
        Me.Controls.Add(Me.CntFP)
        Me.KeyPreview = True
        Me.Name = "FrmSK3002_設定"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FrmSK3002_設定"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CntFP As cntFkeyPanel86.cntFkeyPanel86
    Friend WithEvents CntHP As cntHaedPanel86.cntHeadPanel86
End Class
