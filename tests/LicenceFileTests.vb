''' <summary>
''' Checks the reasons cValidate.Licence_XML_File gives for rejecting a licence file, one changed
''' field at a time, and the exemptions it grants. Check builds each case from a freshly started
''' host and a file the library wrote itself, so only the field changed by the case differs from a
''' valid record.
''' </summary>
Public Class LicenceFileTests

    ' Loads a licence file that the library wrote, applies the change, signs the record again
    ' unless the change is to the key code itself, and returns what cValidate made of it.
    Private Shared Function Check(Optional ByVal Change As Action = Nothing, Optional ByVal Boxes As Integer = 1, Optional ByVal Sign As Boolean = True) As String
        Host.Start()
        Write_Licence()
        Assert.True(cRead.Licence_XML_File(cMain.FileInfo.Licence_Filepath))
        Change?.Invoke()
        ' Signing after the change keeps the key code right, so the check that fails is the one
        ' for the changed field; Sign:=False leaves the old key code to catch the change.
        If Sign Then cMain.LicInfo(1).KeyCode = cBuild.Licence_File_KeyCode(1)
        ' Boxes is the number of message boxes the failure opens, each answered with OK; Run fails
        ' the test if that count is wrong either way.
        Dim Valid As Boolean = Run(Function() cValidate.Licence_XML_File(), Enumerable.Repeat(Press("OK"), Boxes).ToArray)
        Return If(Valid, "valid", Last_Error().Replace("cValidate.Licence_XML_File(): ", ""))
    End Function

    <Fact>
    Public Sub Licence_XML_File_checks_codes_dates_and_the_key_code()
        Dim Today As Long = CLng(Date.Today.ToOADate)
        ' A valid file opens no message box, hence Boxes:=0.
        Assert.Equal("valid", Check(Boxes:=0))
        Assert.Equal("Invalid application code encountered.", Check(Sub() cMain.LicInfo(1).App_Code = "43"))
        Assert.Equal("Clock is set before release date.", Check(Sub() cMain.AppInfo.Exe_Date = Today + 1))
        Assert.Equal("Clock is set before first use.", Check(Sub() cMain.LicInfo(1).First_Use = CStr(Today + 1)))
        Assert.Equal("Clock is set before first use.", Check(Sub() cMain.LicInfo(1).Last_Use = CStr(Today + 1)))
        Assert.Equal("Last use is set before first use.", Check(Sub() cMain.LicInfo(1).Last_Use = CStr(Today - 1)))
        Assert.Equal("Application date has expired.", Check(Sub() cMain.LicInfo(1).App_Expiry = CStr(Today - 1)))
        Assert.Equal("Invalid licence file Keycode.", Check(Sub() cMain.LicInfo(1).App_Mode = "5", Sign:=False))
    End Sub

    <Fact>
    Public Sub Licence_XML_File_checks_the_computer_and_the_path_with_their_exemptions()
        Assert.Equal("Operating System Serial number mismatch.", Check(Sub() cMain.LicInfo(1).OS_Serial = "other"))
        ' With a network setup the operating system serial check is skipped, so the same change
        ' passes.
        Assert.Equal("valid", Check(Sub()
                                        cMain.LicInfo(1).OS_Serial = "other"
                                        cMain.SysInfo.Network_Setup = True
                                    End Sub, 0))
        Dim Moved As String = IO.Path.Combine(New_Folder(), "testhost_licence.xml")
        Assert.StartsWith("Mismatch encountered with path of Licence.xml." & vbNewLine & Moved & " <> ",
                          Check(Sub() cMain.LicInfo(1).Path = Moved, 2))
        ' Under these cloud folder names, the recorded and current paths count as matching even
        ' with another machine name and other letter case. The case after the loop shows that a
        ' folder not in the list still mismatches.
        For Each Cloud As String In {"\dropbox\", "\onedrive\", "\skydrive\", "\google drive\"}
            Assert.Equal("valid", Check(Sub()
                                            cMain.LicInfo(1).Path = "\\pc1" & Cloud & "testhost_licence.xml"
                                            cMain.FileInfo.Licence_Filepath = "\\pc2" & Cloud & "TestHost_Licence.xml"
                                        End Sub, 0))
        Next
        Assert.StartsWith("Mismatch", Check(Sub()
                                                cMain.LicInfo(1).Path = "\\pc1\dropbox\testhost_licence.xml"
                                                cMain.FileInfo.Licence_Filepath = "\\pc2\box\TestHost_Licence.xml"
                                            End Sub, 2))
    End Sub

End Class
