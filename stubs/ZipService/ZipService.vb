' Stand-in for the ZIP code web service that ZipcodeLookupService calls: a SOAP 1.1 server on
' 127.0.0.1 that answers the service's six operations from zipcodes.csv beside this program.
' Usage: ZipService.exe PORT
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Xml

''' <summary>
''' Main reads the CSV once, dropping its first line, and then serves one request at a time with no
''' end. Answer takes the first element inside the SOAP Body as the operation and matches rows on
''' the first column when its name starts with Zip, otherwise on city or "city, state" ignoring
''' case. It replies with a 500 client fault when no row matches, and WriteResult shapes the reply
''' by operation name.
''' </summary>
Public Module ZipService

    Private Const ServiceNamespace As String = "http://webservices.example/webservices/"
    Private Const SoapNamespace As String = "http://schemas.xmlsoap.org/soap/envelope/"

    Public Sub Main(ByVal args() As String)
        Dim places As List(Of String()) = File.ReadAllLines(Path.Combine(Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location), "zipcodes.csv")).Skip(1).Select(Function(line) line.Split(","c)).ToList()
        Dim listener As New HttpListener
        listener.Prefixes.Add("http://127.0.0.1:" & args(0) & "/")
        listener.Start()
        Console.WriteLine("ZIP code service listening on http://127.0.0.1:{0}/", args(0))
        While True
            Answer(listener.GetContext(), places)
        End While
    End Sub

    ''' <summary>Reads the operation and its one argument from the SOAP body and writes the result or a fault.</summary>
    Private Sub Answer(ByVal context As HttpListenerContext, ByVal places As List(Of String()))
        Dim request As New XmlDocument
        request.Load(context.Request.InputStream)
        Dim operation As XmlElement = request.GetElementsByTagName("Body", SoapNamespace)(0).ChildNodes.OfType(Of XmlElement)().First()
        Dim argument As String = operation.InnerText.Trim()
        Dim byZip As Boolean = operation.LocalName.StartsWith("Zip")
        Dim matches As List(Of String()) = places.FindAll(Function(place) If(byZip, place(0) = argument,
            String.Equals(place(1), argument, StringComparison.OrdinalIgnoreCase) OrElse String.Equals(place(1) & ", " & place(2), argument, StringComparison.OrdinalIgnoreCase)))

        context.Response.ContentType = "text/xml; charset=utf-8"
        context.Response.KeepAlive = False
        Using writer As XmlWriter = XmlWriter.Create(context.Response.OutputStream, New XmlWriterSettings With {.Encoding = New Text.UTF8Encoding(False)})
            writer.WriteStartElement("soap", "Envelope", SoapNamespace)
            writer.WriteStartElement("Body", SoapNamespace)
            If matches.Count = 0 Then
                context.Response.StatusCode = 500
                writer.WriteStartElement("Fault", SoapNamespace)
                writer.WriteElementString("faultcode", "soap:Client")
                writer.WriteElementString("faultstring", String.Format("No place is known for '{0}'.", argument))
                ' SOAP 1.1 gives a detail element with a fault about the body; without one it is a header fault.
                writer.WriteElementString("detail", "")
                writer.WriteEndElement()
            Else
                writer.WriteStartElement(operation.LocalName & "Response", ServiceNamespace)
                writer.WriteStartElement(operation.LocalName & "Result", ServiceNamespace)
                WriteResult(writer, operation.LocalName, matches)
                writer.WriteEndElement()
                writer.WriteEndElement()
            End If
            writer.WriteEndElement()
            writer.WriteEndElement()
        End Using
        context.Response.Close()
    End Sub

    Private Sub WriteResult(ByVal writer As XmlWriter, ByVal operation As String, ByVal matches As List(Of String()))
        Dim first As String() = matches(0)
        Select Case operation
            Case "ZipToCityAndState", "CityToZip"
                For Each place As String() In matches
                    writer.WriteElementString("string", ServiceNamespace, If(operation = "CityToZip", place(0), place(1) & ", " & place(2)))
                Next
            Case "ZipTo1CityAndState"
                writer.WriteString(first(1) & ", " & first(2))
            Case "CityTo1Zip"
                writer.WriteString(first(0))
            Case Else
                Dim latitude As Double = Double.Parse(first(3), CultureInfo.InvariantCulture)
                Dim longitude As Double = Double.Parse(first(4), CultureInfo.InvariantCulture)
                writer.WriteElementString("city", ServiceNamespace, first(1))
                writer.WriteElementString("state", ServiceNamespace, first(2))
                writer.WriteStartElement("latitude", ServiceNamespace)
                writer.WriteElementString("degrees", ServiceNamespace, Math.Abs(latitude).ToString(CultureInfo.InvariantCulture))
                writer.WriteElementString("northsouth", ServiceNamespace, If(latitude < 0, "S", "N"))
                writer.WriteEndElement()
                writer.WriteStartElement("longitude", ServiceNamespace)
                writer.WriteElementString("degrees", ServiceNamespace, Math.Abs(longitude).ToString(CultureInfo.InvariantCulture))
                writer.WriteElementString("eastwest", ServiceNamespace, If(longitude < 0, "W", "E"))
                writer.WriteEndElement()
        End Select
    End Sub

End Module
