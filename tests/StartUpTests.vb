''' <summary>
''' Tests Initialize through Host.Start: the password check, the licence path it fills, the renaming
''' of unprefixed legacy files, and the redirect of the public folder by a Network_Setup file.
''' </summary>
Public Class StartUpTests

    <Fact>
    Public Sub Initialize_checks_the_password_and_fills_the_licence_path()
        ' A wrong password makes Start return False and records the error.
        Assert.False(Host.Start(Password:=271828))
        Assert.Contains("cMain.Initialize(): Invalid Password.", Last_Error())

        Assert.True(Host.Start())
        ' The licence path is the public folder joined with the host-prefixed file name.
        Assert.Equal(IO.Path.Combine(Folder, "TestHost_Licence.xml"), cMain.Get_Licence_Info("PATH"))
    End Sub

    <Fact>
    Public Sub Initialize_renames_legacy_files_and_follows_Network_Setup()
        Dim Legacy As String = New_Folder()
        ' Unprefixed Licence.xml and Users.list are renamed with the host prefix, leaving only the
        ' renamed files in the folder.
        IO.File.WriteAllText(IO.Path.Combine(Legacy, "Licence.xml"), "<DATA/>")
        IO.File.WriteAllText(IO.Path.Combine(Legacy, "Users.list"), "")
        Assert.True(Host.Start(Public_Folder:=Legacy))
        Assert.Equal({"TestHost_Licence.xml", "TestHost_Users.list"}, IO.Directory.GetFiles(Legacy).Select(AddressOf IO.Path.GetFileName).OrderBy(Function(n) n))

        Dim Network_Folder As String = New_Folder()
        ' Network_Setup set to True makes the Public_Folder inside this file the folder for the
        ' licence path.
        IO.File.WriteAllText(Network_Setup_Path, "<DATA><INFO><Network_Setup>True</Network_Setup><Public_Folder>" & Network_Folder & "</Public_Folder></INFO></DATA>")
        Try
            Assert.True(Host.Start())
            Assert.Equal("True", cMain.Get_Licence_Info("NETWORK_SETUP"))
            Assert.Equal(IO.Path.Combine(Network_Folder, "TestHost_Licence.xml"), cMain.Get_Licence_Info("PATH"))
        Finally
            Delete_Network_Setup()
        End Try
    End Sub

End Class
