Imports System.Math
Imports System.Management



Public Class cMain

#Region "Private Structures and Variables"

    Friend Structure strFileInfo
        ' Activation.xml file (copied in from FTP IniFile.Path)
        Public Activation_File As String                    ' Activation.xml
        Public Activation_Filepath As String                ' Activation.xml path
        Public Activation_File_Exist As Boolean             ' Activation.xml file exists?
        Public Activation_File_Valid As Boolean             ' Activation.xml file valid?
        Public Activation_Serial As String                  ' Authorized App_Serial from Activation.xml
        Public Activation_Code As String                    ' Authorized Activation_Code from Activation.xml
        Public Activation_Company As String                 ' Authorized Company from Activation.xml
        ' Network_Setup.xml file
        Public Network_File As String                       ' Network_Setup.xml
        Public Network_FilePath As String                   ' Network_Setup.xml path
        Public Network_FileExist As Boolean                 ' Network_Setup.xml file exists?
        ' Licence.xml file
        Public Licence_File As String                       ' Licence.xml
        Public Licence_Filepath As String                   ' Licence.xml path
        Public Licence_File_Exist As Boolean                ' Licence.xml file exists?
        Public Licence_File_Valid As Boolean                ' Licence.xml file valid?
        ' Registration file
        Public Registration_File As String                  ' Registration.txt
        Public Registration_Filepath As String              ' Registration file path
        ' Users.list
        Public Users_File As String                         ' Users_File
        Public Users_Filepath As String                     ' User_File path
    End Structure
    ''' <summary>
    ''' Numeric fields are kept as text and converted with CLng or CInt where used, so a non-numeric
    ''' value throws at that point.
    ''' </summary>
    Friend Structure strLicInfo
        Public Title As String                  ' Licence.text for header in Licence.xml
        Public Version As String                ' Licence.version for header in Licence.xml
        Public Path As String                   ' Licence file path
        Public KeyCode As String                ' Unique Licence.xml file key
        Public Network_Setup As String          ' Is this a network installation?
        Public OS_Name As String                ' OS Name
        Public OS_Platform As String            ' OS Platform
        Public OS_Version As String             ' OS Version
        Public OS_Serial As String              ' OS serial
        Public First_Use As String              ' System Date installed for the first time
        Public Last_Use As String               ' Last recorded use date
        Public App_Code As String               ' Company Code string for this application
        Public App_Expiry As String             ' Application expiry date code
        Public App_Count As String              ' # of times the application has been used
        Public App_Mode As String               ' Licensed version of the application
        Public App_Seats As String              ' (Network Versions) # of seats available (001-999)
        Public App_Serial As String             ' App_Serial_No
        Public App_Company As String            ' App_Company
        Public App_Registration As String       ' App_Registration_No
        Public Reg_Check As String              ' Last day checked for expiry (user) for NEW_ACTIVATION version
        Public Code_Expiry As String            ' default number of days the application will run before expiring user
    End Structure
    Friend Structure strLogInfo
        Public Computer As String           ' Current_Computer
        Public User As String               ' Current_User
        Public ID As String                 ' "[" & strLogInfo.Computer & "/" & strLogInfo.User & "]"
        Public Time As String               ' Log-on time
        Public Visitor As String            ' User number from Users.list (network only)
    End Structure
    Friend Structure strNetworkInfo
        Public Network_Setup As String              ' Network_Setup in Network_Setup.xml
        Public Public_Folder As String               ' Public_Folder in Network_Setup.xml
    End Structure
    Friend Structure strAppInfo
        Public Title As String                       ' Application Title (Licence.txt in Licence.xml)
        Public Name As String                        ' Application_Name (Licence.name in Licence.xml)
        Public Version As String                     ' Application_Version (Licence.version in Licence.xml)
        Public E_Mail_Support As String              ' change to app
        Public E_Mail_Registration As String         ' change to app
        Public Code As String                        ' 4 letter string that identifies a property of application vendor
        Public Public_Folder As String               ' Public folder of the application
        Public Exe_Date As Long                      ' Main executable date
        Public Password As Long                      ' 314159
        Public Online_Registration_URL As String     ' Website URL for online registration
        Public Activation_Procedure_Path As String   ' Web address for manual activation procedure document
    End Structure
    Friend Structure strSysInfo
        ''' <summary>
        ''' Whole days as returned by DateTime.ToOADate for today.
        ''' </summary>
        Public SysDate As Long               ' OLE Automation date
        Public App_Root As String            ' C:\Program Files\
        Public OS_Name As String             ' OS.name
        Public OS_Platform As String         ' OS.platform
        Public OS_Version As String          ' OS.version
        Public OS_Serial As String           ' OS.serial
        Public Public_Folder As String       ' C:\ProgramData\AppName\1.0\Public (only due to obfuscation by system variable)
        Public Network_Setup As Boolean      ' True/False
    End Structure
    ' PreFill information for New Activation
    Friend Structure strPreFill
        Public Serial As String     ' Serial No 
        Public Company As String    ' Company name 
        Public Activation_Code As String    ' Activation code 
        Public Username As String   ' Username 
        Public Address As String    ' Address 
        Public City As String       ' City/State/Zip 
        Public Email As String      ' Email 
    End Structure


    ' cMain instantiation variables
    Friend Shared LicInfo(1) As strLicInfo     ' Licence.xml file properties
    Friend Shared LogInfo As strLogInfo         ' User information
    Friend Shared AppInfo As strAppInfo         ' Application information
    Friend Shared SysInfo As strSysInfo         ' System information
    Friend Shared NetworkInfo As strNetworkInfo ' Network information
    Friend Shared FileInfo As strFileInfo       ' Disk files and paths 
    Friend Shared PreFill As strPreFill         ' Default information entered
    ''' <summary>
    ''' App_Mode indexes this array: 0 NEW, 1 DEMO, 2 BETA, 3 BASIC, 4 STANDARD, 5 PROFESSIONAL, 6
    ''' EDUCATIONAL.
    ''' </summary>
    Friend Shared ModeInfo() As String = {"NEW", "DEMO", "BETA", "BASIC", "STANDARD", "PROFESSIONAL", "EDUCATIONAL"}
    ''' <summary>
    ''' Entries take the form "cMain.&lt;method&gt;(): message", and Show_Activation_Message adds
    ''' one even when there is no error.
    ''' </summary>
    Friend Shared Error_Log As New ArrayList            ' Array to store all error information in the application

#End Region

#Region "Initialization"

    ''' <summary>
    ''' Fills AppInfo, file names, system and network information and both licence records. It
    ''' returns False if anything after the AppInfo assignments throws.
    ''' </summary>
    Public Shared Function Initialize(ByVal Info() As Object) As Boolean

        Dim bRetVal As Boolean = True

        ' Take pre-determined values from main application and
        ' pass them into AppInfo
        AppInfo.Title = Info(1).ToString            ' Application Title
        AppInfo.Name = Info(2).ToString             ' Application Name
        AppInfo.Version = Info(3).ToString          ' Application Version
        AppInfo.E_Mail_Support = Info(4).ToString   ' Support e-mail address
        AppInfo.E_Mail_Registration = Info(5).ToString   ' Registration e-mail address
        AppInfo.Code = Info(6).ToString             ' Application_Code
        AppInfo.Public_Folder = Info(7).ToString    ' Report to public folder
        AppInfo.Exe_Date = CLng(Info(8))            ' Save executable date (YearMonthDay long)
        AppInfo.Password = CLng(Info(9))            ' 314159
        AppInfo.Online_Registration_URL = Info(10).ToString ' Z:\path\to\webpage.html
        AppInfo.Activation_Procedure_Path = Info(11).ToString   ' Z:\path\to\Manual_Activation.pdf

        Try

            ' Make sure password is correct, otherwise, don't go any further (necessary protection for Visual Basic 6.0)
            If AppInfo.Password <> 314159 Then Throw New Exception("Invalid Password.  Unable to initialize licence.")

            ' Define filenames
            FileInfo.Activation_File = "Activation.xml"
            FileInfo.Network_File = "Network_Setup.xml"
            FileInfo.Licence_File = AppInfo.Name & "_Licence.xml"
            FileInfo.Users_File = AppInfo.Name & "_Users.list"
            FileInfo.Registration_File = AppInfo.Title & " Registration.txt"

            ' Get system information
            Get_System_Info()

            ' Check to see if the application is running as a network activation
            If Check_For_Network_Setup() Then
                SysInfo.Network_Setup = True
                SysInfo.Public_Folder = NetworkInfo.Public_Folder
            End If

            ' --- Change the names of Licence.xml and Users.list to have the application name as a prefix ---
            ' Backwards compatible with installations without an application name prefix
            Dim strFileNewName(2) As String, strFileOldName(2) As String, iIdx As Integer
            strFileOldName(1) = IO.Path.Combine(SysInfo.Public_Folder, "Licence.xml")
            strFileNewName(1) = FileInfo.Licence_File
            strFileOldName(2) = IO.Path.Combine(SysInfo.Public_Folder, "Users.list")
            strFileNewName(2) = FileInfo.Users_File
            For iIdx = 1 To 2
                If Not IO.File.Exists(strFileNewName(iIdx)) Then
                    If IO.File.Exists(strFileOldName(iIdx)) Then
                        Try
                            My.Computer.FileSystem.RenameFile(strFileOldName(iIdx), strFileNewName(iIdx))
                        Catch ex As Exception
                            ' Simply skip operation and assume there is an application name prefix
                            Error_Log.Add("cMain.Initialize(): " & ex.Message)
                        End Try
                    End If
                End If
            Next iIdx

            ' Build full path names
            FileInfo.Activation_Filepath = IO.Path.Combine(SysInfo.Public_Folder, FileInfo.Activation_File)
            FileInfo.Licence_Filepath = IO.Path.Combine(SysInfo.Public_Folder, FileInfo.Licence_File)
            FileInfo.Registration_Filepath = IO.Path.Combine(SysInfo.Public_Folder, FileInfo.Registration_File)
            FileInfo.Users_Filepath = IO.Path.Combine(SysInfo.Public_Folder, FileInfo.Users_File)

            ' Get log-in information
            Set_User_LogInfo()

            ' Set object variables to default values
            Reset_Licence_Info(0)       ' Blank default values
            Reset_Licence_Info(1)       ' Default values from main app

        Catch ex As Exception
            bRetVal = False
            Error_Log.Add("cMain.Initialize(): " & ex.Message)
        End Try

        ' Return value
        Return bRetVal

    End Function
    ''' <summary>
    ''' Time is set once here, and together with ID it identifies this session's entry in the Users
    ''' list.
    ''' </summary>
    Public Shared Function Set_User_LogInfo() As String

        ' Initialize the strLogInfo structure
        LogInfo.Computer = System.Net.Dns.GetHostName       ' Network name of the logged on user
        LogInfo.User = System.Environment.UserName          ' Log-on name of current user
        LogInfo.ID = "[" & LogInfo.Computer & "/" & LogInfo.User & "]"          ' Unique identifier
        LogInfo.Time = DateTime.UtcNow.ToString & " (UTC)"      ' Current UTC time

        ' Return unique ID
        Return LogInfo.ID

    End Function


#End Region


#Region "Activation"

    ''' <summary>
    ''' Chooses between applying Activation.xml and updating the existing licence, then returns the
    ''' mode name. Any failure falls back to DEMO.
    ''' </summary>
    Public Shared Function Machine_Activation() As String

        ' 1 is the index of DEMO in ModeInfo and is the fallback when an exception is caught.
        Dim iApp_Mode As Integer = 1
        Dim bActivation_Defined As Boolean = False
        Dim bLicence_Defined As Boolean = False

        Try

            ' 1.00 Read the Activation.xml file (FileInfo.Activation_File) if it exists
            If cRead.Activation_XML_File(FileInfo.Activation_Filepath) Then
                FileInfo.Activation_File_Exist = True
                ' Check Activation.xml file for validity
                FileInfo.Activation_File_Valid = cValidate.Activation_XML_File
            Else
                ' Activation.xml file doesn't exist
                FileInfo.Activation_File_Exist = False
                FileInfo.Activation_File_Valid = False
            End If

            ' 2.00 Attempt to read the Licence.xml file (FileInfo.Licence_File)
            If cRead.Licence_XML_File(FileInfo.Licence_Filepath) Then
                ' Licence.xml file exists
                FileInfo.Licence_File_Exist = True
                ' See if Licence.xml file is valid (a corrupted file, outside of tampering, should be impossible)
                FileInfo.Licence_File_Valid = cValidate.Licence_XML_File
            Else
                ' Default licence file settings
                FileInfo.Licence_File_Exist = False
                FileInfo.Licence_File_Valid = False
            End If

            ' Reset Licence structure if the Licence.xml file wasn't read properly
            If Not FileInfo.Licence_File_Valid Then
                Reset_Licence_Info(1)
            End If

            ' Choose main function based on presence of Activation.xml and Licence.xml files
            If FileInfo.Activation_File_Valid And Not FileInfo.Licence_File_Valid Then
                bActivation_Defined = True    ' Read only the Activation file
            ElseIf Not FileInfo.Activation_File_Valid And FileInfo.Licence_File_Valid Then
                bLicence_Defined = True       ' Read only the Licence file
            ElseIf FileInfo.Activation_File_Valid And FileInfo.Licence_File_Valid Then
                ' When both files are valid, Activation.xml is applied only if its serial matches
                ' the licence serial. Otherwise the existing licence is kept and Activation.xml is
                ' not deleted.
                If FileInfo.Activation_Serial = LicInfo(1).App_Serial Then
                    bActivation_Defined = True
                Else
                    bLicence_Defined = True
                End If
            Else
                ' Default values
                bActivation_Defined = False
                bLicence_Defined = False
                ' Reset LicInfo(1) to default values
                Reset_Licence_Info(1)
            End If

            ' 3.00 Either read the activation file and build the Licence.xml file
            If bActivation_Defined Then
                ' Apply the registration code for the first time
                Dim sErr_Message As String = ""
                iApp_Mode = Apply_Activation_Code(FileInfo.Activation_Serial, FileInfo.Activation_Code, FileInfo.Activation_Company, "", sErr_Message)

                ' Force deletion of file
                Try
                    ' This runs whether or not the code was accepted, so a rejected Activation.xml
                    ' is not applied again on the next launch.
                    IO.File.Delete(FileInfo.Activation_Filepath)
                Catch ex As Exception
                    ' Do nothing... if the file can't be deleted, the activation won't be sucessful 
                    ' as long as the Activation.xml file remains on the system.
                End Try
            End If


            ' 4.00 Or simply open the licence file and flag the launch
            If bLicence_Defined Then
                ' Are we going backwards in time with the start date?
                Dim lDate As Long = CLng(LicInfo(1).Last_Use)
                ' Last_Use only moves forward. With Last_Use 45010 and SysDate 45000, Last_Use
                ' stays 45010.
                If SysInfo.SysDate > lDate Then
                    LicInfo(1).Last_Use = SysInfo.SysDate
                End If
                ' Increase the number of times the application has been opened
                LicInfo(1).App_Count = CLng(LicInfo(1).App_Count) + 1
                ' Save the licence file
                If Not cBuild.Licence_XML_File(FileInfo.Licence_Filepath, 1) Then
                    Dim sErr_Message As String = "Unable to update "
                    sErr_Message &= FileInfo.Licence_Filepath & ".  "
                    sErr_Message &= "Make sure folder exists and that you have full administrative permission."
                    Throw New Exception(sErr_Message)
                End If

            End If


        Catch ex As Exception
            ' Error message
            Reset_Licence_Info(1)               ' Reset the licence information and file structure to defaults.
            LicInfo(1).App_Mode = iApp_Mode     ' Default mode is DEMO
            Error_Log.Add("cMain.Machine_Activation(): " & ex.Message)
            MsgBox(ex.Message, MsgBoxStyle.Information, "Activation Error")
        End Try

        ' Return Mode
        iApp_Mode = LicInfo(1).App_Mode
        ' App_Mode is text used as an index into ModeInfo, so it must hold 0 to 6. The value comes
        ' from LicInfo(1), not from iApp_Mode, so a -1 from Apply_Activation_Code is never used as
        ' an index here.
        Return ModeInfo(iApp_Mode)

    End Function
    Public Shared Function Manual_Activation() As String

        Dim iApp_Mode As Integer = 1
        Dim fOptions As fActivation_Options = New fActivation_Options
        Dim iRetVal As Integer = 0

        ' Define one-time activation options
        iRetVal = fOptions.Show_Form
        If iRetVal > 0 Then
            ' We have a selection
            Dim fActivate As New fManual_Activation
            ' The activation message is forced only when the manual activation form reports
            ' success.
            If fActivate.Show_Form(iRetVal) Then Show_Activation_Message(True)
        End If

        ' Return MODE
        iApp_Mode = LicInfo(1).App_Mode
        Return ModeInfo(iApp_Mode)

    End Function
    ''' <summary>
    ''' Logon_User continues in Context 0 only when this returns True.
    ''' </summary>
    Public Shared Function Manage_Users() As Boolean

        cLoggin.Get_User_List(FileInfo.Users_Filepath)
        Dim fUsers As New fManage_Users
        Dim bRetVal As Boolean = fUsers.Show_Form

        Return bRetVal

    End Function


