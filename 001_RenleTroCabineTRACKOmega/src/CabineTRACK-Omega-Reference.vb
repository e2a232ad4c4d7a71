' Declares the numeric error codes and the station operations that a client and a service share.
' The XmlType attribute fixes the enum's serialized name and namespace, so both sides must keep
' them identical. Every interface method except GetVersion and AuthenticateStation takes an
' AuthToken string first. All of them return a reply or result object rather than raising errors.
Option Strict On
Option Explicit On

Imports System
Imports System.ServiceModel


'''<summary>
'''Definition of some constants.
'''</summary>
Public Module CabineTRACKData
    
    ''' <summary>
    ''' XML serialization writes member names such as saveFailed and Unkown, so renaming a member
    ''' changes the serialized value.
    ''' </summary>
    <System.Serializable(), _
     System.Xml.Serialization.XmlTypeAttribute(TypeName:="CabineTRACKData.ErrorCode", [Namespace]:="http://schemas.datacontract.org/2004/07/RenleTro.CabineTRACK.Omega")>  _
    Public Enum ErrorCode As Integer
        
        ''' <summary>
        ''' Zero is also the default of an unset ErrorCode field, so an unset field reads as
        ''' Success.
        ''' </summary>
        Success = 0
        
        NotAuthorized = 1
        
        InvalidActivationKey = 2
        
        InvalidStationNumber = 3
        
        DatabaseError = 4
        
        NotFound = 5
        
        ServerFault = 6
        
        NoResponse = 7
        
        GeneralError = 8
        
        saveFailed = 9
        
        InvalidAuthToken = 10
        
        ''' <summary>
        ''' 255 stands apart from the 0 to 10 run, leaving 11 to 254 unused.
        ''' </summary>
        Unkown = 255
    End Enum
End Module

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")>  _
Public Interface ICabineTRACKData
    
    Function GetVersion() As String
    
    Function AuthenticateStation(ByVal ActivationKey As String) As AuthenticationReply
    
    Function StationLogOn(ByVal AuthToken As String, ByVal StationNumber As Integer) As Station
    
    Function StationLogOff(ByVal AuthToken As String) As AuthenticationReply
    
    Function StationDisconnect(ByVal AuthToken As String) As AuthenticationReply
    
    Function SetStationStatus(ByVal AuthToken As String, ByVal UpTime As String, ByVal IsEnabled As Boolean, ByVal IsRunning As Boolean, ByVal ReaderOnLine As Boolean) As AuthenticationReply
    
    Function LogTagObservation(ByVal AuthToken As String, ByVal TagObs As TagObservation) As AuthenticationReply
    
    Function GetWhyReasonCodeTable(ByVal AuthToken As String) As WhyReworkResult
    
    ''' <summary>
    ''' GetDailyTable and GetDailyRecord take the same barcode and tag TID pair; one returns a table
    ''' and the other a single record.
    ''' </summary>
    Function GetDailyTable(ByVal AuthToken As String, ByVal BarCode As String, ByVal TagTID As String) As DailyTable
    
    Function GetDailyRecord(ByVal AuthToken As String, ByVal Barcode As String, ByVal TagTID As String) As DailyRecord
    
    Function GetInspectorRecord(ByVal AuthToken As String, ByVal InspectorCode As String) As InspectdrRecord
End Interface
