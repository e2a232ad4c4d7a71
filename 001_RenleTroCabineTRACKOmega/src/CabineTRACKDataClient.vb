' Client proxy that turns calls on the ICabineTRACKData interface into SOAP request and response
' exchanges carried out by the CFClientBase base class. Each public operation packs its arguments
' into a request object and hands it to a private Invoke helper. That helper describes the message
' in a fresh CFInvokeInfo (action, reply action, wrapping flags), and the operation then returns
' the single result property of the response. The parameterless constructor pairs a SOAP 1.1
' text-over-HTTP binding with the shared EndpointAddress. Every constructor then registers
' message-protection requirements for all eleven operations, but only when the binding is a secure
' message binding. Action strings come by index from Support.StringPool and flags from
' Support.ConstantPool, and the protection setup reuses the same string indices, so the Invoke
' helpers and AddProtectionRequirements must be changed together.
Option Strict On
Option Explicit On


''' <summary>
''' The attributes mark the class as tool-produced and tell the debugger to step over its members
''' instead of into them, so stepping from calling code passes straight through these wrappers.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class CabineTRACKDataClient
    Inherits Global.RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData)
    Implements Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData
    
    ''' <summary>
    ''' Shared by all instances and read only by the parameterless constructor. Assigning a new
    ''' EndpointAddress here before construction redirects every later default-constructed client.
    ''' Clients already built keep the object reference they were handed, because reassigning the
    ''' field does not change that reference. The address text is read from Support.StringPool when
    ''' the type is initialised.
    ''' </summary>
    Public Shared EndpointAddress As System.ServiceModel.EndpointAddress = New System.ServiceModel.EndpointAddress(Support.StringPool.GetString(2636))
    
    Public Sub New()
        ' Chains to the two-argument constructor, so a default client gets the same protection
        ' setup as one built with an explicit binding and address.
        Me.New(CabineTRACKDataClient.CreateDefaultBinding, CabineTRACKDataClient.EndpointAddress)
    End Sub
    
    ''' <summary>
    ''' Accepts any binding and address. The binding is used twice: once by the base constructor and
    ''' once to decide whether protection requirements are registered.
    ''' </summary>
    Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
        MyBase.New(binding, remoteAddress)
        ' Runs only after the base constructor has finished, because AddProtectionRequirements
        ' writes into the inherited Parameters collection.
        Me.AddProtectionRequirements(binding)
    End Sub
    
    ''' <summary>
    ''' Every private Invoke helper builds a new CFInvokeInfo on each call, so no message settings
    ''' carry over from one call to the next.
    ''' </summary>
    Private Function InvokeGetVersion(ByVal request As GetVersionRequest) As GetVersionResponse
        Dim oWrapInfo As RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).CFInvokeInfo = New RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).CFInvokeInfo
        ' Index 170 is also the first key in AddProtectionRequirements. Changing the index here
        ' without changing it there would register protection for an action this operation no
        ' longer sends.
        oWrapInfo.Action = Support.StringPool.GetString(170)
        ' The pool returns an Int32, and comparing it with zero produces the Boolean the property
        ' needs, because Option Strict rejects an implicit Integer-to-Boolean conversion. The same
        ' idiom is used for every wrapping flag and every protection flag in the file.
        oWrapInfo.RequestIsWrapped = Support.ConstantPool.GetInt32(36) <> 0
        ' Reply index 263 reappears as the first outgoing key in the addressing branch of
        ' AddProtectionRequirements.
        oWrapInfo.ReplyAction = Support.StringPool.GetString(263)
        oWrapInfo.ResponseIsWrapped = Support.ConstantPool.GetInt32(40) <> 0
        ' The type arguments tell the base class which request type is being sent and which
        ' response type to hand back. The helper returns that response without looking at it.
        Dim retVal As GetVersionResponse = Me.Invoke(Of GetVersionRequest, GetVersionResponse)(oWrapInfo, request)
        Return retVal
    End Function
    
    Public Function GetVersion() As String Implements RenleTro.CabineTRACK.Omega.ICabineTRACKData.GetVersion
        ' GetVersion takes no arguments, so the request object is created with its parameterless
        ' constructor.
        Dim inValue As GetVersionRequest = New GetVersionRequest()
        Dim retVal As GetVersionResponse = Me.InvokeGetVersion(inValue)
        ' No check is made on the response. If Invoke handed back Nothing, reading
        ' GetVersionResult would raise NullReferenceException; otherwise the string is returned
        ' unchanged.
        Return retVal.GetVersionResult
    End Function
    
    ''' <summary>
    ''' Same shape as the GetVersion helper, with action 372 and reply action 483; both indices
    ''' reappear in AddProtectionRequirements.
    ''' </summary>
    Private Function InvokeAuthenticateStation(ByVal request As AuthenticateStationRequest) As AuthenticateStationResponse
        Dim oWrapInfo As RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).CFInvokeInfo = New RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).CFInvokeInfo
        oWrapInfo.Action = Support.StringPool.GetString(372)
        oWrapInfo.RequestIsWrapped = Support.ConstantPool.GetInt32(44) <> 0
        oWrapInfo.ReplyAction = Support.StringPool.GetString(483)
        oWrapInfo.ResponseIsWrapped = Support.ConstantPool.GetInt32(48) <> 0
        Dim retVal As AuthenticateStationResponse = Me.Invoke(Of AuthenticateStationRequest, AuthenticateStationResponse)(oWrapInfo, request)
        Return retVal
    End Function
    
    Public Function AuthenticateStation(ByVal ActivationKey As String) As AuthenticationReply Implements RenleTro.CabineTRACK.Omega.ICabineTRACKData.AuthenticateStation
        ' The activation key goes into the request unchanged. Nothing here trims it, validates it
        ' or rejects Nothing.
        Dim inValue As AuthenticateStationRequest = New AuthenticateStationRequest(ActivationKey)
        Dim retVal As AuthenticateStationResponse = Me.InvokeAuthenticateStation(inValue)
        ' The AuthenticationReply is returned as received, so any success or failure it reports
        ' must be examined by the caller.
        Return retVal.AuthenticateStationResult
    End Function
    
    ''' <summary>
    ''' Action 610 and reply action 707 identify this operation and are registered again in the
    ''' protection setup.
    ''' </summary>
    Private Function InvokeStationLogOn(ByVal request As StationLogOnRequest) As StationLogOnResponse
        Dim oWrapInfo As RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).CFInvokeInfo = New RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).CFInvokeInfo
        oWrapInfo.Action = Support.StringPool.GetString(610)
        oWrapInfo.RequestIsWrapped = Support.ConstantPool.GetInt32(52) <> 0
        oWrapInfo.ReplyAction = Support.StringPool.GetString(707)
        oWrapInfo.ResponseIsWrapped = Support.ConstantPool.GetInt32(56) <> 0
        Dim retVal As StationLogOnResponse = Me.Invoke(Of StationLogOnRequest, StationLogOnResponse)(oWrapInfo, request)
        Return retVal
    End Function
    
    Public Function StationLogOn(ByVal AuthToken As String, ByVal StationNumber As Integer) As Station Implements RenleTro.CabineTRACK.Omega.ICabineTRACKData.StationLogOn
        ' The token and station number are passed positionally to the request constructor, so
        ' their order must match that constructor's parameters.
        Dim inValue As StationLogOnRequest = New StationLogOnRequest(AuthToken, StationNumber)
        Dim retVal As StationLogOnResponse = Me.InvokeStationLogOn(inValue)
        ' The Station object comes straight from the response with no local validation.
        Return retVal.StationLogOnResult
    End Function
    
    ''' <summary>
    ''' Action 820 and reply action 919 belong to StationLogOff and appear again in
    ''' AddProtectionRequirements.
    ''' </summary>
    Private Function InvokeStationLogOff(ByVal request As StationLogOffRequest) As StationLogOffResponse
        Dim oWrapInfo As RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).CFInvokeInfo = New RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).CFInvokeInfo
        oWrapInfo.Action = Support.StringPool.GetString(820)
        oWrapInfo.RequestIsWrapped = Support.ConstantPool.GetInt32(60) <> 0
        oWrapInfo.ReplyAction = Support.StringPool.GetString(919)
        oWrapInfo.ResponseIsWrapped = Support.ConstantPool.GetInt32(64) <> 0
        Dim retVal As StationLogOffResponse = Me.Invoke(Of StationLogOffRequest, StationLogOffResponse)(oWrapInfo, request)
        Return retVal
    End Function
    
    ''' <summary>
    ''' StationLogOff and StationDisconnect have the same shape, a token in and an
    ''' AuthenticationReply out. They use different action indices (820 and 1034), so each reaches a
    ''' different service operation, and swapping one call for the other still compiles.
    ''' </summary>
    Public Function StationLogOff(ByVal AuthToken As String) As AuthenticationReply Implements RenleTro.CabineTRACK.Omega.ICabineTRACKData.StationLogOff
        Dim inValue As StationLogOffRequest = New StationLogOffRequest(AuthToken)
        Dim retVal As StationLogOffResponse = Me.InvokeStationLogOff(inValue)
        Return retVal.StationLogOffResult
    End Function
    
    ''' <summary>
    ''' Action 1034 and reply action 1141 identify the disconnect operation.
    ''' </summary>
    Private Function InvokeStationDisconnect(ByVal request As StationDisconnectRequest) As StationDisconnectResponse
        Dim oWrapInfo As RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).CFInvokeInfo = New RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).CFInvokeInfo
        oWrapInfo.Action = Support.StringPool.GetString(1034)
        oWrapInfo.RequestIsWrapped = Support.ConstantPool.GetInt32(68) <> 0
        oWrapInfo.ReplyAction = Support.StringPool.GetString(1141)
        oWrapInfo.ResponseIsWrapped = Support.ConstantPool.GetInt32(72) <> 0
        Dim retVal As StationDisconnectResponse = Me.Invoke(Of StationDisconnectRequest, StationDisconnectResponse)(oWrapInfo, request)
        Return retVal
    End Function
    
    Public Function StationDisconnect(ByVal AuthToken As String) As AuthenticationReply Implements RenleTro.CabineTRACK.Omega.ICabineTRACKData.StationDisconnect
        Dim inValue As StationDisconnectRequest = New StationDisconnectRequest(AuthToken)
        Dim retVal As StationDisconnectResponse = Me.InvokeStationDisconnect(inValue)
        Return retVal.StationDisconnectResult
    End Function
    
    ''' <summary>
    ''' Action 1264 and reply action 1369 identify SetStationStatus.
    ''' </summary>
    Private Function InvokeSetStationStatus(ByVal request As SetStationStatusRequest) As SetStationStatusResponse
        Dim oWrapInfo As RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).CFInvokeInfo = New RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).CFInvokeInfo
        oWrapInfo.Action = Support.StringPool.GetString(1264)
        oWrapInfo.RequestIsWrapped = Support.ConstantPool.GetInt32(76) <> 0
        oWrapInfo.ReplyAction = Support.StringPool.GetString(1369)
        oWrapInfo.ResponseIsWrapped = Support.ConstantPool.GetInt32(80) <> 0
        Dim retVal As SetStationStatusResponse = Me.Invoke(Of SetStationStatusRequest, SetStationStatusResponse)(oWrapInfo, request)
        Return retVal
    End Function
    
    Public Function SetStationStatus(ByVal AuthToken As String, ByVal UpTime As String, ByVal IsEnabled As Boolean, ByVal IsRunning As Boolean, ByVal ReaderOnLine As Boolean) As AuthenticationReply Implements RenleTro.CabineTRACK.Omega.ICabineTRACKData.SetStationStatus
        ' All five values are forwarded in argument order. UpTime travels as a string, so any
        ' formatting of the elapsed time is left to the caller.
        Dim inValue As SetStationStatusRequest = New SetStationStatusRequest(AuthToken, UpTime, IsEnabled, IsRunning, ReaderOnLine)
        Dim retVal As SetStationStatusResponse = Me.InvokeSetStationStatus(inValue)
        Return retVal.SetStationStatusResult
    End Function
    
    ''' <summary>
    ''' Action 1490 and reply action 1597 identify LogTagObservation.
    ''' </summary>
    Private Function InvokeLogTagObservation(ByVal request As LogTagObservationRequest) As LogTagObservationResponse
        Dim oWrapInfo As RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).CFInvokeInfo = New RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).CFInvokeInfo
        oWrapInfo.Action = Support.StringPool.GetString(1490)
        oWrapInfo.RequestIsWrapped = Support.ConstantPool.GetInt32(84) <> 0
        oWrapInfo.ReplyAction = Support.StringPool.GetString(1597)
        oWrapInfo.ResponseIsWrapped = Support.ConstantPool.GetInt32(88) <> 0
        Dim retVal As LogTagObservationResponse = Me.Invoke(Of LogTagObservationRequest, LogTagObservationResponse)(oWrapInfo, request)
        Return retVal
    End Function
    
    Public Function LogTagObservation(ByVal AuthToken As String, ByVal TagObs As TagObservation) As AuthenticationReply Implements RenleTro.CabineTRACK.Omega.ICabineTRACKData.LogTagObservation
        ' The TagObservation is placed in the request as given, with no validation or null check
        ' in this method.
        Dim inValue As LogTagObservationRequest = New LogTagObservationRequest(AuthToken, TagObs)
        Dim retVal As LogTagObservationResponse = Me.InvokeLogTagObservation(inValue)
        Return retVal.LogTagObservationResult
    End Function
    
    ''' <summary>
    ''' This is the only helper that sets ExtraTypes; otherwise it follows the same pattern, with
    ''' action 1720 and reply action 1835.
    ''' </summary>
    Private Function InvokeGetWhyReasonCodeTable(ByVal request As GetWhyReasonCodeTableRequest) As GetWhyReasonCodeTableResponse
        Dim oWrapInfo As RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).CFInvokeInfo = New RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).CFInvokeInfo
        oWrapInfo.Action = Support.StringPool.GetString(1720)
        oWrapInfo.RequestIsWrapped = Support.ConstantPool.GetInt32(92) <> 0
        ' A VB array declaration gives the upper bound, not the length, so subtracting one yields
        ' an array whose length equals the pool value. For example, a pool value of 1 gives a
        ' one-element array whose only index is 0.
        Dim extraTypes(Support.ConstantPool.GetInt32(96) - 1) As System.Type
        ' The index read from the pool must fall inside the array just declared, or an
        ' IndexOutOfRangeException is raised before any message is sent. WhyReworkRecord is the
        ' single type placed in the array.
        extraTypes(Support.ConstantPool.GetInt32(100)) = GetType(WhyReworkRecord)
        ' The array is attached to this call's CFInvokeInfo only. Because each call builds a new
        ' info object, the other operations never see these extra types.
        oWrapInfo.ExtraTypes = extraTypes
        oWrapInfo.ReplyAction = Support.StringPool.GetString(1835)
        oWrapInfo.ResponseIsWrapped = Support.ConstantPool.GetInt32(104) <> 0
        Dim retVal As GetWhyReasonCodeTableResponse = Me.Invoke(Of GetWhyReasonCodeTableRequest, GetWhyReasonCodeTableResponse)(oWrapInfo, request)
        Return retVal
    End Function
    
    Public Function GetWhyReasonCodeTable(ByVal AuthToken As String) As WhyReworkResult Implements RenleTro.CabineTRACK.Omega.ICabineTRACKData.GetWhyReasonCodeTable
        ' The token is the only input; the result type WhyReworkResult differs from the
        ' WhyReworkRecord type registered as an extra type in the helper.
        Dim inValue As GetWhyReasonCodeTableRequest = New GetWhyReasonCodeTableRequest(AuthToken)
        Dim retVal As GetWhyReasonCodeTableResponse = Me.InvokeGetWhyReasonCodeTable(inValue)
        Return retVal.GetWhyReasonCodeTableResult
    End Function
    
    ''' <summary>
    ''' Action 1967 and reply action 2066 identify GetDailyTable.
    ''' </summary>
    Private Function InvokeGetDailyTable(ByVal request As GetDailyTableRequest) As GetDailyTableResponse
        Dim oWrapInfo As RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).CFInvokeInfo = New RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).CFInvokeInfo
        oWrapInfo.Action = Support.StringPool.GetString(1967)
        oWrapInfo.RequestIsWrapped = Support.ConstantPool.GetInt32(108) <> 0
        oWrapInfo.ReplyAction = Support.StringPool.GetString(2066)
        oWrapInfo.ResponseIsWrapped = Support.ConstantPool.GetInt32(112) <> 0
        Dim retVal As GetDailyTableResponse = Me.Invoke(Of GetDailyTableRequest, GetDailyTableResponse)(oWrapInfo, request)
        Return retVal
    End Function
    
    Public Function GetDailyTable(ByVal AuthToken As String, ByVal BarCode As String, ByVal TagTID As String) As DailyTable Implements RenleTro.CabineTRACK.Omega.ICabineTRACKData.GetDailyTable
        ' GetDailyTable and GetDailyRecord take the same three strings in the same order. They
        ' reach different actions (1967 and 2181) and return different types, so the compiler
        ' catches a swapped call only through the return type.
        Dim inValue As GetDailyTableRequest = New GetDailyTableRequest(AuthToken, BarCode, TagTID)
        Dim retVal As GetDailyTableResponse = Me.InvokeGetDailyTable(inValue)
        Return retVal.GetDailyTableResult
    End Function
    
    ''' <summary>
    ''' Action 2181 and reply action 2282 identify GetDailyRecord.
    ''' </summary>
    Private Function InvokeGetDailyRecord(ByVal request As GetDailyRecordRequest) As GetDailyRecordResponse
        Dim oWrapInfo As RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).CFInvokeInfo = New RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).CFInvokeInfo
        oWrapInfo.Action = Support.StringPool.GetString(2181)
        oWrapInfo.RequestIsWrapped = Support.ConstantPool.GetInt32(116) <> 0
        oWrapInfo.ReplyAction = Support.StringPool.GetString(2282)
        oWrapInfo.ResponseIsWrapped = Support.ConstantPool.GetInt32(120) <> 0
        Dim retVal As GetDailyRecordResponse = Me.Invoke(Of GetDailyRecordRequest, GetDailyRecordResponse)(oWrapInfo, request)
        Return retVal
    End Function
    
    Public Function GetDailyRecord(ByVal AuthToken As String, ByVal Barcode As String, ByVal TagTID As String) As DailyRecord Implements RenleTro.CabineTRACK.Omega.ICabineTRACKData.GetDailyRecord
        ' Barcode and TagTID are forwarded exactly as passed. Nothing here checks which of the two
        ' is filled in or whether both are empty.
        Dim inValue As GetDailyRecordRequest = New GetDailyRecordRequest(AuthToken, Barcode, TagTID)
        Dim retVal As GetDailyRecordResponse = Me.InvokeGetDailyRecord(inValue)
        Return retVal.GetDailyRecordResult
    End Function
    
    ''' <summary>
    ''' Action 2399 and reply action 2508 are the last pair, and they close both lists in
    ''' AddProtectionRequirements.
    ''' </summary>
    Private Function InvokeGetInspectorRecord(ByVal request As GetInspectorRecordRequest) As GetInspectorRecordResponse
        Dim oWrapInfo As RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).CFInvokeInfo = New RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).CFInvokeInfo
        oWrapInfo.Action = Support.StringPool.GetString(2399)
        oWrapInfo.RequestIsWrapped = Support.ConstantPool.GetInt32(124) <> 0
        oWrapInfo.ReplyAction = Support.StringPool.GetString(2508)
        oWrapInfo.ResponseIsWrapped = Support.ConstantPool.GetInt32(128) <> 0
        Dim retVal As GetInspectorRecordResponse = Me.Invoke(Of GetInspectorRecordRequest, GetInspectorRecordResponse)(oWrapInfo, request)
        Return retVal
    End Function
    
    Public Function GetInspectorRecord(ByVal AuthToken As String, ByVal InspectorCode As String) As InspectdrRecord Implements RenleTro.CabineTRACK.Omega.ICabineTRACKData.GetInspectorRecord
        ' The inspector code goes into the request alongside the token; the InspectdrRecord from
        ' the response is returned unchanged.
        Dim inValue As GetInspectorRecordRequest = New GetInspectorRecordRequest(AuthToken, InspectorCode)
        Dim retVal As GetInspectorRecordResponse = Me.InvokeGetInspectorRecord(inValue)
        Return retVal.GetInspectorRecordResult
    End Function
    
    ''' <summary>
    ''' Shared so the parameterless constructor can call it before an instance exists. Each call
    ''' builds a new CustomBinding, so a caller may modify the result without affecting other
    ''' clients.
    ''' </summary>
    Public Shared Function CreateDefaultBinding() As System.ServiceModel.Channels.Binding
        Dim result As System.ServiceModel.Channels.CustomBinding = New System.ServiceModel.Channels.CustomBinding
        ' CustomBinding requires the message encoder before the transport. SOAP 1.1 carries
        ' AddressingVersion.None, so a binding built here would take the first branch of
        ' AddProtectionRequirements if it passed the secure-binding check.
        result.Elements.Add(New System.ServiceModel.Channels.TextMessageEncodingBindingElement(System.ServiceModel.Channels.MessageVersion.Soap11, System.Text.Encoding.UTF8))
        ' An HttpTransportBindingElement with default settings, added last as the transport
        ' element must be.
        result.Elements.Add(New System.ServiceModel.Channels.HttpTransportBindingElement)
        Return result
    End Function
    
    ''' <summary>
    ''' Builds one ChannelProtectionRequirements object covering all eleven operations and attaches
    ''' it to this client. A binding that fails the secure-message test returns at once, and nothing
    ''' is added to Parameters.
    ''' </summary>
    Private Sub AddProtectionRequirements(ByVal binding As System.ServiceModel.Channels.Binding)
        ' The test is made on the binding passed to the constructor, so both the default binding
        ' and caller-supplied bindings go through it.
        If Not Global.RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).IsSecureMessageBinding(binding) Then
            Return
        End If
        ' A new requirements object is created for each client instance, so clients never share
        ' protection settings through it.
        Dim rpt As System.ServiceModel.Security.ChannelProtectionRequirements = New System.ServiceModel.Security.ChannelProtectionRequirements
        ' Incoming parts are keyed by each request Action, using the same indices as the Invoke
        ' helpers in the same order, from 170 through 2399. Each action gets one signature entry
        ' and one encryption entry, and the third argument is a pool Int32 turned into a Boolean.
        Global.RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).ApplyProtection(Support.StringPool.GetString(170), rpt.IncomingSignatureParts, Support.ConstantPool.GetInt32(132) <> 0)
        Global.RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).ApplyProtection(Support.StringPool.GetString(170), rpt.IncomingEncryptionParts, Support.ConstantPool.GetInt32(136) <> 0)
        Global.RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).ApplyProtection(Support.StringPool.GetString(372), rpt.IncomingSignatureParts, Support.ConstantPool.GetInt32(140) <> 0)
        Global.RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).ApplyProtection(Support.StringPool.GetString(372), rpt.IncomingEncryptionParts, Support.ConstantPool.GetInt32(144) <> 0)
        Global.RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).ApplyProtection(Support.StringPool.GetString(610), rpt.IncomingSignatureParts, Support.ConstantPool.GetInt32(148) <> 0)
        Global.RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).ApplyProtection(Support.StringPool.GetString(610), rpt.IncomingEncryptionParts, Support.ConstantPool.GetInt32(152) <> 0)
        Global.RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).ApplyProtection(Support.StringPool.GetString(820), rpt.IncomingSignatureParts, Support.ConstantPool.GetInt32(156) <> 0)
        Global.RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).ApplyProtection(Support.StringPool.GetString(820), rpt.IncomingEncryptionParts, Support.ConstantPool.GetInt32(160) <> 0)
        ' The Disconnect action 1034 is registered separately from LogOff's 820, even though both
        ' operations share the same signature.
        Global.RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).ApplyProtection(Support.StringPool.GetString(1034), rpt.IncomingSignatureParts, Support.ConstantPool.GetInt32(164) <> 0)
        Global.RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).ApplyProtection(Support.StringPool.GetString(1034), rpt.IncomingEncryptionParts, Support.ConstantPool.GetInt32(168) <> 0)
        Global.RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).ApplyProtection(Support.StringPool.GetString(1264), rpt.IncomingSignatureParts, Support.ConstantPool.GetInt32(172) <> 0)
        Global.RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).ApplyProtection(Support.StringPool.GetString(1264), rpt.IncomingEncryptionParts, Support.ConstantPool.GetInt32(176) <> 0)
        Global.RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).ApplyProtection(Support.StringPool.GetString(1490), rpt.IncomingSignatureParts, Support.ConstantPool.GetInt32(180) <> 0)
        Global.RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).ApplyProtection(Support.StringPool.GetString(1490), rpt.IncomingEncryptionParts, Support.ConstantPool.GetInt32(184) <> 0)
        ' Index 1720, the GetWhyReasonCodeTable action, follows the same pattern; its extra type
        ' plays no part in the protection setup.
        Global.RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).ApplyProtection(Support.StringPool.GetString(1720), rpt.IncomingSignatureParts, Support.ConstantPool.GetInt32(188) <> 0)
        Global.RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).ApplyProtection(Support.StringPool.GetString(1720), rpt.IncomingEncryptionParts, Support.ConstantPool.GetInt32(192) <> 0)
        Global.RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).ApplyProtection(Support.StringPool.GetString(1967), rpt.IncomingSignatureParts, Support.ConstantPool.GetInt32(196) <> 0)
        Global.RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).ApplyProtection(Support.StringPool.GetString(1967), rpt.IncomingEncryptionParts, Support.ConstantPool.GetInt32(200) <> 0)
        Global.RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).ApplyProtection(Support.StringPool.GetString(2181), rpt.IncomingSignatureParts, Support.ConstantPool.GetInt32(204) <> 0)
        Global.RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).ApplyProtection(Support.StringPool.GetString(2181), rpt.IncomingEncryptionParts, Support.ConstantPool.GetInt32(208) <> 0)
        ' The last incoming pair is for action 2399; adding an operation means appending its
        ' action index to this list as well as writing its Invoke helper.
        Global.RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).ApplyProtection(Support.StringPool.GetString(2399), rpt.IncomingSignatureParts, Support.ConstantPool.GetInt32(212) <> 0)
        Global.RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).ApplyProtection(Support.StringPool.GetString(2399), rpt.IncomingEncryptionParts, Support.ConstantPool.GetInt32(216) <> 0)
        ' The branch depends only on the binding's addressing version. With none, outgoing parts
        ' get a single key, string index 2633, instead of one key per operation.
        If (binding.MessageVersion.Addressing Is System.ServiceModel.Channels.AddressingVersion.None) Then
            ' One signature entry and one encryption entry are registered under index 2633, each
            ' with its own pool flag.
            Global.RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).ApplyProtection(Support.StringPool.GetString(2633), rpt.OutgoingSignatureParts, Support.ConstantPool.GetInt32(220) <> 0)
            Global.RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).ApplyProtection(Support.StringPool.GetString(2633), rpt.OutgoingEncryptionParts, Support.ConstantPool.GetInt32(224) <> 0)
        Else
            ' These keys match the ReplyAction values set in the Invoke helpers. For example,
            ' GetVersion's helper sets reply index 263, and this pair registers 263;
            ' GetInspectorRecord's helper sets 2508, and the final pair registers 2508.
            Global.RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).ApplyProtection(Support.StringPool.GetString(263), rpt.OutgoingSignatureParts, Support.ConstantPool.GetInt32(228) <> 0)
            Global.RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).ApplyProtection(Support.StringPool.GetString(263), rpt.OutgoingEncryptionParts, Support.ConstantPool.GetInt32(232) <> 0)
            Global.RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).ApplyProtection(Support.StringPool.GetString(483), rpt.OutgoingSignatureParts, Support.ConstantPool.GetInt32(236) <> 0)
            Global.RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).ApplyProtection(Support.StringPool.GetString(483), rpt.OutgoingEncryptionParts, Support.ConstantPool.GetInt32(240) <> 0)
            Global.RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).ApplyProtection(Support.StringPool.GetString(707), rpt.OutgoingSignatureParts, Support.ConstantPool.GetInt32(244) <> 0)
            Global.RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).ApplyProtection(Support.StringPool.GetString(707), rpt.OutgoingEncryptionParts, Support.ConstantPool.GetInt32(248) <> 0)
            Global.RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).ApplyProtection(Support.StringPool.GetString(919), rpt.OutgoingSignatureParts, Support.ConstantPool.GetInt32(252) <> 0)
            Global.RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).ApplyProtection(Support.StringPool.GetString(919), rpt.OutgoingEncryptionParts, Support.ConstantPool.GetInt32(256) <> 0)
            ' Index 1141 is the Disconnect reply action and 919 the LogOff reply action, kept as
            ' separate entries just like their request actions.
            Global.RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).ApplyProtection(Support.StringPool.GetString(1141), rpt.OutgoingSignatureParts, Support.ConstantPool.GetInt32(260) <> 0)
            Global.RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).ApplyProtection(Support.StringPool.GetString(1141), rpt.OutgoingEncryptionParts, Support.ConstantPool.GetInt32(264) <> 0)
            Global.RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).ApplyProtection(Support.StringPool.GetString(1369), rpt.OutgoingSignatureParts, Support.ConstantPool.GetInt32(268) <> 0)
            Global.RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).ApplyProtection(Support.StringPool.GetString(1369), rpt.OutgoingEncryptionParts, Support.ConstantPool.GetInt32(272) <> 0)
            Global.RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).ApplyProtection(Support.StringPool.GetString(1597), rpt.OutgoingSignatureParts, Support.ConstantPool.GetInt32(276) <> 0)
            Global.RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).ApplyProtection(Support.StringPool.GetString(1597), rpt.OutgoingEncryptionParts, Support.ConstantPool.GetInt32(280) <> 0)
            ' Reply index 1835 belongs to GetWhyReasonCodeTable, the one operation that also
            ' supplies extra types.
            Global.RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).ApplyProtection(Support.StringPool.GetString(1835), rpt.OutgoingSignatureParts, Support.ConstantPool.GetInt32(284) <> 0)
            Global.RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).ApplyProtection(Support.StringPool.GetString(1835), rpt.OutgoingEncryptionParts, Support.ConstantPool.GetInt32(288) <> 0)
            Global.RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).ApplyProtection(Support.StringPool.GetString(2066), rpt.OutgoingSignatureParts, Support.ConstantPool.GetInt32(292) <> 0)
            Global.RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).ApplyProtection(Support.StringPool.GetString(2066), rpt.OutgoingEncryptionParts, Support.ConstantPool.GetInt32(296) <> 0)
            Global.RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).ApplyProtection(Support.StringPool.GetString(2282), rpt.OutgoingSignatureParts, Support.ConstantPool.GetInt32(300) <> 0)
            Global.RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).ApplyProtection(Support.StringPool.GetString(2282), rpt.OutgoingEncryptionParts, Support.ConstantPool.GetInt32(304) <> 0)
            ' Last outgoing pair. The eleven reply indices here must stay in step with the
            ' ReplyAction lines of the helpers, or replies would be matched to the wrong
            ' protection entries.
            Global.RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).ApplyProtection(Support.StringPool.GetString(2508), rpt.OutgoingSignatureParts, Support.ConstantPool.GetInt32(308) <> 0)
            Global.RenleTro.CabineTRACK.Omega.Microsoft.Tools.ServiceModel.CFClientBase(Of Global.RenleTro.CabineTRACK.Omega.ICabineTRACKData).ApplyProtection(Support.StringPool.GetString(2508), rpt.OutgoingEncryptionParts, Support.ConstantPool.GetInt32(312) <> 0)
        End If
        ' Added once per client, during construction. Parameters is inherited, so the base class
        ' decides how the requirements are used once they are added.
        Me.Parameters.Add(rpt)
    End Sub
End Class
