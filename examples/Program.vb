' Sends one position through msavl (IVL into a mobile database file, AVL to the dispatch side of the
' web service stand-in), then prints what the web service reports through Service1.
' Usage: Example.exe mobile.xml "#V12|d|ACTIVE|-80.1|25.7|d|30|NNE1"
Imports GPSLite

Module Program
    Sub Main(ByVal args() As String)
        ' An interval of -1 lets the first position out at once, even within msavl's first millisecond.
        Dim mAVL As New msavl With {.UseIVL = True, .MobileDB = args(0), .UseAVL = True, .RemoteIP = "127.0.0.1", .SendAVLInterval = -1}
        Console.WriteLine("SetMapSyncData: " & mAVL.SetMapSyncData(args(1)))

        Dim mService As New MelnoVex.Service1()
        Console.WriteLine("CheckConnection(" & Environment.MachineName & "): " & mService.CheckConnection(Environment.MachineName))
        Console.WriteLine("GetVehicleStatus:")
        For Each mRow As DataRow In mService.GetVehicleStatus().Tables(0).Rows
            Console.WriteLine("  " & String.Join(" | ", mRow.ItemArray))
        Next
    End Sub
End Module
