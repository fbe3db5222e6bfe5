<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fManage_Users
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
        Me.Grid = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.lblInUse = New System.Windows.Forms.Label()
        Me.lblYouAre = New System.Windows.Forms.Label()
        Me.lblNetworkSetup = New System.Windows.Forms.Label()
        Me.lblLicensingFolder = New System.Windows.Forms.Label()
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Grid
        '
        Me.Grid.ColumnInfo = "10,1,0,0,0,105,Columns:"
        Me.Grid.Location = New System.Drawing.Point(9, 10)
        Me.Grid.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Grid.Name = "Grid"
        Me.Grid.Rows.DefaultSize = 21
        Me.Grid.Size = New System.Drawing.Size(552, 194)
        Me.Grid.TabIndex = 0
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(476, 219)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(71, 28)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnReset
        '
        Me.btnReset.Location = New System.Drawing.Point(389, 219)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(71, 28)
        Me.btnReset.TabIndex = 1
        Me.btnReset.Text = "&Reset"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'lblInUse
        '
        Me.lblInUse.AutoSize = True
        Me.lblInUse.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInUse.Location = New System.Drawing.Point(11, 253)
        Me.lblInUse.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblInUse.Name = "lblInUse"
        Me.lblInUse.Size = New System.Drawing.Size(106, 15)
        Me.lblInUse.TabIndex = 3
        Me.lblInUse.Text = "Currently in use: ..."
        '
        'lblYouAre
        '
        Me.lblYouAre.AutoSize = True
        Me.lblYouAre.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblYouAre.Location = New System.Drawing.Point(11, 223)
        Me.lblYouAre.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblYouAre.Name = "lblYouAre"
        Me.lblYouAre.Size = New System.Drawing.Size(64, 15)
        Me.lblYouAre.TabIndex = 4
        Me.lblYouAre.Text = "You are: ..."
        '
        'lblNetworkSetup
        '
        Me.lblNetworkSetup.AutoSize = True
        Me.lblNetworkSetup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNetworkSetup.Location = New System.Drawing.Point(11, 282)
        Me.lblNetworkSetup.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblNetworkSetup.Name = "lblNetworkSetup"
        Me.lblNetworkSetup.Size = New System.Drawing.Size(99, 15)
        Me.lblNetworkSetup.TabIndex = 5
        Me.lblNetworkSetup.Text = "Network Setup:..."
        '
        'lblLicensingFolder
        '
        Me.lblLicensingFolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLicensingFolder.Location = New System.Drawing.Point(11, 311)
        Me.lblLicensingFolder.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblLicensingFolder.Name = "lblLicensingFolder"
        Me.lblLicensingFolder.Size = New System.Drawing.Size(476, 56)
        Me.lblLicensingFolder.TabIndex = 6
        Me.lblLicensingFolder.Text = "Licensing Folder:..."
        '
        'fManage_Users
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(572, 380)
        Me.Controls.Add(Me.lblLicensingFolder)
        Me.Controls.Add(Me.lblNetworkSetup)
        Me.Controls.Add(Me.lblYouAre)
        Me.Controls.Add(Me.lblInUse)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.Grid)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fManage_Users"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "fManage_Users"
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Grid As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents lblInUse As System.Windows.Forms.Label
    Friend WithEvents lblYouAre As System.Windows.Forms.Label
    Friend WithEvents lblNetworkSetup As System.Windows.Forms.Label
    Friend WithEvents lblLicensingFolder As System.Windows.Forms.Label
End Class
