''' <summary>
''' Drives cMain.Manual_Activation through its dialogs as a user would, for a stand-alone code entry
''' and for joining a network licence. Network_Setup.xml sits beside the library and Initialize
''' reads it. Each test therefore checks that only a successful network connection writes it.
''' </summary>
Public Class ManualActivationTests

    <Fact>
    Public Sub Stand_alone_activation_keeps_the_dialog_open_on_a_code_that_does_not_match()
        Host.Start()
        ' Steps in order: Proceed on the options dialog with its default choice, Accept with a
        ' code that fails its key check, OK on the error, then Cancel on the next dialog.
        Dim Mode As String = Run(Function() cMain.Manual_Activation(),
                                 Press("Proceed"),
                                 Press("Accept", "txtSerial=12345-67890", "txtCode=" & ActivationTests.Code("44244001500005000000000")),
                                 Press("OK"),
                                 Press("Cancel"))
        Assert.Equal("DEMO", Mode)
        Assert.Equal("Test Host Activation (Reg# " & cMain.LicInfo(1).App_Registration & "): ", Shown(0))
        Assert.Contains("Activation code does not match serial or registration number.", Shown(2))
        Assert.Contains("Error: Invalid key code in activation code.", Shown(2))
        Assert.False(IO.File.Exists(Network_Setup_Path))
    End Sub

    <Fact>
    Public Sub Connecting_to_an_existing_network_licence_checks_the_folder_and_writes_Network_Setup()
        Host.Start()
        Dim Network_Folder As String = New_Folder()
        Try
            Run(Function() cMain.Manual_Activation(),
                Press("Proceed", "opt3=True"),
                Press("Accept", "txtFolder=" & Network_Folder),
                Press("OK"),
                Press("Cancel"))
            Assert.Contains("Unable to find or read content of " & IO.Path.Combine(Network_Folder, "TestHost_Licence.xml"), Shown(2))
            Assert.False(IO.File.Exists(Network_Setup_Path))

            ' With a licence file in the folder the connection succeeds, and the DEMO prompt that
            ' follows is answered No.
            Write_Licence(IO.Path.Combine(Network_Folder, "TestHost_Licence.xml"))
            Dim Mode As String = Run(Function() cMain.Manual_Activation(),
                                     Press("Proceed", "opt3=True"),
                                     Press("Accept", "txtFolder=" & Network_Folder),
                                     Press("No"))
            Assert.Equal("DEMO", Mode)
            Assert.Contains("Would you like to activate your license now?", Shown(2))
            Dim Setup As String = IO.File.ReadAllText(Network_Setup_Path)
            Assert.Contains("<Network_Setup>True</Network_Setup>", Setup)
            Assert.Contains("<Public_Folder>" & Network_Folder & "</Public_Folder>", Setup)
        Finally
            ' Removed even when an assertion fails, since a leftover file beside the library would
            ' be read by every later Initialize.
            Delete_Network_Setup()
        End Try
    End Sub

End Class
