''' <summary>
''' Shows a modal dialog that lists connected users and their login times, with a seat-usage
''' summary, and lets the user clear the connected-user list. Show_Form opens the dialog and returns
''' Allow_Login, which only btnReset_Click sets to True, after a confirmed and successful reset.
''' Grid rows come from cLoggin.Users_List and cLoggin.Loggin_Time_List by position: grid row i
''' reads index i - 1 of each list, so the two lists need to line up. The form disposes itself when
''' it closes.
''' </summary>
Public Class fManage_Users

    ' Set up form's public variables and properties

    Private Allow_Login As Boolean = False

    ' Define methods
    Friend Function Show_Form() As Boolean

        ' ShowDialog blocks until the form closes, so the value returned below is whatever the
        ' reset handler left in Allow_Login by then.
        Me.ShowDialog()      'display form
        Return Allow_Login

    End Function

    Private Sub fManage_Users_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Because the form is disposed on every close, an instance cannot be shown a second time;
        ' calling ShowDialog again would raise ObjectDisposedException.
        Me.Dispose()

    End Sub

#Region "Controls"

    Private Sub fManage_Users_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim t As ToolTip
        Dim i As Integer
        Dim temp_txt As String

        ' Set the text to be displayed on the titlebar
        Me.Text = cMain.AppInfo.Title & ": " & "Manage Users"

        ' Initialize the flexgrid first
        With Grid
            .BeginUpdate()

            ' The grid is read-only; sorting and column resizing are the only user changes
            ' allowed.
            .AllowEditing = False
            .AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Columns
            .AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.SingleColumn
            .SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
            .HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never

            ' Column 0 is a fixed row-number column and row 0 is the fixed header. Rows.Count = 1
            ' leaves only the header, so each Rows.Add in the loop below creates row i.
            .Cols.Count = 3
            .Cols.Fixed = 1
            .Rows.Count = 1
            .Rows.Fixed = 1

            .ExtendLastCol = True
            .Styles.EmptyArea.BackColor = Color.Transparent
            .Styles.EmptyArea.Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Both
            .Styles.EmptyArea.Border.Color = Me.BackColor
            .Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)

        End With

        Grid.Cols(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
        Grid.Cols(1).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
        Grid.Cols(2).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter

        ' The last column fills the rest of the width because ExtendLastCol is set.
        Grid.Cols(1).Width = 375           ' real estate

        ' Now set the column headers
        Grid(0, 1) = "Users"
        Grid(0, 2) = "Date/Time (Local)"

        ' populate users list
        For i = 1 To cLoggin.Users_List.Count
            ' add a row
            Grid.Rows.Add()
            ' set row number
            Grid(i, 0) = i.ToString
            ' Grid row i is filled from list index i - 1 through the helper functions, so row 1
            ' shows the first entry.
            Grid(i, 1) = Build_Username_Entry(i)
            ' now the loggin time (UTC)
            Grid(i, 2) = Build_Loggin_Time_Entry(i)
        Next

        ' The BeginUpdate/EndUpdate pair stops the grid from redrawing while rows are added.
        Grid.EndUpdate()


        ' Set the status display at the bottom of the form
        temp_txt = cMain.LogInfo.ID

        ' Square brackets are removed the same way usernames are stripped in Build_Username_Entry.
        temp_txt = temp_txt.Replace("[", "")
        temp_txt = temp_txt.Replace("]", "")

        ' Set the caption
        lblYouAre.Text = "You are: " & temp_txt

        lblInUse.Text = Build_Currently_In_Use()

        lblNetworkSetup.Text = "Network Setup: " & cMain.SysInfo.Network_Setup.ToString
        lblLicensingFolder.Text = "Licensing Folder: " & cMain.SysInfo.Public_Folder

        ' Set the tooltips on the form
        t = New ToolTip()
        t.SetToolTip(btnReset, "Reset list of users connected to " & cMain.AppInfo.Title)
        t.SetToolTip(btnCancel, "Exit list without making any changes")

    End Sub

    ''' <summary>
    ''' Converts the 1-based grid row n to a 0-based list index and removes square brackets, so an
    ''' entry "[name]" becomes "name".
    ''' </summary>
    Private Function Build_Username_Entry(ByVal n As Integer) As String
        Dim u As String

        u = cLoggin.Users_List(n - 1).ToString
        u = u.Replace("[", "")
        u = u.Replace("]", "")

        Return u

    End Function

    ''' <summary>
    ''' Drops the " (UTC)" suffix, parses what remains, and converts it with the machine's current
    ''' time zone. If parsing fails, the stripped UTC text is returned as it is.
    ''' </summary>
    Private Function Build_Loggin_Time_Entry(ByVal n As Integer) As String
        Dim t As String

        t = cLoggin.Loggin_Time_List(n - 1).ToString
        t = t.Replace(" (UTC)", "")

        Try
            Dim dt As DateTime = DateTime.Parse(t)
            Dim zone As TimeZone = System.TimeZone.CurrentTimeZone
            Dim Local As DateTime = zone.ToLocalTime(dt)

            t = Local.ToString
        Catch ex As Exception
            ' could not convert back to local time
            ' just returning UTC
        End Try

        Return t

    End Function

    Private Function Build_Currently_In_Use() As String
        ' Set the bottom text

        Dim user_count As String
        Dim show_seats As String
        Dim my_mode As Integer
        Dim bottom_text As String

        user_count = (cLoggin.Users_List.Count).ToString
        ' Seat count and mode are both read from LicInfo(1) and converted to Integer.
        show_seats = (CType(cMain.LicInfo(1).App_Seats, Integer)).ToString
        my_mode = CType(cMain.LicInfo(1).App_Mode, Integer)

        ' Set bottom label     
        ' If Demo mode DO not show seat allocation
        Select Case my_mode

            ' Modes 1 and 2 are treated as demo, so no seat counts are shown.
            Case 1, 2
                bottom_text = "Seat allocation not enforced for Demo version."

            Case Else
                ' A single seat gets the singular "seat". For example, 3 users with 5 seats gives
                ' "Currently in use: 3 of 5 seats (" followed by the ModeInfo text and "
                ' Version)".
                If show_seats = "1" Then
                    bottom_text = "Currently in use: " & user_count & _
                            " of " & "1" & " seat " & "(" & cMain.ModeInfo(my_mode) & " Version" & ")"
                Else
                    bottom_text = "Currently in use: " & user_count & _
                            " of " & show_seats & " seats " & "(" & cMain.ModeInfo(my_mode) & " Version" & ")"
                End If

        End Select

        Return bottom_text

    End Function
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.Close()

    End Sub

    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        Dim temp_txt As String
        Dim ret_val As Boolean

        ' Confirm user really wants to disconnect all users
        temp_txt = ""
        temp_txt = temp_txt & "Are you sure?  This action will disconnect all users from " & cMain.AppInfo.Title & ".  "
        temp_txt = temp_txt & "Once disconnected, users will be able to save their data but may not be able to complete their analysis."

        Dim answer As MsgBoxResult

        ' Only Yes does anything. No and Cancel close the message box and change nothing.
        answer = MsgBox(temp_txt, MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, "Reset")

        Select Case answer

            Case MsgBoxResult.Yes

                ' Reset the list of connected users
                ret_val = cLoggin.Reset_User_List

                ' Show the current user as the only one connected
                If ret_val = True Then

                    With Grid
                        Dim row_count As Integer

                        .BeginUpdate()

                        ' After a reset, the grid is cut back to the header plus a single row,
                        ' which is built from index 0 of the reset lists.
                        .Rows.Count = 1

                        .Rows.Add()
                        row_count = 1

                        ' set row number
                        .Item(row_count, 0) = row_count.ToString
                        ' set username
                        .Item(row_count, 1) = Build_Username_Entry(row_count)
                        ' set login time (UTC)
                        .Item(row_count, 2) = Build_Loggin_Time_Entry(row_count)

                        .EndUpdate()

                    End With

                    ' The usage label is rebuilt because the user count has changed.
                    lblInUse.Text = Build_Currently_In_Use()

                    temp_txt = "Success! All connections to network were reset.  You are now the only user connected to " & _
                                cMain.AppInfo.Title & ".  "
                    temp_txt = temp_txt & "If someone asks, just blame the developer ;-)"

                    MsgBox(temp_txt, MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, "Reset")

                    ' Setting this flag is what makes Show_Form return True. A failed reset leaves
                    ' it False.
                    Allow_Login = True

                End If

            Case MsgBoxResult.No


            Case MsgBoxResult.Cancel


        End Select

    End Sub

#End Region


End Class
