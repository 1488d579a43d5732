' Starts the AVL web service stand-in (see AvlService.vb and README.md).
' Usage: AvlWeb.exe data.xml [httpPort=8081] [udpPort=8001]
Module Program
    Sub Main(ByVal args() As String)
        Dim mHttpPort As Integer = If(args.Length > 1, CInt(args(1)), 8081)
        Dim mUdpPort As Integer = If(args.Length > 2, CInt(args(2)), 8001)
        Dim mService As New AvlService(args(0))
        mService.Start(mHttpPort, mUdpPort)
        Console.WriteLine("AVL web service stand-in at http://localhost:" & mHttpPort & "/avlweb/service1.asmx, UDP port " & mUdpPort)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
