Imports System.Xml.Serialization

' Request and response messages of the ICabineTRACKData operations that Reference.vb does not hold,
' in the same form: the request is named after the operation, the response carries its Result.

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://tempuri.org/", ElementName:="StationLogOnResponse")>  _
Public Class StationLogOnResponse
    
    ''' <summary>
    ''' With IsNullable True, XmlSerializer writes a Nothing result as an element marked xsi:nil
    ''' instead of leaving it out, and it reads such an element back as Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", IsNullable:=true, Order:=0)>  _
    Public StationLogOnResult As Station
    
    ''' <summary>
    ''' XmlSerializer needs this parameterless constructor to create the object before it fills the
    ''' fields during deserialization.
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' A convenience constructor for callers; XmlSerializer never uses it.
    ''' </summary>
    Public Sub New(ByVal StationLogOnResult As Station)
        MyBase.New
        Me.StationLogOnResult = StationLogOnResult
    End Sub
End Class

''' <summary>
''' The XmlRoot name is the operation name rather than the class name. A request sent wrapped by
''' CFClientBase.Invoke therefore puts a StationLogOff element in the SOAP Body.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://tempuri.org/", ElementName:="StationLogOff")>  _
Public Class StationLogOffRequest
    
    ''' <summary>
    ''' Order is set on this member, so XmlSerializer requires Order on every serialized member of
    ''' the class and writes the elements in that order.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", IsNullable:=true, Order:=0)>  _
    Public AuthToken As String
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal AuthToken As String)
        MyBase.New
        Me.AuthToken = AuthToken
    End Sub
End Class

''' <summary>
''' When a response is read wrapped, the first Body element must be StationLogOffResponse in the
''' tempuri namespace, or Deserialize throws.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://tempuri.org/", ElementName:="StationLogOffResponse")>  _
Public Class StationLogOffResponse
    
    ''' <summary>
    ''' The element is named after the field, StationLogOffResult. XML names are case-sensitive, so
    ''' renaming the field changes which element is read.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", IsNullable:=true, Order:=0)>  _
    Public StationLogOffResult As AuthenticationReply
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal StationLogOffResult As AuthenticationReply)
        MyBase.New
        Me.StationLogOffResult = StationLogOffResult
    End Sub
End Class

''' <summary>
''' Same shape as StationLogOffRequest, but with the root StationDisconnect; when sent wrapped, that
''' root name is the only thing telling the two requests apart.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://tempuri.org/", ElementName:="StationDisconnect")>  _
Public Class StationDisconnectRequest
    
    ''' <summary>
    ''' The namespace is declared on each element, which keeps the children qualified in tempuri,
    ''' the same namespace Invoke maps to the empty prefix.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", IsNullable:=true, Order:=0)>  _
    Public AuthToken As String
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal AuthToken As String)
        MyBase.New
        Me.AuthToken = AuthToken
    End Sub
End Class

''' <summary>
''' Uses the same AuthenticationReply result type as the log-off, status and observation responses;
''' only the root and result element names differ.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://tempuri.org/", ElementName:="StationDisconnectResponse")>  _
Public Class StationDisconnectResponse
    
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", IsNullable:=true, Order:=0)>  _
    Public StationDisconnectResult As AuthenticationReply
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal StationDisconnectResult As AuthenticationReply)
        MyBase.New
        Me.StationDisconnectResult = StationDisconnectResult
    End Sub
End Class

