<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fManual_Activation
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
        Me.lblSerial = New System.Windows.Forms.Label()
        Me.txtSerial = New System.Windows.Forms.TextBox()
        Me.lblCompany = New System.Windows.Forms.Label()
        Me.txtCompany = New System.Windows.Forms.TextBox()
        Me.lblCode = New System.Windows.Forms.Label()
        Me.txtCode = New System.Windows.Forms.TextBox()
        Me.btnAccept = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.txtFolder = New System.Windows.Forms.TextBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.btnGetNewCode = New System.Windows.Forms.Button()
        Me.lblNetworkFolder = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblSerial
        '
        Me.lblSerial.AutoSize = True
        Me.lblSerial.Location = New System.Drawing.Point(16, 16)
        Me.lblSerial.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSerial.Name = "lblSerial"
        Me.lblSerial.Size = New System.Drawing.Size(289, 17)
        Me.lblSerial.TabIndex = 0
        Me.lblSerial.Text = "Serial No: (Provided at the time of purchase)"
        '
        'txtSerial
        '
        Me.txtSerial.Location = New System.Drawing.Point(16, 36)
        Me.txtSerial.Margin = New System.Windows.Forms.Padding(4)
        Me.txtSerial.MaxLength = 11
        Me.txtSerial.Name = "txtSerial"
        Me.txtSerial.Size = New System.Drawing.Size(132, 22)
        Me.txtSerial.TabIndex = 0
        '
        'lblCompany
        '
        Me.lblCompany.AutoSize = True
        Me.lblCompany.Location = New System.Drawing.Point(16, 74)
        Me.lblCompany.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCompany.Name = "lblCompany"
        Me.lblCompany.Size = New System.Drawing.Size(175, 17)
        Me.lblCompany.TabIndex = 2
        Me.lblCompany.Text = "Company Name (75 max.):"
        '
        'txtCompany
        '
        Me.txtCompany.Location = New System.Drawing.Point(16, 94)
        Me.txtCompany.Margin = New System.Windows.Forms.Padding(4)
        Me.txtCompany.MaxLength = 75
        Me.txtCompany.Name = "txtCompany"
        Me.txtCompany.Size = New System.Drawing.Size(500, 22)
        Me.txtCompany.TabIndex = 1
        '
        'lblCode
        '
        Me.lblCode.AutoSize = True
        Me.lblCode.Location = New System.Drawing.Point(16, 132)
        Me.lblCode.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(110, 17)
        Me.lblCode.TabIndex = 4
        Me.lblCode.Text = "Activation Code:"
        '
        'txtCode
        '
        Me.txtCode.Location = New System.Drawing.Point(16, 151)
        Me.txtCode.Margin = New System.Windows.Forms.Padding(4)
        Me.txtCode.MaxLength = 27
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(240, 22)
        Me.txtCode.TabIndex = 2
        '
        'btnAccept
        '
        Me.btnAccept.Location = New System.Drawing.Point(81, 322)
        Me.btnAccept.Margin = New System.Windows.Forms.Padding(4)
        Me.btnAccept.Name = "btnAccept"
        Me.btnAccept.Size = New System.Drawing.Size(95, 34)
        Me.btnAccept.TabIndex = 6
        Me.btnAccept.Text = "&Accept..."
        Me.btnAccept.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(349, 322)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(95, 34)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'txtFolder
        '
        Me.txtFolder.Location = New System.Drawing.Point(16, 229)
        Me.txtFolder.Margin = New System.Windows.Forms.Padding(4)
        Me.txtFolder.MaxLength = 0
        Me.txtFolder.Name = "txtFolder"
        Me.txtFolder.Size = New System.Drawing.Size(500, 22)
        Me.txtFolder.TabIndex = 4
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(423, 261)
        Me.btnBrowse.Margin = New System.Windows.Forms.Padding(4)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(95, 32)
        Me.btnBrowse.TabIndex = 5
        Me.btnBrowse.Text = "&Browse..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'btnHelp
        '
        Me.btnHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHelp.ForeColor = System.Drawing.Color.Maroon
        Me.btnHelp.Location = New System.Drawing.Point(412, 16)
        Me.btnHelp.Margin = New System.Windows.Forms.Padding(4)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(104, 42)
        Me.btnHelp.TabIndex = 8
        Me.btnHelp.Text = "&Help..."
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'btnGetNewCode
        '
        Me.btnGetNewCode.Location = New System.Drawing.Point(278, 146)
        Me.btnGetNewCode.Margin = New System.Windows.Forms.Padding(4)
        Me.btnGetNewCode.Name = "btnGetNewCode"
        Me.btnGetNewCode.Size = New System.Drawing.Size(223, 32)
        Me.btnGetNewCode.TabIndex = 3
        Me.btnGetNewCode.Text = "&Get New Activation Code..."
        Me.btnGetNewCode.UseVisualStyleBackColor = True
        '
        'lblNetworkFolder
        '
        Me.lblNetworkFolder.AutoSize = True
        Me.lblNetworkFolder.Location = New System.Drawing.Point(16, 208)
        Me.lblNetworkFolder.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblNetworkFolder.Name = "lblNetworkFolder"
        Me.lblNetworkFolder.Size = New System.Drawing.Size(216, 17)
        Me.lblNetworkFolder.TabIndex = 9
        Me.lblNetworkFolder.Text = "Public Folder for Licensing Files :"
        '
        'fManual_Activation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(543, 391)
        Me.Controls.Add(Me.lblNetworkFolder)
        Me.Controls.Add(Me.btnGetNewCode)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.txtFolder)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnAccept)
        Me.Controls.Add(Me.txtCode)
        Me.Controls.Add(Me.lblCode)
        Me.Controls.Add(Me.txtCompany)
        Me.Controls.Add(Me.lblCompany)
        Me.Controls.Add(Me.txtSerial)
        Me.Controls.Add(Me.lblSerial)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fManual_Activation"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Manual Activation"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblSerial As System.Windows.Forms.Label
    Friend WithEvents txtSerial As System.Windows.Forms.TextBox
    Friend WithEvents lblCompany As System.Windows.Forms.Label
    Friend WithEvents txtCompany As System.Windows.Forms.TextBox
    Friend WithEvents lblCode As System.Windows.Forms.Label
    Friend WithEvents txtCode As System.Windows.Forms.TextBox
    Friend WithEvents btnAccept As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents txtFolder As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents btnGetNewCode As System.Windows.Forms.Button
    Friend WithEvents lblNetworkFolder As System.Windows.Forms.Label
End Class
