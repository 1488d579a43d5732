Imports System.Data
Imports System.Threading.Tasks
Imports GPSLite.MelnoVex

' The tests are the calling program. Mono's settings provider reads the entry assembly's config,
' and under the test runner there is none until this program's (empty) Main has run.
Module Program
    Sub Main()
    End Sub
End Module

' The AVL web service stand-in, at the address that App.config gives Service1.
Public Class AvlServiceFixture
    Implements IDisposable
    ''' <summary>
    ''' The service answers from avlweb.xml in the test output folder. The expected vehicles and
    ''' groups below come from that data.
    ''' </summary>
    Private ReadOnly mService As New AvlWeb.AvlService(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "avlweb.xml"))

    Public Sub New()
        ' This must run before any Service1 is built, since the settings that give Service1 its
        ' Url are read only once this program's Main has run.
        AppDomain.CurrentDomain.ExecuteAssembly(GetType(Program).Assembly.Location)
        ' Stops every test when the default Url did not come from App.config, so no test reaches
        ' another server.
        If Not New Service1().Url.StartsWith("http://localhost:8081/") Then Throw New InvalidOperationException("App.config was not read")
        ' UDP port 0 takes any free port, since these tests send no positions.
        mService.Start(8081, 0)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closing both listeners makes the service's serving loops exit.
        mService.Stop()
    End Sub
End Class

Public Class Service1Tests
    Implements IClassFixture(Of AvlServiceFixture)
    ''' <summary>
    ''' Port 1, where nothing is expected to listen.
    ''' </summary>
    Private Const C_NOWHERE As String = "http://localhost:1/avlweb/service1.asmx"

    ''' <summary>
    ''' Gives one column of the first returned table as strings, in row order.
    ''' </summary>
    Private Shared Function Column(ByVal argData As DataSet, ByVal argName As String) As String()
        Return argData.Tables(0).Rows.Cast(Of DataRow)().Select(Function(r) CStr(r(argName))).ToArray()
    End Function

    <Fact>
    Public Sub GetVehiclesFiltersByCustomer()
        Dim mService As New Service1()
        ' Filtering by customer must return only that customer's vehicles, in data order.
        Assert.Equal({"V12", "V14"}, Column(mService.GetVehicles("C1"), "VehicleID"))
        Assert.Equal({"V20"}, Column(mService.GetVehicles("C2"), "VehicleID"))
    End Sub

    <Fact>
    Public Sub GroupRoundTrip()
        Dim mService As New Service1()
        ' AddAVLGroup gives the new id as a string. The test expects C9 to have no other groups,
        ' so FillGroupList("C9") sees only this one.
        Dim mId As Integer = CInt(mService.AddAVLGroup("C9", "South"))
        Assert.Equal({"South"}, Column(mService.FillGroupList("C9"), "GroupName"))
        Assert.True(mService.AddVehToGroup(mId, "V12"))
        Assert.Equal({"V12"}, Column(mService.FillGroupVehList(mId), "VehicleID"))
        Assert.True(mService.AVLGroupUpdate(mId, "South 2", "Harbour units"))
        ' Checking the description shows the update wrote GroupDesc as well as the name.
        Assert.Equal({"Harbour units"}, Column(mService.FillGroupList("C9"), "GroupDesc"))
        Assert.True(mService.DeleteVehFromGroup(mId, "V12"))
        Assert.Empty(Column(mService.FillGroupVehList(mId), "VehicleID"))
        Assert.True(mService.DeleteAVLGroup(mId))
        Assert.Empty(Column(mService.FillGroupList("C9"), "GroupName"))
        ' A second delete matches no rows and gives False.
        Assert.False(mService.DeleteAVLGroup(mId))
    End Sub

    <Fact>
    Public Sub ConnectionsAreClearedOnce()
        Dim mService As New Service1()
        Assert.True(mService.CheckConnection("WS1"))
        Assert.True(mService.ClearConnection("WS1"))
        ' The connection row is gone after the first clear, so the second reports False.
        Assert.False(mService.ClearConnection("WS1"))
    End Sub

    <Fact>
    Public Async Function AsyncCallRaisesCompletedWithResult() As Task
        Dim mService As New Service1()
        Dim mDone As New TaskCompletionSource(Of GetVehiclesCompletedEventArgs)
        ' The Completed handler passes its args to the TaskCompletionSource, so the Await resumes
        ' once the async call finishes.
        AddHandler mService.GetVehiclesCompleted, Sub(s, e) mDone.SetResult(e)
        mService.GetVehiclesAsync("C2")
        Assert.Equal({"V20"}, Column((Await mDone.Task).Result, "VehicleID"))
    End Function

    <Fact>
    Public Async Function NothingListeningGivesErrors() As Task
        Dim mService As New Service1 With {.Url = C_NOWHERE}
        ' ThrowsAny also accepts types derived from WebException.
        Assert.ThrowsAny(Of Net.WebException)(Function() mService.IsASTRAConnected())
        Dim mDone As New TaskCompletionSource(Of IsASTRAConnectedCompletedEventArgs)
        AddHandler mService.IsASTRAConnectedCompleted, Sub(s, e) mDone.SetResult(e)
        mService.IsASTRAConnectedAsync()
        Dim mArgs As IsASTRAConnectedCompletedEventArgs = Await mDone.Task
        ' The async call reports the failure in Error instead of throwing. Reading Result then
        ' throws TargetInvocationException wrapping it.
        Assert.NotNull(mArgs.Error)
        Assert.Throws(Of Reflection.TargetInvocationException)(Function() mArgs.Result)
    End Function

    <Fact>
    Public Sub DefaultCredentialsFollowTheUrlUnlessSetByTheCaller()
        Dim mService As New Service1()
        ' The test expects credentials on by default with the App.config Url.
        Assert.True(mService.UseDefaultCredentials)
        mService.Url = "http://avl.example.com/avlweb/service1.asmx"
        ' Moving the Url to another host must turn them off, but not once the caller has set them
        ' explicitly, as the next three lines check.
        Assert.False(mService.UseDefaultCredentials)
        mService = New Service1 With {.UseDefaultCredentials = True}
        mService.Url = "http://avl.example.com/avlweb/service1.asmx"
        Assert.True(mService.UseDefaultCredentials)
    End Sub
End Class
