Imports System.IO
Imports System.Net
Imports System.ServiceModel
Imports System.ServiceModel.Channels
Imports System.ServiceModel.Security
Imports System.Xml
Imports System.Xml.Serialization

Namespace Microsoft.Tools.ServiceModel
    ''' <summary>
    ''' Base of the generated service clients: sends one request as a SOAP message over HTTP to the
    ''' client's endpoint, with the envelope version of the client's binding, and reads the reply
    ''' body into the response type with XmlSerializer. A SOAP fault in the reply is thrown as a
    ''' FaultException.
    ''' </summary>
    <CLSCompliant(False)> _
    Public MustInherit Class CFClientBase(Of TChannel As Class)

        ''' <summary>How one operation is framed. A wrapped message has the message class's root
        ''' element as the body's child; an unwrapped one has the class's members there.</summary>
        Public Class CFInvokeInfo
            ''' <summary>
            ''' Action names the operation on the wire. Under SOAP 1.2 it goes in the content type's
            ''' action parameter; under SOAP 1.1 it goes in a quoted SOAPAction header.
            ''' </summary>
            Public Action As String
            Public ReplyAction As String
            ''' <summary>
            ''' When RequestIsWrapped is set, the serialized request root itself becomes the Body's
            ''' child. When it is clear, only the root's children are copied, so the root name taken
            ''' from XmlRoot never reaches the wire.
            ''' </summary>
            Public RequestIsWrapped As Boolean
            ''' <summary>
            ''' ResponseIsWrapped chooses how Invoke finds the element to deserialize: either the
            ''' Body's first element child, or a new element named from TResponse's XmlRoot that
            ''' holds copies of all Body children.
            ''' </summary>
            Public ResponseIsWrapped As Boolean
            ''' <summary>
            ''' ExtraTypes go to both XmlSerializer instances, so derived types can be written and
            ''' read. A Nothing array counts as empty, and Nothing entries are dropped first.
            ''' </summary>
            Public ExtraTypes As System.Type()
        End Class

        ''' <summary>
        ''' mBinding supplies only the envelope version here; when it is Nothing, Invoke falls back
        ''' to SOAP 1.1.
        ''' </summary>
        Private ReadOnly mBinding As Binding
        ''' <summary>
        ''' Only the address's Uri is used, as the target of the POST.
        ''' </summary>
        Private ReadOnly mRemoteAddress As EndpointAddress
        Private ReadOnly mParameters As New KeyedByTypeCollection(Of Object)

        Protected Sub New(ByVal binding As Binding, ByVal remoteAddress As EndpointAddress)
            mBinding = binding
            mRemoteAddress = remoteAddress
        End Sub

        ''' <summary>Channel parameters, such as the protection requirements the client adds.</summary>
        Public ReadOnly Property Parameters() As KeyedByTypeCollection(Of Object)
            Get
                Return mParameters
            End Get
        End Property

        ''' <summary>True when the binding secures its messages, which calls for protection parts.</summary>
        Public Shared Function IsSecureMessageBinding(ByVal binding As Binding) As Boolean
            If binding Is Nothing Then Return False
            ' Builds the binding's element collection and looks for any SecurityBindingElement in
            ' it; a Nothing binding gives False instead of throwing.
            Return binding.CreateBindingElements().Find(Of SecurityBindingElement)() IsNot Nothing
        End Function

        ''' <summary>Adds the message body to the parts protected for the action, when asked to.</summary>
        Public Shared Sub ApplyProtection(ByVal action As String, ByVal parts As ScopedMessagePartSpecification, ByVal protection As Boolean)
            If protection Then
                ' The True argument includes the message body, so the body is added to the
                ' protected parts for this one action.
                Dim spec As New MessagePartSpecification(True)
                parts.AddParts(spec, action)
            End If
        End Sub

        Protected Function Invoke(Of TRequest, TResponse)(ByVal info As CFInvokeInfo, ByVal request As TRequest) As TResponse
            Dim version As EnvelopeVersion = EnvelopeVersion.Soap11
            ' Any envelope other than SOAP 1.2, including None, gets the SOAP 1.1 namespace and
            ' the SOAP 1.1 headers below.
            If mBinding IsNot Nothing Then version = mBinding.MessageVersion.Envelope
            Dim envNs As String = If(version Is EnvelopeVersion.Soap12, "http://www.w3.org/2003/05/soap-envelope", "http://schemas.xmlsoap.org/soap/envelope/")
            Dim extra As System.Type() = If(info.ExtraTypes, New System.Type() {})
            extra = Array.FindAll(extra, Function(t) t IsNot Nothing)

            ' Request body.
            Dim bodyDoc As New XmlDocument()
            ' The navigator's writer writes straight into bodyDoc, and the document is complete
            ' only after the writer is disposed. That is why DocumentElement is read only after
            ' this Using block ends.
            Using w As XmlWriter = bodyDoc.CreateNavigator().AppendChild()
                Dim ns As New XmlSerializerNamespaces()
                ' Mapping the empty prefix to the tempuri namespace makes it the default
                ' namespace. It also keeps XmlSerializer from adding its own xsi and xsd
                ' declarations to the root.
                ns.Add("", "http://tempuri.org/")
                Call New XmlSerializer(GetType(TRequest), extra).Serialize(w, request, ns)
            End Using
            Dim envelope As New XmlDocument()
            Dim env As XmlElement = envelope.CreateElement("s", "Envelope", envNs)
            envelope.AppendChild(env)
            Dim body As XmlElement = envelope.CreateElement("s", "Body", envNs)
            env.AppendChild(body)
            If info.RequestIsWrapped Then
                body.AppendChild(envelope.ImportNode(bodyDoc.DocumentElement, True))
            Else
                ' Enumerating bodyDoc's children here is safe because ImportNode copies each node
                ' into envelope and leaves the source list unchanged.
                For Each child As XmlNode In bodyDoc.DocumentElement.ChildNodes
                    body.AppendChild(envelope.ImportNode(child, True))
                Next
            End If

            ' Exchange.
            Dim http As HttpWebRequest = CType(WebRequest.Create(mRemoteAddress.Uri), HttpWebRequest)
            http.Method = "POST"
            If version Is EnvelopeVersion.Soap12 Then
                http.ContentType = "application/soap+xml; charset=utf-8; action=""" & info.Action & """"
            Else
                http.ContentType = "text/xml; charset=utf-8"
                http.Headers.Add("SOAPAction", """" & info.Action & """")
            End If
            ' UTF8Encoding(False) writes no byte-order mark, so the payload starts with the
            ' envelope's first character and its length is exactly the ContentLength sent.
            Dim payload As Byte() = New System.Text.UTF8Encoding(False).GetBytes(envelope.OuterXml)
            ' ContentLength must be set before GetRequestStream opens the request stream.
            http.ContentLength = payload.Length
            Using s As Stream = http.GetRequestStream()
                s.Write(payload, 0, payload.Length)
            End Using
            Dim replyText As String
            Dim response As WebResponse
            Try
                response = http.GetResponse()
            Catch ex As WebException When ex.Response IsNot Nothing
                response = ex.Response
            End Try
            Using reader As New StreamReader(response.GetResponseStream())
                replyText = reader.ReadToEnd()
            End Using
            response.Close()

            ' Reply body.
            Dim reply As New XmlDocument()
            reply.LoadXml(replyText)
            Dim nsm As New XmlNamespaceManager(reply.NameTable)
            ' The prefix s is bound to the same namespace the request used. A reply in the other
            ' SOAP version therefore finds no Envelope and is rejected as not an envelope.
            nsm.AddNamespace("s", envNs)
            Dim replyBody As XmlElement = CType(reply.SelectSingleNode("/s:Envelope/s:Body", nsm), XmlElement)
            If replyBody Is Nothing Then Throw New CommunicationException("The reply is not a SOAP envelope.")
            Dim fault As XmlElement = CType(replyBody.SelectSingleNode("s:Fault", nsm), XmlElement)
            If fault IsNot Nothing Then
                ' SOAP 1.1 faults put the text in an unqualified faultstring, while SOAP 1.2 puts
                ' it under s:Reason/s:Text. The union matches either one, and the fault's whole
                ' text is used when neither is present.
                Dim reason As XmlNode = fault.SelectSingleNode("faultstring|s:Reason/s:Text", nsm)
                Throw New FaultException(If(reason Is Nothing, fault.InnerText, reason.InnerText))
            End If
            Dim root As XmlElement
            If info.ResponseIsWrapped Then
                root = Nothing
                For Each child As XmlNode In replyBody.ChildNodes
                    ' Only element nodes count, so leading whitespace or comment nodes in the Body
                    ' are skipped.
                    If TypeOf child Is XmlElement Then root = CType(child, XmlElement) : Exit For
                Next
                If root Is Nothing Then Throw New CommunicationException("The reply body is empty.")
            Else
                Dim rootAttr As XmlRootAttribute = CType(Attribute.GetCustomAttribute(GetType(TResponse), GetType(XmlRootAttribute)), XmlRootAttribute)
                root = reply.CreateElement(rootAttr.ElementName, rootAttr.Namespace)
                For Each child As XmlNode In replyBody.ChildNodes
                    ' The nodes are cloned rather than appended directly. AppendChild would move
                    ' them out of the live ChildNodes list that is being enumerated.
                    root.AppendChild(child.CloneNode(True))
                Next
            End If
            Using r As New XmlNodeReader(root)
                ' XmlSerializer checks the root's name and namespace against TResponse's XmlRoot
                ' and throws InvalidOperationException when they differ.
                Return CType(New XmlSerializer(GetType(TResponse), extra).Deserialize(r), TResponse)
            End Using
        End Function
    End Class
End Namespace
