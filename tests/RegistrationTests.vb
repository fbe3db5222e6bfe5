''' <summary>
''' Runs cMain.Main_Registration through each of its three options, with the dialogs answered in
''' turn. Entries holds the details that the e-mail and manual forms ask for. The manual case also
''' reads the file it writes into the public folder.
''' </summary>
Public Class RegistrationTests

    Private Shared ReadOnly Entries() As String = {"txtUsername=Ann Host", "txtCompany=Host Co", "txtAddress=1 Main St",
                                                    "txtCity=Springfield, USA", "txtEmail=ann@host.example"}

    <Fact>
    Public Sub Manual_registration_validates_the_entries_and_writes_the_registration_file()
        Host.Start()
        Dim Registration_File As String = IO.Path.Combine(Folder, "Test Host Registration.txt")
        ' Cancel on the options dialog ends the call, so only that one dialog is recorded.
        Run(Sub() cMain.Main_Registration(), Press("Cancel"))
        Assert.Equal("Test Host Registration (Reg# " & cMain.LicInfo(1).App_Registration & "): ", Shown(0))
        Assert.Equal(1, Shown.Count)

        ' An e-mail without @ fails validation; after the OK, Cancel closes the next dialog and no
        ' registration file is written.
        Run(Sub() cMain.Main_Registration(),
            Press("Proceed", "opt3=True"),
            Press("Proceed", Entries.Concat({"txtEmail=ann.host.example"}).ToArray),
            Press("OK"),
            Press("Cancel"))
        Assert.Equal("Invalid Information: Invalid e-mail address format. Try again.", Shown(2))
        Assert.False(IO.File.Exists(Registration_File))

        Run(Sub() cMain.Main_Registration(),
            Press("Proceed", "opt3=True"),
            Press("Proceed", Entries),
            Press("OK"))
        Assert.Contains("Please wait for your Notepad application to begin.", Shown(2))
        Dim Text As String = IO.File.ReadAllText(Registration_File)
        For Each Line As String In {"[Username] Ann Host", "[Company] Host Co", "[E-mail] ann@host.example", "[Serial] 10000-00001",
                                    "[App_Registration] " & cMain.LicInfo(1).App_Registration}
            Assert.Contains(Line, Text)
        Next
    End Sub

    <Fact>
    Public Sub Online_and_e_mail_registration_hand_the_request_to_the_shell()
        Host.Start()
        ' The default option is online registration. Access to the loopback address fails, and the
        ' message names the URL built from the title, serial and registration number.
        Run(Sub() cMain.Main_Registration(), Press("Proceed"), Press("OK"))
        Assert.Contains("Unable to access http://127.0.0.1/register?Application=Test Host&Serial=10000-00001&Registration=" &
                        cMain.LicInfo(1).App_Registration & ".", Shown(1))

        Run(Sub() cMain.Main_Registration(), Press("Proceed", "opt2=True"), Press("Proceed", Entries), Press("OK"), Press("Cancel"))
        Assert.Contains("Can't open E-mail application", Shown(2))
        Assert.Contains("cUtilities.Open_Email_Client(): Sorry.", Last_Error())
    End Sub

End Class