#End Region

#Region "Registration"

    Public Shared Sub Main_Registration()
        ' Define one-time activation options
        Dim fOptions As New fRegistration
        Dim iRetVal As Integer = fOptions.Show_Form()
        ' 0 is cancel, 1 is online registration, 2 is manual registration and 3 is entering an
        ' existing registration code.
        Select Case iRetVal
            Case 0
                ' User clicks cancel...nothing to do
            Case 1
                ' Launch the online registration
                Dim sRegister As String = ""
                Try
                    ' Launch the website
                    sRegister &= AppInfo.Online_Registration_URL
                    sRegister &= "?Application=" & AppInfo.Title
                    sRegister &= "&Serial=" & LicInfo(1).App_Serial
                    sRegister &= "&Registration=" & LicInfo(1).App_Registration
                    ' Process.Start hands the address to the default handler. Any failure shows a
                    ' message instead of reaching the caller.
                    System.Diagnostics.Process.Start(sRegister)
                Catch ex As Exception
                    Dim sMessage As String = ""
                    sMessage &= "Sorry.  Unable to access " & sRegister & ".  "
                    sMessage &= "Make sure you have access to the Internet or try again later."
                    MsgBox(sMessage, vbInformation, "Online Registration")
                End Try
            Case 2
                ' Manual registration only
                Dim fManual As New fManual_Registration
                fManual.Show_Form(2)
            Case 3
                ' We already have a registration code
                Dim fManual As New fManual_Registration
                fManual.Show_Form(3)
        End Select

    End Sub

