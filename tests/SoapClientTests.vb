Imports System.Net
Imports System.ServiceModel
Imports RenleTro.CabineTRACK.Omega
Imports RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel

Public Class SoapClientTests
    ''' <summary>A client over CFClientBase, as the generated client is, with the framing given.</summary>
    Private Class Client
        Inherits CFClientBase(Of ICabineTRACKData)
        Public Sub New(ByVal address As String)
            MyBase.New(New BasicHttpBinding(), New EndpointAddress(address))
        End Sub
        Public Function Send(Of TRequest, TResponse)(ByVal action As String, ByVal wrapped As Boolean, ByVal request As TRequest) As TResponse
            ' The one flag sets both directions: when it is true, the members sit inside an
            ' element named after the operation, and when it is false they sit directly in the
            ' SOAP body.
            Dim info As New CFInvokeInfo With {.Action = action, .RequestIsWrapped = wrapped, .ResponseIsWrapped = wrapped}
            Return Invoke(Of TRequest, TResponse)(info, request)
        End Function
    End Class

    ''' <summary>Serves one request on loopback with the given reply body; returns the request seen.</summary>
    Private Shared Function Peer(ByVal replyBody As String, ByVal status As Integer, ByRef address As String) As Threading.Tasks.Task(Of String)
        ' A listener on port 0 lets the system choose a free port; it is stopped straight away so
        ' that HttpListener can bind the same port.
        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        ' HttpListener prefixes must end with a slash; the caller gets this address through the
        ' ByRef argument before the task runs.
        address = "http://127.0.0.1:" & port & "/svc/"
        Dim listener As New HttpListener()
        listener.Prefixes.Add(address)
        ' The listener is started before the task is returned, so the client's request cannot
        ' arrive before anything is listening.
        listener.Start()
        Return Threading.Tasks.Task.Run(
            Function()
                ' GetContext blocks for exactly one request, and the listener is stopped after the
                ' reply, so each Peer serves a single call.
                Dim context As HttpListenerContext = listener.GetContext()
                Dim seen As String
                Using reader As New IO.StreamReader(context.Request.InputStream)
                    ' The result is the SOAPAction header, a space, then the raw body, which lets
                    ' tests check the action with StartsWith and the envelope with Contains.
                    seen = context.Request.Headers("SOAPAction") & " " & reader.ReadToEnd()
                End Using
                Dim reply As Byte() = Text.Encoding.UTF8.GetBytes("<s:Envelope xmlns:s=""http://schemas.xmlsoap.org/soap/envelope/""><s:Body>" & replyBody & "</s:Body></s:Envelope>")
                context.Response.StatusCode = status
                context.Response.ContentType = "text/xml; charset=utf-8"
                ' Setting a fixed length and turning off keep-alive lets the client read the whole
                ' reply and then see the connection end before the listener stops.
                context.Response.ContentLength64 = reply.Length
                context.Response.KeepAlive = False
                context.Response.OutputStream.Write(reply, 0, reply.Length)
                context.Response.Close()
                listener.Stop()
                Return seen
            End Function)
    End Function

    <Fact>
    Public Sub WrappedRequestAndReply()
        Dim address As String = Nothing
        Dim seen = Peer("<GetVersionResponse xmlns=""http://tempuri.org/""><GetVersionResult>2.1</GetVersionResult></GetVersionResponse>", 200, address)

        Dim reply As GetVersionResponse = New Client(address).Send(Of GetVersionRequest, GetVersionResponse)("urn:GetVersion", True, New GetVersionRequest())

        Assert.Equal("2.1", reply.GetVersionResult)
        ' SOAP 1.1 sends the action header in quotes, so the quotes are part of the expected text.
        Assert.StartsWith("""urn:GetVersion""", seen.Result)
        ' A wrapped request with no members goes out as an empty element named after the operation
        ' in the tempuri namespace.
        Assert.Contains("<GetVersion xmlns=""http://tempuri.org/"" />", seen.Result)
    End Sub

    <Fact>
    Public Sub UnwrappedRequestAndReplyCarryTheMembers()
        Dim address As String = Nothing
        ' With wrapping off, the single body element is read as the result itself, and its
        ' children use the data contract namespace.
        Dim seen = Peer("<AuthenticateStationResult xmlns=""http://tempuri.org/""><ErrCode xmlns=""http://schemas.datacontract.org/2004/07/RenleTro.CabineTRACK.Omega"">NotAuthorized</ErrCode><AssignedStationNumber xmlns=""http://schemas.datacontract.org/2004/07/RenleTro.CabineTRACK.Omega"">5</AssignedStationNumber></AuthenticateStationResult>", 200, address)

        Dim reply As AuthenticateStationResponse = New Client(address).Send(Of AuthenticateStationRequest, AuthenticateStationResponse)("urn:Auth", False, New AuthenticateStationRequest("S3RI4L"))

        Assert.Equal(CabineTRACKData.ErrorCode.NotAuthorized, reply.AuthenticateStationResult.ErrCode)
        Assert.Equal(5, reply.AuthenticateStationResult.AssignedStationNumber)
        ' Unwrapped, the request's one member is written straight into the body with no operation
        ' element around it.
        Assert.Contains("<s:Body><ActivationKey xmlns=""http://tempuri.org/"">S3RI4L</ActivationKey></s:Body>", seen.Result)
    End Sub

    <Fact>
    Public Sub FaultReplyIsThrown()
        Dim address As String = Nothing
        ' Status 500 with a Fault body should make the client throw FaultException carrying the
        ' faultstring as its message.
        Dim seen = Peer("<s:Fault><faultcode>s:Client</faultcode><faultstring>bad token</faultstring></s:Fault>", 500, address)

        Dim fault = Assert.Throws(Of FaultException)(Function() New Client(address).Send(Of GetVersionRequest, GetVersionResponse)("urn:GetVersion", True, New GetVersionRequest()))

        Assert.Equal("bad token", fault.Message)
        ' Waiting lets the server task finish and stop its listener before the test ends.
        seen.Wait()
    End Sub
End Class
