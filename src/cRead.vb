''' <summary>
''' Loads three XML settings files into shared state on cMain: activation serial, code and company
''' into FileInfo, the network setup value and public folder into NetworkInfo, and licence fields
''' into LicInfo(1). Each function streams its file with an XmlReader. It remembers the last opened
''' DATA or INFO element as the section and any other element as the field, then copies each text
''' node into the cMain member matching that pair. Each returns True only when the file exists and
''' is read to the end; exceptions are logged to cMain.Error_Log and give False. Members set before
''' a failure keep their new values.
''' </summary>
Public Class cRead


    '----------------------------------------------------------------------------------
    'This procedure reads info from C:\Users\"User Name"\AppData\Roaming\"App Title"\Activation.XML 
    Friend Shared Function Activation_XML_File(ByVal FilePath As String) As Boolean

        ' Err_Found holds the return value: it turns True once the file is known to exist and
        ' parsing starts, and the Catch sets it back to False, so True means success.
        Dim Err_Found As Boolean
        Dim Main_Section As String
        Dim Sub_Section As String
        Dim NodeValue As String

        Err_Found = False
        Main_Section = ""
        Sub_Section = ""
        NodeValue = ""

        ' A missing file returns False without logging and leaves FileInfo untouched.
        If My.Computer.FileSystem.FileExists(FilePath) = False Then
            Return False
        End If


        Try

            Err_Found = True


            Dim ReadSettings As New System.Xml.XmlReaderSettings()
            ' Fragment conformance lets DATA and INFO sit side by side at top level with no single
            ' root element; whitespace and comment nodes are skipped, so only elements and text
            ' reach the loop.
            ReadSettings.ConformanceLevel = Xml.ConformanceLevel.Fragment
            ReadSettings.IgnoreWhitespace = True
            ReadSettings.IgnoreComments = True

            ' Using closes the file even when a read throws.
            Using ReadActivationFile As System.Xml.XmlReader = _
                  System.Xml.XmlReader.Create(FilePath, ReadSettings)
                ' End elements are not tracked, so Main_Section and Sub_Section keep the last
                ' opened names: for an INFO element holding Serial AB1 then Code X9, the reader
                ' sees element INFO, element Serial, text AB1 (stored as the serial), element
                ' Code, then text X9 (stored as the code).
                While ReadActivationFile.Read
                    Select Case ReadActivationFile.NodeType
                        Case Xml.XmlNodeType.Element
                            Select Case ReadActivationFile.Name
                                Case Is = "DATA"
                                    Main_Section = ReadActivationFile.Name()
                                Case Is = "INFO"
                                    Main_Section = ReadActivationFile.Name()
                                Case Else
                                    ' Any element other than DATA or INFO becomes the field name,
                                    ' whatever its nesting depth.
                                    Sub_Section = ReadActivationFile.Name()
                            End Select
                        Case Xml.XmlNodeType.Text
                            NodeValue = ReadActivationFile.Value
                            Select Case Main_Section
                                ' Text under DATA is read but not stored by this function.
                                Case Is = "DATA"
                                Case Is = "INFO"
                                    ' Unknown field names are ignored, and a field that appears
                                    ' twice keeps the later value.
                                    If Sub_Section = "Serial" Then cMain.FileInfo.Activation_Serial = NodeValue
                                    If Sub_Section = "Code" Then cMain.FileInfo.Activation_Code = NodeValue
                                    If Sub_Section = "Company" Then cMain.FileInfo.Activation_Company = NodeValue
                            End Select
                    End Select
                End While
            End Using

        Catch ex As Exception
            Err_Found = False
            ' The log entry carries the function name so the failing file can be traced; values
            ' copied before the exception are kept.
            cMain.Error_Log.Add("cRead.Activation_XML_File(): " & ex.Message)
        End Try

        Return Err_Found

    End Function

    '----------------------------------------------------------------------------------
    'This procedure reads info from C:\Users\"User Name"\AppData\Roaming\"App Title"\Network_Setup.XML 
    Friend Shared Function Network_Setup_File(ByVal FilePath As String) As Boolean

        Dim Err_Found As Boolean
        Dim Main_Section As String
        Dim Sub_Section As String
        Dim NodeValue As String

        Err_Found = False
        Main_Section = ""
        Sub_Section = ""
        NodeValue = ""
        ' Defaults are set before the existence check, so a missing or failing file still leaves
        ' Network_Setup as "False" and Public_Folder as the system public folder unless the file
        ' has already overridden them.
        cMain.NetworkInfo.Network_Setup = "False"
        cMain.NetworkInfo.Public_Folder = cMain.SysInfo.Public_Folder

        ' A missing file returns False with the defaults applied and nothing logged.
        If My.Computer.FileSystem.FileExists(FilePath) = False Then
            Return False
        End If

        Try

            Err_Found = True


            Dim ReadSettings As New System.Xml.XmlReaderSettings()
            ReadSettings.ConformanceLevel = Xml.ConformanceLevel.Fragment
            ReadSettings.IgnoreWhitespace = True
            ReadSettings.IgnoreComments = True

            Using ReadActivationFile As System.Xml.XmlReader = _
                  System.Xml.XmlReader.Create(FilePath, ReadSettings)
                While ReadActivationFile.Read
                    Select Case ReadActivationFile.NodeType
                        Case Xml.XmlNodeType.Element
                            Select Case ReadActivationFile.Name
                                Case Is = "DATA"
                                    Main_Section = ReadActivationFile.Name()
                                Case Is = "INFO"
                                    Main_Section = ReadActivationFile.Name()
                                Case Else
                                    Sub_Section = ReadActivationFile.Name()
                            End Select
                        Case Xml.XmlNodeType.Text
                            NodeValue = ReadActivationFile.Value
                            Select Case Main_Section
                                ' DATA text is discarded here as well.
                                Case Is = "DATA"
                                Case Is = "INFO"
                                    ' Only these two INFO fields are taken; any other element in
                                    ' the file is ignored.
                                    If Sub_Section = "Network_Setup" Then cMain.NetworkInfo.Network_Setup = NodeValue
                                    If Sub_Section = "Public_Folder" Then cMain.NetworkInfo.Public_Folder = NodeValue
                            End Select
                    End Select
                End While
            End Using

        Catch ex As Exception
            Err_Found = False
            cMain.Error_Log.Add("cRead.Network_Setup_File(): " & ex.Message)
        End Try

        Return Err_Found

    End Function
    '----------------------------------------------------------------------------------
    'This procedure reads info from:
    'Xlicensing.DLL - Contains current version's licence agreement & product disclaimer  
    'Licence.XML - Contains licence information 
    Friend Shared Function Licence_XML_File(ByVal FilePath As String) As Boolean

        Dim Err_Found As Boolean
        ' ID is fixed at 1, so every value read lands in cMain.LicInfo(1); LicInfo(0) is never
        ' written by this function.
        Dim ID As Integer
        Dim Main_Section As String
        Dim Sub_Section As String
        Dim NodeValue As String
        Dim ReadSettings As Xml.XmlReaderSettings

        ' Unlike the other readers, Err_Found starts True and the existence check throws inside
        ' the Try, so a missing file is logged as "Cannot find ..." and returns False.
        Err_Found = True
        ID = 1
        Main_Section = ""
        Sub_Section = ""
        NodeValue = ""

        Try

            If My.Computer.FileSystem.FileExists(FilePath) = False Then Throw New Exception("Cannot find " & FilePath)

            ReadSettings = New System.Xml.XmlReaderSettings()
            ReadSettings.ConformanceLevel = Xml.ConformanceLevel.Fragment
            ReadSettings.IgnoreWhitespace = True
            ReadSettings.IgnoreComments = True

            Using ReadActivationFile As System.Xml.XmlReader = _
                  System.Xml.XmlReader.Create(FilePath, ReadSettings)
                While ReadActivationFile.Read
                    Select Case ReadActivationFile.NodeType
                        Case Xml.XmlNodeType.Element
                            Select Case ReadActivationFile.Name
                                Case Is = "DATA"
                                    Main_Section = ReadActivationFile.Name()
                                Case Is = "INFO"
                                    Main_Section = ReadActivationFile.Name()
                                Case Else
                                    Sub_Section = ReadActivationFile.Name()
                            End Select
                        Case Xml.XmlNodeType.Text
                            NodeValue = ReadActivationFile.Value
                            Select Case Main_Section
                                Case Is = "DATA"
                                    ' The same field name is only honoured in its own section:
                                    ' Network_Setup under DATA is ignored, and so is Title under
                                    ' INFO.
                                    If Sub_Section = "Title" Then cMain.LicInfo(ID).Title = NodeValue
                                    If Sub_Section = "Version" Then cMain.LicInfo(ID).Version = NodeValue
                                    If Sub_Section = "Path" Then cMain.LicInfo(ID).Path = NodeValue
                                    If Sub_Section = "Keycode" Then cMain.LicInfo(ID).KeyCode = NodeValue
                                Case Is = "INFO"
                                    If Sub_Section = "Network_Setup" Then cMain.LicInfo(ID).Network_Setup = NodeValue
                                    If Sub_Section = "OS_Name" Then cMain.LicInfo(ID).OS_Name = NodeValue
                                    If Sub_Section = "OS_Platform" Then cMain.LicInfo(ID).OS_Platform = NodeValue
                                    If Sub_Section = "OS_Version" Then cMain.LicInfo(ID).OS_Version = NodeValue
                                    If Sub_Section = "OS_Serial" Then cMain.LicInfo(ID).OS_Serial = NodeValue
                                    If Sub_Section = "First_Use" Then cMain.LicInfo(ID).First_Use = NodeValue
                                    If Sub_Section = "Last_Use" Then cMain.LicInfo(ID).Last_Use = NodeValue

                                    If Sub_Section = "App_Code" Then cMain.LicInfo(ID).App_Code = NodeValue
                                    If Sub_Section = "App_Expiry" Then cMain.LicInfo(ID).App_Expiry = NodeValue
                                    ' Counts, expiry and seat values are copied as read, with no
                                    ' check of their format.
                                    If Sub_Section = "App_Count" Then cMain.LicInfo(ID).App_Count = NodeValue
                                    If Sub_Section = "App_Mode" Then cMain.LicInfo(ID).App_Mode = NodeValue
                                    If Sub_Section = "App_Seats" Then cMain.LicInfo(ID).App_Seats = NodeValue
                                    If Sub_Section = "App_Serial" Then cMain.LicInfo(ID).App_Serial = NodeValue
                                    If Sub_Section = "App_Company" Then cMain.LicInfo(ID).App_Company = NodeValue
                                    If Sub_Section = "App_Registration" Then cMain.LicInfo(ID).App_Registration = NodeValue

                                    If Sub_Section = "Reg_Check" Then cMain.LicInfo(ID).Reg_Check = NodeValue
                                    If Sub_Section = "Code_Expiry" Then cMain.LicInfo(ID).Code_Expiry = NodeValue
                            End Select
                    End Select
                End While
            End Using

            ' Unless Version reads "4.02" after parsing, Path is replaced by the lowercased path
            ' just opened. For example, Version "4.01" with FilePath C:\Apps\Licence.XML sets Path
            ' to c:\apps\licence.xml, while for "4.02" the Path text from the file is kept.
            If cMain.LicInfo(ID).Version <> "4.02" Then cMain.LicInfo(ID).Path = LCase(FilePath)

        Catch ex As Exception
            Err_Found = False
            ' A failure partway through leaves LicInfo(1) holding the fields read so far.
            cMain.Error_Log.Add("cRead.Licence_XML_File(): " & ex.Message)
        End Try

        Return Err_Found
    End Function

End Class
