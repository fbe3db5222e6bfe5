''' <summary>
''' Plays the host application and its user: each test gets a new public folder and calls
''' cMain.Initialize as a host does; Run answers the dialogs that a call opens, one step for each.
''' </summary>
Friend Module Host

    Friend Folder As String
    ''' <summary>"caption: text" of each dialog a step answered, in order.</summary>
    Friend Shown As New List(Of String)
    Private Steps As New Queue(Of Action(Of Form))
    Private Last_Form As Form
    Private Idle_Ticks As Integer

    Friend Function Start(Optional ByVal Password As Long = 314159, Optional ByVal Public_Folder As String = Nothing) As Boolean
        Folder = If(Public_Folder, New_Folder())
        cMain.Error_Log.Clear()
        cMain.PreFill = New cMain.strPreFill
        Dim Info() As Object = {Nothing, "Test Host", "TestHost", "1.0", "support@host.example", "register@host.example",
                                "42", Folder, CLng(New Date(2026, 1, 1).ToOADate), Password, "http://127.0.0.1/register",
                                IO.Path.Combine(Folder, "Activation Procedure.pdf")}
        Return cMain.Initialize(Info)
    End Function

    ' The folders of one run, under one root that the next run clears.
    Private ReadOnly Root As String = Clear_Root(IO.Path.Combine(IO.Path.GetTempPath, "xlicensing4-tests"))

    Private Function Clear_Root(ByVal Path As String) As String
        If IO.Directory.Exists(Path) Then IO.Directory.Delete(Path, True)
        Return Path
    End Function

    Friend Function New_Folder() As String
        Return IO.Directory.CreateDirectory(IO.Path.Combine(Root, Guid.NewGuid.ToString("N"))).FullName
    End Function

    ''' <summary>Network_Setup.xml beside the DLL, which Initialize reads.</summary>
    Friend Function Network_Setup_Path() As String
        Return IO.Path.Combine(IO.Path.GetDirectoryName(GetType(cMain).Assembly.Location), "Network_Setup.xml")
    End Function

    Friend Sub Delete_Network_Setup()
        If IO.File.Exists(Network_Setup_Path) Then IO.File.Delete(Network_Setup_Path)
    End Sub

    ''' <summary>Writes the current licence record to the licence file as the library does.</summary>
    Friend Sub Write_Licence(Optional ByVal Path As String = Nothing)
        Assert.True(cBuild.Licence_XML_File(If(Path, cMain.FileInfo.Licence_Filepath), 1))
    End Sub

    Friend Function Run(Of T)(ByVal Host_Call As Func(Of T), ByVal ParamArray User_Steps() As Action(Of Form)) As T
        Shown.Clear()
        Steps = New Queue(Of Action(Of Form))(User_Steps)
        Last_Form = Nothing
        Idle_Ticks = 0
        Using Clock As New Timer With {.Interval = 100}
            AddHandler Clock.Tick, AddressOf Answer
            Clock.Start()
            Try
                Return Host_Call()
            Finally
                Clock.Stop()
                Assert.True(Steps.Count = 0 AndAlso Not Shown.Any(Function(s) s.StartsWith("Unanswered")),
                            "Steps left: " & Steps.Count & "; dialogs: " & String.Join(" / ", Shown))
            End Try
        End Using
    End Function

    Friend Sub Run(ByVal Host_Call As Action, ByVal ParamArray User_Steps() As Action(Of Form))
        Run(Function()
                Host_Call()
                Return True
            End Function, User_Steps)
    End Sub

    ' Acts on the newest dialog once it is up and is not the one the last step acted on; one
    ' left open with no step for it is closed after a few seconds and reported.
    Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs)
        Dim Forms() As Form = Application.OpenForms.Cast(Of Form).Where(Function(f) f.Visible).ToArray
        If Forms.Length = 0 Then Return
        Dim Top As Form = Forms(Forms.Length - 1)
        If Top Is Last_Form OrElse Steps.Count = 0 Then
            Idle_Ticks += 1
            If Idle_Ticks < 50 Then Return
            Shown.Add("Unanswered " & Describe(Top))
            Top.BeginInvoke(New Action(AddressOf Top.Close))
            Idle_Ticks = 0
            Return
        End If
        Idle_Ticks = 0
        Last_Form = Top
        Shown.Add(Describe(Top))
        Dim [Step] As Action(Of Form) = Steps.Dequeue
        Top.BeginInvoke(New Action(Sub() Act([Step], Top)))
    End Sub

    Private Sub Act(ByVal [Step] As Action(Of Form), ByVal Dialog As Form)
        Try
            [Step](Dialog)
        Catch ex As Exception
            Shown.Add("Unanswered, the step failed: " & ex.ToString)
        End Try
    End Sub

    Private Function Describe(ByVal Dialog As Form) As String
        Dim Field As Reflection.FieldInfo = Dialog.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Return Dialog.Text & ": " & If(Field Is Nothing, "", CStr(Field.GetValue(Dialog)))
    End Function

    ''' <summary>
    ''' A step that fills fields given as "name=value" (a radio button takes True) and then clicks
    ''' the button whose caption is Button_Text.
    ''' </summary>
    Friend Function Press(ByVal Button_Text As String, ByVal ParamArray Fields() As String) As Action(Of Form)
        Return Sub(Dialog As Form)
                   For Each Field As String In Fields
                       Dim Name As String = Field.Substring(0, Field.IndexOf("="))
                       Dim Value As String = Field.Substring(Name.Length + 1)
                       Dim Target As Control = Dialog.Controls.Find(Name, True).Single
                       If TypeOf Target Is RadioButton Then
                           CType(Target, RadioButton).Checked = CBool(Value)
                       Else
                           Target.Text = Value
                       End If
                   Next
                   Dialog.Controls.OfType(Of Button).Single(Function(b) b.Text.Replace("&", "").StartsWith(Button_Text)).PerformClick()
               End Sub
    End Function

    Friend Function Last_Error() As String
        Return CStr(cMain.Error_Log(cMain.Error_Log.Count - 1))
    End Function

End Module
