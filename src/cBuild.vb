''' <summary>
''' Builds licence identity strings and writes the licence, network, test, registration and
''' diagnostic files, all from shared state held in cMain (LicInfo, AppInfo, SysInfo, PreFill,
''' FileInfo, LogInfo, NetworkInfo and Error_Log). String_KeyCode is the single checksum routine:
''' Registration_Number and Licence_File_KeyCode each join licence fields into one string and pass
''' it through it. Licence_XML_File depends on call order, setting Path, then the registration
''' number, then the key code, because the version upgrade and the lower-cased path both change what
''' gets hashed. File builders catch their own exceptions, append a message prefixed with the method
''' name to Error_Log and return False. Encryption is a reversible digit shift whose ON and OFF
''' modes undo each other.
''' </summary>
Public Class cBuild


#Region " Activation Information "

    ''' <summary>
    ''' Returns "AppCode-FirstUse-KeyCode" for licence slot aID; for example Version "4.02" with
    ''' App_Code "X1" gives the prefix "402X1". The call also writes back to the shared record,
    ''' because an old Version is upgraded in place.
    ''' </summary>
    Friend Shared Function Registration_Number(ByVal aID As Integer) As String
        ' The placeholder is always replaced by the assembled string before the return.
        Dim Back As String = "Testing!"

        '. CREATE PUBLIC LETTERS AND NUMBERS (PERMANENT)
        Dim vBasic1PermanentCode As String = "0123456789"


        '. UPDATE DEPRECIATED XL4 VERSIONS
        If cMain.LicInfo(aID).Version = "4.0" Then cMain.LicInfo(aID).Version = "4.01"
        ' The two upgrades run in sequence, so "4.0" becomes "4.01" and then "4.02" in the same
        ' call. Once this has run, Licence_File_KeyCode sees "4.02" and includes Path in its
        ' checksum.
        If cMain.LicInfo(aID).Version = "4.01" Then cMain.LicInfo(aID).Version = "4.02"


        '. CREATE APPLICATION CODE (PERMANENT)
        Dim vBasic1_App_Code As String = ""
        vBasic1_App_Code &= cMain.LicInfo(aID).Version
        vBasic1_App_Code &= cMain.LicInfo(aID).App_Code
        ' The dots are stripped after joining, so any dots inside App_Code are removed as well,
        ' not only those in the version.
        vBasic1_App_Code = vBasic1_App_Code.Replace(".", "")


        '. CREATE FIRST USE (PRIVATE)
        Dim vBasic1_FirstUse As String = ""
        ' First_Use is copied as it stands into the middle segment and does not feed the checksum
        ' below.
        vBasic1_FirstUse &= cMain.LicInfo(aID).First_Use


        '. CREATE KEY CODE (PRIVATE)
        Dim vBasic1_KeyCode As String = ""
        ' The checksum covers the app code, the fixed digit string and the OS serial, so the same
        ' licence on a machine with a different serial gives a different last segment.
        vBasic1_KeyCode = String_KeyCode(vBasic1_App_Code & vBasic1PermanentCode & cMain.LicInfo(aID).OS_Serial)


        '. CREATE UNIT ID (PRIVATE)
        Back = vBasic1_App_Code & "-" & vBasic1_FirstUse & "-" & vBasic1_KeyCode


        '. SHOW PUBLIC UNLOCKING CODE
        Return Back

    End Function

    ''' <summary>
    ''' Checksum routine. After trimming and removing hyphens, each character at 1-based position p
    ''' adds (AscW(c) - 48)^2 * p, and the total is returned as its last five digits, padded with
    ''' leading zeros. For example, "12" gives 1*1 + 4*2 = 9, which returns "00009", and "A" gives
    ''' 17^2 = 289, which returns "00289".
    ''' </summary>
    Public Shared Function String_KeyCode(ByVal Key As String) As String

        Dim vTotal As Double = 0
        Dim vBack As String

        ' Only leading and trailing spaces are trimmed. Inner spaces stay in the key, and each one
        ' adds (32 - 48)^2 = 256 times its position.
        Key = Trim(Key)
        Key = Replace(Key, "-", "")

        ' An empty or all-hyphen key skips the loop and yields "00000".
        For V = 0 To Len(Key) - 1
            Dim vAsc As Double
            Dim vChar As String
            vChar = Key.Substring(V, 1)
            ' Characters below '0' give negative offsets, but squaring makes every term zero or
            ' positive, so the total never falls as characters are added.
            vAsc = AscW(vChar) - 48
            vTotal += (vAsc * vAsc) * (V + 1)
        Next

        ' Right keeps only the five low-order digits of a longer total, so 123456 becomes "23456",
        ' and totals that differ by a multiple of 100000 give the same code.
        vBack = Right("00000" & vTotal, 5)

        Return vBack

    End Function


    ''' <summary>
    ''' Checksums the licence record's fields joined with no separators. Text can therefore shift
    ''' between adjacent fields, such as "ab"+"c" versus "a"+"bc", without changing the code.
    ''' App_Registration, Reg_Check, Title, App_Company and Code_Expiry are not covered.
    ''' </summary>
    Friend Shared Function Licence_File_KeyCode(ByVal aID As Integer) As String

        Dim KeyCode As String = ""

        KeyCode &= cMain.LicInfo(aID).App_Code
        KeyCode &= cMain.LicInfo(aID).OS_Name
        KeyCode &= cMain.LicInfo(aID).OS_Serial
        KeyCode &= cMain.LicInfo(aID).First_Use
        KeyCode &= cMain.LicInfo(aID).Last_Use
        KeyCode &= cMain.LicInfo(aID).App_Count
        KeyCode &= cMain.LicInfo(aID).App_Expiry
        KeyCode &= cMain.LicInfo(aID).App_Mode
        KeyCode &= cMain.LicInfo(aID).App_Seats
        KeyCode &= cMain.LicInfo(aID).App_Serial
        ' Path is included only for version "4.02". When called from Licence_XML_File, the path
        ' has already been lower-cased and stored, so changing only the case of the file path
        ' leaves the code unchanged.
        If cMain.LicInfo(aID).Version = "4.02" Then KeyCode &= cMain.LicInfo(aID).Path
        KeyCode = String_KeyCode(KeyCode)

        Dim vBack As String = KeyCode

        Return vBack

    End Function

#End Region


#Region " Build Info.  Files "

    ''' <summary>
    ''' Writes a small XML file with a fixed title and version "4.02" under DATA, and the two
    ''' NetworkInfo values under DATA/INFO. It returns True only if every write completes without an
    ''' exception.
    ''' </summary>
    Friend Shared Function Network_Setup_File(ByVal Filepath As String) As Boolean
        '. Create an Info File based upon parameters
        Dim Back As Boolean = True

        Try

            '. XML DOCUMENT SETTINGS
            Dim vSettings As New Xml.XmlWriterSettings
            ' All four XML builders use the same settings. CheckCharacters makes the writer throw
            ' on characters that XML does not allow, and the Catch turns that into a False result.
            vSettings.Indent = True
            vSettings.CheckCharacters = True
            vSettings.Encoding = System.Text.Encoding.UTF8
            vSettings.IndentChars = ("  ")

            '. BUILD XML DOCUMENT
            Using writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(Filepath, vSettings)

                writer.WriteStartDocument()

                '. ROOT
                writer.WriteStartElement("DATA")
                ' WriteElementString escapes markup characters in the values, so a folder path
                ' containing "&" or "<" is still written as well-formed XML.
                writer.WriteElementString("Title", "Network Setup Config File")
                writer.WriteElementString("Version", "4.02")

                '. ROOT.INFO
                writer.WriteStartElement("INFO")
                writer.WriteElementString("Network_Setup", cMain.NetworkInfo.Network_Setup)
                writer.WriteElementString("Public_Folder", cMain.NetworkInfo.Public_Folder)
                writer.WriteEndElement()
                ' The first EndElement closes INFO and the second closes DATA. The ends must
                ' mirror the starts, or the root closes early.
                writer.WriteEndElement()

                '. Close File
                writer.WriteEndDocument()
                ' The Using block disposes the writer even when a write throws. A file created
                ' before the failure is left on disk, possibly incomplete.
                writer.Flush()
                writer.Close()
            End Using

            '. Success
        Catch ex As Exception
            '. An Error occured
            Back = False
            ' The method-name prefix is kept because Activation_Log later prints every Error_Log
            ' entry as it stands.
            cMain.Error_Log.Add("cBuild.Network_Setup_File(): " & ex.Message)
        End Try

        ' .Return
        Return Back

    End Function


    ''' <summary>
    ''' Fills the derived fields of licence slot aID, then serialises the whole record as XML to
    ''' Filepath. The derived values stay in LicInfo(aID) even if the write later fails.
    ''' </summary>
    Friend Shared Function Licence_XML_File(ByVal Filepath As String, ByVal aID As Integer) As Boolean
        Dim Back As Boolean = True

        Try
            '. FILL XML GAPS
            cMain.LicInfo(aID).Path = LCase(Filepath)
            ' This must run before Licence_File_KeyCode, because it may upgrade Version to "4.02",
            ' which adds Path to the key code. The Version element written below also shows the
            ' upgraded value.
            cMain.LicInfo(aID).App_Registration = Registration_Number(aID)
            cMain.LicInfo(aID).KeyCode = Licence_File_KeyCode(aID)

            '. XML DOCUMENT SETTINGS
            Dim vSettings As New Xml.XmlWriterSettings
            vSettings.Indent = True
            vSettings.CheckCharacters = True
            vSettings.Encoding = System.Text.Encoding.UTF8
            vSettings.IndentChars = ("  ")

            '. BUILD XML DOCUMENT
            Using writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(Filepath, vSettings)

                writer.WriteStartDocument()

                '. ROOT
                writer.WriteStartElement("DATA")
                writer.WriteElementString("Title", cMain.LicInfo(aID).Title)
                writer.WriteElementString("Version", cMain.LicInfo(aID).Version)
                writer.WriteElementString("Path", cMain.LicInfo(aID).Path)
                ' The element is named "Keycode" with a lower-case c, while the field is KeyCode.
                ' XML names are case-sensitive, so the spelling matters to any reader that looks
                ' it up by name.
                writer.WriteElementString("Keycode", cMain.LicInfo(aID).KeyCode)

                '. ROOT.INFO
                writer.WriteStartElement("INFO")
                ' Every field of the record is written here, including those that the key code
                ' does not cover.
                writer.WriteElementString("Network_Setup", cMain.LicInfo(aID).Network_Setup)
                writer.WriteElementString("OS_Name", cMain.LicInfo(aID).OS_Name)
                writer.WriteElementString("OS_Platform", cMain.LicInfo(aID).OS_Platform)
                writer.WriteElementString("OS_Version", cMain.LicInfo(aID).OS_Version)
                writer.WriteElementString("OS_Serial", cMain.LicInfo(aID).OS_Serial)
                writer.WriteElementString("First_Use", cMain.LicInfo(aID).First_Use)
                writer.WriteElementString("Last_Use", cMain.LicInfo(aID).Last_Use)
                writer.WriteElementString("App_Code", cMain.LicInfo(aID).App_Code)
                writer.WriteElementString("App_Expiry", cMain.LicInfo(aID).App_Expiry)
                writer.WriteElementString("App_Count", cMain.LicInfo(aID).App_Count)
                writer.WriteElementString("App_Mode", cMain.LicInfo(aID).App_Mode)
                writer.WriteElementString("App_Seats", cMain.LicInfo(aID).App_Seats)
                writer.WriteElementString("App_Serial", cMain.LicInfo(aID).App_Serial)
                writer.WriteElementString("App_Company", cMain.LicInfo(aID).App_Company)
                writer.WriteElementString("App_Registration", cMain.LicInfo(aID).App_Registration)
                writer.WriteElementString("Reg_Check", cMain.LicInfo(aID).Reg_Check)
                writer.WriteElementString("Code_Expiry", cMain.LicInfo(aID).Code_Expiry)
                writer.WriteEndElement()
                writer.WriteEndElement()

                '. FINISH
                writer.WriteEndDocument()
                writer.Flush()
                writer.Close()
            End Using

            '. Success

        Catch ex As Exception

            Back = False
            ' On failure, the record in slot 1 is reset through cMain before the error is logged.
            cMain.Reset_Licence_Info(1)
            cMain.Error_Log.Add("cBuild.Licence_XML_File(): " & ex.Message)

        End Try

        Return Back

    End Function


    ''' <summary>
    ''' Writes a fixed XML document, so True means only that a file could be created and fully
    ''' written at Filepath.
    ''' </summary>
    Friend Shared Function Test_File(ByVal Filepath As String) As Boolean
        Dim Back As Boolean = True

        Try

            '. XML DOCUMENT SETTINGS
            Dim vSettings As New Xml.XmlWriterSettings
            vSettings.Indent = True
            vSettings.CheckCharacters = True
            vSettings.Encoding = System.Text.Encoding.UTF8
            vSettings.IndentChars = ("  ")

            '. BUILD XML DOCUMENT
            Using writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(Filepath, vSettings)

                writer.WriteStartDocument()

                '. ROOT
                writer.WriteStartElement("DATA")
                writer.WriteElementString("Title", "Test File")
                writer.WriteElementString("Version", "4.02")

                '. ROOT.INFO
                writer.WriteStartElement("INFO")
                writer.WriteElementString("Test", "Succeed")
                writer.WriteEndElement()
                writer.WriteEndElement()

                '. CLOSE
                writer.WriteEndDocument()
                writer.Flush()
                writer.Close()
            End Using

            '. Success

        Catch ex As Exception

            Back = False
            cMain.Error_Log.Add("cBuild.Test_File(): " & ex.Message)

        End Try

        Return Back

    End Function


    ''' <summary>
    ''' With "ON" (any case), each digit at an odd 0-based index is raised by one, with 9 wrapping
    ''' to 0. "OFF" lowers the same digits, with 0 wrapping to 9, so OFF undoes ON. For example,
    ''' "1290" becomes "1391" with ON and returns to "1290" with OFF. Hyphens are removed first and
    ''' never restored.
    ''' </summary>
    Public Shared Function Encryption(ByVal ON_OFF As String, ByVal Activation_Code As String) As String

        Dim Back As String = ""
        Dim vErrMsg As String = ""

        Try
            Activation_Code = Activation_Code.Replace("-", "")
            Dim vCaseVar As String = UCase(ON_OFF)

            Select Case vCaseVar
                Case "ON"
                    For F = 0 To Len(Activation_Code) - 1
                        Dim vDigitNum As Integer
                        ' The one-character string is converted implicitly to Integer. A letter or
                        ' other non-digit throws, and the Catch then returns "".
                        vDigitNum = Activation_Code.Substring(F, 1)
                        ' F Mod 2 is read as a Boolean, so 1 counts as True and only the second,
                        ' fourth and later digits are shifted, while even positions pass through.
                        If F Mod 2 Then
                            If vDigitNum = 9 Then
                                vDigitNum = 0
                            Else
                                vDigitNum += 1
                            End If
                        End If
                        ' Each result is always a single digit, so the output has the same length
                        ' as the input after hyphen removal.
                        Back &= CStr(vDigitNum)
                    Next
                Case "OFF"
                    For F = 0 To Len(Activation_Code) - 1
                        Dim vDigitNum As Integer
                        vDigitNum = Activation_Code.Substring(F, 1)
                        If F Mod 2 Then
                            If vDigitNum = 0 Then
                                vDigitNum = 9
                            Else
                                vDigitNum -= 1
                            End If
                        End If
                        Back &= CStr(vDigitNum)
                    Next
                Case Else
                    vErrMsg = "ON_OFF=" & ON_OFF & ". Activation code not encrypted."
                    cMain.Error_Log.Add("cBuild.Encryption(): " & vErrMsg)
                    ' An unknown mode returns the input without its hyphens rather than the
                    ' original text, because the hyphens were removed before the Select.
                    Back = Activation_Code
            End Select

        Catch ex As Exception

            ' Any partly built output is discarded, so the caller gets an empty string rather than
            ' a truncated code.
            Back = ""
            cMain.Error_Log.Add("cBuild.Encryption(): " & ex.Message)

        End Try

        Return Back

    End Function


    ''' <summary>
    ''' Writes a plain-text registration file of labelled lines taken from AppInfo, SysInfo, PreFill
    ''' and licence slot 1. It ends with an "[Other]" line of comma-separated licence fields. On
    ''' failure it shows a message box, logs the error and returns False.
    ''' </summary>
    Friend Shared Function Registration_File(ByVal Filepath As String) As Boolean
        Dim Back As Boolean = True
        Dim vRegEmail As String = cMain.AppInfo.E_Mail_Registration
        Dim vErrMsg As String

        Try
            ' This StreamWriter constructor overwrites any existing file at Filepath rather than
            ' appending to it.
            Using sw As New IO.StreamWriter(Filepath)
                sw.WriteLine("REGISTRATION INFORMATION FILE")
                sw.WriteLine("Save and send file to " & vRegEmail & " to complete")
                sw.WriteLine("the registration process and receive your unique activation code.")
                sw.WriteLine("Please allow 2 business days to process your request.")
                sw.WriteLine("")
                sw.WriteLine("[Application] " & cMain.AppInfo.Title)
                sw.WriteLine("[Version] " & cMain.AppInfo.Version)
                sw.WriteLine("[Date] " & cMain.SysInfo.SysDate)
                sw.WriteLine("[Username] " & cMain.PreFill.Username)
                sw.WriteLine("[Company] " & cMain.PreFill.Company)
                sw.WriteLine("[Address] " & cMain.PreFill.Address)
                sw.WriteLine("[City] " & cMain.PreFill.City)
                sw.WriteLine("[E-mail] " & cMain.PreFill.Email)
                sw.WriteLine("[Serial] " & cMain.PreFill.Serial)
                sw.WriteLine("[App_Registration] " & cMain.LicInfo(1).App_Registration)
                sw.WriteLine("[OS_Name] " & cMain.LicInfo(1).OS_Name)
                sw.WriteLine("[OS_Platform] " & cMain.LicInfo(1).OS_Platform)
                sw.WriteLine("[OS_Version] " & cMain.LicInfo(1).OS_Version)
                sw.WriteLine("[OS_Serial] " & cMain.LicInfo(1).OS_Serial)
                sw.WriteLine("[Network_Setup] " & cMain.LicInfo(1).Network_Setup)
                sw.WriteLine("[Public_Folder] " & cMain.SysInfo.Public_Folder)
                ' App_Mode is converted with CInt and used as an index into ModeInfo. A
                ' non-numeric mode throws into the Catch after the earlier lines have already been
                ' written.
                sw.WriteLine("[Mode] " & cMain.ModeInfo(CInt(cMain.LicInfo(1).App_Mode)))

                Dim vOtherInfo As String = ""
                ' The field order here is the same as in Registration_String, so both outputs list
                ' mode, first use, last use, code, expiry, count, seats, serial and registration
                ' check.
                vOtherInfo &= cMain.LicInfo(1).App_Mode
                vOtherInfo &= ", " & cMain.LicInfo(1).First_Use
                vOtherInfo &= ", " & cMain.LicInfo(1).Last_Use
                vOtherInfo &= ", " & cMain.LicInfo(1).App_Code
                vOtherInfo &= ", " & cMain.LicInfo(1).App_Expiry
                vOtherInfo &= ", " & cMain.LicInfo(1).App_Count
                vOtherInfo &= ", " & cMain.LicInfo(1).App_Seats
                vOtherInfo &= ", " & cMain.LicInfo(1).App_Serial
                vOtherInfo &= ", " & cMain.LicInfo(1).Reg_Check
                sw.WriteLine("[Other] " & vOtherInfo)

                sw.Close()
            End Using

        Catch ex As Exception

            Back = False
            vErrMsg = ""
            vErrMsg &= "Sorry.  Can't build " & Filepath & ".  "
            vErrMsg &= "Please contact us for more information."
            vErrMsg &= vbLf & vbLf
            vErrMsg &= ex.Message

            ' MsgBox is modal, so the caller stays blocked until the user dismisses the dialog,
            ' and only then is the error logged.
            MsgBox(vErrMsg, _
                   MsgBoxStyle.Information, _
                   "Build Registration Information File Error")

            '. Log
            cMain.Error_Log.Add("cBuild.Registration_Info_File(): " & vErrMsg)

        End Try

        '. RETURN
        Return Back

    End Function


    ''' <summary>
    ''' Builds the same text as Registration_File as one string, with the percent-encoded CR LF pair
    ''' "%0D%0A" in place of each line break. Only the breaks are encoded: spaces, "&amp;" and other
    ''' characters in the values pass through unchanged. There is no Try, so a failed ModeInfo
    ''' lookup propagates to the caller.
    ''' </summary>
    Friend Shared Function Registration_String() As String
        Dim vRegEmail As String = cMain.AppInfo.E_Mail_Registration
        Dim Back As String

        Back = ""
        Back &= "REGISTRATION INFORMATION%0D%0A"
        Back &= "Send this message to " & vRegEmail & " to complete%0D%0A"
        Back &= "the registration process and receive your unique activation code.%0D%0A"
        Back &= "Please allow 2 business days to process your request.%0D%0A"
        Back &= "%0D%0A"
        Back &= "[Application] " & cMain.AppInfo.Title & "%0D%0A"
        Back &= "[Version] " & cMain.AppInfo.Version & "%0D%0A"
        Back &= "[Date] " & cMain.SysInfo.SysDate & "%0D%0A"
        Back &= "[Username] " & cMain.PreFill.Username & "%0D%0A"
        Back &= "[Company] " & cMain.PreFill.Company & "%0D%0A"
        Back &= "[Address] " & cMain.PreFill.Address & "%0D%0A"
        Back &= "[City] " & cMain.PreFill.City & "%0D%0A"
        Back &= "[E-mail] " & cMain.PreFill.Email & "%0D%0A"
        Back &= "[Serial] " & cMain.PreFill.Serial & "%0D%0A"
        Back &= "[App_Registration] " & cMain.LicInfo(1).App_Registration & "%0D%0A"
        Back &= "[OS_Name] " & cMain.LicInfo(1).OS_Name & "%0D%0A"
        Back &= "[OS_Platform] " & cMain.LicInfo(1).OS_Platform & "%0D%0A"
        Back &= "[OS_Version] " & cMain.LicInfo(1).OS_Version & "%0D%0A"
        Back &= "[OS_Serial] " & cMain.LicInfo(1).OS_Serial & "%0D%0A"
        Back &= "[Network_Setup] " & cMain.LicInfo(1).Network_Setup & "%0D%0A"
        Back &= "[Public_Folder] " & cMain.SysInfo.Public_Folder & "%0D%0A"
        Back &= "[Mode] " & cMain.ModeInfo(CInt(cMain.LicInfo(1).App_Mode)) & "%0D%0A"

        Back &= "[Other] "
        Back &= cMain.LicInfo(1).App_Mode & ", "
        Back &= cMain.LicInfo(1).First_Use & ", "
        Back &= cMain.LicInfo(1).Last_Use & ", "
        Back &= cMain.LicInfo(1).App_Code & ", "
        Back &= cMain.LicInfo(1).App_Expiry & ", "
        Back &= cMain.LicInfo(1).App_Count & ", "
        Back &= cMain.LicInfo(1).App_Seats & ", "
        Back &= cMain.LicInfo(1).App_Serial & ", "
        ' The last line also ends with an encoded line break, so the output always ends in
        ' "%0D%0A".
        Back &= cMain.LicInfo(1).Reg_Check & "%0D%0A"

        Return Back

    End Function


    ''' <summary>
    ''' Writes a diagnostic snapshot to Filepath: the DLL version, then SysInfo, FileInfo, LogInfo
    ''' and the licence fields of slot 1, then every Error_Log entry. It returns False, with a
    ''' message box and a log entry, if any step throws.
    ''' </summary>
    Friend Shared Function Activation_Log(ByVal Filepath As String) As Boolean
        Dim Back As Boolean = True
        Dim vErrMsg As String

        Try
            Using sw As New IO.StreamWriter(Filepath)

                sw.WriteLine("ACTIVATION LOG FILE")
                sw.WriteLine("=================================================")

                ' The Replace turns the "...xLicensing4.dll" prefix into a label ending in a
                ' colon. Text without that substring is written unchanged.
                sw.WriteLine(cMain.Get_DLL_Version().Replace("...xLicensing4.dll", "xLicensing4.dll:"))
                sw.WriteLine("")

                sw.WriteLine("SysInfo.SysDate: " & cMain.SysInfo.SysDate.ToString)
                sw.WriteLine("SysInfo.App_Root: " & cMain.SysInfo.App_Root)
                sw.WriteLine("SysInfo.OS_Name: " & cMain.SysInfo.OS_Name)
                sw.WriteLine("SysInfo.OS_Platform: " & cMain.SysInfo.OS_Platform)
                sw.WriteLine("SysInfo.OS_Version: " & cMain.SysInfo.OS_Version)
                sw.WriteLine("SysInfo.OS_Serial: " & cMain.SysInfo.OS_Serial)
                sw.WriteLine("SysInfo.Public_Folder: " & cMain.SysInfo.Public_Folder)
                sw.WriteLine("SysInfo.Network_Setup: " & cMain.SysInfo.Network_Setup.ToString())
                sw.WriteLine("")

                sw.WriteLine("FileInfo.Activation_Filepath: " & cMain.FileInfo.Activation_Filepath)
                sw.WriteLine("FileInfo.Activation_File_Exist: " & cMain.FileInfo.Activation_File_Exist.ToString)
                sw.WriteLine("FileInfo.Activation_File_Valid: " & cMain.FileInfo.Activation_File_Valid.ToString)
                sw.WriteLine("FileInfo.Network_FilePath: " & cMain.FileInfo.Network_FilePath.ToString)
                sw.WriteLine("FileInfo.Network_FileExist: " & cMain.FileInfo.Network_FileExist.ToString)
                sw.WriteLine("FileInfo.Licence_Filepath: " & cMain.FileInfo.Licence_Filepath)
                sw.WriteLine("FileInfo.Licence_File_Exist: " & cMain.FileInfo.Licence_File_Exist.ToString)
                sw.WriteLine("FileInfo.Licence_File_Valid: " & cMain.FileInfo.Licence_File_Valid.ToString)
                sw.WriteLine("FileInfo.Users_Filepath: " & cMain.FileInfo.Users_Filepath)
                sw.WriteLine("")

                sw.WriteLine("LogInfo.Computer: " & cMain.LogInfo.Computer)
                sw.WriteLine("LogInfo.User: " & cMain.LogInfo.User)
                sw.WriteLine("LogInfo.ID: " & cMain.LogInfo.ID)
                sw.WriteLine("LogInfo.Time: " & cMain.LogInfo.Time)
                ' CInt rounds half to even, so a seat value of "2.5" prints as 2. A non-numeric
                ' value throws and ends the file early through the Catch.
                Dim vMaxSeat As String = CInt(cMain.LicInfo(1).App_Seats).ToString
                sw.WriteLine("LogInfo.Visitor: " & cMain.LogInfo.Visitor & " (of " & vMaxSeat & ")")
                sw.WriteLine("")

                sw.WriteLine("LicInfo().Title: " & cMain.LicInfo(1).Title)
                sw.WriteLine("LicInfo().Version: " & cMain.LicInfo(1).Version)
                sw.WriteLine("LicInfo().Path: " & cMain.LicInfo(1).Path)
                sw.WriteLine("LicInfo().KeyCode: " & cMain.LicInfo(1).KeyCode)
                sw.WriteLine("LicInfo().Network_Setup: " & cMain.LicInfo(1).Network_Setup)
                sw.WriteLine("LicInfo().OS_Name: " & cMain.LicInfo(1).OS_Name)
                sw.WriteLine("LicInfo().OS_Platform: " & cMain.LicInfo(1).OS_Platform)
                sw.WriteLine("LicInfo().OS_Version: " & cMain.LicInfo(1).OS_Version)
                sw.WriteLine("LicInfo().OS_Serial: " & cMain.LicInfo(1).OS_Serial)
                sw.WriteLine("LicInfo().First_Use: " & cMain.LicInfo(1).First_Use)
                sw.WriteLine("LicInfo().Last_Use: " & cMain.LicInfo(1).Last_Use)
                sw.WriteLine("LicInfo().App_Code: " & cMain.LicInfo(1).App_Code)
                sw.WriteLine("LicInfo().App_Expiry: " & cMain.LicInfo(1).App_Expiry)
                sw.WriteLine("LicInfo().App_Count: " & cMain.LicInfo(1).App_Count)
                ' This uses the same index lookup as the registration outputs, so an App_Mode
                ' outside ModeInfo's range fails here too.
                Dim vAppMode As String = cMain.ModeInfo(CInt(cMain.LicInfo(1).App_Mode))
                sw.WriteLine("LicInfo().App_Mode: " & cMain.LicInfo(1).App_Mode & " (" & vAppMode & ")")
                sw.WriteLine("LicInfo().App_Seats: " & cMain.LicInfo(1).App_Seats)
                sw.WriteLine("LicInfo().App_Serial: " & cMain.LicInfo(1).App_Serial)
                sw.WriteLine("LicInfo().App_Company: " & cMain.LicInfo(1).App_Company)
                sw.WriteLine("LicInfo().App_Registration: " & cMain.LicInfo(1).App_Registration)
                sw.WriteLine("LicInfo().Reg_Check: " & cMain.LicInfo(1).Reg_Check)
                sw.WriteLine("LicInfo().Code_Expiry: " & cMain.LicInfo(1).Code_Expiry)
                sw.WriteLine("")

                ' Entries are written in the order they were added, each prefixed with "...". The
                ' entry this method adds in its own Catch comes after the file is closed, so it
                ' never appears in this file.
                For R = 0 To cMain.Error_Log.Count - 1
                    sw.WriteLine("..." & cMain.Error_Log.Item(R).ToString)
                Next

                sw.Close()
            End Using

        Catch ex As Exception

            Back = False
            vErrMsg = ""
            vErrMsg &= "Sorry.  Can't build " & Filepath & ".  "
            vErrMsg &= "Please contact us for more information."
            vErrMsg &= vbLf & vbLf
            vErrMsg &= ex.Message

            MsgBox(vErrMsg, _
                   MsgBoxStyle.Information, _
                   "Build Activation Log Error")

            '. Log
            cMain.Error_Log.Add("cBuild.Activation_Log(): " & vErrMsg)

        End Try

        ' True means the whole snapshot was written. False means the file may exist but stop
        ' partway through.
        Return Back

    End Function

#End Region

End Class
