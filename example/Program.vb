' An example host: it licenses itself through xLicensing4 as an application would.
' Usage: Example.exe <public folder> [activate|register|users|reset|log|version]
Module Program

    Function Main(ByVal args() As String) As Integer
        ' Slot 0 stays empty; slots 1 to 11 carry the host's details in the order the trailing
        ' comments name, the same layout the test host passes to Initialize.
        Dim Info(11) As Object
        Info(1) = "Example Host"                                ' title
        Info(2) = "ExampleHost"                                 ' name
        Info(3) = "1.0"                                         ' version
        Info(4) = "support@example.invalid"                     ' support e-mail
        Info(5) = "registration@example.invalid"                ' registration e-mail
        Info(6) = "42"                                          ' application code
        ' With no arguments, args(0) throws IndexOutOfRangeException here, before any licensing
        ' call is made.
        Info(7) = args(0)                                       ' public folder
        ' CLng turns the Double that ToOADate returns into a whole day count.
        Info(8) = CLng(New Date(2026, 1, 1).ToOADate)           ' executable date (whole days)
        Info(9) = 314159                                        ' password
        Info(10) = "http://127.0.0.1/register.html"             ' online registration URL
        Info(11) = IO.Path.Combine(args(0), "Manual_Activation.pdf")   ' activation procedure

        If Not xLicensing4.cMain.Initialize(Info) Then
            Console.WriteLine("Unable to initialize the licence.")
            Return 1
        End If
        ' Machine_Activation runs before the activation message and the logon, which then read the
        ' licence it leaves; the manual activation dialogs open only when Show_Activation_Message
        ' returns True.
        xLicensing4.cMain.Machine_Activation()
        If xLicensing4.cMain.Show_Activation_Message(False) Then xLicensing4.cMain.Manual_Activation()
        If Not xLicensing4.cMain.Logon_User(0) Then Return 1

        For Each Kind As String In {"MODE", "EXPIRATION", "SERIAL", "REGISTRATION", "VISITOR"}
            Console.WriteLine(Kind & ": " & xLicensing4.cMain.Get_Licence_Info(Kind))
        Next

        ' The action is optional; a missing or unknown second argument matches no case and goes
        ' straight to Logoff_User.
        Select Case If(args.Length > 1, args(1), "")
            Case "activate" : Console.WriteLine("Mode: " & xLicensing4.cMain.Manual_Activation())
            Case "register" : xLicensing4.cMain.Main_Registration()
            Case "users" : xLicensing4.cMain.Manage_Users()
            Case "reset" : xLicensing4.cMain.User_Reset_Licence()
            Case "log" : xLicensing4.cMain.View_Activation_Log()
            Case "version" : Console.WriteLine(xLicensing4.cMain.Get_DLL_Version())
        End Select

        xLicensing4.cMain.Logoff_User()
        Return 0
    End Function

End Module
