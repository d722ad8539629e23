''' <summary>
''' Shows the licence dialog modally and reports the shared licensed flag it leaves behind.
''' </summary>
Public Class LicenseGate
    Public Shared IsLicensed As Boolean
    Public Shared OpenMeUpBaby As Boolean
    Public Shared ExpDate As String
    Public Shared Function RunLic()
        Dim frm As New frmWagter
        frm.ShowDialog()

        Return IsLicensed
    End Function

End Class
