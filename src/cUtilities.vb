' Launches external programs for the user: a mail request for registration, and Notepad for
' viewing a file. Both functions start a process and return True if it launched. On any exception
' they show a message box, write the same text to cMain.Error_Log, and return False.
Imports System.IO
Imports System.XML
Imports System.Text.Encoding

Public Class cUtilities

    '-----------------------------------------------------------------------------------------------
    'Open New E-mail with App, Version and OS entered  
    Friend Shared Function Open_Email_Client(ByVal Mail_Header As String) As Boolean
        Dim Process_Start As Boolean = True
        Try
            ' The whole Mail_Header string goes to Process.Start, so it must be something the
            ' system can open, such as a mailto link carrying the prefilled message.
            System.Diagnostics.Process.Start(Mail_Header)
        Catch ex As Exception
            Dim Error_Message As String
            Error_Message = ""
            Error_Message &= "Sorry.  Can't open E-mail application to display registration information.  "
            Error_Message &= "Please consult your system administrator or try manual registration."
            Error_Message &= vbLf & vbLf & ex.Message
            ' The message box blocks until dismissed, so the log entry is written only after the
            ' user responds.
            MsgBox(Error_Message, MsgBoxStyle.Information, "E-mail Error")
            cMain.Error_Log.Add("cUtilities.Open_Email_Client(): " & Error_Message)
            Process_Start = False
        End Try
        Return Process_Start
    End Function

    '-----------------------------------------------------------------------------------------------
    'This function displays the Activation.xml and Licence.xml file in Windows Notepad
    Friend Shared Function View_In_Notepad(ByVal Filepath As String) As Boolean
        Dim Process_Start As Boolean = True
        Try
            ' True only means Notepad started; whether Filepath exists is not checked here.
            System.Diagnostics.Process.Start("notepad.exe", Filepath)
        Catch ex As Exception
            Dim Error_Message As String
            Error_Message = ""
            Error_Message &= "Sorry.  Can't open " & Filepath & " in Windows Notepad.  "
            Error_Message &= "Please consult your system administrator for more information."
            Error_Message &= vbLf & vbLf & ex.Message
            MsgBox(Error_Message, MsgBoxStyle.Information, "Notepad Error")
            cMain.Error_Log.Add("cUtilities.View_In_Notepad(): " & Error_Message)
            Process_Start = False
        End Try
        Return Process_Start
    End Function


End Class
