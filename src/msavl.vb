' Passes each incoming position string on in up to two ways, chosen by UseIVL and UseAVL. The AVL
' path sends the raw string as an ASCII UDP datagram to RemoteIP:RemotePort, at most once per
' SendAVLInterval milliseconds. The IVL path splits the string into pipe-delimited fields and
' writes the latitude and longitude into the 'GPS' row of IRMA_Events in an Access database. The
' socket, endpoint and database connection are built on first use and then reused, so RemoteIP,
' RemotePort and MobileDB must be set before the first SetMapSyncData call.
Imports System.Text
Imports ADODB
Imports dotNetDataConnection5


Public Class msavl
    ''' <summary>
    ''' The socket, parsed address and endpoint are cached after the first successful send, so a
    ''' later RemoteIP or RemotePort change has no effect.
    ''' </summary>
    Private mvarSock As System.Net.Sockets.Socket
    Private myRemoteIP As System.Net.IPAddress
    Private myRemoteEndPoint As System.Net.IPEndPoint
    Private mvarUseIVL As Boolean
    Private mvarUseAVL As Boolean
    Private mvarMobileDB As String
    Private mvarRemoteIP As String
    Private mvarRemotePort As Integer
    ''' <summary>
    ''' Runs from construction and is restarted on each send, so it measures the time since the last
    ''' AVL send.
    ''' </summary>
    Private m_SW As Stopwatch


    Private m_SendAVLInterval As Integer

    Private mobjConn As clsGsConn5

#Region "MapSync Events"
    ''' <summary>
    ''' The payload is the local time, the sent string and the destination address, separated by
    ''' spaces.
    ''' </summary>
    Friend Delegate Sub AVLSentEventHandler(ByVal argString As Object)
    Friend Event AVLSent As AVLSentEventHandler
#End Region

#Region "Public Properties"
#Region "Public Property SendAVLInterval"

    Public Property SendAVLInterval() As Integer
        Get
            SendAVLInterval = m_SendAVLInterval

        End Get

        Set(ByVal Value As Integer)
            m_SendAVLInterval = Value
        End Set
    End Property
#End Region

#Region "UseIVL"
    Public Property UseIVL() As Boolean
        Get
            UseIVL = mvarUseIVL
        End Get
        Set(ByVal Value As Boolean)
            mvarUseIVL = Value
        End Set
    End Property
#End Region
#Region "UseAVL"
    Public Property UseAVL() As Boolean
        Get
            UseAVL = mvarUseAVL
        End Get
        Set(ByVal Value As Boolean)
            mvarUseAVL = Value
        End Set
    End Property
#End Region
#Region "MobileDB"
    Public Property MobileDB() As String
        Get
            MobileDB = mvarMobileDB
        End Get
        Set(ByVal Value As String)
            mvarMobileDB = Value
        End Set
    End Property
#End Region

#Region "RemoteIP"
    Public Property RemoteIP() As String
        Get
            RemoteIP = mvarRemoteIP
        End Get
        Set(ByVal Value As String)
            mvarRemoteIP = Value
        End Set
    End Property
#End Region
#Region "RemotePort"
    Public Property RemotePort() As Integer
        Get
            RemotePort = mvarRemotePort
        End Get
        Set(ByVal Value As Integer)
            mvarRemotePort = Value
        End Set
    End Property
#End Region
#End Region


