' Calls a remote SOAP web service that maps zip codes and city names to each other and to
' coordinates. ZipcodeLookupService derives from SoapHttpClientProtocol. Each operation has a
' blocking method plus a Begin/End pair, and all three send the same operation name with the
' single argument wrapped in a one-element array. LatLong, Latitude and Longitude are plain
' classes that XmlSerializer fills from the replies of the two LatLong operations, matched by the
' service namespace.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace net.velnonor.www

    ''' <summary>
    ''' The binding name and namespace given here are used to build the SOAP envelope, so they must
    ''' agree with what the service expects.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Web.Services.WebServiceBindingAttribute(Name:="ZipcodeLookupServiceSoap", [Namespace]:="http://webservices.example/webservices/")> _
    Public Class ZipcodeLookupService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        Public Sub New()
            MyBase.New()
            ' Every call goes to this endpoint unless Url is changed on the instance before
            ' calling.
            Me.Url = "http://zips.example/zips/ZipService.asmx"
        End Sub

        ''' <summary>
        ''' Document/literal wrapped style: the argument is serialized as a zip element inside a
        ''' ZipToCityAndState element, and the first string is sent as the SOAP action.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webservices.example/webservices/ZipToCityAndState", RequestNamespace:="http://webservices.example/webservices/", ResponseNamespace:="http://webservices.example/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function ZipToCityAndState(ByVal zip As String) As String()
            ' Invoke looks up this method's attributes by the name given, serializes the argument,
            ' blocks for the reply and returns the reply values as an array. Element 0 is the
            ' result, so the cast throws if the service sends some other type.
            Dim results() As Object = Me.Invoke("ZipToCityAndState", New Object() {zip})
            Return CType(results(0), String())
        End Function

        ''' <summary>
        ''' Starts the same request without blocking; callback runs when it completes, and
        ''' asyncState is passed through on the returned IAsyncResult.
        ''' </summary>
        Public Function BeginZipToCityAndState(ByVal zip As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ZipToCityAndState", New Object() {zip}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Must receive the IAsyncResult from BeginZipToCityAndState. It waits if the call is still
        ''' running and rethrows any exception the request raised.
        ''' </summary>
        Public Function EndZipToCityAndState(ByVal asyncResult As System.IAsyncResult) As String()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), String())
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webservices.example/webservices/ZipTo1CityAndState", RequestNamespace:="http://webservices.example/webservices/", ResponseNamespace:="http://webservices.example/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function ZipTo1CityAndState(ByVal zip As String) As String
            Dim results() As Object = Me.Invoke("ZipTo1CityAndState", New Object() {zip})
            Return CType(results(0), String)
        End Function

        Public Function BeginZipTo1CityAndState(ByVal zip As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ZipTo1CityAndState", New Object() {zip}, callback, asyncState)
        End Function

        Public Function EndZipTo1CityAndState(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), String)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webservices.example/webservices/CityToZip", RequestNamespace:="http://webservices.example/webservices/", ResponseNamespace:="http://webservices.example/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function CityToZip(ByVal city As String) As String()
            Dim results() As Object = Me.Invoke("CityToZip", New Object() {city})
            Return CType(results(0), String())
        End Function

        Public Function BeginCityToZip(ByVal city As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CityToZip", New Object() {city}, callback, asyncState)
        End Function

        Public Function EndCityToZip(ByVal asyncResult As System.IAsyncResult) As String()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), String())
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webservices.example/webservices/CityTo1Zip", RequestNamespace:="http://webservices.example/webservices/", ResponseNamespace:="http://webservices.example/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function CityTo1Zip(ByVal city As String) As String
            Dim results() As Object = Me.Invoke("CityTo1Zip", New Object() {city})
            Return CType(results(0), String)
        End Function

        Public Function BeginCityTo1Zip(ByVal city As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CityTo1Zip", New Object() {city}, callback, asyncState)
        End Function

        Public Function EndCityTo1Zip(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), String)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webservices.example/webservices/ZipToLatLong", RequestNamespace:="http://webservices.example/webservices/", ResponseNamespace:="http://webservices.example/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function ZipToLatLong(ByVal zip As String) As LatLong
            Dim results() As Object = Me.Invoke("ZipToLatLong", New Object() {zip})
            Return CType(results(0), LatLong)
        End Function

        Public Function BeginZipToLatLong(ByVal zip As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ZipToLatLong", New Object() {zip}, callback, asyncState)
        End Function

        ''' <summary>
        ''' As with the other End methods, element 0 must hold a LatLong or the cast throws.
        ''' </summary>
        Public Function EndZipToLatLong(ByVal asyncResult As System.IAsyncResult) As LatLong
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), LatLong)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webservices.example/webservices/CityToLatLong", RequestNamespace:="http://webservices.example/webservices/", ResponseNamespace:="http://webservices.example/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function CityToLatLong(ByVal city As String) As LatLong
            Dim results() As Object = Me.Invoke("CityToLatLong", New Object() {city})
            Return CType(results(0), LatLong)
        End Function

        Public Function BeginCityToLatLong(ByVal city As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CityToLatLong", New Object() {city}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Pairs only with an IAsyncResult from BeginCityToLatLong.
        ''' </summary>
        Public Function EndCityToLatLong(ByVal asyncResult As System.IAsyncResult) As LatLong
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), LatLong)
        End Function
    End Class

    ''' <summary>
    ''' Each public field maps to a child element of the same name in the service namespace; an
    ''' element missing from the reply leaves its field Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://webservices.example/webservices/")> _
    Public Class LatLong

        Public city As String

        Public state As String

        ''' <summary>
        ''' Nested object, filled from its own element by the Latitude mapping.
        ''' </summary>
        Public latitude As Latitude

        Public longitude As Longitude

        Public tigerMapUrl As String
    End Class

    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://webservices.example/webservices/")> _
    Public Class Latitude

        ''' <summary>
        ''' Plain Double; an absent element leaves it at zero.
        ''' </summary>
        Public degrees As Double

        Public northsouth As String
    End Class

    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://webservices.example/webservices/")> _
    Public Class Longitude

        Public degrees As Double

        Public eastwest As String
    End Class
End Namespace
