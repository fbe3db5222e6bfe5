''' <summary>
''' Keeps a file of user log-ins in step with two shared parallel lists, one of user IDs and one of
''' log-in times, where the same index in each describes one entry. Get_User_List loads the file
''' into the lists, Look_For_UserID searches them for the current ID, and Add_To_Users_List and
''' Delete_From_Users_List change the file and the lists together. Reset_User_List deletes the file
''' and starts it over with only the current log-in. The lists should be loaded before deleting,
''' because deletion rewrites the whole file from them.
''' </summary>
Public Class cLoggin

    ''' <summary>
    ''' Parallel with Loggin_Time_List: every add, remove and clear in this class touches both lists
    ''' at the same index.
    ''' </summary>
    Friend Shared Users_List As New ArrayList
    Friend Shared Loggin_Time_List As New ArrayList

    ' Initialize the User list file.
    ' ---------------------------------------------
    Private Shared Function Initialize_User_List(ByVal Filepath As String) As Integer

        Dim RetVal As Integer = 0

        Try
            ' CreateText creates the file or truncates an existing one, leaving it empty; 0 means
            ' success and -1 that the file could not be created.
            Using sw As System.IO.StreamWriter = System.IO.File.CreateText(Filepath)
                sw.Close()
            End Using

        Catch FIOEx As Exception
            RetVal = -1
        End Try

        Return RetVal

    End Function


    ' Get the Users_List
    ' ---------------------------------------------
    Public Shared Function Get_User_List(ByVal Filepath As String) As Integer

        ' RetVal counts the distinct users loaded so far and also bounds the duplicate search over
        ' Users_List.
        Dim RetVal As Integer = 0
        Users_List.Clear()
        Loggin_Time_List.Clear()

        Dim sr As System.IO.StreamReader = Nothing
        Try
            sr = New System.IO.StreamReader(Filepath)
            Dim Line As String
            Do
                Line = sr.ReadLine()
                If Line Is Nothing Then Exit Do

                Line = Trim(Line)
                If Len(Line) > 0 Then
                    If (Line.Contains("User:[") AndAlso Line.Contains("]")) Then
                        Dim Idx As Integer = Line.IndexOf("]")
                        ' For "User:[abc], 10:00", Idx is 9, so Substring(5, 5) gives "[abc]" with
                        ' the brackets kept, and the time starts at Idx + 3, giving "10:00".
                        Dim User_String As String = Line.Substring(5, Idx - 4)
                        Dim NotInList As Boolean = True
                        For I As Integer = 1 To RetVal
                            ' Duplicates compare case-insensitively, and only the first occurrence
                            ' and its time are kept.
                            If UCase(User_String) = UCase(Users_List(I - 1).ToString) Then
                                NotInList = False
                                Exit For
                            End If
                        Next
                        If NotInList Then
                            RetVal += 1
                            Users_List.Add(User_String)
                            Dim TimeString As String = Line.Substring(Idx + 3)
                            Loggin_Time_List.Add(TimeString)
                        End If
                    End If
                End If
            Loop
            sr.Close()

        Catch FIOEx As Exception
            If sr IsNot Nothing Then sr.Close()
            ' Any exception, from opening the file or from parsing a line, leads here: the file is
            ' recreated empty and the result becomes 0, or -1 if that also fails, whatever the
            ' lists already hold.
            RetVal = Initialize_User_List(Filepath)
        End Try

        Return RetVal

    End Function

    ' Look for the User_ID in the Users_List
    ' ---------------------------------------------
    Public Shared Function Look_For_UserID() As Integer

        Dim FoundID As Boolean = False
        Dim RetVal As Integer = 0

        For Each User As Object In Users_List
            RetVal += 1
            ' The match is exact and case-sensitive, unlike the load; the result is the 1-based
            ' position of the first match, or -1 when there is none.
            If CStr(User) = cMain.LogInfo.ID Then
                FoundID = True
                Exit For
            End If
        Next

        If Not FoundID Then RetVal = -1
        Return RetVal

    End Function

    ' Add a new User and the Log-in-time to the Users_List
    ' ---------------------------------------------
    Public Shared Function Add_To_Users_List(ByVal Filepath As String, ByVal UserID As String, ByVal TimeID As String) As Boolean


        Dim RetVal As Boolean = True
        Try
            Using sw As System.IO.StreamWriter = System.IO.File.AppendText(Filepath)

                ' The lists change only after the file has opened but before the line is written,
                ' so a failed write still leaves the new entry in memory.
                Users_List.Add(UserID)
                Loggin_Time_List.Add(TimeID)

                sw.WriteLine("User:" + UserID + ", " + TimeID)
                sw.Close()
            End Using

        Catch FIOEx As Exception
            RetVal = False
        End Try

        Return RetVal

    End Function

    ' Delete the User from the Users_List
    ' ---------------------------------------------
    Public Shared Function Delete_From_Users_List(ByVal Filepath As String, ByVal UserID As String, ByVal TimeID As String) As Boolean


        Dim RetVal As Boolean = True
        Dim ErrMessage As String = ""
        Dim newtext As String = ""

        ' Rebuilds the whole file from the in-memory lists, dropping every exact match of UserID.
        ' Once the file is written, the lists drop them too.
        For I As Integer = 0 To Users_List.Count - 1
            If Users_List(I).ToString <> UserID Then
                newtext += "User:" + Users_List(I).ToString + ", " + Loggin_Time_List(I).ToString + vbCrLf
            End If
        Next

        Try
            System.IO.File.WriteAllText(Filepath, newtext)
            ' Each pass removes the time at the user's index before removing the user, since
            ' Remove shifts later indices and the two lists must stay aligned.
            Do While Users_List.Contains(UserID)
                Loggin_Time_List.RemoveAt(Users_List.IndexOf(UserID))
                Users_List.Remove(UserID)
            Loop

        Catch FIOEx As Exception
            ErrMessage = FIOEx.Message
            RetVal = False
        End Try

        ' A failed write leaves UserID in the lists, and the message goes both to a box and to
        ' cMain.Error_Log.
        If Not RetVal Then
            Dim MsgString As String = ""
            MsgString += "Unable to update " + Filepath + "."
            MsgString += ControlChars.Lf + ControlChars.Lf
            MsgString += ErrMessage
            MsgBox(MsgString, MsgBoxStyle.Information, "Login Error")
            cMain.Error_Log.Add("cLoggin.Delete_From_Users_List(): " + MsgString)
        End If

        Return RetVal

    End Function

    ' Make a new User_List and set Visitor to 1
    ' ---------------------------------------------
    Public Shared Function Reset_User_List() As Boolean

        Dim RetVal As Boolean = True


        Try
            ' File.Delete does not fail on a missing file, so a reset also works when no file
            ' exists.
            System.IO.File.Delete(cMain.FileInfo.Users_Filepath)
            System.Windows.Forms.Application.DoEvents()
            cMain.Set_User_LogInfo()
            Users_List.Clear()
            Loggin_Time_List.Clear()
            ' The lists are cleared after cMain.Set_User_LogInfo and before the add, so on success
            ' the file and lists hold only the current entry; RetVal takes the add's result, and
            ' Visitor becomes "1" either way.
            RetVal = Add_To_Users_List(cMain.FileInfo.Users_Filepath, cMain.LogInfo.ID, cMain.LogInfo.Time)
            cMain.LogInfo.Visitor = "1"

        Catch FIOEx As Exception
            RetVal = False
        End Try

        Return RetVal

    End Function
End Class
