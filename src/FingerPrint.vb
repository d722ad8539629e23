Public Class FingerPrint

    'this machine's report code: an MD5 hash of its name, processor count and network adapters' MAC addresses
    Public Shared Function Value() As String
        Dim macs As New List(Of String)
        For Each nic In Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()
            macs.Add(nic.GetPhysicalAddress().ToString())
        Next
        macs.Sort()

        Dim facts As String = Environment.MachineName & "|" & Environment.ProcessorCount & "|" & String.Join(",", macs)
        Dim hash As String = BitConverter.ToString(Security.Cryptography.MD5.Create().ComputeHash(Text.Encoding.UTF8.GetBytes(facts))).Replace("-", "")

        Dim groups As New List(Of String)
        For i = 0 To 28 Step 4
            groups.Add(hash.Substring(i, 4))
        Next
        Return String.Join("-", groups)
    End Function

End Class
