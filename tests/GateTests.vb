'Each test opens the gate as a calling program does. No return code here can match a report code:
'their pairs are "ZZ", and a report code holds hex digits only.
Public Class GateTests

    ''' <summary>
    ''' Collects the text of every message box the timer closes during one Gate call; Gate clears it
    ''' first, so tests compare it against only that opening's boxes, in the order they were raised.
    ''' </summary>
    Private ReadOnly Boxes As New List(Of String)
    Private ReadOnly Expired As String = "This license has expired. Contact ZALMETIX for a renewal."
    Private ReadOnly Failed As String = "Could not activate a license"

    'A return code of that layout expiring on the given date.
    Private Shared Function Code(d As Date) As String
        ' Puts the two-digit year, day and month of d into the first three groups, in that order;
        ' for example, 3 April 2021 gives "ZZ0021-ZZ0003-ZZ0004-ZZ00".
        Return String.Format("ZZ00{0:yy}-ZZ00{0:dd}-ZZ00{0:MM}-ZZ00", d)
    End Function

    'Opens the gate with the given stored report code (none: "0000") and return code. A timer closes each box
    'the dialog raises (its text goes to Boxes); once the dialog is open with no box, it runs act on it
    'and closes it, from the dialog's own loop so that the boxes act raises are closed too.
    Private Function Gate(pass As String, act As Action(Of frmWagter), Optional bench As String = "0000") As Boolean
        ' Both settings are written before RunLic runs, so the gate reads them as its stored
        ' report code and stored return code.
        Wagter.My.Settings.Bench = bench
        Wagter.My.Settings.WagterPass = pass
        ' Reset so that each test's ExpDate assertion sees only the value set by this opening, not
        ' one left by an earlier test.
        LicenseGate.ExpDate = Nothing
        Boxes.Clear()
        ' The failure variable carries an exception out of the dialog's loop so Gate can rethrow
        ' it after RunLic returns.
        Dim acted As Boolean, failure As Exception = Nothing
        ' A Tick-based timer runs on the UI thread's message loop, which the modal dialog keeps
        ' pumping while RunLic blocks.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                ' A box is found by its type name, and its text is read from a non-public field by
                ' reflection.
                Dim box = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
                If box IsNot Nothing Then
                    Boxes.Add(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
                    box.Close()
                    ' One box is closed per tick; the dialog is only handled on a tick that finds
                    ' no box, so boxes raised while the dialog opens are cleared first.
                    Return
                End If
                Dim frm = Application.OpenForms.OfType(Of frmWagter).FirstOrDefault()
                If frm IsNot Nothing AndAlso frm.Visible AndAlso Not acted Then
                    ' Set before queueing, so later ticks that fire while act runs cannot queue it
                    ' a second time.
                    acted = True
                    frm.BeginInvoke(Sub()
                                        Try
                                            act(frm)
                                        Catch ex As Exception
                                            failure = ex
                                        End Try
                                        ' Runs even when act failed; closing the dialog ends the
                                        ' modal loop and lets RunLic return.
                                        frm.Close()
                                    End Sub)
                End If
            End Sub
        timer.Start()
        Try
            Return LicenseGate.RunLic()
        Finally
            timer.Dispose()
            ' Fails the test when no visible dialog was ever found before RunLic returned.
            Assert.True(acted, "the dialog did not open")
            If failure IsNot Nothing Then Throw failure
        End Try
    End Function

    'Clicks OK with the given return code; the dialog must stay open.
    Private Sub Activate(frm As frmWagter, pass As String)
        frm.txtReturn.Text = pass
        frm.Button1.PerformClick()
        ' The typed code must be stored even though it is rejected.
        Assert.Equal(pass, Wagter.My.Settings.WagterPass)
        Assert.True(frm.Visible)
        ' No return code here can match a report code, so every activation must leave the gate
        ' unlicensed.
        Assert.False(LicenseGate.IsLicensed)
    End Sub

    <Fact>
    Public Sub RunLicShowsTheDialogModallyAndReturnsNotLicensed()
        'the stored code expires in the future but is another machine's: the dialog stays open, showing it
        Dim pass = Code(Date.Today.AddYears(2))
        ' These values are read inside act because the dialog is closed once act returns.
        Dim modal As Boolean, title As String = "", shown As String = ""
        Dim licensed = Gate(pass, Sub(frm)
                                      modal = frm.Modal
                                      title = frm.Text
                                      shown = frm.txtReturn.Text
                                  End Sub)
        Assert.True(modal)
        Assert.Equal("License", title)
        Assert.Equal(pass, shown)
        Assert.Empty(Boxes)
        Assert.False(licensed)
    End Sub

    <Fact>
    Public Sub ReportCodeIsThisMachinesAndIsSavedAndShownAgain()
        Dim first As String = "", label As String = ""
        Gate(Code(Date.Today.AddYears(2)), Sub(frm)
                                               first = frm.txtReport.Text
                                               label = frm.Label1.Text
                                           End Sub)
        ' Eight groups of four uppercase hex digits, the layout FingerPrint.Value builds from a
        ' 32-character MD5 string cut at offsets 0, 4 and so on up to 28.
        Assert.Matches("^[0-9A-F]{4}(-[0-9A-F]{4}){7}$", first)
        Assert.Equal(first, FingerPrint.Value())
        Assert.Equal(first, Wagter.My.Settings.Bench)
        Assert.Equal(Environment.UserDomainName, label)

        'a later opening shows the saved code, not a new one
        Dim saved = "1111-2222-3333-4444-5555-6666-7777-8888", shown As String = ""
        ' The last argument is passed as the stored report code; "0000" stands for none.
        Gate(Code(Date.Today.AddYears(2)), Sub(frm) shown = frm.txtReport.Text, saved)
        Assert.Equal(saved, shown)
        Assert.Equal(saved, Wagter.My.Settings.Bench)
    End Sub

    <Fact>
    Public Sub DefaultReturnCodeHasExpiredAndIsNotShown()
        Dim shown As String = Nothing
        ' The tests read this code as year 20, day 18 and month 9, which is why ExpDate becomes 18
        ' September 2020.
        Dim licensed = Gate("000020-000018-000009-000000", Sub(frm) shown = frm.txtReturn.Text)
        Assert.Equal({Expired}, Boxes)
        Assert.False(licensed)
        Assert.Equal(CStr(New Date(2020, 9, 18)), LicenseGate.ExpDate)
        ' An expired stored code is not put into the return-code box.
        Assert.Equal("", shown)
    End Sub

    <Fact>
    Public Sub ActivatingAPastCodeSaysExpired()
        Dim pass = Code(New Date(2021, 4, 3))
        Dim licensed = Gate(Code(Date.Today.AddYears(2)), Sub(frm) Activate(frm, pass))
        Assert.Equal({Expired}, Boxes)
        Assert.False(licensed)
        Assert.Equal(CStr(New Date(2021, 4, 3)), LicenseGate.ExpDate)
    End Sub

    <Fact>
    Public Sub ActivatingAnEmptyOrMalformedCodeFails()
        Gate(Code(Date.Today.AddYears(2)), Sub(frm)
                                               Activate(frm, "")
                                               ' Has two groups instead of four; each failed
                                               ' activation adds one Failed box.
                                               Activate(frm, "ZZ0030-ZZ00")
                                           End Sub)
        Assert.Equal({Failed, Failed}, Boxes)
    End Sub

    <Fact>
    Public Sub ActivatingAFutureCodeOfAnotherMachineLeavesTheDialogOpen()
        ' The Expired box comes from the stored code; the later activation adds none.
        Dim licensed = Gate("000020-000018-000009-000000", Sub(frm) Activate(frm, Code(Date.Today.AddYears(3))))
        Assert.Equal({Expired}, Boxes)
        Assert.False(licensed)
    End Sub

    <Fact>
    Public Sub CopyPutsTheReportCodeOnTheClipboard()
        Dim report As String = "", copied As String = ""
        Gate(Code(Date.Today.AddYears(2)), Sub(frm)
                                               report = frm.txtReport.Text
                                               frm.Button2.PerformClick()
                                               copied = Clipboard.GetText()
                                           End Sub)
        Assert.Equal(report, copied)
        ' Single also checks that copying raised exactly one box.
        Assert.Contains("Email this code to activation@licensing.example", Boxes.Single())
    End Sub

    <Fact>
    Public Sub PastePutsTheClipboardIntoReturnCode()
        Dim pasted As String = ""
        Gate(Code(Date.Today.AddYears(2)), Sub(frm)
                                               Clipboard.SetText("ZZ0031-ZZ0001-ZZ0002-ZZ00")
                                               frm.Button3.PerformClick()
                                               pasted = frm.txtReturn.Text
                                           End Sub)
        Assert.Equal("ZZ0031-ZZ0001-ZZ0002-ZZ00", pasted)
    End Sub

    <Fact>
    Public Sub ExpiryDayAndMonthAreReadWithAndWithoutLeadingZero()
        ' Day 05 and month 12 give 5 December 2030; the next code gives 25 July 2030.
        Gate("ZZ0030-ZZ0005-ZZ0012-ZZ00", Sub(frm) Return)
        Assert.Equal(CStr(New Date(2030, 12, 5)), LicenseGate.ExpDate)
        Gate("ZZ0030-ZZ0025-ZZ0007-ZZ00", Sub(frm) Return)
        Assert.Equal(CStr(New Date(2030, 7, 25)), LicenseGate.ExpDate)
    End Sub

    <Fact>
    Public Sub ACodeExpiresAfterItsDayNotOnIt()
        ' A code expiring today raises no box, but one that expired yesterday does.
        Gate(Code(Date.Today), Sub(frm) Return)
        Assert.Empty(Boxes)
        Gate(Code(Date.Today.AddDays(-1)), Sub(frm) Return)
        Assert.Equal({Expired}, Boxes)
    End Sub

End Class
