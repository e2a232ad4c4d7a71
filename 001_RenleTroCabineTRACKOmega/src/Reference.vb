' Defines the XML message bodies for three operations of a remote service: a version query,
' station authentication with an activation key, and station log-on. Each request class maps to a
' root element named after its operation, and each response to one named with a Response suffix,
' all in the same XML namespace. Field values travel as child elements in the order their Order
' settings give.
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://tempuri.org/", ElementName:="GetVersion")>  _
Public Class GetVersionRequest
    
    ''' <summary>
    ''' XmlSerializer needs this public parameterless constructor, because it creates the object
    ''' before filling in its fields.
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://tempuri.org/", ElementName:="GetVersionResponse"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class GetVersionResponse
    
    ''' <summary>
    ''' IsNullable makes a Nothing value serialize as an empty element marked nil instead of being
    ''' left out.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", IsNullable:=true, Order:=0)>  _
    Public GetVersionResult As String
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal GetVersionResult As String)
        MyBase.New
        Me.GetVersionResult = GetVersionResult
    End Sub
End Class

<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://tempuri.org/", ElementName:="AuthenticateStation")>  _
Public Class AuthenticateStationRequest
    
    ''' <summary>
    ''' The key the station sends to authenticate; the answer comes back as an AuthenticationReply
    ''' inside AuthenticateStationResponse.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", IsNullable:=true, Order:=0)>  _
    Public ActivationKey As String
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal ActivationKey As String)
        MyBase.New
        Me.ActivationKey = ActivationKey
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://tempuri.org/", ElementName:="AuthenticateStationResponse"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class AuthenticateStationResponse
    
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", IsNullable:=true, Order:=0)>  _
    Public AuthenticateStationResult As AuthenticationReply
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal AuthenticateStationResult As AuthenticationReply)
        MyBase.New
        Me.AuthenticateStationResult = AuthenticateStationResult
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://tempuri.org/", ElementName:="StationLogOn")>  _
Public Class StationLogOnRequest
    
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", IsNullable:=true, Order:=0)>  _
    Public AuthToken As String
    
    ''' <summary>
    ''' Order places this element after AuthToken. As a value type with no IsNullable it is always
    ''' written, and 0 is sent when it is never set.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://tempuri.org/", Order:=1)>  _
    Public StationNumber As Integer
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal AuthToken As String, ByVal StationNumber As Integer)
        MyBase.New
        Me.AuthToken = AuthToken
        Me.StationNumber = StationNumber
    End Sub
End Class