''' <summary>
''' This is the only request here with value-type members. Its five elements are written in Order 0
''' to 4.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://tempuri.org/", ElementName:="SetStationStatus")>  _
Public Class SetStationStatusRequest
    
    ''' <summary>
    ''' When AuthToken is Nothing, the element is still sent, marked nil.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", IsNullable:=true, Order:=0)>  _
    Public AuthToken As String
    
    ''' <summary>
    ''' UpTime is sent as the text given; this class does no formatting of it.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", IsNullable:=true, Order:=1)>  _
    Public UpTime As String
    
    ''' <summary>
    ''' The Boolean members have no IsNullable. As value types they are always written as true or
    ''' false, even when left at the default False.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=2)>  _
    Public IsEnabled As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=3)>  _
    Public IsRunning As Boolean
    
    ''' <summary>
    ''' ReaderOnLine goes last because it has Order 4. Moving fields around in the source does not
    ''' change the element order; only the Order values do.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=4)>  _
    Public ReaderOnLine As Boolean
    
    Public Sub New()
        MyBase.New
    End Sub
    
    ''' <summary>
    ''' Each argument maps to the field of the same name. Passing arguments out of order silently
    ''' swaps the two strings or the three Booleans, since they share a type.
    ''' </summary>
    Public Sub New(ByVal AuthToken As String, ByVal UpTime As String, ByVal IsEnabled As Boolean, ByVal IsRunning As Boolean, ByVal ReaderOnLine As Boolean)
        MyBase.New
        Me.AuthToken = AuthToken
        Me.UpTime = UpTime
        Me.IsEnabled = IsEnabled
        Me.IsRunning = IsRunning
        Me.ReaderOnLine = ReaderOnLine
    End Sub
End Class

''' <summary>
''' The result is read from the SetStationStatusResult element, and a nil element gives Nothing.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://tempuri.org/", ElementName:="SetStationStatusResponse")>  _
Public Class SetStationStatusResponse
    
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", IsNullable:=true, Order:=0)>  _
    Public SetStationStatusResult As AuthenticationReply
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal SetStationStatusResult As AuthenticationReply)
        MyBase.New
        Me.SetStationStatusResult = SetStationStatusResult
    End Sub
End Class

''' <summary>
''' Carries one TagObservation per call, written as a nested element with the members that type
''' declares.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://tempuri.org/", ElementName:="LogTagObservation")>  _
Public Class LogTagObservationRequest
    
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", IsNullable:=true, Order:=0)>  _
    Public AuthToken As String
    
    ''' <summary>
    ''' The element takes the field name TagObs, not the type name, and a Nothing observation is
    ''' sent as nil.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", IsNullable:=true, Order:=1)>  _
    Public TagObs As TagObservation
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal AuthToken As String, ByVal TagObs As TagObservation)
        MyBase.New
        Me.AuthToken = AuthToken
        Me.TagObs = TagObs
    End Sub
End Class

''' <summary>
''' When read through CFClientBase.Invoke, a fault reply throws before this class is filled, so a
''' filled instance comes from a reply without a fault.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://tempuri.org/", ElementName:="LogTagObservationResponse")>  _
Public Class LogTagObservationResponse
    
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", IsNullable:=true, Order:=0)>  _
    Public LogTagObservationResult As AuthenticationReply
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal LogTagObservationResult As AuthenticationReply)
        MyBase.New
        Me.LogTagObservationResult = LogTagObservationResult
    End Sub
End Class

''' <summary>
''' The request carries only the token; the reply's result type is WhyReworkResult.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://tempuri.org/", ElementName:="GetWhyReasonCodeTable")>  _
Public Class GetWhyReasonCodeTableRequest
    
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", IsNullable:=true, Order:=0)>  _
    Public AuthToken As String
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal AuthToken As String)
        MyBase.New
        Me.AuthToken = AuthToken
    End Sub
End Class

''' <summary>
''' The root is GetWhyReasonCodeTableResponse, so a wrapped reply's first Body element must carry
''' that name.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://tempuri.org/", ElementName:="GetWhyReasonCodeTableResponse")>  _
Public Class GetWhyReasonCodeTableResponse
    
    ''' <summary>
    ''' The result element keeps the operation's name, GetWhyReasonCodeTableResult, even though its
    ''' type is WhyReworkResult.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", IsNullable:=true, Order:=0)>  _
    Public GetWhyReasonCodeTableResult As WhyReworkResult
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal GetWhyReasonCodeTableResult As WhyReworkResult)
        MyBase.New
        Me.GetWhyReasonCodeTableResult = GetWhyReasonCodeTableResult
    End Sub
