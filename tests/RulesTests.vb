''' <summary>
''' Tests the licence rule helpers: the five-digit key code, the digit-shift encryption of
''' activation codes, the registration number, the serial number format and the rejection reasons of
''' Activation_Code. Each theory case encrypts a plain code built from a head, two absolute day
''' numbers and the key code 00000. It then checks the exact message, and checks that App_Mode stays
''' "1" after every rejection.
''' </summary>
Public Class RulesTests

    <Fact>
    Public Sub cBuild_key_codes_digit_shift_and_registration_number()
        ' Key codes come back as five zero-padded digits for both the short padded input and the
        ' long one.
        Assert.Equal("00009", cBuild.String_KeyCode(" 1-2 "))
        Assert.Equal("14996", cBuild.String_KeyCode("zzzzzz"))

        ' "on" works like "ON", so the switch ignores case; the hyphen is dropped, giving ten
        ' digits from eleven characters, and "OFF" restores the original digits.
        Assert.Equal("0224466880", cBuild.Encryption("on", "01234-56789"))
        Assert.Equal("0123456789", cBuild.Encryption("OFF", "0224466880"))
        ' The host is running from here on, so the error text of the next failed call can be read
        ' back through Last_Error.
        Host.Start()
        ' An unknown switch value returns the digits unchanged, still without the hyphen, and
        ' records an error naming that value.
        Assert.Equal("0123456789", cBuild.Encryption("MAYBE", "01234-56789"))
        Assert.Equal("cBuild.Encryption(): ON_OFF=MAYBE. Activation code not encrypted.", Last_Error())
        ' A letter among the digits makes Encryption return the empty string.
        Assert.Equal("", cBuild.Encryption("ON", "12A45"))

        cMain.LicInfo(1).Version = "4.0"
        ' The number joins the head 40242, the system date and a key code taken over the head, the
        ' fixed digits and the OS serial.
        Assert.Equal("40242-" & cMain.SysInfo.SysDate & "-" & cBuild.String_KeyCode("40242" & "0123456789" & cMain.SysInfo.OS_Serial),
                     cBuild.Registration_Number(1))
        ' Registration_Number writes the version back, so "4.0" reads "4.02" afterwards.
        Assert.Equal("4.02", cMain.LicInfo(1).Version)
    End Sub

    <Fact>
    Public Sub cValidate_Serial_Number_wants_ten_characters_besides_hyphens()
        Dim Message As String = ""
        ' Hyphens are not counted: ten digits pass, nine fail with the format message, and Nothing
        ' is rejected rather than raising.
        Assert.True(cValidate.Serial_Number("12345-67890", Message))
        Assert.False(cValidate.Serial_Number("12345-6789", Message))
        Assert.Equal("Serial number has an invalid format.", Message)
        Assert.False(cValidate.Serial_Number(Nothing, Message))
    End Sub

    ' Head: code version, application code, licence type, Reg_Check and seats; the expiry dates
    ' are days from today, and the key code is 00000.
    <Theory>
    <InlineData("4424400", 10, 10, 0, "", "Activation code format invalid.")>
    <InlineData("54244001", 10, 10, 0, "", "Activation code has invalid code version.")>
    <InlineData("44344001", 10, 10, 0, "", "Activation code has invalid application code.")>
    <InlineData("44244001", -1, 10, 0, "", "Application code expired.")>
    <InlineData("44244001", 3, 10, 5, "", "Application code expired.")>
    <InlineData("44244001", 10, -1, 0, "", "Activation code expired.")>
    <InlineData("44244001", 10, 3, 5, "", "Activation code expired.")>
    <InlineData("44241001", 10, 10, 0, "99999-99999-99999", "Activation code does not match the reported registration number created at setup.")>
    <InlineData("44243001", 10, 10, 0, "99999-99999-99999", "Activation code does not match the reported registration number created at setup.")>
    <InlineData("44247001", 10, 10, 0, "99999-99999-99999", "Activation code does not match the reported registration number created at setup.")>
    <InlineData("44242001", 10, 10, 0, "99999-99999-99999", "Invalid key code in activation code.")>
    Public Sub cValidate_Activation_Code_rejects_with_the_reason(ByVal Head As String, ByVal App_Expiry As Integer, ByVal Code_Expiry As Integer,
                                                                 ByVal Last_Use As Integer, ByVal Registration As String, ByVal Expected As String)
        Host.Start()
        Dim Today As Long = cMain.SysInfo.SysDate
        ' Last_Use sits days from today, and a case with expiry 3 and last use 5 is still
        ' rejected, because the last use lies past that date.
        cMain.LicInfo(1).Last_Use = CStr(Today + Last_Use)
        Dim Code As String = cBuild.Encryption("ON", Head & (Today + App_Expiry) & (Today + Code_Expiry) & "00000")
        Dim Message As String = ""
        ' An empty Registration column means the host's own registration is used. The foreign one
        ' fails the match check for heads whose fourth digit is 1, 3 or 7, but with 2 it reaches
        ' the key code check.
        Assert.False(cValidate.Activation_Code("12345-67890", Code, If(Registration = "", cMain.LicInfo(1).App_Registration, Registration), Message))
        Assert.Equal(Expected, Message)
        Assert.Equal("1", cMain.LicInfo(1).App_Mode)
    End Sub

End Class
