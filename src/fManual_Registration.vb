''' <summary>
''' A modal dialog that collects registration details and, depending on the method number the caller
''' passes, either opens the mail client with a prefilled message or writes a registration file and
''' opens it in Notepad. Show_Form stores the method, shows the dialog and then returns Accepted. On
''' load the text boxes are filled from cMain.PreFill, with serial and company first taken from
''' LicInfo(1). Validate_Entries and the closing handler copy the typed values back into PreFill so
''' they reappear next time. Accepted turns True only when validation passes, the external step
''' reports success, and the user presses OK.
''' </summary>
Public Class fManual_Registration
    ''' <summary>
    ''' Stays False unless a registration path ends with the user pressing OK, so closing or
    ''' cancelling reports failure to the caller.
    ''' </summary>
    Private Accepted As Boolean = False
    ''' <summary>
    ''' Any value other than 2 or 3 leaves the Proceed button with no effect.
    ''' </summary>
    Private Registration_Method As Integer = 0 '2=email, 3=file

    ''' <summary>
    ''' ShowDialog is modal, so Accepted is read only after the form has closed.
    ''' </summary>
    Friend Function Show_Form(ByVal Method As Integer) As Boolean
        Registration_Method = Method
        Me.ShowDialog()
        Return Accepted
    End Function

#Region " Local - Form Events "

    Private Sub fManual_Registration_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Me.Text = cMain.AppInfo.Title & " Registration (Reg# " & cMain.LicInfo(1).App_Registration & ")"
        lblImportant.Text = "Important:"
        Dim sTemp As String = ""
        sTemp &= "Use this form to register your application and receive your unique activation code.  "
        sTemp &= "If multiple licences were purchased and installed on different computers, repeat this process for each installation."
        lblMesssage.Text = sTemp

        ' Serial and company are reloaded from licence data on every load, overwriting earlier
        ' typing, while the other fields keep whatever PreFill last held.
        cMain.PreFill.Serial = cMain.LicInfo(1).App_Serial
        cMain.PreFill.Company = cMain.LicInfo(1).App_Company

        txtUser_Serial.Text = cMain.PreFill.Serial
        txtUsername.Text = cMain.PreFill.Username
        txtCompany.Text = cMain.PreFill.Company
        txtAddress.Text = cMain.PreFill.Address
        txtCity.Text = cMain.PreFill.City
        txtEmail.Text = cMain.PreFill.Email

        Dim toolTip1 As New ToolTip()

        ' Set up the ToolTip text for the labels and textboxes
        toolTip1.SetToolTip(Me.lblUser_Serial, "Enter unique serial number (#####-#####)")
        toolTip1.SetToolTip(Me.txtUser_Serial, "Enter unique serial number (#####-#####)")
        toolTip1.SetToolTip(Me.lblUsername, "Enter a user name (50 char max.)")
        toolTip1.SetToolTip(Me.txtUsername, "Enter a user name (50 char max.)")
        toolTip1.SetToolTip(Me.lblCompany, "Enter your company name (75 char max.)")
        toolTip1.SetToolTip(Me.txtCompany, "Enter your company name (75 char max.)")
        toolTip1.SetToolTip(Me.lblAddress, "Enter your company street address")
        toolTip1.SetToolTip(Me.txtAddress, "Enter your company street address")
        toolTip1.SetToolTip(Me.lblCity, "Enter your company city, state, country")
        toolTip1.SetToolTip(Me.txtCity, "Enter your company city, state, country")
        toolTip1.SetToolTip(Me.lblEmail, "Enter valid e-mail address.")
        toolTip1.SetToolTip(Me.txtEmail, "Enter valid e-mail address.")
        toolTip1.SetToolTip(Me.btnProceed, "Click here to complete registration")
        toolTip1.SetToolTip(Me.btnCancel, "Click here to cancel registration")

    End Sub

    ''' <summary>
    ''' Runs on every close path, Cancel included, so typed values are kept even when nothing was
    ''' sent.
    ''' </summary>
    Private Sub fManual_Registration_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        'Save User entered data for next registration....
        cMain.PreFill.Serial = txtUser_Serial.Text
        cMain.PreFill.Username = txtUsername.Text
        cMain.PreFill.Company = txtCompany.Text
        cMain.PreFill.Address = txtAddress.Text
        cMain.PreFill.City = txtCity.Text
        cMain.PreFill.Email = txtEmail.Text

        Me.Dispose()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

#End Region

#Region " Local - Registration Processes "

    Private Sub EMail_Registration()
        Dim intPressed As MsgBoxResult
        Dim bolValid As Boolean
        Dim bolSent As Boolean
        Dim sBody As String
        Dim sEmail As String

        bolValid = Validate_Entries()
        If bolValid = False Then Exit Sub

        Me.Cursor = Cursors.WaitCursor

        ' The mailto URI is the registration address followed by Subject and Body query parts, the
        ' body being the string from cBuild.
        sBody = cBuild.Registration_String()
        sEmail = ""
        sEmail &= "mailto:" & cMain.AppInfo.E_Mail_Registration
        sEmail &= "?Subject=" & cMain.AppInfo.Title & " Registration"
        sEmail &= "&Body=" & sBody

        bolSent = cUtilities.Open_Email_Client(sEmail)
        ' If the mail client cannot be opened, the dialog stays open and Accepted remains False.
        If bolSent = False Then Exit Sub

        ' The prompt only gives the mail program time to appear; OK accepts and closes, while
        ' Cancel leaves the form open for another attempt.
        intPressed = MsgBox("Please wait for your E-mail application to begin.  This could take a few seconds.  Then press OK to complete process.", MsgBoxStyle.OkCancel, "Processing Registration")
        Me.Cursor = Cursors.Default

        If intPressed = MsgBoxResult.Ok Then
            Accepted = True
            Me.Close()
        End If

    End Sub

    Private Sub Manual_Registration()
        Dim intPressed As MsgBoxResult
        Dim bolValid As Boolean
        Dim bolRegInfo As Boolean
        Dim bolOpen As Boolean

        bolValid = Validate_Entries()
        If bolValid = False Then Exit Sub

        Me.Cursor = Cursors.WaitCursor

        ' The file is written at the configured path and that same path is then opened in Notepad,
        ' so both calls must agree on it.
        bolRegInfo = cBuild.Registration_File(cMain.FileInfo.Registration_Filepath)
        If bolRegInfo = False Then Exit Sub

        bolOpen = cUtilities.View_In_Notepad(cMain.FileInfo.Registration_Filepath)
        If bolOpen = False Then Exit Sub

        intPressed = MsgBox("Please wait for your Notepad application to begin. This could take a few seconds.  Then press OK to complete process.", MsgBoxStyle.OkCancel, "Processing Registration")
        Me.Cursor = Cursors.Default

        If intPressed = MsgBoxResult.Ok Then
            Accepted = True
            Me.Close()
        End If

    End Sub

    Private Function Validate_Entries() As Boolean
        Dim Serial As String = Trim(txtUser_Serial.Text)
        Dim Username As String = Trim(txtUsername.Text)
        Dim Company As String = Trim(txtCompany.Text)
        Dim Address As String = Trim(txtAddress.Text)
        Dim City As String = Trim(txtCity.Text)
        Dim Email As String = Trim(txtEmail.Text)
        Dim Passed As Boolean

        Passed = False
        Try
            Dim sSerial As String

            ' Dashes are stripped and the first ten characters are regrouped as five, dash, five;
            ' for example "1234567890" and "12345-67890" both become "12345-67890", and fewer than
            ' ten digits is rejected.
            sSerial = Replace(Serial, "-", "")
            If Len(sSerial) < 10 Then Throw New Exception("Invalid serial number format.  Try again.")
            Serial = sSerial.Substring(0, 5) & "-" & sSerial.Substring(5, 5)
            If Len(Serial) <> 11 Then Throw New Exception("Invalid serial number format.  Try again.")
            ' Each check throws with its own message, so only the first failing field is reported
            ' and later fields are not examined.
            If Len(Username) < 2 Then Throw New Exception("Please specify a valid user name.")
            If Len(Company) < 2 Then Throw New Exception("Please specify a valid company name.")
            If Len(Address) < 2 Then Throw New Exception("Please specify a street address.")
            If Len(City) < 2 Then Throw New Exception("Please specify a valid city, state, and country.")
            If Len(Email) < 6 Then Throw New Exception("Please specify a valid e-mail address.")
            If Email.Contains("@") = False Then Throw New Exception("Invalid e-mail address format. Try again.")
            If Email.Contains(".") = False Then Throw New Exception("Invalid e-mail address format. Try again.")

            Passed = True

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Invalid Information")
            Passed = False
        End Try

        'Save User entered data for next registration....
        cMain.PreFill.Serial = txtUser_Serial.Text
        cMain.PreFill.Username = txtUsername.Text
        cMain.PreFill.Company = txtCompany.Text
        cMain.PreFill.Address = txtAddress.Text
        cMain.PreFill.City = txtCity.Text
        cMain.PreFill.Email = txtEmail.Text

        ' The PreFill save above runs whether or not validation passed and stores the untrimmed
        ' box text, not the regrouped serial.
        Return Passed

    End Function

#End Region

    Private Sub btnProceed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProceed.Click
        ' The method number comes from the caller through Show_Form: 2 selects e-mail, 3 selects
        ' the registration file.
        Select Case Registration_Method
            Case 2 : EMail_Registration()
            Case 3 : Manual_Registration()
        End Select
    End Sub

End Class
