''' <summary>
''' Checks the text cMain returns for each licence query, its version string and the activation log
''' it writes. The log test runs an activation with no licence file first, so the error from that
''' read shows up in the log.
''' </summary>
Public Class LicenceInfoTests

    <Fact>
    Public Sub Get_Licence_Info_answers_each_kind_from_the_loaded_licence()
        Host.Start()
        cMain.Logon_User(1)
        cMain.LicInfo(1).App_Company = "Host Co"
        ' Seats are stored with leading zeros, and SEATS answers "5", the number without them.
        cMain.LicInfo(1).App_Seats = "005"
        ' Kinds are matched without regard to case, as "Mode" here and "MODE" below show; an
        ' unknown kind such as "Seat" returns a message instead of a value.
        Dim Expected As New Dictionary(Of String, String) From {
            {"NETWORK_SETUP", "False"}, {"PATH", IO.Path.Combine(Folder, "TestHost_Licence.xml")}, {"Mode", "DEMO"},
            {"EXPIRATION", "Unlimited"}, {"SERIAL", "10000-00001"}, {"COMPANY", "Host Co"},
            {"REGISTRATION", cMain.LicInfo(1).App_Registration}, {"SEATS", "5"}, {"COMPUTER", Net.Dns.GetHostName},
            {"USER", Environment.UserName}, {"VISITOR", "x"},
            {"SYSTEM_DATE", FormatDateTime(Date.Today, DateFormat.LongDate)}, {"Seat", "Seat is not a valid variable"}}
        For Each Kind As KeyValuePair(Of String, String) In Expected
            Assert.Equal(Kind.Value, cMain.Get_Licence_Info(Kind.Key))
        Next
        ' Beyond the value above, the registration number must have the form 40242-<SysDate>-<five
        ' digits>.
        Assert.Matches("^40242-" & cMain.SysInfo.SysDate & "-\d{5}$", cMain.Get_Licence_Info("REGISTRATION"))

        cMain.LicInfo(1).App_Expiry = CStr(CLng(New Date(2027, 3, 1).ToOADate))
        Assert.Equal(FormatDateTime(New Date(2027, 3, 1), DateFormat.LongDate), cMain.Get_Licence_Info("EXPIRATION"))
        ' A mode with no known name makes MODE answer with an error text rather than throw.
        cMain.LicInfo(1).App_Mode = "x"
        Assert.Equal("Error in Get_Licence_Info()", cMain.Get_Licence_Info("MODE"))
    End Sub

    <Fact>
    Public Sub Get_DLL_Version_names_the_library_and_its_version()
        Assert.Equal("...xLicensing4.dll v." & GetType(cMain).Assembly.GetName.Version.ToString, cMain.Get_DLL_Version())
    End Sub

    <Fact>
    Public Sub View_Activation_Log_writes_the_licence_record_and_the_error_log()
        Host.Start()
        cMain.Machine_Activation()
        cMain.Logon_User(1)
        Dim Log_File As String = IO.Path.Combine(IO.Path.GetTempPath, "Test Host - Activation.log")
        ' The log goes to the temp folder under the host's title; deleting it first means the read
        ' sees only this run's output.
        If IO.File.Exists(Log_File) Then IO.File.Delete(Log_File)
        Run(Sub() cMain.View_Activation_Log())
        Dim Text As String = IO.File.ReadAllText(Log_File)
        For Each Line As String In {"xLicensing4.dll: v.", "FileInfo.Licence_Filepath: " & cMain.FileInfo.Licence_Filepath,
                                    "LicInfo().App_Mode: 1 (DEMO)", "LicInfo().App_Serial: 10000-00001",
                                    "LogInfo.Visitor: x (of 1)", "...cRead.Licence_XML_File(): Cannot find " & cMain.FileInfo.Licence_Filepath}
            Assert.Contains(Line, Text)
        Next
    End Sub

End Class
