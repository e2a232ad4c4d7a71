Namespace CabineTRACK_Mobile
''' <summary>
''' Where a Zebra label printer is reached: an IP address (port 9100), or a serial port when
''' IsSerial is set, and the command sent to it once connected.
''' </summary>
Public Class ZebraConfig
    Public IPAddress As String = String.Empty
    Public ComPort As String = String.Empty
    Public Baudrate As Integer = 9600
    ''' <summary>Sent once the printer is reached; an empty command only checks the link.</summary>
    Public ReaderSetupCommand As String = String.Empty

    Public Sub New(ByVal Address As String, ByVal IsSerial As Boolean)
        If IsSerial Then
            ComPort = If(Address, String.Empty)
        Else
            IPAddress = If(Address, String.Empty)
        End If
    End Sub
End Class
End Namespace
