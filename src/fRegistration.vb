''' <summary>
''' Registration options dialog. It is the activation options dialog with its own title, message and
''' option texts; Show_Form returns 0 for Cancel or the close box, 1 online, 2 e-mail, 3 manual.
''' </summary>
Public Class fRegistration
    Inherits fActivation_Options

    Private Sub fRegistration_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim MSG As String
        Me.Text = AppInfo.Title & " Registration (Reg# " & LicInfo(1).App_Registration & ")"

        MSG = ""
        MSG = MSG & "Register your application to receive your unique activation code." & vbNewLine
        MSG = MSG & "You have 3 options:"
        lblMesssage.Text = MSG

        'option 1
        opt1.Text = "Online Registration:"
        MSG = ""
        MSG = MSG & "Use this option to register on our website.  Your serial number and registration" & vbNewLine
        MSG = MSG & "number are sent with the request; an Internet connection is required."
        lbl_opt1.Text = MSG

        'option 2
        opt2.Text = "E-mail Registration:"
        MSG = ""
        MSG = MSG & "Use this option to send your registration information with your e-mail application." & vbNewLine
        MSG = MSG & "You will be required to enter your serial number, name, company, address" & vbNewLine
        MSG = MSG & "and e-mail address."
        lbl_opt2.Text = MSG

        'option 3
        opt3.Text = "Manual Registration:"
        MSG = ""
        MSG = MSG & "Use this option to save your registration information in a file that you can send" & vbNewLine
        MSG = MSG & "to " & AppInfo.E_Mail_Registration & ".  You will be required to enter the same" & vbNewLine
        MSG = MSG & "information as for e-mail registration."
        lbl_opt3.Text = MSG
    End Sub

End Class
