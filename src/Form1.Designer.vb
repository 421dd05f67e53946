<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.DeviceSelect = New System.Windows.Forms.GroupBox()
        Me.rbSPI = New System.Windows.Forms.RadioButton()
        Me.rbI2C = New System.Windows.Forms.RadioButton()
        Me.rbMCW = New System.Windows.Forms.RadioButton()
        Me.ReadButton = New System.Windows.Forms.Button()
        Me.WriteButton = New System.Windows.Forms.Button()
        Me.EraseButton = New System.Windows.Forms.Button()
        Me.ClearButton = New System.Windows.Forms.Button()
        Me.Memo = New System.Windows.Forms.TextBox()
        Me.DeviceSelect.SuspendLayout()
        Me.SuspendLayout()
        '
        'DeviceSelect
        '
        Me.DeviceSelect.Controls.Add(Me.rbSPI)
        Me.DeviceSelect.Controls.Add(Me.rbI2C)
        Me.DeviceSelect.Controls.Add(Me.rbMCW)
        Me.DeviceSelect.Location = New System.Drawing.Point(16, 16)
        Me.DeviceSelect.Name = "DeviceSelect"
        Me.DeviceSelect.Size = New System.Drawing.Size(175, 102)
        Me.DeviceSelect.TabIndex = 0
        Me.DeviceSelect.TabStop = False
        Me.DeviceSelect.Text = "DeviceSelect"
        '
        'rbSPI
        '
        Me.rbSPI.AutoSize = True
        Me.rbSPI.Location = New System.Drawing.Point(21, 65)
        Me.rbSPI.Name = "rbSPI"
        Me.rbSPI.Size = New System.Drawing.Size(86, 16)
        Me.rbSPI.TabIndex = 2
        Me.rbSPI.TabStop = True
        Me.rbSPI.Text = "25C020(SPI)"
        Me.rbSPI.UseVisualStyleBackColor = True
        '
        'rbI2C
        '
        Me.rbI2C.AutoSize = True
        Me.rbI2C.Location = New System.Drawing.Point(21, 43)
        Me.rbI2C.Name = "rbI2C"
        Me.rbI2C.Size = New System.Drawing.Size(80, 16)
        Me.rbI2C.TabIndex = 1
        Me.rbI2C.TabStop = True
        Me.rbI2C.Text = "24C02(I2C)"
        Me.rbI2C.UseVisualStyleBackColor = True
        '
        'rbMCW
        '
        Me.rbMCW.AutoSize = True
        Me.rbMCW.Location = New System.Drawing.Point(21, 21)
        Me.rbMCW.Name = "rbMCW"
        Me.rbMCW.Size = New System.Drawing.Size(113, 16)
        Me.rbMCW.TabIndex = 0
        Me.rbMCW.TabStop = True
        Me.rbMCW.Text = "93C46(MicroWire)"
        Me.rbMCW.UseVisualStyleBackColor = True
        '
        'ReadButton
        '
        Me.ReadButton.Location = New System.Drawing.Point(209, 34)
        Me.ReadButton.Name = "ReadButton"
        Me.ReadButton.Size = New System.Drawing.Size(75, 23)
        Me.ReadButton.TabIndex = 1
        Me.ReadButton.Text = "Read"
        Me.ReadButton.UseVisualStyleBackColor = True
        '
        'WriteButton
        '
        Me.WriteButton.Location = New System.Drawing.Point(209, 63)
        Me.WriteButton.Name = "WriteButton"
        Me.WriteButton.Size = New System.Drawing.Size(75, 23)
        Me.WriteButton.TabIndex = 2
        Me.WriteButton.Text = "Write"
        Me.WriteButton.UseVisualStyleBackColor = True
        '
        'EraseButton
        '
        Me.EraseButton.Location = New System.Drawing.Point(209, 95)
        Me.EraseButton.Name = "EraseButton"
        Me.EraseButton.Size = New System.Drawing.Size(75, 23)
        Me.EraseButton.TabIndex = 3
        Me.EraseButton.Text = "Erase"
        Me.EraseButton.UseVisualStyleBackColor = True
        '
        'ClearButton
        '
        Me.ClearButton.Location = New System.Drawing.Point(463, 95)
        Me.ClearButton.Name = "ClearButton"
        Me.ClearButton.Size = New System.Drawing.Size(75, 23)
        Me.ClearButton.TabIndex = 4
        Me.ClearButton.Text = "Clear"
        Me.ClearButton.UseVisualStyleBackColor = True
        '
        'Memo
        '
        Me.Memo.AcceptsReturn = True
        Me.Memo.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Memo.Location = New System.Drawing.Point(23, 133)
        Me.Memo.Multiline = True
        Me.Memo.Name = "Memo"
        Me.Memo.ReadOnly = True
        Me.Memo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Memo.Size = New System.Drawing.Size(523, 394)
        Me.Memo.TabIndex = 5
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(559, 537)
        Me.Controls.Add(Me.Memo)
        Me.Controls.Add(Me.ClearButton)
        Me.Controls.Add(Me.EraseButton)
        Me.Controls.Add(Me.WriteButton)
        Me.Controls.Add(Me.ReadButton)
        Me.Controls.Add(Me.DeviceSelect)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "Form1"
        Me.Text = "EPW30DllSample"
        Me.DeviceSelect.ResumeLayout(False)
        Me.DeviceSelect.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DeviceSelect As System.Windows.Forms.GroupBox
    Friend WithEvents rbSPI As System.Windows.Forms.RadioButton
    Friend WithEvents rbI2C As System.Windows.Forms.RadioButton
    Friend WithEvents rbMCW As System.Windows.Forms.RadioButton
    Friend WithEvents ReadButton As System.Windows.Forms.Button
    Friend WithEvents WriteButton As System.Windows.Forms.Button
    Friend WithEvents EraseButton As System.Windows.Forms.Button
    Friend WithEvents ClearButton As System.Windows.Forms.Button
    Friend WithEvents Memo As System.Windows.Forms.TextBox

End Class
