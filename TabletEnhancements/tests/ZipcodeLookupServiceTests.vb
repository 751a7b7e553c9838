Imports System.Net
Imports System.Net.Sockets
Imports System.Web.Services.Protocols
Imports TabletEnhancements.net.velnonor.www

Public Class ZipcodeLookupServiceTests
    Implements IDisposable

    Private ReadOnly _server As Process
    Private ReadOnly _service As New ZipcodeLookupService

    ''' <summary>
    ''' Each test gets its own server: the OS picks a free loopback port for a listener that is
    ''' stopped at once, ZipService.exe is started under mono on that port, and the proxy is pointed
    ''' at it.
    ''' </summary>
    Public Sub New()
        Dim free As New TcpListener(IPAddress.Loopback, 0)
        free.Start()
        Dim port As Integer = CType(free.LocalEndpoint, IPEndPoint).Port
        free.Stop()
        _server = Process.Start(New ProcessStartInfo("mono", """" & IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ZipService.exe") & """ " & port) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' ZipService prints its single line only after its listener has started, so waiting for
        ' that line keeps the tests from calling before the server can answer.
        _server.StandardOutput.ReadLine()
        _service.Url = "http://127.0.0.1:" & port & "/"
    End Sub

    ''' <summary>
    ''' Kill and then WaitForExit, so the process and its port are gone before the next test's
    ''' constructor runs.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        _server.Kill()
        _server.WaitForExit()
    End Sub

    <Fact>
    Public Sub ZipGivesItsCityAndState()
        Assert.Equal({"New York, NY"}, _service.ZipToCityAndState("10001"))
        Assert.Equal("Boston, MA", _service.ZipTo1CityAndState("02108"))
    End Sub

    <Fact>
    Public Sub CityGivesItsZipCodes()
        Assert.Equal({"02108", "02110"}, _service.CityToZip("Boston"))
        Assert.Equal("60601", _service.CityTo1Zip("chicago, il"))
    End Sub

    <Fact>
    Public Sub ZipAndCityGiveCoordinates()
        Dim seattle As LatLong = _service.ZipToLatLong("98101")
        Assert.Equal("Seattle", seattle.city)
        Assert.Equal("WA", seattle.state)
        Assert.Equal(47.6114, seattle.latitude.degrees)
        Assert.Equal("N", seattle.latitude.northsouth)
        Assert.Equal(122.3305, seattle.longitude.degrees)
        Assert.Equal("W", seattle.longitude.eastwest)
        Assert.Equal(39.7527, _service.CityToLatLong("Denver").latitude.degrees)
    End Sub

    <Fact>
    Public Sub BeginAndEndRunALookup()
        Dim lookup As IAsyncResult = _service.BeginCityToZip("Seattle", Nothing, Nothing)
        Assert.Equal({"98101", "98104"}, _service.EndCityToZip(lookup))
    End Sub

    <Fact>
    Public Sub UnknownZipRaisesSoapException()
        ' The service answers an unmatched argument with a SOAP fault, which the proxy raises as
        ' SoapException.
        Assert.Throws(Of SoapException)(Function() _service.ZipToCityAndState("00000"))
    End Sub

End Class
