''' <summary>
''' Runs a modal dialog where the user picks one of three licence activation routes, and hands the
''' choice back as a number. Show_Form blocks on ShowDialog, and the Proceed and Cancel handlers set
''' Selected_Option before closing. Show_Form then returns 1, 2 or 3 for the checked option, or 0
''' for Cancel or any other way of closing. The load handler puts the registration number in the
''' title, fills in the option captions and checks the first option.
''' </summary>
Public Class fActivation_Options

    ''' <summary>
    ''' 0 means no route was chosen, and it stays 0 unless Proceed sets it.
    ''' </summary>
    Private Selected_Option As Integer = 0

    Friend Function Show_Form() As Integer
        Me.ShowDialog()
        ' The integer field can still be read here even though the form was disposed on closing.
        Return Selected_Option
    End Function

    Private Sub fActivation_Options_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Disposing on close means this instance cannot be shown a second time, so each prompt
        ' needs a new form.
        Me.Dispose()
    End Sub


    Private Sub fActivation_Options_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim MSG As String
        Me.Text = AppInfo.Title & " Activation (Reg# " & LicInfo(1).App_Registration & ")"
        Dim tooltip As New ToolTip()
        tooltip.SetToolTip(btnHelp, "Help on activating your licence on a stand-alone computer or a network")

        lblImportant.Text = "Important:"
        MSG = ""
        MSG = MSG & "You must activate your license to use this product beyond the demo version." & vbNewLine
        MSG = MSG & "Your have 3 options:"
        lblMesssage.Text = MSG


        'option 1
        opt1.Text = "Single Stand-Alone Activation:"
        MSG = ""
        MSG = MSG & "Use this option to activate a single license on a stand-alone computer or laptop." & vbNewLine
        MSG = MSG & "You will be required to enter your unique serial number and an activation code."
        lbl_opt1.Text = MSG

        'option 2
        opt2.Text = "Network Activation:"
        MSG = ""
        MSG = MSG & "Use this option to activate the software for network use (LAN or WAN).  You will" & vbNewLine
        MSG = MSG & "be required to enter your unique serial number, an activation code, and browse" & vbNewLine
        MSG = MSG & "to a public folder where the license files will be saved."
        lbl_opt2.Text = MSG


        'option 3
        opt3.Text = "Connect to an existing network license:"
        MSG = ""
        MSG = MSG & "Use this option to connect this instance to an existing network license.  You" & vbNewLine
        MSG = MSG & "will be required to browse and select the public folder where the existing" & vbNewLine
        MSG = MSG & "license files were previously created."
        lbl_opt3.Text = MSG

        ' With the first option checked from the start, Proceed returns 1 unless the user picks
        ' another option.
        opt1.Checked = True

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Selected_Option = 0
        Me.Close()
    End Sub

    Private Sub btnProceed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProceed.Click
        ' Each check below can overwrite the one before it, so if several options were checked the
        ' highest number wins.
        Selected_Option = 0
        If opt1.Checked = True Then Selected_Option = 1
        If opt2.Checked = True Then Selected_Option = 2
        If opt3.Checked = True Then Selected_Option = 3
        Me.Close()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Dim HelpFile As String
        HelpFile = AppInfo.Activation_Procedure_Path
        Try
            ' Process.Start opens the path with its associated program, and any failure goes to
            ' the message box below.
            System.Diagnostics.Process.Start(HelpFile)
        Catch ex As Exception
            Dim MSG As String = ""
            MSG = MSG & "Sorry.  Can't access " & HelpFile & ". "
            MSG = MSG & "Please consult your system administrator for details."
            MsgBox(MSG, MsgBoxStyle.Information, "Help")
        End Try
    End Sub


End Class
