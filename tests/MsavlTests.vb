Imports System.Data
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

''' <summary>
''' Drives msavl's two outputs with one position string: the UDP datagram to the dispatch side (AVL)
''' and the GPS row in the mobile database (IVL).
''' </summary>
Public Class MsavlTests
    Private Const C_POSITION As String = "#V12|d|ACTIVE|-80.1|25.7|d|30|NNE1"

    <Fact>
    Public Sub AVLSendsOncePerInterval()
        Using mListener As New UdpClient(New IPEndPoint(IPAddress.Loopback, 0))
            Dim mAVL As New msavl With {.UseAVL = True, .RemoteIP = "127.0.0.1",
                .RemotePort = CType(mListener.Client.LocalEndPoint, IPEndPoint).Port, .SendAVLInterval = 300}
            Dim mSent As String = Nothing
            AddHandler mAVL.AVLSent, Sub(s) mSent = CStr(s)
            ' Waiting longer than the 300 ms interval lets the first position out. The second call
            ' at 468 comes sooner and must send nothing.
            Threading.Thread.Sleep(400)
            Assert.Equal(0, mAVL.SetMapSyncData(C_POSITION))
            Dim mFrom As New IPEndPoint(IPAddress.Any, 0)
            Assert.Equal(C_POSITION, Encoding.ASCII.GetString(mListener.Receive(mFrom)))
            ' The AVLSent text must contain the position, a space, and the remote IP.
            Assert.Contains(" " & C_POSITION & " 127.0.0.1", mSent)
            Assert.Equal(0, mAVL.SetMapSyncData(C_POSITION))
            ' Poll takes microseconds, so this waits 300 ms and expects no second datagram.
            Assert.False(mListener.Client.Poll(300000, SelectMode.SelectRead))
        End Using
    End Sub

    ''' <summary>
    ''' Works on a temporary copy of MobileDB.xml, so each call starts from the shipped file. It
    ''' applies every position in order and returns the IRMA_Events rows.
    ''' </summary>
    Private Shared Function EventRows(ByVal argPosition As String, ParamArray argMore() As String) As DataRowCollection
        Dim mFile As String = Path.GetTempFileName()
        ' The overwrite flag is needed because GetTempFileName has already created the empty
        ' target file.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "MobileDB.xml"), mFile, True)
        Dim mIVL As New msavl With {.UseIVL = True, .MobileDB = mFile}
        For Each mPosition As String In {argPosition}.Concat(argMore)
            Assert.Equal(0, mIVL.SetMapSyncData(mPosition))
        Next
        Dim mData As New DataSet()
        mData.ReadXml(mFile)
        File.Delete(mFile)
        Return mData.Tables("IRMA_Events").Rows
    End Function

    <Fact>
    Public Sub IVLInsertsThenUpdatesTheOneGPSRow()
        Dim mRows As DataRowCollection = EventRows(C_POSITION)
        Assert.Equal(1, mRows.Count)
        Assert.Equal("GPS", mRows(0)("Event_Id"))
        Assert.Equal("GPS", mRows(0)("Event_Input_Type"))
        Assert.Equal(-80.1, mRows(0)("Event_Long"))
        Assert.Equal(25.7, mRows(0)("Event_Lat"))
        ' A second position for the same vehicle must update the one GPS row, not add another.
        mRows = EventRows(C_POSITION, "#V12|d|ACTIVE|-81.5|26.2|d|30|SSW1")
        Assert.Equal(1, mRows.Count)
        Assert.Equal(-81.5, mRows(0)("Event_Long"))
        Assert.Equal(26.2, mRows(0)("Event_Lat"))
    End Sub

    <Fact>
    Public Sub IVLWritesNothingForAShortPosition()
        ' A position with only four fields must leave the table empty.
        Assert.Equal(0, EventRows("#V12|d|ACTIVE|-80.1").Count)
    End Sub
End Class
