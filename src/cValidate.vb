Public Class cValidate

    '----------------------------------------------------------------------------------------------- 
    'This procedure checks the Activation.xml file for errors
    Friend Shared Function Activation_XML_File() As Boolean
        ' Lengths are checked after trimming only, so any separators count toward the 11 and 27
        ' characters.
        Dim Result As Boolean = False

        Dim Serial As String = Trim(cMain.FileInfo.Activation_Serial)
        Dim Code As String = Trim(cMain.FileInfo.Activation_Code)

        Try
            Result = True
            If Len(Serial) <> 11 Then Throw New Exception("Invalid serial number in Activation.xml")
            If Len(Code) <> 27 Then Throw New Exception("Invalid activation code in Activation.xml")
        Catch ex As Exception
            Result = False
            cMain.Error_Log.Add("cValidate.Activation_XML_File(): " & ex.Message)
        End Try

        Return Result
    End Function
    '----------------------------------------------------------------------------------------------- 
    'This function validates the content of the Licence.xml file
    'Checks:
    'Mismatched Licence.XML contents - Reported App Codes between the reg file and the licence file
    'Clock rewind - Compare current system date vs latest Reported app_expiry or last_use entries
    'Expired dates - Compare current system date vs App Code expiry and/or Licence expiry
    'File path mismatch - Checks if EXE is runing same as path noted in Licence.xml
    'File key code mismatch - Checks file tampering
    Friend Shared Function Licence_XML_File() As Boolean

        ' Checks run in this order and stop at the first failure. Every failure is logged and
        ' shown in one message box. Err_Found ends True only when all checks pass.
        Dim Err_Found As Boolean = False

        Try

            Err_Found = True

            'Check for any mismatched licence reported code amounts
            If cMain.LicInfo(0).App_Code <> cMain.LicInfo(1).App_Code Then
                Throw New Exception("Invalid application code encountered.")
            End If

            'Check for clock rewind for:
            If cMain.SysInfo.SysDate < cMain.AppInfo.Exe_Date Then
                Throw New Exception("Clock is set before release date.")
            End If

            ' An empty or non-numeric First_Use or Last_Use makes CLng throw, which is caught and
            ' reported as a validation failure. Example: SysDate 45000 with Last_Use 45010 fails
            ' as a clock rewind.
            If cMain.SysInfo.SysDate < CLng(cMain.LicInfo(1).First_Use) Then
                Throw New Exception("Clock is set before first use.")
            End If

            If cMain.SysInfo.SysDate < CLng(cMain.LicInfo(1).Last_Use) Then
                Throw New Exception("Clock is set before first use.")
            End If

            If CLng(cMain.LicInfo(1).Last_Use) < CLng(cMain.LicInfo(1).First_Use) Then
                Throw New Exception("Last use is set before first use.")
            End If

            ' Expiration returns -1 when App_Expiry cannot be read, so that case also fails as
            ' expired. An expiry equal to SysDate gives 0 and passes.
            If Expiration(1) < 0 Then
                Throw New Exception("Application date has expired.")
            End If

            'Check for change of computer env if network = false
            If cMain.SysInfo.Network_Setup = False Then
                If cMain.LicInfo(1).OS_Serial <> cMain.LicInfo(0).OS_Serial Then
                    Throw New Exception("Operating System Serial number mismatch.")
                End If
            End If

            '==========================================================================
            'Path checking wizardry 
            'When Application is called by non-admin user, XLicensing exe runs in a different path 
            'than activiation file
            Dim LicencePath As String
            Dim FilePath As String
            Dim CheckPath As Boolean
            Dim ErrorMsg As String

            'First convert both paths to UNC (Universal Naming Conventions) to avoid mismatch oddities 
            LicencePath = Convert_To_UNC_Path(cMain.LicInfo(1).Path).ToLower
            FilePath = Convert_To_UNC_Path(cMain.FileInfo.Licence_Filepath).ToLower
            CheckPath = True

            'Exempt DropBox installs for path comparison
            If LicencePath.Contains("\dropbox\") And FilePath.Contains("\dropbox\") Then CheckPath = False

            'Exempt Microsoft SkyDrive installs for path comparison
            If LicencePath.Contains("\onedrive\") And FilePath.Contains("\onedrive\") Then CheckPath = False
            If LicencePath.Contains("\skydrive\") And FilePath.Contains("\skydrive\") Then CheckPath = False

            'Exempt Google Drive installs for path comparison
            If LicencePath.Contains("\google drive\") And FilePath.Contains("\google drive\") Then CheckPath = False

            'if passed all the exclusions then do path comparison
            If CheckPath = True Then
                'if licence path is empty then copy filepath 
                If LicencePath = "" Then LicencePath = FilePath

                'Make sure paths are the same
                If LicencePath <> FilePath Then
                    ' Reached only when the paths differ, since an empty stored path was treated
                    ' as a match. This box shows both paths, and the throw then makes the catch
                    ' show a second box.
                    ErrorMsg = "Mismatch encountered with path of Licence.xml." & vbNewLine
                    ErrorMsg &= LicencePath & " <> " & FilePath & "."
                    MsgBox(ErrorMsg, MsgBoxStyle.Information, cMain.AppInfo.Title & " Activation")
                    Throw New Exception(ErrorMsg)
                End If
            End If
            '==========================================================================

            'Check if licence file has been sliced & diced
            Dim LocalKeyCode As String
            ' This runs last. It recomputes the key code from the loaded LicInfo(1), and the
            ' result must equal the stored Keycode exactly.
            LocalKeyCode = cBuild.Licence_File_KeyCode(1)
            If LocalKeyCode <> cMain.LicInfo(1).KeyCode Then
                Throw New Exception("Invalid licence file Keycode.")
            End If

        Catch ex As Exception
            Err_Found = False
            cMain.Error_Log.Add("cValidate.Licence_XML_File(): " & ex.Message)
            Dim Error_Message As String
            Error_Message = ""
            Error_Message &= "Error encountered while validating " & cMain.FileInfo.Licence_Filepath & ".  "
            Error_Message &= "File may be corrupted, moved manually, or expired.  "
            Error_Message &= "You may be required to re-activate " & cMain.AppInfo.Title & "."
            Error_Message &= vbNewLine & vbNewLine
            Error_Message &= "Error: " & ex.Message
            MsgBox(Error_Message, MsgBoxStyle.Information, cMain.AppInfo.Title & " Activation")
        End Try

        Return Err_Found
    End Function

    '------------------------------------------------------------------------------------- 
    'This procedure determine the expiry peroid left
    Friend Shared Function Expiration(ByVal aID As Integer) As Long

        ' Returns App_Expiry minus SysDate. For example, 45030 - 45000 = 30. A negative result
        ' means expired. An unreadable App_Expiry also returns -1, which cannot be told apart from
        ' an expiry one unit past.
        Dim Days_Lef As Long = -1

        Try
            Dim SysDate As Long
            SysDate = CLng(cMain.LicInfo(aID).App_Expiry)
            Days_Lef = SysDate - cMain.SysInfo.SysDate

        Catch ex As Exception
            Days_Lef = -1
            cMain.Error_Log.Add("cValidate.Expiration(): " & ex.Message)
        End Try

        Return Days_Lef
    End Function

    '----------------------------------------------------------------------------------------------- 
    'This function validates a Serial_Number 
    Friend Shared Function Serial_Number(ByVal SerialNo As String, ByRef Err_Message As String) As Boolean
        ' This is a format check only. Hyphens are removed, then exactly 10 characters must
        ' remain, so "12345-67890" passes. A Nothing argument makes Replace throw, which returns
        ' False.
        Dim Result As Boolean = True
        Err_Message = ""

        Try
            SerialNo = SerialNo.Replace("-", "") 'Remove hyphen if reported
            If Len(SerialNo) <> 10 Then Throw New Exception("Serial number has an invalid format.")

        Catch ex As Exception
            Result = False
            Err_Message = ex.Message
        End Try

        Return Result

    End Function

    '----------------------------------------------------------------------------------------------- 
    'This function validates a Activation_Code
    Friend Shared Function Activation_Code(ByVal SerialNo As String, ByVal Activation As String,
                                    ByVal RegistrationNo As String, ByRef Err_Message As String) As Boolean
        Dim Result As Boolean = True
        Err_Message = ""

        Try
            Dim Temp_Activation As String
            Dim Basic_Activation As String
            Dim Licence_Type As String
            Dim Activation_Version As String
            Dim Seat_Qty As String
            Dim App_Code As String
            Dim App_Expiry As String
            Dim Code_Expiry As String
            Dim KeyCode As String

            Dim Reg_Check As String
            Dim Reg_Required As Boolean

            'Decrypt activation code 
            Activation = Activation.Replace("-", "") 'Remove hyphen if reported
            SerialNo = SerialNo.Replace("-", "") 'Remove hyphen if reported
            Activation = cBuild.Encryption("OFF", Activation)

            If Len(Activation) <> 23 Then
                Throw New Exception("Activation code format invalid.")
            End If

            'Extract activation info
            Activation_Version = Activation.Substring(0, 1)
            App_Code = Activation.Substring(1, 2)
            Licence_Type = Activation.Substring(3, 1)
            Reg_Check = Activation.Substring(4, 1)
            Seat_Qty = Activation.Substring(5, 3)
            App_Expiry = Activation.Substring(8, 5)
            Code_Expiry = Activation.Substring(13, 5)
            KeyCode = Activation.Substring(18, 5)

            If Activation_Version <> "4" Then Throw New Exception("Activation code has invalid code version.")
            If App_Code <> cMain.LicInfo(0).App_Code Then Throw New Exception("Activation code has invalid application code.")
            ' Each expiry must be no earlier than today and no earlier than the last recorded use.
            ' Setting the clock back therefore cannot revive an expired code.
            If CLng(App_Expiry) < cMain.SysInfo.SysDate Then Throw New Exception("Application code expired.")
            If CLng(App_Expiry) < CLng(cMain.LicInfo(1).Last_Use) Then Throw New Exception("Application code expired.")
            If CLng(Code_Expiry) < cMain.SysInfo.SysDate Then Throw New Exception("Activation code expired.")
            If CLng(Code_Expiry) < CLng(cMain.LicInfo(1).Last_Use) Then Throw New Exception("Activation code expired.")

            ' This rebuilds the first 18 characters. The key code is computed over them plus the
            ' serial and/or registration number, depending on Reg_Check.
            Basic_Activation = ""
            Basic_Activation &= Activation_Version
            Basic_Activation &= App_Code
            Basic_Activation &= Licence_Type
            Basic_Activation &= Reg_Check
            Basic_Activation &= Seat_Qty
            Basic_Activation &= App_Expiry
            Basic_Activation &= Code_Expiry

            Reg_Required = False
            Temp_Activation = ""

            'Check Activation Code - Serial Number (first 10 digits)
            Select Case Reg_Check
                ' Any Reg_Check outside 1 to 4 falls to the strictest form, which uses both serial
                ' and registration.
                Case Is = "1" 'Network mode with strict c-d check
                    Temp_Activation = cBuild.String_KeyCode(Basic_Activation & SerialNo & RegistrationNo)
                    Reg_Required = True
                Case Is = "2" 'Network mode with relaxed c-d check
                    Temp_Activation = cBuild.String_KeyCode(Basic_Activation & SerialNo)
                Case Is = "3" 'Standalone mode with strict c-d check
                    Temp_Activation = cBuild.String_KeyCode(Basic_Activation & RegistrationNo)
                    Reg_Required = True
                Case Is = "4" 'Standalone mode with relaxed c-d check
                    Temp_Activation = cBuild.String_KeyCode(Basic_Activation)
                Case Else 'Mixed mode with strict c-d check
                    Temp_Activation = cBuild.String_KeyCode(Basic_Activation & SerialNo & RegistrationNo)
                    Reg_Required = True
            End Select

            ' In strict modes the registration number must also equal the one stored in the
            ' licence file.
            If Reg_Required = True Then
                If RegistrationNo <> cMain.LicInfo(1).App_Registration Then
                    Throw New Exception("Activation code does not match " &
                                        "the reported registration number created at setup.")
                End If
            End If

            If Temp_Activation <> KeyCode Then
                Throw New Exception("Invalid key code in activation code.")
            Else
                ' LicInfo(1) is updated only after the key code matches. Nothing is written to
                ' disk here.
                cMain.LicInfo(1).App_Expiry = App_Expiry
                cMain.LicInfo(1).App_Mode = Licence_Type
                cMain.LicInfo(1).App_Seats = Seat_Qty
                cMain.LicInfo(1).Reg_Check = Reg_Check
                cMain.LicInfo(1).Code_Expiry = Code_Expiry
            End If

        Catch ex As Exception
            Result = False
            Err_Message = ex.Message
            cMain.Error_Log.Add("cValidate.Activation_Code(): " & ex.Message)
        End Try

        Return Result

    End Function

    '-----------------------------------------------------------------------------------------------
    'This function check if public folder already exist
    Friend Shared Function Public_Folder(ByVal Folderpath As String) As Boolean
        ' An empty path returns False. Writability is tested by creating a test file and deleting
        ' it on success. An exception from Delete is not caught here, so it reaches the caller.
        Dim Result As Boolean = False
        Dim FilePath As String

        If Len(Folderpath) > 0 Then
            FilePath = IO.Path.Combine(Folderpath, "Test File.xml")
            Result = cBuild.Test_File(FilePath)
            If Result = True Then System.IO.File.Delete(FilePath)
        End If

        Return Result

    End Function

    '-----------------------------------------------------------------------------------------------
    'Function to convert UNC/Mapped DriveLetter(ex: W:\) path to UNC path(ex: \\Server\Share\)
    Friend Shared Function Convert_To_UNC_Path(ByVal Original_Path As String) As String
        'Set Return to Original_Path by Default
        'incase of error, it will return original_path
        'most probably the path will be Local if error occurs
        Dim Return_Path As String = Original_Path

        Try
            'Set Original_Path as path string and get the Driveletter 
            'NOTE: Only First Letter returned so A for A:\
            Dim path_string As String = Original_Path.ToLower
            ' An empty path throws on the index and is caught, returning the original path. Paths
            ' that start with "\" fail the letter check and come back unchanged.
            Dim DriveLetter As Char = path_string(0)

            'if drive letter is not alphabet as in(D,A,B,Z) then OR is numeric
            'And use net to convert path if its indeed a mapped network path
            If DriveLetter < "a"c OrElse DriveLetter > "z" Then Throw New Exception("Drive Letter must be from A to Z.")

            ' Runs "net use X:" and blocks until it exits, so every conversion waits on an
            ' external process.
            Dim p As New Process
            With p.StartInfo
                .FileName = "net"
                .Arguments = $"use {DriveLetter}:"
                .UseShellExecute = False
                .RedirectStandardOutput = True
                .CreateNoWindow = True
            End With
            p.Start()
            Dim Result As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()

            Dim lines As String() = Split(Result, vbCrLf)

            For Each line As String In lines
                'if line starts with Remote Name, then extract only the UNC Path 
                'from the line and replace the dl: with UNC-path
                'Lines starting with 'Remote Name' has unc path
                line = line.ToLower
                ' Only a line beginning "remote name" converts the path. Example:
                ' "W:\Apps\Licence.xml" with remote \\server\share gives
                ' "\\server\share\apps\licence.xml". With no such line, the original path is
                ' returned with its casing intact.
                If line.StartsWith("remote name") Then
                    Dim UNCPath As String = line.Replace("remote name", "").Trim
                    Return_Path = path_string.Replace(DriveLetter.ToString & ":", UNCPath)
                    Exit For
                End If
            Next
        Catch ex As Exception
            'on error return original_path
            Return_Path = Original_Path
        End Try

        Return Return_Path
    End Function

End Class
