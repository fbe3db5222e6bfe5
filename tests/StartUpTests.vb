Public Class StartUpTests

    <Fact>
    Public Sub Initialize_checks_the_password_and_fills_the_licence_path()
        Assert.False(Host.Start(Password:=271828))
        Assert.Contains("cMain.Initialize(): Invalid Password.", Last_Error())

        Assert.True(Host.Start())
        Assert.Equal(IO.Path.Combine(Folder, "TestHost_Licence.xml"), cMain.Get_Licence_Info("PATH"))
    End Sub

End Class
