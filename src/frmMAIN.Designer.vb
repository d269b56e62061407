<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMAIN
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
        Me.Label04 = New System.Windows.Forms.Label()
        Me.txtFQ1 = New System.Windows.Forms.TextBox()
        Me.btnNGi = New System.Windows.Forms.Button()
        Me.btnOKi = New System.Windows.Forms.Button()
        Me.btnFLEi = New System.Windows.Forms.Button()
        Me.Label05 = New System.Windows.Forms.Label()
        Me.txtFLEi = New System.Windows.Forms.TextBox()
        Me.btnDIRi = New System.Windows.Forms.Button()
        Me.Label01 = New System.Windows.Forms.Label()
        Me.txtDIRi = New System.Windows.Forms.TextBox()
        Me.txtFQ2 = New System.Windows.Forms.TextBox()
        Me.txtFQ3 = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'Label04
        '
        Me.Label04.AutoSize = True
        Me.Label04.Location = New System.Drawing.Point(10, 62)
        Me.Label04.Name = "Label04"
        Me.Label04.Size = New System.Drawing.Size(41, 12)
        Me.Label04.TabIndex = 98
        Me.Label04.Text = "周波数"
        '
        'txtFQ1
        '
        Me.txtFQ1.Location = New System.Drawing.Point(12, 77)
        Me.txtFQ1.Name = "txtFQ1"
        Me.txtFQ1.Size = New System.Drawing.Size(51, 19)
        Me.txtFQ1.TabIndex = 97
        Me.txtFQ1.Text = "124"
        '
        'btnNGi
        '
        Me.btnNGi.Location = New System.Drawing.Point(258, 168)
        Me.btnNGi.Name = "btnNGi"
        Me.btnNGi.Size = New System.Drawing.Size(108, 20)
        Me.btnNGi.TabIndex = 96
        Me.btnNGi.Text = "Close"
        Me.btnNGi.UseVisualStyleBackColor = True
        '
        'btnOKi
        '
        Me.btnOKi.Location = New System.Drawing.Point(12, 168)
        Me.btnOKi.Name = "btnOKi"
        Me.btnOKi.Size = New System.Drawing.Size(108, 20)
        Me.btnOKi.TabIndex = 95
        Me.btnOKi.Text = "OK"
        Me.btnOKi.UseVisualStyleBackColor = True
        '
        'btnFLEi
        '
        Me.btnFLEi.Location = New System.Drawing.Point(347, 129)
        Me.btnFLEi.Name = "btnFLEi"
        Me.btnFLEi.Size = New System.Drawing.Size(19, 19)
        Me.btnFLEi.TabIndex = 94
        Me.btnFLEi.Text = "..."
        Me.btnFLEi.UseVisualStyleBackColor = True
        '
        'Label05
        '
        Me.Label05.AutoSize = True
        Me.Label05.Location = New System.Drawing.Point(10, 114)
        Me.Label05.Name = "Label05"
        Me.Label05.Size = New System.Drawing.Size(75, 12)
        Me.Label05.TabIndex = 93
        Me.Label05.Text = "保存ファイル名"
        '
        'txtFLEi
        '
        Me.txtFLEi.AllowDrop = True
        Me.txtFLEi.Location = New System.Drawing.Point(12, 129)
        Me.txtFLEi.Name = "txtFLEi"
        Me.txtFLEi.Size = New System.Drawing.Size(329, 19)
        Me.txtFLEi.TabIndex = 92
        '
        'btnDIRi
        '
        Me.btnDIRi.Location = New System.Drawing.Point(347, 29)
        Me.btnDIRi.Name = "btnDIRi"
        Me.btnDIRi.Size = New System.Drawing.Size(19, 19)
        Me.btnDIRi.TabIndex = 91
        Me.btnDIRi.Text = "..."
        Me.btnDIRi.UseVisualStyleBackColor = True
        '
        'Label01
        '
        Me.Label01.AutoSize = True
        Me.Label01.Location = New System.Drawing.Point(10, 14)
        Me.Label01.Name = "Label01"
        Me.Label01.Size = New System.Drawing.Size(66, 12)
        Me.Label01.TabIndex = 90
        Me.Label01.Text = "メインフォルダ"
        '
        'txtDIRi
        '
        Me.txtDIRi.AllowDrop = True
        Me.txtDIRi.Location = New System.Drawing.Point(12, 29)
        Me.txtDIRi.Name = "txtDIRi"
        Me.txtDIRi.Size = New System.Drawing.Size(329, 19)
        Me.txtDIRi.TabIndex = 89
        '
        'txtFQ2
        '
        Me.txtFQ2.Location = New System.Drawing.Point(69, 77)
        Me.txtFQ2.Name = "txtFQ2"
        Me.txtFQ2.Size = New System.Drawing.Size(51, 19)
        Me.txtFQ2.TabIndex = 99
        Me.txtFQ2.Text = "124"
        '
        'txtFQ3
        '
        Me.txtFQ3.Location = New System.Drawing.Point(126, 77)
        Me.txtFQ3.Name = "txtFQ3"
        Me.txtFQ3.Size = New System.Drawing.Size(51, 19)
        Me.txtFQ3.TabIndex = 100
        Me.txtFQ3.Text = "124"
        '
        'frmMAIN
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(378, 207)
        Me.Controls.Add(Me.txtFQ3)
        Me.Controls.Add(Me.txtFQ2)
        Me.Controls.Add(Me.Label04)
        Me.Controls.Add(Me.txtFQ1)
        Me.Controls.Add(Me.btnNGi)
        Me.Controls.Add(Me.btnOKi)
        Me.Controls.Add(Me.btnFLEi)
        Me.Controls.Add(Me.Label05)
        Me.Controls.Add(Me.txtFLEi)
        Me.Controls.Add(Me.btnDIRi)
        Me.Controls.Add(Me.Label01)
        Me.Controls.Add(Me.txtDIRi)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMAIN"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "pocketstation revolution"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label04 As System.Windows.Forms.Label
    Friend WithEvents txtFQ1 As System.Windows.Forms.TextBox
    Friend WithEvents btnNGi As System.Windows.Forms.Button
    Friend WithEvents btnOKi As System.Windows.Forms.Button
    Friend WithEvents btnFLEi As System.Windows.Forms.Button
    Friend WithEvents Label05 As System.Windows.Forms.Label
    Friend WithEvents txtFLEi As System.Windows.Forms.TextBox
    Friend WithEvents btnDIRi As System.Windows.Forms.Button
    Friend WithEvents Label01 As System.Windows.Forms.Label
    Friend WithEvents txtDIRi As System.Windows.Forms.TextBox
    Friend WithEvents txtFQ2 As System.Windows.Forms.TextBox
    Friend WithEvents txtFQ3 As System.Windows.Forms.TextBox

End Class