#End Region

#Region "Subroutines and Functions"

    ''' <summary>
    ''' aID must be 0 or 1, the only indices of LicInfo.
    ''' </summary>
    Friend Shared Sub Reset_Licence_Info(ByVal aID As Integer)

        ' Applies temporary/generics values to LicInfo() array structure until the Licence file is read properly
        LicInfo(aID).Title = "Licence File"
        LicInfo(aID).Version = "4.02"
        LicInfo(aID).Path = ""
        ' The Boolean is stored as its text form "True" or "False".
        LicInfo(aID).Network_Setup = SysInfo.Network_Setup
        LicInfo(aID).OS_Name = SysInfo.OS_Name
        LicInfo(aID).OS_Platform = SysInfo.OS_Platform
        LicInfo(aID).OS_Version = SysInfo.OS_Version
        LicInfo(aID).OS_Serial = SysInfo.OS_Serial
        LicInfo(aID).App_Code = AppInfo.Code
        LicInfo(aID).First_Use = SysInfo.SysDate
        LicInfo(aID).Last_Use = SysInfo.SysDate
        ' 50000 is the "no expiry" marker that the expiry checks test with < 50000.
        LicInfo(aID).App_Expiry = "50000"
        LicInfo(aID).App_Count = "1"
        ' "1" indexes DEMO in ModeInfo.
        LicInfo(aID).App_Mode = "1"
        ' Three-digit text; readers convert it with CInt.
        LicInfo(aID).App_Seats = "001"
        LicInfo(aID).App_Serial = "10000-00001"
        LicInfo(aID).App_Company = ""
        LicInfo(aID).Reg_Check = "0"
        LicInfo(aID).Code_Expiry = "50000"
        LicInfo(aID).App_Registration = cBuild.Registration_Number(aID)
        LicInfo(aID).KeyCode = cBuild.Licence_File_KeyCode(aID)

    End Sub
    ''' <summary>
    ''' Returns -1 on any failure, with the reason in Err_Message. Otherwise it returns the mode
    ''' index from LicInfo(1).
    ''' </summary>
    Friend Shared Function Apply_Activation_Code(ByVal SerialNo As String, ByVal Activation As String, ByVal Company As String, ByVal RegistrationNo As String, ByRef Err_Message As String) As Integer

        ' Define local variables
        Dim iRetVal As Integer = 1
        ' Default value
        Err_Message = ""

        Try
            ' Validate Serial/Registration Numbers
            If Not cValidate.Serial_Number(SerialNo, Err_Message) Then Throw New Exception(Err_Message)

            ' Code validation
            If Not cValidate.Activation_Code(SerialNo, Activation, RegistrationNo, Err_Message) Then
                ' The activation code didn't match the serial no, company name and/or registrationno
                Throw New Exception(Err_Message)
            End If

            ' If we get here, then we have a match
            ' Set LicInfo serial no and company
            LicInfo(1).App_Serial = SerialNo
            LicInfo(1).App_Company = Company

            ' Build/update Licence.xml
            If Not cBuild.Licence_XML_File(FileInfo.Licence_Filepath, 1) Then
                Throw New Exception("Unable to update Licence.xml.")
            End If

            ' Return Mode
            iRetVal = LicInfo(1).App_Mode

        Catch ex As Exception
            ' Error message
            iRetVal = -1
            Err_Message = ex.Message
            Error_Log.Add("cMain.Apply_Activation_Code(): " & ex.Message)
        End Try

        ' Return mode type
        Return iRetVal

    End Function
    ''' <summary>
    ''' This must run after AppInfo.Public_Folder is set, because that becomes the default public
    ''' folder.
    ''' </summary>
    Private Shared Sub Get_System_Info()

        Try
            SysInfo.Network_Setup = False
            ' Get Windows Date as an OLE Automation date
            SysInfo.SysDate = DateTime.Today.ToOADate
            SysInfo.OS_Name = My.Computer.Info.OSFullName
            SysInfo.OS_Platform = My.Computer.Info.OSPlatform
            SysInfo.OS_Version = My.Computer.Info.OSVersion
            SysInfo.App_Root = My.Application.Info.DirectoryPath
            SysInfo.Public_Folder = AppInfo.Public_Folder

            ' Get operating system information
            Dim mosProduct As New ManagementObjectSearcher("Select * from Win32_OperatingSystem")
            Dim mocEnum As ManagementObjectCollection = mosProduct.Get
            For Each moProduct As ManagementObject In mocEnum
                ' If several instances are returned, the last one wins. If WMI fails, only
                ' OS_Serial gets the placeholder, because the fields above are already set.
                SysInfo.OS_Serial = moProduct("SerialNumber").ToString
            Next

        Catch ex As Exception
            SysInfo.OS_Serial = "OS Serial Number Unavailable"
        End Try

    End Sub
    Private Shared Function Check_For_Network_Setup() As Boolean

        Dim bRetVal As Boolean = False
        ' Check for the presence of the Network_Setup.xml file
        FileInfo.Network_FilePath = IO.Path.Combine(SysInfo.App_Root, FileInfo.Network_File)
        If cRead.Network_Setup_File(FileInfo.Network_FilePath) Then
            FileInfo.Network_FileExist = True
            ' This String flag converts to Boolean here, so it must read like "True", "False" or a
            ' number. Otherwise the exception ends Initialize with False.
            bRetVal = NetworkInfo.Network_Setup
        End If

        Return bRetVal

    End Function
    ''' <summary>
    ''' Returns True only when a DEMO user chooses to activate now.
    ''' </summary>
    Public Shared Function Show_Activation_Message(ByVal Force As Boolean) As Boolean

        ' Define default and local variables
        Dim bRetVal As Boolean = False
        Dim lDate As Long
        Dim sMode As String = Get_Licence_Info("Mode")
        Dim sExpiry As String = Get_Licence_Info("Expiration")
        Dim sExpiration As String = ""

        ' Decide what to show the user
        Dim sMessage As String = "" ' message to display
        Dim bHasExpiry As Boolean
        Dim sWarning As String = ""
        ' "Real" expiry date
        lDate = CLng(LicInfo(1).App_Expiry)
        If lDate < 50000 Then
            ' We have an expiry date
            bHasExpiry = True
            sExpiration = "is set to expire on " & sExpiry
            sWarning = Environment.NewLine & Environment.NewLine
            sWarning &= "WARNING: Changing the system date in an attempt to bypass "
            sWarning &= "the expiration will disable the application."
        Else
            ' No real expiry date
            bHasExpiry = False
            sExpiration = "has no set expiry date"
            sWarning = ""
        End If


        ' Message to be displayed
        sMessage = ""
        Select Case sMode
            Case "DEMO"
                sMessage = "The licence for this application is not activated or has expired.  It will run as a DEMO version."
                sMessage &= vbNewLine & vbNewLine
                sMessage &= "ONLY THE EXAMPLES DISTRIBUTED WITH THIS APPLICATION CAN BE ANALYZED."
                sMessage &= vbNewLine & vbNewLine
                sMessage &= "Please send questions or comments to " & AppInfo.E_Mail_Support & "."
                sMessage &= vbNewLine & vbNewLine
                sMessage &= "Would you like to activate your license now?"

            Case "BETA"
                sMessage = "This BETA version is activated until " & sExpiry & ".  "
                sMessage &= "Some features are still under development and may not be available.  "
                sMessage &= "Please send questions or comments to " & AppInfo.E_Mail_Support & "."
                sMessage &= sWarning

            Case "EDUCATIONAL"
                sMessage = "This application is activated as an EDUCATIONAL version and "
                sMessage &= sExpiration & ".  "
                sMessage &= "Some features may be disabled or unavailable.  "
                sMessage &= "Please send questions or comments to " & AppInfo.E_Mail_Support & "."
                sMessage &= sWarning

            Case "BASIC", "STANDARD", "PROFESSIONAL"
                sMessage = "This application is activated as a " & sMode & " version and "
                sMessage &= sExpiration & ".  "
                sMessage &= "Please send questions or comments to " & AppInfo.E_Mail_Support & "."
                sMessage &= sWarning
        End Select

        ' Add error message
        Error_Log.Add("cMain.Show_Activation_Message(): " & sMessage)

        ' Force the display of the message if necessary
        If bHasExpiry Then Force = True
        If Force Then
            Select Case sMode
                Case "DEMO"
                    Dim iRetVal As MsgBoxResult
                    iRetVal = MsgBox(sMessage, MsgBoxStyle.YesNoCancel, AppInfo.Title & " Activation")
                    ' Only a DEMO user answering Yes gives True. No and Cancel both give False.
                    If iRetVal = MsgBoxResult.Yes Then bRetVal = True
                Case Else
                    ' This is simply a "display once then forget" message
                    MsgBox(sMessage, MsgBoxStyle.Information, AppInfo.Title & " Activation")
            End Select
        End If

        ' Return value
        Return bRetVal

    End Function
    Public Shared Function Get_Licence_Info(ByVal InfoType As String) As String

        ' Define default and local variables
        Dim sRetVal As String = ""
        Dim dtCurrent As Date

        Try
            ' Select the command
            Select Case UCase(InfoType)
                Case "NETWORK_SETUP"
                    sRetVal = LicInfo(1).Network_Setup
                Case "PATH"
                    sRetVal = FileInfo.Licence_Filepath
                Case "MODE"
                    sRetVal = ModeInfo(CInt(LicInfo(1).App_Mode))
                Case "EXPIRATION"
                    If CLng(LicInfo(1).App_Expiry) < 50000 Then
                        ' App_Expiry holds a whole-day OLE Automation date number, the same unit
                        ' as SysInfo.SysDate.
                        dtCurrent = Date.FromOADate(CDbl(LicInfo(1).App_Expiry))
                        sRetVal = FormatDateTime(dtCurrent, DateFormat.LongDate)
                    Else
                        sRetVal = "Unlimited"
                    End If
                Case "SERIAL"
                    sRetVal = LicInfo(1).App_Serial
                Case "COMPANY"
                    sRetVal = LicInfo(1).App_Company
                Case "REGISTRATION"
                    sRetVal = LicInfo(1).App_Registration
                Case "SEATS"
                    ' CInt drops the leading zeros of the stored seat count, so "005" becomes "5".
                    sRetVal = CInt(LicInfo(1).App_Seats).ToString
                Case "COMPUTER"
                    sRetVal = LogInfo.Computer
                Case "USER"
                    sRetVal = LogInfo.User
                Case "VISITOR"
                    sRetVal = LogInfo.Visitor
                Case "SYSTEM_DATE"
                    sRetVal = FormatDateTime(Date.FromOADate(SysInfo.SysDate), DateFormat.LongDate)
                Case Else
                    sRetVal = InfoType & " is not a valid variable"
            End Select

        Catch ex As Exception
            sRetVal = "Error in Get_Licence_Info()"
        End Try

        ' return retvalues
        Return sRetVal

    End Function
    Public Shared Function User_Reset_Licence() As Boolean

        ' Define default and local variables
        Dim bRetVal As Boolean = True

        ' Build Warning Message
        Dim sMessage As String = ""
        sMessage &= "Are you sure?  "
        sMessage &= "This will reset your product licence to its original state.  "
        sMessage &= "If this is a network activation, it will affect all users connected to this licence."
        sMessage &= vbNewLine & vbNewLine
        sMessage &= "You will be required to enter your unique serial No. and a new activation code to re-activate your licence."

        Dim iRetVal As MsgBoxResult = MsgBox(sMessage, MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, "Reset Activation")
        If iRetVal = MsgBoxResult.Yes Then
            Dim sFile As String = ""

            ' Delete network file (if any)
            sFile = FileInfo.Network_FilePath
            Try
                If IO.File.Exists(sFile) Then IO.File.Delete(sFile)
            Catch ex As Exception
                sMessage = ""
                sMessage &= "Unable to delete " & sFile & ".  Contact system administrator."
                sMessage &= vbLf & vbLf
                sMessage &= ex.Message
                MsgBox(sMessage, MsgBoxStyle.Information, "Error Deleting Licence Files")
                ' Add to error log
                Error_Log.Add("cMain.User_Reset_Licence(): " & sMessage)
                bRetVal = False
            End Try

            ' Delete local licence file (if any)
            sFile = FileInfo.Licence_Filepath
            Try
                If IO.File.Exists(sFile) Then IO.File.Delete(sFile)
            Catch ex As Exception
                sMessage = ""
                sMessage &= "Unable to delete " & sFile & ".  Contact system administrator."
                sMessage &= vbLf & vbLf
                sMessage &= ex.Message
                MsgBox(sMessage, MsgBoxStyle.Information, "Error Deleting Licence Files")
                ' Add to error log
                Error_Log.Add("cMain.User_Reset_Licence(): " & sMessage)
                bRetVal = False
            End Try

            ' Delete public licence file (if any)
            sFile = IO.Path.Combine(SysInfo.Public_Folder, FileInfo.Licence_File)
            Try
                If IO.File.Exists(sFile) Then IO.File.Delete(sFile)
            Catch ex As Exception
                sMessage = ""
                sMessage &= "Unable to delete " & sFile & ".  Contact system administrator."
                sMessage &= vbLf & vbLf
                sMessage &= ex.Message
                MsgBox(sMessage, MsgBoxStyle.Information, "Error Deleting Licence Files")
                ' Add to error log
                Error_Log.Add("cMain.User_Reset_Licence(): " & sMessage)
                bRetVal = False
            End Try

        Else
            bRetVal = False
        End If

        ' Positive feedback message
        If bRetVal Then
            sMessage = "Licence reset successfully.  You must restart the application for the changes to take effect."
            MsgBox(sMessage, MsgBoxStyle.Information, "Reset Licence")
        End If

        Return bRetVal

    End Function
    Public Shared Function Get_DLL_Version() As String

        ' Define local variables
        Dim sRetVal As String = "..."

        Try
            Dim sName As String = System.Reflection.Assembly.GetExecutingAssembly().GetName().Name
            Dim currentVersion As System.Version = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version
            ' The result has the form "...<name>.dll v.Major.Minor.Build.Revision".
            sRetVal = sRetVal & sName & ".dll v."
            sRetVal = sRetVal & currentVersion.Major & "."
            sRetVal = sRetVal & currentVersion.Minor & "."
            sRetVal = sRetVal & currentVersion.Build & "."
            sRetVal = sRetVal & currentVersion.Revision

        Catch ex As Exception
            sRetVal = "...Error in Get_DLL_Version().  Unable to get xLicensing4.dll version."
        End Try

        Return sRetVal

    End Function
