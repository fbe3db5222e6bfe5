''' <summary>
''' Modal dialog that collects a serial, company name, activation code and, for network activation,
''' a shared folder, then applies them to the shared licence state. Callers use Show_Form with a
''' type of 1, 2 or 3. It stores the type, shows the dialog and returns Accepted, which only
''' btnAccept_Click sets to True, after every check passes. The Load handler fills and enables
''' fields by type from cMain.PreFill and LicInfo(1). FormClosing writes the fields back to
''' cMain.PreFill whether or not activation succeeded. btnAccept_Click changes SysInfo, FileInfo,
''' LicInfo and NetworkInfo directly, and on failure points the licence path back to its original
''' value and re-reads that file.
''' </summary>
Public Class fManual_Activation


    ''' <summary>
    ''' Stays False unless btnAccept_Click runs to its end without an exception, so Cancel or the
    ''' window's close box both make Show_Form return False.
    ''' </summary>
    Dim Accepted As Boolean = False
    Dim Activation_Type As Integer   '1-Trial   2-Full   3-non Networked User

    ''' <summary>
    ''' ShowDialog is modal, so this blocks until the form closes. Activation_Type must be assigned
    ''' before ShowDialog because the Load handler reads it.
    ''' </summary>
    Friend Function Show_Form(ByVal Activation_Option As Integer) As Boolean
        'Here we determine the activation type requested
        Activation_Type = Activation_Option
        Me.ShowDialog()
        Return Accepted
    End Function

    Private Sub fManual_Activation_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Text = AppInfo.Title & " Activation (Reg# " & cMain.LicInfo(1).App_Registration & ")"

        'Default serial & company information
        cMain.PreFill.Serial = cMain.LicInfo(1).App_Serial
        ' Serial and company are taken from the licence record on every load, overwriting what
        ' FormClosing saved. Only the activation code typed in an earlier opening of the dialog is
        ' carried over.
        cMain.PreFill.Company = cMain.LicInfo(1).App_Company

        ' A type outside 1 to 3 matches no case here or in the next Select, which leaves the
        ' controls in their designer state.
        Select Case Activation_Type
            Case 1, 2   'Trial user requesting full version or full version user
                txtSerial.Text = cMain.PreFill.Serial
                txtCompany.Text = cMain.PreFill.Company
                txtCode.Text = cMain.PreFill.Activation_Code
                txtSerial.Enabled = True
                txtCompany.Enabled = True
                txtCode.Enabled = True
                btnGetNewCode.Enabled = True
            ' Type 3 only reads an existing licence from a network folder, so the code fields are
            ' cleared and locked and only the folder can be edited.
            Case 3          'non-network user
                txtSerial.Text = ""
                txtCompany.Text = ""
                txtCode.Text = ""
                txtSerial.Enabled = False
                txtCompany.Enabled = False
                txtCode.Enabled = False
                btnGetNewCode.Enabled = False
        End Select
        Select Case Activation_Type
            Case 1  'Trial
                lblNetworkFolder.Enabled = False
                btnBrowse.Enabled = False
                txtFolder.Enabled = False
                ' For type 1, btnAccept_Click ignores this text and uses AppInfo.Public_Folder
                ' instead.
                txtFolder.Text = "Not required for stand-alone activation"
            Case 2, 3
                lblNetworkFolder.Enabled = True
                btnBrowse.Enabled = True
                txtFolder.Enabled = True
                txtFolder.Text = "\\Computer_Name\Public\..."
                ' When a network setup already exists, the placeholder is replaced with the
                ' current public folder in UNC form, so it becomes the default.
                If SysInfo.Network_Setup = True Then
                    txtFolder.Text = cValidate.Convert_To_UNC_Path(SysInfo.Public_Folder)
                End If
        End Select

        Dim tt As New ToolTip()

        tt.SetToolTip(lblSerial, "Serial number provided to you at the time of purchase (#####-#####)")
        tt.SetToolTip(txtSerial, "Serial number provided to you at the time of purchase (#####-#####)")
        tt.SetToolTip(lblCompany, "Enter your company name (75 char max.)")
        tt.SetToolTip(txtCompany, "Enter your company name (75 char max.)")
        tt.SetToolTip(lblCode, "Activation code (###-#####-#####-#####-#####)")
        tt.SetToolTip(txtCode, "Activation code (###-#####-#####-#####-#####)")
        tt.SetToolTip(lblNetworkFolder, "Specify a public folder on network where licensing files will be saved")
        tt.SetToolTip(txtFolder, "Specify public folder on network (\\Computer_Name\Public\...)")
        tt.SetToolTip(btnBrowse, "Click here to browse network")
        tt.SetToolTip(btnAccept, "Click here to activate your application")
        tt.SetToolTip(btnCancel, "Click here to cancel activation")
        tt.SetToolTip(btnHelp, "Help on activating your licence on a stand-alone computer or a network")
        tt.SetToolTip(btnGetNewCode, "Click here to obtain a new activation code")

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub fManual_Activation_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        'Default serial & company information
        cMain.PreFill.Serial = txtSerial.Text
        cMain.PreFill.Company = txtCompany.Text
        cMain.PreFill.Activation_Code = txtCode.Text
        ' The text boxes are copied into PreFill before Dispose, so their values are available the
        ' next time the form opens.
        Me.Dispose()
    End Sub

    Private Sub btnAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAccept.Click
        'Validates activation code, alters licence file and creates networked users file.

        Dim Activation_Code As String
        Dim Company As String
        Dim General_Error As String
        Dim App_Reg_No As String
        Dim Network_Setup_Option As Boolean
        Dim New_Public_Folder As String
        Dim Activation_Status As Integer
        Dim Orig_Licence_File_Path As String

        General_Error = ""
        Activation_Code = ""
        Company = ""
        App_Reg_No = ""
        New_Public_Folder = ""
        Activation_Status = 1
        Network_Setup_Option = False
        ' Saved so the catch block can point FileInfo.Licence_Filepath back here. The path is
        ' rebuilt from the chosen public folder before the activation checks run.
        Orig_Licence_File_Path = FileInfo.Licence_Filepath  'We may have to temporarily change this variable

        Activation_Code = txtCode.Text
        Company = txtCompany.Text
        Dim Serial As String = txtSerial.Text

        App_Reg_No = LicInfo(1).App_Registration
        New_Public_Folder = txtFolder.Text

        ' Types 2 and 3 both mean a network setup. Type 1 means stand-alone.
        If Activation_Type > 1 Then
            Network_Setup_Option = True
        End If

        Try
            Me.Cursor = Cursors.WaitCursor

            ' General_Error is set before each check so that the Throw carries the matching
            ' message. Exceptions raised inside the called methods carry their own message
            ' instead.
            General_Error = "Unable to access " & SysInfo.App_Root & ".  Read/Write permission is required."
            If cValidate.Public_Folder(SysInfo.App_Root) = False Then
                Throw (New Exception(General_Error))
            End If

            If Network_Setup_Option = True Then     'Network Setup change requested

                General_Error = "Invalid public folder selected for network setup.  Read/Write permission is required."

                If cValidate.Public_Folder(New_Public_Folder) = False Then
                    Throw (New Exception(General_Error))
                End If

                'Temporarily assume it is ok to apply the new Network_Setup option and public folder
                SysInfo.Network_Setup = True
                SysInfo.Public_Folder = New_Public_Folder
                LicInfo(1).Network_Setup = "True"
            Else
                SysInfo.Network_Setup = False
                ' Stand-alone activation falls back to the application's own public folder, and
                ' the folder text box is not used.
                SysInfo.Public_Folder = AppInfo.Public_Folder
                LicInfo(1).Network_Setup = "False"
            End If

            'Update dependent variables
            FileInfo.Licence_Filepath = IO.Path.Combine(SysInfo.Public_Folder, FileInfo.Licence_File)
            ' All three paths are rebuilt from the chosen folder. For example, a folder of
            ' \\Server\Public gives \\Server\Public joined with each file name. The licence read
            ' for type 3 below uses the rebuilt licence path.
            FileInfo.Registration_Filepath = IO.Path.Combine(SysInfo.Public_Folder, FileInfo.Registration_File)
            FileInfo.Users_Filepath = IO.Path.Combine(SysInfo.Public_Folder, FileInfo.Users_File)

            LicInfo(1).Network_Setup = Network_Setup_Option

            Dim Error_Context As String = ""

            Select Case Activation_Type
                Case 1, 2   'Trial user requesting full version or full version user
                    ' Apply_Activation_Code reports failure by returning -1 and filling
                    ' Error_Context. Only -1 is treated as failure, so any other status continues.
                    Activation_Status = Apply_Activation_Code(Serial, Activation_Code, Company, App_Reg_No, Error_Context)
                    General_Error = "Activation code does not match serial or registration number.  "
                    General_Error &= "Please try again or contact us to receive a new activation code."
                    General_Error &= Environment.NewLine & Environment.NewLine

                    General_Error &= "Error: " & Error_Context
                    If Activation_Status = -1 Then
                        Throw (New Exception(General_Error))
                    End If
                Case 3      'non-network user of network
                    ' Type 3 applies no code. It succeeds only if a licence file already exists in
                    ' the new folder and passes cValidate.Licence_XML_File.
                    FileInfo.Licence_File_Exist = cRead.Licence_XML_File(FileInfo.Licence_Filepath)
                    If FileInfo.Licence_File_Exist = False Then
                        General_Error = "Unable to find or read content of " & FileInfo.Licence_Filepath & ".  "
                        General_Error &= "Please browse to a public folder containing a valid licence file (" & FileInfo.Licence_File & ")."
                        Throw (New Exception(General_Error))
                    End If
                    FileInfo.Licence_File_Valid = cValidate.Licence_XML_File()
                    If FileInfo.Licence_File_Valid = False Then
                        General_Error = "Unable to activate " & AppInfo.Title & ".  "
                        General_Error &= "Please browse to a public folder containing a valid licence file."
                        Throw (New Exception(General_Error))
                    End If
            End Select

            'None of the code above was considered an error if we reach this point.

            'Update data in memory from changes made by user
            NetworkInfo.Network_Setup = SysInfo.Network_Setup.ToString
            ' NetworkInfo is updated before cBuild.Network_Setup_File is called. A False return
            ' from that call sends control to the catch block with these values already set.
            NetworkInfo.Public_Folder = SysInfo.Public_Folder

            General_Error = "Unable to access " & FileInfo.Network_FilePath & ".  Read/Write permission is required."
            If cBuild.Network_Setup_File(FileInfo.Network_FilePath) = False Then
                Throw (New Exception(General_Error))
            End If


            Me.Cursor = Cursors.Default
            ' This is the only place Accepted becomes True, so Show_Form returns True only when
            ' every step above succeeded.
            Accepted = True
            Me.Close()

        Catch ex As Exception

            'If we can still run as single user restore the licence_filepath to original

            Me.Cursor = Cursors.Default
            ' The licence path is pointed back to the saved value, and the file is re-read and
            ' re-validated so that the Exist and Valid flags describe the licence at that path
            ' again.
            FileInfo.Licence_Filepath = Orig_Licence_File_Path
            If cRead.Licence_XML_File(FileInfo.Licence_Filepath) = True Then
                FileInfo.Licence_File_Exist = True
                FileInfo.Licence_File_Valid = cValidate.Licence_XML_File()
            Else
                FileInfo.Licence_File_Exist = False
                FileInfo.Licence_File_Valid = False
            End If

            If FileInfo.Licence_File_Valid = False Then
                'single user failed...  reset everything!
                Reset_Licence_Info(1)
            End If

            ' Close is not called on this path, so the dialog stays open and the user can correct
            ' the fields and try again. The message is also added to the error log.
            MsgBox(ex.Message, MsgBoxStyle.Information, "Manual Activation Error")
            Error_Log.Add("fManual_Activation(): " & ex.Message)     'Handle Error
        End Try
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Me.Cursor = Cursors.WaitCursor
        Dim fBrowse As New FolderBrowserDialog
        fBrowse.RootFolder = Environment.SpecialFolder.Desktop
        fBrowse.Description = "Select a public folder available to all users on the network."

        Me.Cursor = Cursors.Default
        ' Cancelling the folder browser leaves the previous folder text unchanged. A chosen path
        ' is passed through Convert_To_UNC_Path before it is shown.
        If fBrowse.ShowDialog() = DialogResult.OK Then
            txtFolder.Text = cValidate.Convert_To_UNC_Path(fBrowse.SelectedPath)
        End If

    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Dim target As String = AppInfo.Activation_Procedure_Path
        Try
            ' Process.Start opens the path with its associated program. Any failure shows a
            ' message instead of propagating.
            Process.Start(target)
        Catch ex As Exception
            Dim ErrorMsg As String = ""
            ErrorMsg &= "Sorry.  Can't access " & target & ". "
            ErrorMsg &= "Please consult your system administrator for details."
            MsgBox(ErrorMsg, MsgBoxStyle.Information, "Help")
        End Try
    End Sub

    Private Sub btnGetNewCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetNewCode.Click
        Dim Message As String = ""
        Dim Result As MsgBoxResult
        Message = "IMPORTANT: This feature is usually reserved for our registered users.  "
        Message &= "You will be asked to specify the unique serial number you received at the time of purchase."
        Message &= vbNewLine & vbNewLine
        Message &= "If you lost your unique serial number or would like to receive a temporary trial license, please contact support@vendor.example."

        Result = MsgBox(Message, MsgBoxStyle.OkCancel, "Obtain New Activation Code")
        ' Main_Registration runs only when the user confirms with OK. Cancel just dismisses the
        ' message.
        If Result = MsgBoxResult.Ok Then
            Main_Registration()
        End If

    End Sub
End Class
