''' <summary>
''' Runs the licence dialog. On load it sets a machine report code, which is a stored value or, the
''' first time, a fresh fingerprint, and then checks the saved return code. Button1 saves and checks
''' a typed or pasted return code the same way. A return code has four dash groups; the first two
''' characters of each group must equal two characters rebuilt from the current fingerprint, and
''' groups one to three carry the expiry year, day and month after their fourth character. A valid,
''' unexpired code sets LicenseGate.IsLicensed and closes the form so RunLic can return, while the
''' other buttons move codes through the clipboard.
''' </summary>
Public Class frmWagter

    Private strReport As String
    Private strReturn As String

    Private Sub frmWagter_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Empty or missing settings get placeholder values and are saved at once, so DoThings
        ' always has a string to parse.
        If My.Settings.Bench = "" Or My.Settings.Bench Is Nothing Then
            My.Settings.Bench = "0000"
            My.Settings.Save()
        End If

        If My.Settings.WagterPass = "" Or My.Settings.WagterPass Is Nothing Then
            My.Settings.WagterPass = "000020-000018-000009-000000"
            My.Settings.Save()
        End If

        DoThings()

        ' The placeholder return code is cleared from view, so the box looks empty unless a real
        ' code was saved.
        If txtReturn.Text = "000020-000018-000009-000000" Then
            txtReturn.Text = ""
        End If

        Label1.Text = Environment.UserDomainName
    End Sub

    Function DoThings()
        ' Starts unlicensed; only a matching, unexpired code below sets the flag to true.
        LicenseGate.IsLicensed = False

        ' A fingerprint is taken only while the report is still the placeholder; after that the
        ' saved report is reused and saved back unchanged.
        If My.Settings.Bench = "0000" Then
            strReport = FingerPrint.Value()
        Else
            strReport = My.Settings.Bench
        End If

        txtReport.Text = strReport

        My.Settings.Bench = strReport
        My.Settings.Save()


        Try
            txtReturn.Text = My.Settings.WagterPass


            Dim s() As String
            Dim word, wordValue, keyEXP, keyDEL, keyFB, D1, D2, D3, D4, Key As String
            Dim validate As Boolean
            Dim Year, Day, Month As Integer
            ' Example: "120025-340915-560607-78" gives keyEXP "25", keyDEL "15", keyFB "07" and
            ' Key "12-34-56-78". The first three groups need at least five characters and the
            ' fourth at least two, otherwise an exception ends the check with the flag still
            ' false.
            s = txtReturn.Text.Split("-")
            keyEXP = s(0).Substring(4)
            keyDEL = s(1).Substring(4)
            keyFB = s(2).Substring(4)
            D1 = s(0).Substring(0, 2)
            D2 = s(1).Substring(0, 2)
            D3 = s(2).Substring(0, 2)
            D4 = s(3).Substring(0, 2)
            Key = D1 & "-" & D2 & "-" & D3 & "-" & D4
            ' "20" & "25" is converted implicitly to the Integer 2025.
            Year = "20" & keyEXP
            ' A leading zero in month or day is skipped by starting one character later, so "07"
            ' becomes 7 and "15" stays 15.
            If keyFB.Substring(0, 1) = "0" Then
                Month = s(2).Substring(5)
            Else
                Month = s(2).Substring(4)
            End If
            If keyDEL.Substring(0, 1) = "0" Then
                Day = s(1).Substring(5)
            Else
                Day = s(1).Substring(4)
            End If


            Dim expDate As String = Date.Now.Year
            Dim expMonth As String = Date.Now.Month
            Dim expDay As String = Date.Now.Day

            'Generate toDays Date
            Dim toDay As New DateTime(Date.Now.Year, Date.Now.Month, Date.Now.Day)


            'date of expiration
            Dim expDate2 As New DateTime(Year, Month, Day)

            ' The DateTime is stored in the shared String field through implicit conversion.
            LicenseGate.ExpDate = expDate2

            ' Compare is positive only when today is later than the expiry date, so a code still
            ' works on its expiry day.
            If DateTime.Compare(toDay, expDate2) > 0 Then
                MsgBox("This license has expired. Contact ZALMETIX for a renewal.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "ZALMETIX")
                LicenseGate.IsLicensed = False
                Exit Function
            End If


            'grab Fingerprint
            Dim FP As String = FingerPrint.Value()
            WordValue = ""


            'Generate new Key
            Dim Parts() As String
            Dim strArr1() As String = FP.Split("-")
            Dim strArr3() As String
            ' Every second character of each fingerprint segment is kept. validate starts False
            ' and is never reset between segments, so the parity carries over, and each segment's
            ' kept characters get two random numbers and a dash appended.
            For Each st In strArr1
                For Each ch As Char In st
                    If validate = True Then
                        word &= ch
                        validate = False
                    Else
                        validate = True
                    End If
                Next
                'insert random number at end
                Dim rnd1 = CInt(Math.Ceiling(Rnd() * 9)) + 1
                Dim rnd2 = CInt(Math.Ceiling(Rnd() * 9)) + 1
                word &= (rnd1) & (rnd2) & "-"
            Next


            Parts = word.Split("-")
            ' Every second dash-separated part is kept, continuing the same validate parity; the
            ' empty part after the trailing dash also takes a turn.
            For Each st In Parts
                If validate = True Then
                    wordValue &= st + "-"
                    validate = False
                Else
                    validate = True
                End If
            Next
            ' Drops the final dash; if no part was kept, Substring throws on the empty string and
            ' the check ends silently.
            wordValue = wordValue.Substring(0, wordValue.Length - 1)
            strArr3 = wordValue.Split("-")

            ' Only the first two characters of each of the first four kept parts count, so the
            ' random digits matter only when a part kept fewer than two fingerprint characters.
            Dim newKey As String = strArr3(0).Substring(0, 2) & "-"
            newKey &= strArr3(1).Substring(0, 2) & "-"
            newKey &= strArr3(2).Substring(0, 2) & "-"
            newKey &= strArr3(3).Substring(0, 2)

            If newKey = Key Then
                LicenseGate.IsLicensed = True

            End If


            ' When OpenMeUpBaby is true, a licensed form stays open instead of closing.
            If LicenseGate.IsLicensed = True Then
                If LicenseGate.OpenMeUpBaby = False Then
                    Me.Close()
                End If
            End If

        Catch ex As Exception

        End Try
        Return True

    End Function

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        ' Same reset as DoThings, so a failed attempt leaves the program unlicensed.
        LicenseGate.IsLicensed = False
        If txtReport.Text = "0000" Then
            My.Settings.WagterPass = 0
            My.Settings.Save()
        End If

        strReport = txtReport.Text

        'if user presses ok it saves the return key
        My.Settings.WagterPass = txtReturn.Text
        My.Settings.Save()
        'read the return code


        Try


            Dim s() As String
            Dim word, wordValue, keyEXP, keyDEL, keyFB, D1, D2, D3, D4, Key As String
            Dim validate As Boolean
            Dim Year, Day, Month As Integer
            ' Parses and checks exactly as DoThings does, with the same length needs on each
            ' group.
            s = txtReturn.Text.Split("-")
            keyEXP = s(0).Substring(4)
            keyDEL = s(1).Substring(4)
            keyFB = s(2).Substring(4)
            D1 = s(0).Substring(0, 2)
            D2 = s(1).Substring(0, 2)
            D3 = s(2).Substring(0, 2)
            D4 = s(3).Substring(0, 2)
            Key = D1 & "-" & D2 & "-" & D3 & "-" & D4
            Year = "20" & keyEXP
            If keyFB.Substring(0, 1) = "0" Then
                Month = s(2).Substring(5)
            Else
                Month = s(2).Substring(4)
            End If
            If keyDEL.Substring(0, 1) = "0" Then
                Day = s(1).Substring(5)
            Else
                Day = s(1).Substring(4)
            End If


            Dim expDate As String = Date.Now.Year
            Dim expMonth As String = Date.Now.Month
            Dim expDay As String = Date.Now.Day

            'Generate toDays Date
            Dim toDay As New DateTime(Date.Now.Year, Date.Now.Month, Date.Now.Day)


            'date of expiration
            Dim expDate2 As New DateTime(Year, Month, Day)

            LicenseGate.ExpDate = expDate2

            ' An expired code exits before the fingerprint comparison, leaving the flag false.
            If DateTime.Compare(toDay, expDate2) > 0 Then
                MsgBox("This license has expired. Contact ZALMETIX for a renewal.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "ZALMETIX")
                LicenseGate.IsLicensed = False
                Exit Sub
            End If


            'grab Fingerprint
            Dim FP As String = FingerPrint.Value()
            WordValue = ""


            'Generate new Key
            Dim Parts() As String
            Dim strArr1() As String = FP.Split("-")
            Dim strArr3() As String
            For Each st In strArr1
                For Each ch As Char In st
                    If validate = True Then
                        word &= ch
                        validate = False
                    Else
                        validate = True
                    End If
                Next
                'insert random number at end
                Dim rnd1 = CInt(Math.Ceiling(Rnd() * 9)) + 1
                Dim rnd2 = CInt(Math.Ceiling(Rnd() * 9)) + 1
                word &= (rnd1) & (rnd2) & "-"
            Next


            Parts = word.Split("-")
            For Each st In Parts
                If validate = True Then
                    wordValue &= st + "-"
                    validate = False
                Else
                    validate = True
                End If
            Next
            wordValue = wordValue.Substring(0, wordValue.Length - 1)
            strArr3 = wordValue.Split("-")

            Dim newKey As String = strArr3(0).Substring(0, 2) & "-"
            newKey &= strArr3(1).Substring(0, 2) & "-"
            newKey &= strArr3(2).Substring(0, 2) & "-"
            newKey &= strArr3(3).Substring(0, 2)

            If newKey = Key Then
                ' The shown date uses the raw digits as year/month/day and keeps any leading
                ' zeros.
                MsgBox("Accepted!" & Chr(13) & Chr(10) & "Expires: " & "20" & keyEXP & "/" & keyFB & "/" & keyDEL, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "ZALMETIX")
                LicenseGate.IsLicensed = True

            End If


            If LicenseGate.IsLicensed = True Then
                Me.Close()
            End If

        Catch ex As Exception
            ' A malformed code or failed conversion lands here; a well-formed code that simply
            ' does not match shows no message.
            MsgBox("Could not activate a license", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "ZALMETIX")
        End Try


    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        ' Puts the machine report code on the clipboard so it can be sent off for a return code.
        My.Computer.Clipboard.SetText(txtReport.Text)
        MsgBox("The Report code has been copied to the clipboard." & vbCrLf & "Email this code to activation@licensing.example to receive a Return code for activation", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "ZALMETIX")
    End Sub

    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        ' Replaces the return-code box with the clipboard text; Button1 must still be pressed to
        ' check it.
        txtReturn.Text = My.Computer.Clipboard.GetText
    End Sub
End Class
