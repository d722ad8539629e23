'A calling program's part: open the licence gate, then print what it returned.
Module Program
    <STAThread>
    Sub Main()
        Dim licensed = Wagter.LicenseGate.RunLic()
        Console.WriteLine("Licensed: " & licensed)
        Console.WriteLine("Expires: " & Wagter.LicenseGate.ExpDate)
    End Sub
End Module
