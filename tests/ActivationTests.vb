''' <summary>
''' Tests how cMain.Machine_Activation treats an Activation.xml and a licence file, and when
''' Show_Activation_Message opens its dialog. Each test first calls Host.Start for a fresh public
''' folder. It then drives the dialogs through Run, whose Press steps answer them in order and whose
''' Shown list records their captions and texts.
''' </summary>
Public Class ActivationTests

    ' An activation code as Activation.xml and the dialogs carry it: the 23 digits shifted by
    ' cBuild.Encryption, in groups of 3 and 5.
    Friend Shared Function Code(ByVal Plain As String) As String
        Dim Digits As String = cBuild.Encryption("ON", Plain)
        ' The Substring calls need at least 23 characters from Encryption, and the groups take
        ' characters 0-2, 3-7, 8-12, 13-17 and 18-22.
        Return Digits.Substring(0, 3) & "-" & Digits.Substring(3, 5) & "-" & Digits.Substring(8, 5) & "-" & Digits.Substring(13, 5) & "-" & Digits.Substring(18, 5)
    End Function

    <Fact>
    Public Sub Machine_Activation_rejects_a_code_that_does_not_match_and_updates_a_licence_file()
        Host.Start()
        Dim Activation_File As String = IO.Path.Combine(Folder, "Activation.xml")
        IO.File.WriteAllText(Activation_File, "<DATA><INFO><Serial>12345-67890</Serial><Code>" & Code("44244001500005000000000") &
                             "</Code><Company>Host Co</Company></INFO></DATA>")
        Assert.Equal("DEMO", cMain.Machine_Activation())
        Assert.False(IO.File.Exists(Activation_File))
        Assert.Contains("cValidate.Activation_Code(): Invalid key code in activation code.", cMain.Error_Log.ToArray)
        Assert.False(IO.File.Exists(cMain.FileInfo.Licence_Filepath))

        ' With a licence file on disk, a second Machine_Activation saves it back with App_Count 2.
        Write_Licence()
        Assert.Equal("DEMO", cMain.Machine_Activation())
        Dim Saved As String = IO.File.ReadAllText(cMain.FileInfo.Licence_Filepath)
        Assert.Contains("<App_Count>2</App_Count>", Saved)

        ' Editing App_Count without signing the record again breaks its key code. The load then
        ' fails with one message box, answered OK, and the record in memory ends with App_Count 1.
        IO.File.WriteAllText(cMain.FileInfo.Licence_Filepath, Saved.Replace("<App_Count>2<", "<App_Count>9<"))
        Assert.Equal("DEMO", Run(Function() cMain.Machine_Activation(), Press("OK")))
        Assert.Contains("Invalid licence file Keycode.", Shown(0))
        Assert.Equal("1", cMain.LicInfo(1).App_Count)
    End Sub

    <Fact>
    Public Sub Show_Activation_Message_asks_a_DEMO_user_and_shows_an_expiry()
        Host.Start()
        Assert.True(Run(Function() cMain.Show_Activation_Message(True), Press("Yes")))
        Assert.Contains("Would you like to activate your license now?", Shown(0))
        Assert.False(Run(Function() cMain.Show_Activation_Message(True), Press("No")))

        ' A paid mode with an expiry date shows its message even when not forced.
        cMain.LicInfo(1).App_Mode = "4"
        cMain.LicInfo(1).App_Expiry = CStr(cMain.SysInfo.SysDate + 10)
        Assert.False(Run(Function() cMain.Show_Activation_Message(False), Press("OK")))
        Assert.Contains("activated as a STANDARD version and is set to expire on " & cMain.Get_Licence_Info("EXPIRATION"), Shown(0))
        ' Run gets no steps here, so any dialog opened for this later expiry would be reported as
        ' unanswered and fail the test.
        cMain.LicInfo(1).App_Expiry = "50000"
        Assert.False(Run(Function() cMain.Show_Activation_Message(False)))
    End Sub

End Class
