<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fManual_Registration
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
        Me.txtAddress = New System.Windows.Forms.TextBox
        Me.lblAddress = New System.Windows.Forms.Label
        Me.txtCity = New System.Windows.Forms.TextBox
        Me.lblCity = New System.Windows.Forms.Label
        Me.txtEmail = New System.Windows.Forms.TextBox
        Me.lblEmail = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.txtUsername = New System.Windows.Forms.TextBox
        Me.lblUsername = New System.Windows.Forms.Label
        Me.txtCompany = New System.Windows.Forms.TextBox
        Me.lblCompany = New System.Windows.Forms.Label
        Me.txtUser_Serial = New System.Windows.Forms.TextBox
        Me.lblUser_Serial = New System.Windows.Forms.Label
        Me.lblMesssage = New System.Windows.Forms.Label
        Me.lblImportant = New System.Windows.Forms.Label
        Me.btnProceed = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'txtAddress
        '
        Me.txtAddress.Location = New System.Drawing.Point(20, 292)
        Me.txtAddress.Margin = New System.Windows.Forms.Padding(4)
        Me.txtAddress.MaxLength = 0
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.Size = New System.Drawing.Size(500, 22)
        Me.txtAddress.TabIndex = 21
        '
        'lblAddress
        '
        Me.lblAddress.AutoSize = True
        Me.lblAddress.Location = New System.Drawing.Point(20, 273)
        Me.lblAddress.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Size = New System.Drawing.Size(102, 17)
        Me.lblAddress.TabIndex = 31
        Me.lblAddress.Text = "Street Address"
        '
        'txtCity
        '
        Me.txtCity.Location = New System.Drawing.Point(20, 345)
        Me.txtCity.Margin = New System.Windows.Forms.Padding(4)
        Me.txtCity.MaxLength = 0
        Me.txtCity.Name = "txtCity"
        Me.txtCity.Size = New System.Drawing.Size(500, 22)
        Me.txtCity.TabIndex = 22
        '
        'lblCity
        '
        Me.lblCity.AutoSize = True
        Me.lblCity.Location = New System.Drawing.Point(20, 326)
        Me.lblCity.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCity.Name = "lblCity"
        Me.lblCity.Size = New System.Drawing.Size(129, 17)
        Me.lblCity.TabIndex = 30
        Me.lblCity.Text = "City, State, Country"
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(20, 398)
        Me.txtEmail.Margin = New System.Windows.Forms.Padding(4)
        Me.txtEmail.MaxLength = 0
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(500, 22)
        Me.txtEmail.TabIndex = 23
        '
        'lblEmail
        '
        Me.lblEmail.AutoSize = True
        Me.lblEmail.Location = New System.Drawing.Point(20, 379)
        Me.lblEmail.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Size = New System.Drawing.Size(107, 17)
        Me.lblEmail.TabIndex = 29
        Me.lblEmail.Text = "E-mail Address:"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(379, 453)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(95, 34)
        Me.btnCancel.TabIndex = 26
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'txtUsername
        '
        Me.txtUsername.Location = New System.Drawing.Point(20, 186)
        Me.txtUsername.Margin = New System.Windows.Forms.Padding(4)
        Me.txtUsername.MaxLength = 50
        Me.txtUsername.Name = "txtUsername"
        Me.txtUsername.Size = New System.Drawing.Size(500, 22)
        Me.txtUsername.TabIndex = 19
        '
        'lblUsername
        '
        Me.lblUsername.AutoSize = True
        Me.lblUsername.Location = New System.Drawing.Point(20, 167)
        Me.lblUsername.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblUsername.Name = "lblUsername"
        Me.lblUsername.Size = New System.Drawing.Size(146, 17)
        Me.lblUsername.TabIndex = 28
        Me.lblUsername.Text = "User Name (50 max.):"
        '
        'txtCompany
        '
        Me.txtCompany.Location = New System.Drawing.Point(20, 239)
        Me.txtCompany.Margin = New System.Windows.Forms.Padding(4)
        Me.txtCompany.MaxLength = 75
        Me.txtCompany.Name = "txtCompany"
        Me.txtCompany.Size = New System.Drawing.Size(500, 22)
        Me.txtCompany.TabIndex = 20
        '
        'lblCompany
        '
        Me.lblCompany.AutoSize = True
        Me.lblCompany.Location = New System.Drawing.Point(20, 220)
        Me.lblCompany.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCompany.Name = "lblCompany"
        Me.lblCompany.Size = New System.Drawing.Size(175, 17)
        Me.lblCompany.TabIndex = 27
        Me.lblCompany.Text = "Company Name (75 max.):"
        '
        'txtUser_Serial
        '
        Me.txtUser_Serial.Location = New System.Drawing.Point(20, 133)
        Me.txtUser_Serial.Margin = New System.Windows.Forms.Padding(4)
        Me.txtUser_Serial.MaxLength = 11
        Me.txtUser_Serial.Name = "txtUser_Serial"
        Me.txtUser_Serial.Size = New System.Drawing.Size(132, 22)
        Me.txtUser_Serial.TabIndex = 18
        '
        'lblUser_Serial
        '
        Me.lblUser_Serial.AutoSize = True
        Me.lblUser_Serial.Location = New System.Drawing.Point(20, 114)
        Me.lblUser_Serial.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblUser_Serial.Name = "lblUser_Serial"
        Me.lblUser_Serial.Size = New System.Drawing.Size(289, 17)
        Me.lblUser_Serial.TabIndex = 25
        Me.lblUser_Serial.Text = "Serial No: (Provided at the time of purchase)"
        '
        'lblMesssage
        '
        Me.lblMesssage.Location = New System.Drawing.Point(20, 42)
        Me.lblMesssage.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMesssage.Name = "lblMesssage"
        Me.lblMesssage.Size = New System.Drawing.Size(501, 60)
        Me.lblMesssage.TabIndex = 32
        Me.lblMesssage.Text = "Our activation codes are unique..."
        '
        'lblImportant
        '
        Me.lblImportant.AutoSize = True
        Me.lblImportant.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImportant.Location = New System.Drawing.Point(20, 17)
        Me.lblImportant.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblImportant.Name = "lblImportant"
        Me.lblImportant.Size = New System.Drawing.Size(81, 17)
        Me.lblImportant.TabIndex = 33
        Me.lblImportant.Text = "Important:"
        '
        'btnProceed
        '
        Me.btnProceed.Location = New System.Drawing.Point(224, 453)
        Me.btnProceed.Margin = New System.Windows.Forms.Padding(4)
        Me.btnProceed.Name = "btnProceed"
        Me.btnProceed.Size = New System.Drawing.Size(95, 34)
        Me.btnProceed.TabIndex = 25
        Me.btnProceed.Text = "&Proceed..."
        Me.btnProceed.UseVisualStyleBackColor = True
        '
        'fManual_Registration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(543, 511)
        Me.Controls.Add(Me.btnProceed)
        Me.Controls.Add(Me.lblImportant)
        Me.Controls.Add(Me.lblMesssage)
        Me.Controls.Add(Me.txtAddress)
        Me.Controls.Add(Me.lblAddress)
        Me.Controls.Add(Me.txtCity)
        Me.Controls.Add(Me.lblCity)
        Me.Controls.Add(Me.txtEmail)
        Me.Controls.Add(Me.lblEmail)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.txtUsername)
        Me.Controls.Add(Me.lblUsername)
        Me.Controls.Add(Me.txtCompany)
        Me.Controls.Add(Me.lblCompany)
        Me.Controls.Add(Me.txtUser_Serial)
        Me.Controls.Add(Me.lblUser_Serial)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fManual_Registration"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Manual Registration"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtAddress As System.Windows.Forms.TextBox
    Friend WithEvents lblAddress As System.Windows.Forms.Label
    Friend WithEvents txtCity As System.Windows.Forms.TextBox
    Friend WithEvents lblCity As System.Windows.Forms.Label
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents lblEmail As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents txtUsername As System.Windows.Forms.TextBox
    Friend WithEvents lblUsername As System.Windows.Forms.Label
    Friend WithEvents txtCompany As System.Windows.Forms.TextBox
    Friend WithEvents lblCompany As System.Windows.Forms.Label
    Friend WithEvents txtUser_Serial As System.Windows.Forms.TextBox
    Friend WithEvents lblUser_Serial As System.Windows.Forms.Label
    Friend WithEvents lblMesssage As System.Windows.Forms.Label
    Friend WithEvents lblImportant As System.Windows.Forms.Label
    Friend WithEvents btnProceed As System.Windows.Forms.Button
End Class
