' Stand-in for the maker's RenleTro.Communications library (not served by any registry): byte
' streams over a real TCP connection (TcpClient) or serial port (System.IO.Ports), raising DataRx
' from a reader thread for every chunk received.
Imports System.Net.Sockets
Imports System.Threading

Namespace RenleTro.Communications
    Public MustInherit Class ByteStreamIO
        Implements IDisposable

        Public Delegate Sub ConnectionStatusChangedDelegate(ByVal sender As ByteStreamIO, ByVal IsConnected As Boolean)
        Public Delegate Sub DataRxDelegate(ByVal sender As ByteStreamIO, ByVal Buffer() As Byte, ByVal numRead As Integer)

        Public Event ConnectionStatusChanged As ConnectionStatusChangedDelegate
        Public Event DataRx As DataRxDelegate

        Private mStream As IO.Stream
        Private mReader As Thread

        ''' <summary>Opens the stream; Nothing when the peer can't be reached.</summary>
        Protected MustOverride Function Open() As IO.Stream
        Protected MustOverride Sub Close()

        Public ReadOnly Property IsConnected() As Boolean
            Get
                Return mStream IsNot Nothing
            End Get
        End Property

        Public Function Connect() As Boolean
            If IsConnected Then Return True
            Try
                mStream = Open()
            Catch ex As Exception
                mStream = Nothing
            End Try
            If mStream Is Nothing Then Return False
            Dim stream As IO.Stream = mStream
            mReader = New Thread(Sub() ReadLoop(stream))
            mReader.IsBackground = True
            mReader.Start()
            RaiseEvent ConnectionStatusChanged(Me, True)
            Return True
        End Function

        Public Sub Disconnect()
            If mStream Is Nothing Then Return
            mStream = Nothing
            Try
                Close()
            Catch
            End Try
            RaiseEvent ConnectionStatusChanged(Me, False)
        End Sub

        ''' <summary>Writes the text as single bytes (Latin-1); False when not connected or the write fails.</summary>
        Public Function Send(ByVal Data As String) As Boolean
            Dim stream As IO.Stream = mStream
            If stream Is Nothing Then Return False
            Try
                Dim bytes As Byte() = Text.Encoding.GetEncoding(28591).GetBytes(If(Data, ""))
                stream.Write(bytes, 0, bytes.Length)
                stream.Flush()
                Return True
            Catch ex As Exception
                Disconnect()
                Return False
            End Try
        End Function

        Private Sub ReadLoop(ByVal Stream As IO.Stream)
            Dim buffer(1023) As Byte
            Try
                Do
                    Dim n As Integer = Stream.Read(buffer, 0, buffer.Length)
                    If n <= 0 Then Exit Do
                    RaiseEvent DataRx(Me, buffer, n)
                Loop
            Catch
            End Try
            If mStream Is Stream Then Disconnect()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Disconnect()
        End Sub
    End Class

    Public Class EthernetConnection
        Inherits ByteStreamIO
        Public ReadOnly IPAddress As String
        Public ReadOnly Port As Integer
        Private mClient As TcpClient

        Public Sub New(ByVal IPAddress As String, ByVal Port As Integer)
            Me.IPAddress = IPAddress
            Me.Port = Port
        End Sub

        Protected Overrides Function Open() As IO.Stream
            mClient = New TcpClient()
            Dim pending As IAsyncResult = mClient.BeginConnect(IPAddress, Port, Nothing, Nothing)
            If Not pending.AsyncWaitHandle.WaitOne(3000) OrElse Not mClient.Connected Then
                mClient.Close()
                Return Nothing
            End If
            mClient.EndConnect(pending)
            Return mClient.GetStream()
        End Function

        Protected Overrides Sub Close()
            mClient.Close()
        End Sub
    End Class

    Public Class SerialConnection
        Inherits ByteStreamIO
        Public ReadOnly ComPort As String
        Private ReadOnly mPort As IO.Ports.SerialPort

        Public Sub New(ByVal ComPort As String, ByVal BaudRate As Integer, ByVal Parity As IO.Ports.Parity, ByVal DataBits As Integer, ByVal StopBits As IO.Ports.StopBits, ByVal Handshake As IO.Ports.Handshake)
            Me.ComPort = ComPort
            mPort = New IO.Ports.SerialPort(ComPort, BaudRate, Parity, DataBits, StopBits)
            mPort.Handshake = Handshake
        End Sub

        Protected Overrides Function Open() As IO.Stream
            mPort.Open()
            Return mPort.BaseStream
        End Function

        Protected Overrides Sub Close()
            mPort.Close()
        End Sub
    End Class
End Namespace

Namespace RenleTro.Data
    ''' <summary>Reads typed values out of database fields, with a default for DBNull or Nothing.</summary>
    Public NotInheritable Class SqlConnectionManager
        Private Sub New()
        End Sub

        Private Shared Function IsEmpty(ByVal Value As Object) As Boolean
            Return Value Is Nothing OrElse TypeOf Value Is DBNull
        End Function

        Public Shared Function GetStringValue(ByVal Value As Object, ByVal DefaultValue As String, ByVal Trim As Boolean) As String
            If IsEmpty(Value) Then Return DefaultValue
            Dim text As String = Convert.ToString(Value)
            Return If(Trim, text.Trim(), text)
        End Function

        Public Shared Function GetIntegerValue(ByVal Value As Object, ByVal DefaultValue As Integer) As Integer
            Return If(IsEmpty(Value), DefaultValue, Convert.ToInt32(Value))
        End Function

        Public Shared Function GetDecimalValue(ByVal Value As Object, ByVal DefaultValue As Decimal) As Decimal
            Return If(IsEmpty(Value), DefaultValue, Convert.ToDecimal(Value))
        End Function

        Public Shared Function GetDateValue(ByVal Value As Object, ByVal DefaultValue As Date) As Date
            Return If(IsEmpty(Value), DefaultValue, Convert.ToDateTime(Value))
        End Function

        Public Shared Function GetBooleanValue(ByVal Value As Object, ByVal DefaultValue As Boolean) As Boolean
            Return If(IsEmpty(Value), DefaultValue, Convert.ToBoolean(Value))
        End Function
    End Class
End Namespace