#Region "Public Functions"
    ''' <summary>
    ''' IVL is handled before AVL, and both run when both flags are set. Both helpers catch their
    ''' own exceptions and their results are ignored, so this returns 0 even when a send or database
    ''' write fails.
    ''' </summary>
    Public Function SetMapSyncData(ByVal Data As String) As Integer
        Try
            If mvarUseIVL = True Then
                SendIVL(Data)
            End If
            If mvarUseAVL = True Then
                SendAVL(Data)
            End If
            Return 0
        Catch ex As Exception
            Return -1
        End Try
    End Function

    Private Function SendAVL(ByVal AVLString As String) As Integer
        Try


            ' Strictly greater: with the default 5000, a call 3000 ms after the last send sends
            ' nothing. Because the stopwatch starts in the constructor, nothing is sent until 5000
            ' ms after construction.
            If m_SW.ElapsedMilliseconds > m_SendAVLInterval Then
                ' The timer is restarted before the send. A failure below therefore still holds
                ' back the next attempt for a full interval.
                m_SW.Reset()
                m_SW.Start()
                If mvarSock Is Nothing Then
                    mvarSock = New System.Net.Sockets.Socket(System.Net.Sockets.AddressFamily.InterNetwork, _
                                                             System.Net.Sockets.SocketType.Dgram, _
                                                             System.Net.Sockets.ProtocolType.Udp)
                End If

                If myRemoteIP Is Nothing Then
                    ' A malformed RemoteIP throws here. The throw is caught below, and the address
                    ' stays Nothing, so it is parsed again on the next allowed send.
                    myRemoteIP = System.Net.IPAddress.Parse(mvarRemoteIP)
                End If

                If myRemoteEndPoint Is Nothing Then
                    myRemoteEndPoint = New System.Net.IPEndPoint(myRemoteIP, mvarRemotePort)
                End If

                ' ASCII encoding turns any non-ASCII character into '?', so the byte count equals
                ' the string length.
                Dim myEncode As New System.Text.ASCIIEncoding()
                Dim encodedBytes As Integer = myEncode.GetByteCount(AVLString)
                Dim Data As [Byte]() = myEncode.GetBytes(AVLString)

                If mvarSock Is Nothing = False Then
                    mvarSock.SendTo(Data, 0, encodedBytes, System.Net.Sockets.SocketFlags.None, myRemoteEndPoint)
                    ' Raised only after SendTo returns without throwing.
                    RaiseEvent AVLSent(DateTime.Now.ToString + " " + AVLString + " " + myRemoteEndPoint.Address.ToString())
                End If
            End If

            Return 0
        Catch ex As Exception
            ' Errors are swallowed, so callers cannot tell a failed send from a throttled or
            ' successful one.
            Return 0
        End Try
    End Function

    Private Function SendIVL(ByVal Data As String) As Boolean

        Dim VehicleID As String
        Dim GPSDate As String
        Dim Latitude As String
        Dim Longitude As String
        Dim ListenerDate As String
        Dim Status As String
        Dim strSpeed As String
        Dim strDir As String
        Dim strVehBusy As String
        Dim strPollType As String

        ' Load Variables
        Try
            Latitude = ""
            Longitude = ""
            strVehBusy = ""
            strPollType = ""
            GPSDate = ""
            Status = "ACTIVE"
            VehicleID = ""

            ' Drops the first character. For "#V1|d1|ACTIVE|-80.1|26.2|d2|35|270.5" the fields are
            ' vehicle, GPS date, status, longitude (-80.1), latitude (26.2), listener date, speed
            ' and direction.
            Data = Data.Remove(0, 1)
            Dim split() As String = Data.Split("|")
            VehicleID = split(0)
            GPSDate = split(1)
            Status = split(2)
            Longitude = split(3)
            Latitude = split(4)
            ListenerDate = split(5)
            strSpeed = split(6)
            strDir = split(7)
            ' Keeps three characters, so "270.5" becomes "270". A direction shorter than three
            ' characters, fewer than eight fields or an empty Data throws. The empty Catch then
            ' ends the function with False.
            strDir = strDir.Substring(0, 3)


            ' Open the mobile database
            ' Issue Update or Insert accordingly

            If Not UpdateVehicleRecord(VehicleID, GPSDate, Latitude, Longitude, ListenerDate, Status, strSpeed, strDir) Then
                Return False
            End If

            Return True
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Writes only the latitude and longitude into IRMA_Events, with fixed values for the other
    ''' event columns. It returns True when no exception occurs, including when the connection or
    ''' recordset is Nothing.
    ''' </summary>
    Private Function UpdateVehicleRecord(ByVal VehicleID As String, _
       ByVal GPSDate As String, _
       ByVal Latitude As String, _
       ByVal Longitude As String, _
       ByVal ListenerDate As String, _
       ByVal Status As String, _
       ByVal Speed As String, _
       ByVal Dir As String) As Boolean

        Try
            ' Obtain reference to Moblie DB connection
            ' Write events to Event Table

            With Me

                ' Opened on first use with the MobileDB value current then, and kept for later
                ' calls. A later MobileDB change is not picked up.
                ' A connect that throws leaves it unset, so the next call tries again.
                If mobjConn Is Nothing Then
                    Dim objConn As New clsGsConn5

                    objConn.ConnectADO_Access(mvarMobileDB)
                    mobjConn = objConn
                End If

                ' Update event table
                Dim strSql As String
                ' The query does not depend on VehicleID, so each call updates the same single
                ' 'GPS' row.
                strSql = "SELECT * FROM IRMA_Events Where Event_Id = 'GPS'"

                If Not mobjConn Is Nothing Then
                    Dim objRS As Recordset = mobjConn.GetRecordset(strSql)
                    If Not objRS Is Nothing Then

                        ' An empty result inserts the row, including Event_Id and
                        ' Event_Input_Type. Otherwise only the first matching row is updated, and
                        ' those two columns are left as they are.
                        If objRS.EOF Then
                            objRS.AddNew()
                            objRS("Event_Process").Value = "ACTIVE"
                            objRS("Event_Input_Type").Value = "GPS"
                            objRS("Event_Id").Value = "GPS"
                            objRS("Event_Type").Value = 0
                            objRS("Event_Status").Value = 1
                            objRS("Event_Priority").Value = 1
                            objRS("Event_XCoord").Value = 0
                            objRS("Event_YCoord").Value = 0
                            objRS("Event_Long").Value = Longitude
                            objRS("Event_Lat").Value = Latitude
                            objRS("Event_User_ID").Value = "DEFAULT"
                            objRS.Update()
                        Else
                            objRS("Event_Process").Value = "ACTIVE"
                            objRS("Event_Type").Value = 0
                            objRS("Event_Status").Value = 1
                            objRS("Event_Priority").Value = 1
                            objRS("Event_XCoord").Value = 0
                            objRS("Event_YCoord").Value = 0
                            objRS("Event_Long").Value = Longitude
                            objRS("Event_Lat").Value = Latitude
                            objRS("Event_User_ID").Value = "DEFAULT"
                            objRS.Update()
                        End If
                        ' Only the recordset is closed, and the cached connection stays open for
                        ' later calls.
                        objRS.Close()


                    End If

                End If
            End With
            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Both outputs start disabled, so SetMapSyncData does nothing until UseIVL or UseAVL is set.
    ''' </summary>
    Public Sub New()

        ' Set Default values
        mvarUseIVL = False
        mvarUseAVL = False
        mvarMobileDB = ""
        mvarRemoteIP = "0.0.0.0"
        mvarRemotePort = 8001

        m_SW = New Stopwatch()
        m_SendAVLInterval = 5000
        m_SW.Start()

    End Sub
End Class