#End Region

#Region "Licence information"

    ''' <summary>
    ''' Records the current user in the Users list for paid modes and enforces the seat count. It
    ''' returns False when the application must not proceed.
    ''' </summary>
    Public Shared Function Logon_User(ByVal Context As Integer) As Boolean

        ' Define local varaibles
        Dim bRetVal As Boolean = True
        Dim bLimitExceeded As Boolean
        Dim bSuccess As Boolean

        ' Check to see if user is allowed to log on
        Dim iMode As Integer = LicInfo(1).App_Mode
        Select Case iMode
            Case 1, 2 ' DEMO or BETA version...everybody logs in as a "guest"
                LogInfo.Visitor = "x"
                Return bRetVal
            Case Else ' A "real" version...we start tracking now
                Dim iLicense_Cap As Integer = CInt(LicInfo(1).App_Seats)
                ' Read Users.list file
                Dim iUsers_Count As Integer = 0
                iUsers_Count = cLoggin.Get_User_List(FileInfo.Users_Filepath)
                ' Check to see if current user is on the list
                Dim iID As Integer = cLoggin.Look_For_UserID()
                bLimitExceeded = False
                bSuccess = True
                ' A listed user is already counted, so with a cap of 5 and 5 entries they may log
                ' on. An unlisted user facing 5 entries gives 6 > 5 and is refused.
                If iID > 0 Then
                    ' Current user is on the list
                    ' Make sure the maximum authorized number is not exceeded.
                    If iUsers_Count > iLicense_Cap Then bLimitExceeded = True
                Else
                    ' Current user is NOT on the list
                    ' Make sure the maximum authorized number is not exceeded
                    If iUsers_Count + 1 > iLicense_Cap Then
                        bLimitExceeded = True
                    Else
                        ' Attempt to add current user to Users.list
                        bSuccess = cLoggin.Add_To_Users_List(FileInfo.Users_Filepath, LogInfo.ID, LogInfo.Time)
                        If bSuccess Then
                            ' The new entry is numbered as if it were added at the end of the
                            ' list, one past the previous count.
                            iID = iUsers_Count + 1
                        Else
                            ' A failed append is treated as an exceeded limit, so the warning
                            ' below runs, and bSuccess = False selects the "unable to register"
                            ' text.
                            bSuccess = False
                            bLimitExceeded = True
                        End If
                    End If
                End If
                ' Set visitor number for the application
                LogInfo.Visitor = iID
                ' Deal with an exceeded limit...give a warning explaining what happened
                If bLimitExceeded Then
                    Dim sMessage As String = ""
                    ' Context 0 can recover through Manage_Users and continue. Context 1 always
                    ' returns False once the limit is exceeded. Any other Context shows no message
                    ' and returns True.
                    Select Case Context
                        Case 0
                            ' New version (open Manage Users)
                            If bSuccess Then
                                ' Add error message
                                sMessage &= "The number of users currently logged on to " & AppInfo.Title & " "
                                sMessage &= "exceeds the number of allowable licences (" & iLicense_Cap & ")."
                                sMessage &= vbLf & vbLf
                                sMessage &= "Click OK to view and manage users currently connected."
                                ' Warning message
                                MsgBox(sMessage, MsgBoxStyle.Critical, "Number of users exceeded")
                                ' Show user management form
                                bRetVal = Manage_Users()
                                If Not bRetVal Then
                                    sMessage = "The number of users still exceeds the number of allowable licences.  "
                                    sMessage &= "Please contact your network administrator for more information."
                                    sMessage &= vbLf & vbLf
                                    sMessage &= AppInfo.Title & " will now terminate."
                                    ' Warning message
                                    MsgBox(sMessage, MsgBoxStyle.Critical, "Number of users exceeded")
                                    bRetVal = False
                                End If
                            Else
                                ' Add error message
                                sMessage &= "Unable to add current user to " & FileInfo.Users_Filepath & "."
                                sMessage &= vbLf & vbLf
                                sMessage &= AppInfo.Title & " will now terminate.  "
                                sMessage &= "Please contact us or your network administrator for more information."
                                ' Warning message
                                MsgBox(sMessage, MsgBoxStyle.Critical, "Unable to register user")
                                bRetVal = False
                            End If
                        Case 1
                            ' Save file
                            bRetVal = False
                            If bSuccess Then
                                ' Add error message
                                sMessage &= "The number of users currently logged on to " & AppInfo.Title & " "
                                sMessage &= "exceeds the number of allowable licences (" & iLicense_Cap & ")."
                                sMessage &= vbLf & vbLf
                                sMessage &= "You may save your data but can't proceed with your analysis at this time.  "
                                sMessage &= "Please visit ""Network User Management"" located under the main ""Administration/Advanced..."" menu "
                                sMessage &= "or contact your network administrator for more information."
                                ' Warning message
                                MsgBox(sMessage, MsgBoxStyle.Critical, "Number of users exceeded")
                            Else
                                ' Add error message
                                sMessage &= "Unable to add current user to " & FileInfo.Users_Filepath & "."
                                sMessage &= vbLf & vbLf
                                sMessage &= "You may save your data but can't proceed with your analysis at this time.  "
                                sMessage &= "Please contact us or your network administrator for more information."
                                ' Warning message
                                MsgBox(sMessage, MsgBoxStyle.Critical, "Unable to register user")
                            End If
                    End Select
                    ' Add to error log
                    Error_Log.Add("cMain.Logon_User(): " & sMessage)

                End If
        End Select

        Return bRetVal
    End Function
    ''' <summary>
    ''' Returns True when there is no Users list file.
    ''' </summary>
    Public Shared Function Logoff_User() As Boolean

        ' Define local variables
        Dim bRetVal As Boolean = True

        ' Attempt to delete current user to Users.list
        If IO.File.Exists(FileInfo.Users_Filepath) Then
            ' This passes the same ID and Time that Add_To_Users_List received at logon. Calling
            ' Set_User_LogInfo in between replaces Time.
            bRetVal = cLoggin.Delete_From_Users_List(FileInfo.Users_Filepath, LogInfo.ID, LogInfo.Time)
        End If

        Return bRetVal

    End Function
    Public Shared Sub View_Activation_Log()

        ' Define local variables
        ' GetTempPath ends with a directory separator, so plain concatenation builds a valid path.
        Dim sFilepath As String = IO.Path.GetTempPath & AppInfo.Title & " - Activation.log"
        cBuild.Activation_Log(sFilepath)

        ' view the activation log in Notepad
        cUtilities.View_In_Notepad(sFilepath)

    End Sub

#End Region

End Class
