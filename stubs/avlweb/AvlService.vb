' Stand-in for the AVL web service (avlweb/service1.asmx) and the dispatch server behind it, which
' can't be had here (see README.md). It answers the SOAP 1.1 requests that MelnoVex.Service1 sends
' over HTTP, and keeps each vehicle's latest position from the UDP datagrams that msavl sends.
' Every answer is computed from one DataSet loaded from a DataSet XML file and held in memory.
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports System.Xml

''' <summary>
''' Serves SOAP operations over HTTP and folds UDP position datagrams into one in-memory DataSet
''' that the constructor loads. Start must follow the constructor, and Stop ends both listener
''' threads by closing the sockets they block on. ServeHttp takes the operation name from the last
''' segment of the SOAPAction header and the arguments from the children of the first Body element.
''' Answer then either returns a filtered copy of a table through Rows and Copy, or edits the
''' Groups, GroupVehicles or Connections table. Reply wraps each result, or a soap:Fault with status
''' 500 when anything throws, in an envelope. ServeUdp drops each datagram's first character, splits
''' on '|', skips messages with fewer than eight fields, and updates or adds the vehicle's
''' VehicleStatus row under the same lock Answer runs in.
''' </summary>
Public Class AvlService
    Private Const C_SOAP As String = "http://schemas.xmlsoap.org/soap/envelope/"
    ' The messages' XML namespace, not an address.
    Private Const C_NS As String = "192.168.1.20"

    Private ReadOnly mData As New DataSet()
    Private mHttp As HttpListener
    Private mUdp As UdpClient

    Public Sub New(ByVal argDataFile As String)
        mData.ReadXml(argDataFile, XmlReadMode.ReadSchema)
    End Sub

    ''' <summary>Listens at http://localhost:argHttpPort/avlweb/ and on UDP port argUdpPort.</summary>
    Public Sub Start(ByVal argHttpPort As Integer, ByVal argUdpPort As Integer)
        mHttp = New HttpListener()
        mHttp.Prefixes.Add("http://localhost:" & argHttpPort & "/avlweb/")
        mHttp.Start()
        mUdp = New UdpClient(New IPEndPoint(IPAddress.Loopback, argUdpPort))
        Dim mThread As New Thread(AddressOf ServeHttp) With {.IsBackground = True}
        mThread.Start()
        mThread = New Thread(AddressOf ServeUdp) With {.IsBackground = True}
        mThread.Start()
    End Sub

    Public Sub [Stop]()
        mHttp.Close()
        mUdp.Close()
    End Sub

    Private Sub ServeHttp()
        Do
            Dim mContext As HttpListenerContext
            Try
                mContext = mHttp.GetContext()
            Catch ex As Exception
                Exit Do
            End Try
            Try
                Dim mRequest As New XmlDocument()
                mRequest.Load(mContext.Request.InputStream)
                Dim mAction As String = mContext.Request.Headers("SOAPAction").Trim(""""c)
                Dim mOperation As String = mAction.Substring(mAction.LastIndexOf("/"c) + 1)
                Dim mArgs As New Dictionary(Of String, String)
                For Each mArg As XmlNode In mRequest.GetElementsByTagName("Body", C_SOAP)(0).FirstChild.ChildNodes
                    mArgs(mArg.LocalName) = mArg.InnerText
                Next
                Dim mResult As Object
                SyncLock mData
                    mResult = Answer(mOperation, mArgs)
                End SyncLock
                Reply(mContext.Response, 200, Sub(w) WriteResult(w, mOperation, mResult))
            Catch ex As Exception
                Reply(mContext.Response, 500, Sub(w)
                                                  w.WriteStartElement("soap", "Fault", C_SOAP)
                                                  w.WriteElementString("faultcode", "soap:Server")
                                                  w.WriteElementString("faultstring", ex.Message)
                                              End Sub)
            End Try
        Loop
    End Sub

    Private Shared Sub Reply(ByVal argResponse As HttpListenerResponse, ByVal argStatus As Integer, ByVal argBody As Action(Of XmlWriter))
        Dim mOut As New MemoryStream()
        Using w As XmlWriter = XmlWriter.Create(mOut, New XmlWriterSettings With {.Encoding = New UTF8Encoding(False)})
            w.WriteStartElement("soap", "Envelope", C_SOAP)
            w.WriteStartElement("soap", "Body", C_SOAP)
            argBody(w)
            w.WriteEndDocument()
        End Using
        argResponse.StatusCode = argStatus
        argResponse.ContentType = "text/xml; charset=utf-8"
        argResponse.ContentLength64 = mOut.Length
        argResponse.OutputStream.Write(mOut.ToArray(), 0, CInt(mOut.Length))
        argResponse.Close()
    End Sub

    ' <OpResponse><OpResult>: a DataSet as its schema then its DiffGram, a Boolean as true/false.
    Private Shared Sub WriteResult(ByVal w As XmlWriter, ByVal argOperation As String, ByVal argResult As Object)
        w.WriteStartElement(argOperation & "Response", C_NS)
        w.WriteStartElement(argOperation & "Result", C_NS)
        If TypeOf argResult Is DataSet Then
            CType(argResult, DataSet).WriteXmlSchema(w)
            CType(argResult, DataSet).WriteXml(w, XmlWriteMode.DiffGram)
        ElseIf TypeOf argResult Is Boolean Then
            w.WriteString(XmlConvert.ToString(CBool(argResult)))
        Else
            w.WriteString(CStr(argResult))
        End If
        w.WriteEndElement()
        w.WriteEndElement()
    End Sub

    Private Function Answer(ByVal argOperation As String, ByVal a As Dictionary(Of String, String)) As Object
        Select Case argOperation
            Case "GetVehicles" : Return Copy("Vehicles", "CustID", a("custid"))
            Case "GetVehicleStatus" : Return Copy("VehicleStatus")
            Case "LoadLocations" : Return Copy("Locations")
            Case "LoadAVLSymbols" : Return Copy("AVLSymbols")
            Case "LoadAVLColors" : Return Copy("AVLColors")
            Case "GetCADEvent" : Return Copy("CADEvent")
            Case "GetCallLocate" : Return Copy("CallLocate", "UserID", a("userid"))
            Case "FillGroupList" : Return Copy("Groups", "CustID", a("custid"))
            Case "FillGroupVehList" : Return Copy("GroupVehicles", "GroupID", a("groupid"))
            Case "AddAVLGroup"
                Dim mGroups As DataTable = mData.Tables("Groups")
                Dim mId As Integer = mGroups.Rows.Cast(Of DataRow)().Select(Function(r) CInt(r("GroupID"))).DefaultIfEmpty(0).Max() + 1
                mGroups.Rows.Add(mId, a("custid"), a("groupname"), "")
                Return CStr(mId)
            Case "AVLGroupUpdate"
                Dim mFound As List(Of DataRow) = Rows("Groups", "GroupID", a("groupid"))
                For Each mRow As DataRow In mFound
                    mRow("GroupName") = a("groupname")
                    mRow("GroupDesc") = a("groupdesc")
                Next
                Return mFound.Count > 0
            Case "DeleteAVLGroup"
                Delete(Rows("GroupVehicles", "GroupID", a("groupid")))
                Return Delete(Rows("Groups", "GroupID", a("groupid")))
            Case "AddVehToGroup"
                If Rows("Groups", "GroupID", a("groupid")).Count = 0 Then Return False
                If Pair(a).Count = 0 Then mData.Tables("GroupVehicles").Rows.Add(CInt(a("groupid")), a("vehid"))
                Return True
            Case "DeleteVehFromGroup" : Return Delete(Pair(a))
            Case "CheckConnection"
                If Rows("Connections", "ComputerName", a("computerName")).Count = 0 Then mData.Tables("Connections").Rows.Add(a("computerName"))
                Return True
            Case "ClearConnection" : Return Delete(Rows("Connections", "ComputerName", a("computerName")))
            Case "IsASTRAConnected" : Return CBool(mData.Tables("ASTRA").Rows(0)("Connected"))
        End Select
        Throw New ArgumentException("Unknown operation " & argOperation)
    End Function

    ' The table's rows, or those whose argColumn reads as argValue.
    Private Function Rows(ByVal argTable As String, Optional ByVal argColumn As String = Nothing, Optional ByVal argValue As String = Nothing) As List(Of DataRow)
        Return mData.Tables(argTable).Rows.Cast(Of DataRow)().Where(Function(r) argColumn Is Nothing OrElse CStr(r(argColumn)) = argValue).ToList()
    End Function

    Private Function Pair(ByVal a As Dictionary(Of String, String)) As List(Of DataRow)
        Return Rows("GroupVehicles", "GroupID", a("groupid")).Where(Function(r) CStr(r("VehicleID")) = a("vehid")).ToList()
    End Function

    Private Function Delete(ByVal argRows As List(Of DataRow)) As Boolean
        argRows.ForEach(Sub(r) r.Delete())
        mData.AcceptChanges()
        Return argRows.Count > 0
    End Function

    ' A DataSet holding a copy of the rows that Rows gives.
    Private Function Copy(ByVal argTable As String, Optional ByVal argColumn As String = Nothing, Optional ByVal argValue As String = Nothing) As DataSet
        Dim mTable As DataTable = mData.Tables(argTable).Clone()
        Rows(argTable, argColumn, argValue).ForEach(Sub(r) mTable.ImportRow(r))
        Dim mResult As New DataSet()
        mResult.Tables.Add(mTable)
        mResult.AcceptChanges()
        Return mResult
    End Function

    ' "#VehicleID|GPSDate|Status|Longitude|Latitude|ListenerDate|Speed|Dir", as msavl sends it.
    Private Sub ServeUdp()
        Do
            Dim mFields() As String
            Try
                Dim mFrom As New IPEndPoint(IPAddress.Any, 0)
                mFields = Encoding.ASCII.GetString(mUdp.Receive(mFrom)).Remove(0, 1).Split("|"c)
            Catch ex As SocketException
                Exit Do
            Catch ex As ObjectDisposedException
                Exit Do
            End Try
            If mFields.Length < 8 Then Continue Do
            SyncLock mData
                Dim mStatus As DataTable = mData.Tables("VehicleStatus")
                Dim mRow As DataRow = Rows("VehicleStatus", "VehicleID", mFields(0)).FirstOrDefault()
                If mRow Is Nothing Then mRow = mStatus.Rows.Add(mFields(0))
                mRow("GPSDate") = mFields(1)
                mRow("Status") = mFields(2)
                mRow("Longitude") = Double.Parse(mFields(3), CultureInfo.InvariantCulture)
                mRow("Latitude") = Double.Parse(mFields(4), CultureInfo.InvariantCulture)
                mRow("ListenerDate") = mFields(5)
                mRow("Speed") = mFields(6)
                mRow("Dir") = mFields(7)
            End SyncLock
        Loop
    End Sub
End Class
