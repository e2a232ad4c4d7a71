' Stand-in for the maker's LLRP reader control (RenleTro.RFID.Motorola.LLRP, not served by any
' registry). A reader device can't be had here: the worker thread only tries a TCP connection to
' the reader's LLRP port on the given host and reports whether it got one; it reads no tags.
Namespace RenleTro.RFID.Motorola.LLRP
    Public Class LLRPControl
        Inherits RenleTro.Threading.ThreadManager

        Public Const LLRPPort As Integer = 5084

        Public Enum CtrlState
            Idle
            ReadingTag
            WritingTag
            Stopped
            Faulted
        End Enum

        Public Class TagActivity
            Public SerializedTIDString As String
            Public EPCTag As RenleTro.RFID.EPCglobal.TDS.EPCEncoding
        End Class

        Public Delegate Sub ConnectionStatusChangedDelegate(ByVal IsConnected As Boolean)
        Public Delegate Sub StatusChangeDelegate(ByVal sender As LLRPControl, ByVal Status As CtrlState)
        Public Delegate Sub RFIDTagsReadDelegate(ByVal sender As LLRPControl, ByVal Tags As List(Of TagActivity))

        Public Event ConnectionStatusChanged As ConnectionStatusChangedDelegate
        Public Event StatusChange As StatusChangeDelegate
        Public Event RFIDTagsRead As RFIDTagsReadDelegate

        Private ReadOnly mHost As String
        Private ReadOnly mAntennaPower As New Dictionary(Of Integer, Double)
        Private mConnection As RenleTro.Communications.EthernetConnection
        Private mReading As Boolean

        Public Sub New(ByVal Host As String)
            mHost = Host
        End Sub

        Public Overrides ReadOnly Property Name() As String
            Get
                Return "LLRP " & mHost
            End Get
        End Property

        Public ReadOnly Property IsConnected() As Boolean
            Get
                Return mConnection IsNot Nothing AndAlso mConnection.IsConnected
            End Get
        End Property

        Public Sub ClearAntennaConfiguration()
            mAntennaPower.Clear()
        End Sub

        Public Sub SetAntennaConfiguration(ByVal Port As Integer, ByVal PowerDbm As Double, ByVal Sensitivity As Integer)
            mAntennaPower(Port) = PowerDbm
        End Sub

        Public Sub StartReadTag()
            mReading = True
            RaiseEvent StatusChange(Me, CtrlState.ReadingTag)
        End Sub

        Public Sub StopReadTag()
            mReading = False
            RaiseEvent StatusChange(Me, CtrlState.Idle)
        End Sub

        Protected Overrides Sub ThreadMain()
            mConnection = New RenleTro.Communications.EthernetConnection(mHost, LLRPPort)
            Dim connected As Boolean = mConnection.Connect()
            RaiseEvent ConnectionStatusChanged(connected)
            RaiseEvent StatusChange(Me, If(connected, CtrlState.Idle, CtrlState.Faulted))
            ShutdownEvent.WaitOne()
            mConnection.Dispose()
            RaiseEvent StatusChange(Me, CtrlState.Stopped)
        End Sub
    End Class
End Namespace
