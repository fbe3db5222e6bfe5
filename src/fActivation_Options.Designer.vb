<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fActivation_Options
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnHelp = New System.Windows.Forms.Button
        Me.btnProceed = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lbl_opt3 = New System.Windows.Forms.Label
        Me.opt3 = New System.Windows.Forms.RadioButton
        Me.lbl_opt2 = New System.Windows.Forms.Label
        Me.opt2 = New System.Windows.Forms.RadioButton
        Me.lbl_opt1 = New System.Windows.Forms.Label
        Me.opt1 = New System.Windows.Forms.RadioButton
        Me.lblImportant = New System.Windows.Forms.Label
        Me.lblMesssage = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'btnHelp
        '
        Me.btnHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHelp.ForeColor = System.Drawing.Color.Maroon
        Me.btnHelp.Location = New System.Drawing.Point(465, 13)
        Me.btnHelp.Margin = New System.Windows.Forms.Padding(4)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(104, 42)
        Me.btnHelp.TabIndex = 54
        Me.btnHelp.Text = "Help..."
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'btnProceed
        '
        Me.btnProceed.Location = New System.Drawing.Point(301, 424)
        Me.btnProceed.Margin = New System.Windows.Forms.Padding(4)
        Me.btnProceed.Name = "btnProceed"
        Me.btnProceed.Size = New System.Drawing.Size(95, 34)
        Me.btnProceed.TabIndex = 47
        Me.btnProceed.Text = "&Proceed..."
        Me.btnProceed.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(456, 424)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(95, 34)
        Me.btnCancel.TabIndex = 48
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lbl_opt3
        '
        Me.lbl_opt3.AutoSize = True
        Me.lbl_opt3.Location = New System.Drawing.Point(52, 336)
        Me.lbl_opt3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_opt3.Name = "lbl_opt3"
        Me.lbl_opt3.Size = New System.Drawing.Size(47, 51)
        Me.lbl_opt3.TabIndex = 53
        Me.lbl_opt3.Text = "Line 1" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Line 2" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Line 3"
        '
        'opt3
        '
        Me.opt3.AutoSize = True
        Me.opt3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opt3.Location = New System.Drawing.Point(31, 312)
        Me.opt3.Margin = New System.Windows.Forms.Padding(4)
        Me.opt3.Name = "opt3"
        Me.opt3.Size = New System.Drawing.Size(179, 21)
        Me.opt3.TabIndex = 46
        Me.opt3.TabStop = True
        Me.opt3.Text = "Manual Registration:"
        Me.opt3.UseVisualStyleBackColor = True
        '
        'lbl_opt2
        '
        Me.lbl_opt2.AutoSize = True
        Me.lbl_opt2.Location = New System.Drawing.Point(52, 238)
        Me.lbl_opt2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_opt2.Name = "lbl_opt2"
        Me.lbl_opt2.Size = New System.Drawing.Size(47, 51)
        Me.lbl_opt2.TabIndex = 52
        Me.lbl_opt2.Text = "Line 1" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Line 2" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Line 3"
        '
        'opt2
        '
        Me.opt2.AutoSize = True
        Me.opt2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opt2.Location = New System.Drawing.Point(31, 213)
        Me.opt2.Margin = New System.Windows.Forms.Padding(4)
        Me.opt2.Name = "opt2"
        Me.opt2.Size = New System.Drawing.Size(172, 21)
        Me.opt2.TabIndex = 45
        Me.opt2.TabStop = True
        Me.opt2.Text = "E-mail Registration:"
        Me.opt2.UseVisualStyleBackColor = True
        '
        'lbl_opt1
        '
        Me.lbl_opt1.AutoSize = True
        Me.lbl_opt1.Location = New System.Drawing.Point(52, 157)
        Me.lbl_opt1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_opt1.Name = "lbl_opt1"
        Me.lbl_opt1.Size = New System.Drawing.Size(47, 34)
        Me.lbl_opt1.TabIndex = 51
        Me.lbl_opt1.Text = "Line 1" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Line 2"
        '
        'opt1
        '
        Me.opt1.AutoSize = True
        Me.opt1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opt1.Location = New System.Drawing.Point(31, 132)
        Me.opt1.Margin = New System.Windows.Forms.Padding(4)
        Me.opt1.Name = "opt1"
        Me.opt1.Size = New System.Drawing.Size(174, 21)
        Me.opt1.TabIndex = 44
        Me.opt1.TabStop = True
        Me.opt1.Text = "Online Registration:"
        Me.opt1.UseVisualStyleBackColor = True
        '
        'lblImportant
        '
        Me.lblImportant.AutoSize = True
        Me.lblImportant.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImportant.Location = New System.Drawing.Point(31, 55)
        Me.lblImportant.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblImportant.Name = "lblImportant"
        Me.lblImportant.Size = New System.Drawing.Size(81, 17)
        Me.lblImportant.TabIndex = 50
        Me.lblImportant.Text = "Important:"
        '
        'lblMesssage
        '
        Me.lblMesssage.AutoSize = True
        Me.lblMesssage.Location = New System.Drawing.Point(52, 77)
        Me.lblMesssage.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMesssage.Name = "lblMesssage"
        Me.lblMesssage.Size = New System.Drawing.Size(47, 34)
        Me.lblMesssage.TabIndex = 49
        Me.lblMesssage.Text = "Line 1" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Line 2" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'fActivation_Options
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(621, 491)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnProceed)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.lbl_opt3)
        Me.Controls.Add(Me.opt3)
        Me.Controls.Add(Me.lbl_opt2)
        Me.Controls.Add(Me.opt2)
        Me.Controls.Add(Me.lbl_opt1)
        Me.Controls.Add(Me.opt1)
        Me.Controls.Add(Me.lblImportant)
        Me.Controls.Add(Me.lblMesssage)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fActivation_Options"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Activation Options"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents btnProceed As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lbl_opt3 As System.Windows.Forms.Label
    Friend WithEvents opt3 As System.Windows.Forms.RadioButton
    Friend WithEvents lbl_opt2 As System.Windows.Forms.Label
    Friend WithEvents opt2 As System.Windows.Forms.RadioButton
    Friend WithEvents lbl_opt1 As System.Windows.Forms.Label
    Friend WithEvents opt1 As System.Windows.Forms.RadioButton
    Friend WithEvents lblImportant As System.Windows.Forms.Label
    Friend WithEvents lblMesssage As System.Windows.Forms.Label
End Class
