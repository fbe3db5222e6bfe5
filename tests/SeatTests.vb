''' <summary>
''' Tests seat accounting in the shared users file: Logon_User appends this session's line while
''' seats remain, Logoff_User removes it, and Get_User_List keeps each user once. It also covers the
''' Manage Users dialog with its Reset, and User_Reset_Licence. Run takes one handler per dialog in
''' the order the dialogs appear, and Shown(i) returns the text of the i-th dialog shown.
''' </summary>
Public Class SeatTests

    ''' <summary>
    ''' Users file lines are "User:", a bracketed ID, a comma and a UTC time.
    ''' </summary>
    Private Const Alice As String = "User:[PC1/alice], 12/15/2026 08:30:00 (UTC)"
    Private Const Bob As String = "User:[PC2/bob], 12/15/2026 09:45:10 (UTC)"

    Private Shared Function Users() As String()
        Return IO.File.ReadAllLines(cMain.FileInfo.Users_Filepath)
    End Function

    Private Shared Function Me_Line() As String
        ' Rebuilds the exact line Logon_User writes for this session from LogInfo.
        Return "User:" & cMain.LogInfo.ID & ", " & cMain.LogInfo.Time
    End Function

    ' The user and time columns of the Manage Users grid, a line for each row below the header.
    Private Shared Function Grid_Rows(ByVal Dialog As Form) As String()
        Dim Grid As C1.Win.C1FlexGrid.C1FlexGrid = CType(Dialog.Controls.Find("Grid", True).Single, C1.Win.C1FlexGrid.C1FlexGrid)
        ' Row 0 is the header, so the range starts at 1 and covers Rows.Count - 1 rows; columns 0
        ' to 2 hold the row number, the user and the local time.
        Return Enumerable.Range(1, Grid.Rows.Count - 1).Select(Function(r) CStr(Grid(r, 0) & "|" & Grid(r, 1) & "|" & Grid(r, 2))).ToArray
    End Function

    <Fact>
    Public Sub Logon_User_records_users_up_to_the_seat_count_and_Logoff_User_removes_this_one()
        Host.Start()
        ' With the default licence mode, logon succeeds without creating a users file and VISITOR
        ' reads "x".
        Assert.True(cMain.Logon_User(1))
        Assert.Equal("x", cMain.Get_Licence_Info("VISITOR"))
        Assert.False(IO.File.Exists(cMain.FileInfo.Users_Filepath))

        ' Mode "4" with seats "002" turns counting on; one existing user plus this session fits,
        ' and VISITOR becomes "2".
        cMain.LicInfo(1).App_Mode = "4"
        cMain.LicInfo(1).App_Seats = "002"
        IO.File.WriteAllLines(cMain.FileInfo.Users_Filepath, {Alice})
        Assert.True(cMain.Logon_User(1))
        Assert.Equal("2", cMain.Get_Licence_Info("VISITOR"))
        Assert.Equal({Alice, Me_Line()}, Users())
        ' A second logon of the same session adds no duplicate line.
        Assert.True(cMain.Logon_User(1))
        Assert.Equal({Alice, Me_Line()}, Users())

        Assert.True(cMain.Logoff_User())
        Assert.Equal({Alice}, Users())
        ' After logoff, Look_For_UserID returns -1 because this session's ID is no longer in the
        ' list.
        Assert.Equal(-1, cLoggin.Look_For_UserID())

        IO.File.WriteAllLines(cMain.FileInfo.Users_Filepath, {Alice, Bob})
        ' With two users and two seats, logon fails. With argument 0 it also opens Manage Users:
        ' OK answers the message, Cancel closes the dialog and OK answers the final warning, and
        ' the file is left as it was.
        Assert.False(Run(Function() cMain.Logon_User(1), Press("OK")))
        Assert.Contains("exceeds the number of allowable licences (2).", Shown(0))
        Assert.False(Run(Function() cMain.Logon_User(0), Press("OK"), Press("Cancel"), Press("OK")))
        Assert.Equal("Test Host: Manage Users: ", Shown(1))
        Assert.Contains("still exceeds the number of allowable licences", Shown(2))
        Assert.Equal({Alice, Bob}, Users())
    End Sub

    <Fact>
    Public Sub Users_list_keeps_each_user_once_with_the_time_after_the_bracket()
        Host.Start()
        ' Blank lines and the bracketless "Guest" are skipped, leading spaces are tolerated, and
        ' the IDs are compared without regard to case, so the second alice line is dropped and the
        ' first time is kept.
        IO.File.WriteAllLines(cMain.FileInfo.Users_Filepath, {Alice, "", "  User:[pc1/ALICE], 12/16/2026 10:00:00 (UTC)", "Guest", Bob})
        Assert.Equal(2, cLoggin.Get_User_List(cMain.FileInfo.Users_Filepath))
        Assert.Equal({"[PC1/alice]", "[PC2/bob]"}, cLoggin.Users_List.Cast(Of String))
        Assert.Equal({"12/15/2026 08:30:00 (UTC)", "12/15/2026 09:45:10 (UTC)"}, cLoggin.Loggin_Time_List.Cast(Of String))

        Dim Missing As String = IO.Path.Combine(Folder, "Missing.list")
        ' A missing file is created empty and counts zero users.
        Assert.Equal(0, cLoggin.Get_User_List(Missing))
        Assert.Equal("", IO.File.ReadAllText(Missing))
    End Sub

    <Fact>
    Public Sub Manage_Users_lists_the_users_and_Reset_leaves_only_this_one()
        Host.Start()
        IO.File.WriteAllLines(cMain.FileInfo.Users_Filepath, {Alice, Bob})
        Dim Before() As String = Nothing, After() As String = Nothing
        ' The handlers read the grid, then press Reset, confirm with Yes, close the notice with
        ' OK, read the grid again and close it with Cancel.
        Assert.True(Run(Function() cMain.Manage_Users(),
                        Sub(Dialog As Form)
                            Before = Grid_Rows(Dialog)
                            Press("Reset")(Dialog)
                        End Sub,
                        Press("Yes"),
                        Press("OK"),
                        Sub(Dialog As Form)
                            After = Grid_Rows(Dialog)
                            Press("Cancel")(Dialog)
                        End Sub))
        ' The grid shows IDs without brackets and the UTC times converted to local time.
        Assert.Equal({"1|PC1/alice|" & Date.Parse("12/15/2026 08:30:00").ToLocalTime, "2|PC2/bob|" & Date.Parse("12/15/2026 09:45:10").ToLocalTime}, Before)
        Assert.Contains("You are now the only user connected", Shown(2))
        ' After Reset, only this session's line remains in the file.
        Assert.Equal({Me_Line()}, Users())
        Assert.Equal({"1|" & cMain.LogInfo.ID.Trim("["c, "]"c) & "|" & Date.Parse(cMain.LogInfo.Time.Replace(" (UTC)", "")).ToLocalTime}, After)
    End Sub

    <Fact>
    Public Sub User_Reset_Licence_deletes_the_licence_files_only_on_Yes()
        Host.Start()
        Write_Licence()
        IO.File.WriteAllText(Network_Setup_Path, "<DATA/>")
        Try
            ' No keeps both the licence and the network setup file; Yes deletes both and then
            ' shows the success notice.
            Assert.False(Run(Function() cMain.User_Reset_Licence(), Press("No")))
            Assert.True(IO.File.Exists(cMain.FileInfo.Licence_Filepath) And IO.File.Exists(Network_Setup_Path))
            Assert.True(Run(Function() cMain.User_Reset_Licence(), Press("Yes"), Press("OK")))
            Assert.Contains("Licence reset successfully.", Shown(1))
            Assert.False(IO.File.Exists(cMain.FileInfo.Licence_Filepath) Or IO.File.Exists(Network_Setup_Path))
        Finally
            ' The network setup file is removed even on failure, because Host.Start follows it and
            ' would redirect later tests.
            Delete_Network_Setup()
        End Try
    End Sub

End Class