End Class

''' <summary>
''' Both lookup keys are always written, as nil when Nothing, so the request always has three child
''' elements.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://tempuri.org/", ElementName:="GetDailyTable")>  _
Public Class GetDailyTableRequest
    
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", IsNullable:=true, Order:=0)>  _
    Public AuthToken As String
    
    ''' <summary>
    ''' Here the element is BarCode with a capital C, while GetDailyRecordRequest sends Barcode. XML
    ''' names are case-sensitive, so these are two distinct element names.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", IsNullable:=true, Order:=1)>  _
    Public BarCode As String
    
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", IsNullable:=true, Order:=2)>  _
    Public TagTID As String
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal AuthToken As String, ByVal BarCode As String, ByVal TagTID As String)
        MyBase.New
        Me.AuthToken = AuthToken
        Me.BarCode = BarCode
        Me.TagTID = TagTID
    End Sub
End Class

''' <summary>
''' The DailyTable is read from the GetDailyTableResult element, and its content follows that type's
''' own serializable members.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://tempuri.org/", ElementName:="GetDailyTableResponse")>  _
Public Class GetDailyTableResponse
    
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", IsNullable:=true, Order:=0)>  _
    Public GetDailyTableResult As DailyTable
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal GetDailyTableResult As DailyTable)
        MyBase.New
        Me.GetDailyTableResult = GetDailyTableResult
    End Sub
End Class

''' <summary>
''' Takes the same three inputs as GetDailyTableRequest, but the reply holds one DailyRecord instead
''' of a DailyTable.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://tempuri.org/", ElementName:="GetDailyRecord")>  _
Public Class GetDailyRecordRequest
    
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", IsNullable:=true, Order:=0)>  _
    Public AuthToken As String
    
    ''' <summary>
    ''' The field name sets the element name Barcode, so changing the field's case changes the XML
    ''' that is sent.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", IsNullable:=true, Order:=1)>  _
    Public Barcode As String
    
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", IsNullable:=true, Order:=2)>  _
    Public TagTID As String
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal AuthToken As String, ByVal Barcode As String, ByVal TagTID As String)
        MyBase.New
        Me.AuthToken = AuthToken
        Me.Barcode = Barcode
        Me.TagTID = TagTID
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://tempuri.org/", ElementName:="GetDailyRecordResponse")>  _
Public Class GetDailyRecordResponse
    
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", IsNullable:=true, Order:=0)>  _
    Public GetDailyRecordResult As DailyRecord
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal GetDailyRecordResult As DailyRecord)
        MyBase.New
        Me.GetDailyRecordResult = GetDailyRecordResult
    End Sub
End Class

''' <summary>
''' Sends the session token and an inspector code; the reply carries the inspector's record.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://tempuri.org/", ElementName:="GetInspectorRecord")>  _
Public Class GetInspectorRecordRequest
    
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", IsNullable:=true, Order:=0)>  _
    Public AuthToken As String
    
    ''' <summary>
    ''' InspectorCode is sent exactly as given; this class neither checks nor trims it.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", IsNullable:=true, Order:=1)>  _
    Public InspectorCode As String
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal AuthToken As String, ByVal InspectorCode As String)
        MyBase.New
        Me.AuthToken = AuthToken
        Me.InspectorCode = InspectorCode
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://tempuri.org/", ElementName:="GetInspectorRecordResponse")>  _
Public Class GetInspectorRecordResponse
    
    ''' <summary>
    ''' The field's type InspectdrRecord is used as written, and XmlSerializer builds the nested
    ''' element from that type's members.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", IsNullable:=true, Order:=0)>  _
    Public GetInspectorRecordResult As InspectdrRecord
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal GetInspectorRecordResult As InspectdrRecord)
        MyBase.New
        Me.GetInspectorRecordResult = GetInspectorRecordResult
    End Sub
End Class
