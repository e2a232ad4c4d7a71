' Stand-ins for the handheld's device libraries (Symbol.ResourceCoordination, Symbol.Audio and
' Symbol.RFID3, which exist only on the device and in no registry). They let the app run here:
' the terminal's serial number is this machine's name, the trigger is never pressed, the beeper
' counts the sounds it is asked to play, and the RFID reader opens no network address: the tag
' readings it reports while locating come from the file that the environment setting
' RFID3_READINGS_FILE names, one "EPC-hex relative-distance" pair per line.
Imports System.Threading

Namespace Symbol.ResourceCoordination
    Public Class TerminalInfo
        ''' <summary>The electronic serial number of the terminal.</summary>
        Public ReadOnly Property ESN() As String
            Get
                Return Environment.MachineName
            End Get
        End Property
    End Class

    Public Enum TriggerState
        Released
        Pressed
    End Enum

    Public Class TriggerEventArgs
        Inherits EventArgs
        Public ReadOnly NewState As TriggerState
        Public Sub New(ByVal NewState As TriggerState)
            Me.NewState = NewState
        End Sub
    End Class

    Public Delegate Sub TriggerEventHandler(ByVal sender As Object, ByVal e As TriggerEventArgs)

    Public Class TriggerDevice
        Public Shared ReadOnly Property AvailableTriggers() As TriggerDevice()
            Get
                Return New TriggerDevice() {New TriggerDevice()}
            End Get
        End Property
    End Class

    Public Class Trigger
        Public Event Stage2Notify As TriggerEventHandler

        Public Sub New(ByVal Device As TriggerDevice)
        End Sub

        Public ReadOnly Property IsExclusive() As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' These three trigger properties return fixed values here, whereas on the device they
        ''' report what the trigger hardware supports and how it is in use.
        ''' </summary>
        Public ReadOnly Property IsStage2Supported() As Boolean
            Get
                Return True
            End Get
        End Property

        Public ReadOnly Property IsStage2InUse() As Boolean
            Get
                Return False
            End Get
        End Property
    End Class
End Namespace

Namespace Symbol.Audio
    Public Enum AudioType
        Beeper
    End Enum

    Public Class Device
        Public Enum Types
            BEEPER1
        End Enum

        Public Sub New(ByVal Name As Types, ByVal Description As Types, ByVal Type As AudioType)
        End Sub
    End Class

    Public Class Controller
        Implements IDisposable
        Private mPlayed As Integer

        Public Sub New(ByVal Device As Device)
        End Sub

        ''' <summary>How many sounds were asked for.</summary>
        Public ReadOnly Property PlayCount() As Integer
            Get
                Return mPlayed
            End Get
        End Property

        Public Sub PlayWaveFile(ByVal FileName As String)
            Interlocked.Increment(mPlayed)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace

Namespace Symbol.RFID3
    Public Enum OPERATION_QUALIFER
        FOR_PC_BITS
    End Enum

    Public Enum STATUS_EVENT_TYPE
        ACCESS_START_EVENT
        ACCESS_STOP_EVENT
        ANTENNA_EVENT
        BUFFER_FULL_EVENT
        BUFFER_FULL_WARNING_EVENT
        DISCONNECTION_EVENT
        GPI_EVENT
        HANDHELD_TRIGGER_EVENT
        INVENTORY_START_EVENT
        INVENTORY_STOP_EVENT
    End Enum

    Public Class OperationFailureException
        Inherits Exception
        Public Sub New(ByVal Message As String)
            MyBase.New(Message)
        End Sub
    End Class

    Public Class AntennaInfo
        Public ReadOnly Antennas As UShort()
        Public ReadOnly Operations As OPERATION_QUALIFER()
        Public Sub New(ByVal Antennas As UShort(), ByVal Operations As OPERATION_QUALIFER())
            Me.Antennas = Antennas
            Me.Operations = Operations
        End Sub
    End Class

    Public Class LocationInfo
        Public ReadOnly RelativeDistance As Short
        Public Sub New(ByVal RelativeDistance As Short)
            Me.RelativeDistance = RelativeDistance
        End Sub
    End Class

    Public Class TagData
        Public ReadOnly TagID As String
        Public ReadOnly LocationInfo As LocationInfo
        Public Sub New(ByVal TagID As String, ByVal Location As LocationInfo)
            Me.TagID = TagID
            LocationInfo = Location
        End Sub
        Public ReadOnly Property ContainsLocationInfo() As Boolean
            Get
                Return LocationInfo IsNot Nothing
            End Get
        End Property
    End Class

    Public Class TagLocationing
        Private ReadOnly mReader As RFIDReader
        Private mStop As ManualResetEvent

        Friend Sub New(ByVal Reader As RFIDReader)
            mReader = Reader
        End Sub

        ''' <summary>Reports, every 100 ms, each line of the readings file whose EPC is TagHex.</summary>
        Public Sub Perform(ByVal TagHex As String, ByVal Antennas As AntennaInfo)
            ' The Antennas argument is ignored here, and the readings stop by themselves after the
            ' file's last line, whereas the RFID3 library's locationing uses the given antennas
            ' and keeps reporting until Stop is called.
            If Not mReader.IsConnected Then Throw New OperationFailureException("Reader not connected.")
            [Stop]()
            Dim stopEvent As New ManualResetEvent(False)
            mStop = stopEvent
            Dim path As String = Environment.GetEnvironmentVariable("RFID3_READINGS_FILE")
            Dim worker As New Thread(
                Sub()
                    If String.IsNullOrEmpty(path) OrElse Not IO.File.Exists(path) Then Return
                    For Each line As String In IO.File.ReadAllLines(path)
                        If stopEvent.WaitOne(100) Then Return
                        Dim parts As String() = line.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
                        Dim distance As Short
                        If parts.Length = 2 AndAlso String.Equals(parts(0), TagHex, StringComparison.OrdinalIgnoreCase) AndAlso Short.TryParse(parts(1), distance) Then
                            mReader.Actions.Add(New TagData(parts(0), New LocationInfo(distance)))
                            mReader.Events.RaiseRead()
                        End If
                    Next
                End Sub)
            worker.IsBackground = True
            worker.Start()
        End Sub

        Public Sub [Stop]()
            If mStop IsNot Nothing Then mStop.Set()
        End Sub
    End Class

    Public Class Actions
        Private ReadOnly mTags As New Queue(Of TagData)
        Public ReadOnly TagLocationing As TagLocationing

        Friend Sub New(ByVal Reader As RFIDReader)
            TagLocationing = New TagLocationing(Reader)
        End Sub

        Friend Sub Add(ByVal Tag As TagData)
            SyncLock mTags
                mTags.Enqueue(Tag)
            End SyncLock
        End Sub

        ''' <summary>Takes up to MaxTags of the readings not yet taken.</summary>
        Public Function GetReadTags(ByVal MaxTags As Integer) As TagData()
            Dim result As New List(Of TagData)
            SyncLock mTags
                While mTags.Count > 0 AndAlso result.Count < MaxTags
                    result.Add(mTags.Dequeue())
                End While
            End SyncLock
            Return result.ToArray()
        End Function
    End Class

    Public Class RFIDReader
        Private mConnected As Boolean
        Public ReadOnly Events As Events.Events
        Public ReadOnly Actions As Actions

        ''' <summary>
        ''' HostName, Port and TimeoutMilliseconds are ignored, so Connect always succeeds, whereas
        ''' the RFID3 library connects to the reader at that address and can fail when the reader
        ''' can't be reached.
        ''' </summary>
        Public Sub New(ByVal HostName As String, ByVal Port As UInteger, ByVal TimeoutMilliseconds As UInteger)
            Events = New Events.Events(Me)
            Actions = New Actions(Me)
        End Sub

        Public ReadOnly Property IsConnected() As Boolean
            Get
                Return mConnected
            End Get
        End Property

        Public Sub Connect()
            mConnected = True
        End Sub

        Public Sub Disconnect()
            Actions.TagLocationing.Stop()
            mConnected = False
        End Sub
    End Class
End Namespace

Namespace Symbol.RFID3.Events
    Public Class ReadEventArgs
        Inherits EventArgs
    End Class

    Public Class StatusEventData
        Public ReadOnly StatusEventType As STATUS_EVENT_TYPE
        Public Sub New(ByVal StatusEventType As STATUS_EVENT_TYPE)
            Me.StatusEventType = StatusEventType
        End Sub
    End Class

    Public Class StatusEventArgs
        Inherits EventArgs
        Public ReadOnly StatusEventData As StatusEventData
        Public Sub New(ByVal Data As StatusEventData)
            StatusEventData = Data
        End Sub
    End Class

    Public Delegate Sub ReadNotifyHandler(ByVal sender As Object, ByVal e As ReadEventArgs)
    Public Delegate Sub StatusNotifyHandler(ByVal sender As Object, ByVal e As StatusEventArgs)

    Public Class Events
        Private ReadOnly mReader As RFIDReader
        ''' <summary>
        ''' ReadEventArgs here carries no tag data whatever this flag holds, so readings are taken
        ''' only through Actions.GetReadTags, whereas in the RFID3 library setting it attaches the
        ''' tag to each read event.
        ''' </summary>
        Public AttachTagDataWithReadEvent As Boolean
        ''' <summary>
        ''' Setting these notify flags changes nothing in this stub, since StatusNotify is never
        ''' raised, whereas in the RFID3 library they turn on the matching status events.
        ''' </summary>
        Public NotifyBufferFullWarningEvent As Boolean
        Public NotifyBufferFullEvent As Boolean
        Public NotifyReaderDisconnectEvent As Boolean
        Public NotifyAccessStartEvent As Boolean
        Public NotifyAccessStopEvent As Boolean
        Public NotifyInventoryStartEvent As Boolean
        Public NotifyInventoryStopEvent As Boolean
        Public NotifyReaderExceptionEvent As Boolean

        Public Event ReadNotify As ReadNotifyHandler
        Public Event StatusNotify As StatusNotifyHandler

        Friend Sub New(ByVal Reader As RFIDReader)
            mReader = Reader
        End Sub

        Friend Sub RaiseRead()
            RaiseEvent ReadNotify(mReader, New ReadEventArgs())
        End Sub
    End Class
End Namespace
