' Stand-in for a Zebra label printer (a device): a small TCP server on 127.0.0.1 that answers the
' host identification (ENQ) and host status (ESC) requests the way ZebraComm reads them, as
' SOH ... ETX frames, and appends everything else it receives (labels, commands) to a file.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Namespace Zebra
    Public Class ZebraPrinterStub
        Implements IDisposable

        Public Const HostId As String = "ZEBRA-STUB"
        Private ReadOnly mListener As TcpListener
        Private ReadOnly mLabelFile As String
        Private ReadOnly mLock As New Object

        Public Sub New(ByVal Port As Integer, ByVal LabelFile As String)
            mLabelFile = LabelFile
            mListener = New TcpListener(IPAddress.Loopback, Port)
        End Sub

        Public Sub Start()
            mListener.Start()
            Dim acceptor As New Thread(AddressOf AcceptLoop)
            acceptor.IsBackground = True
            acceptor.Start()
        End Sub

        Private Sub AcceptLoop()
            Try
                Do
                    Dim client As TcpClient = mListener.AcceptTcpClient()
                    Dim worker As New Thread(Sub() Serve(client))
                    worker.IsBackground = True
                    worker.Start()
                Loop
            Catch ex As SocketException
            Catch ex As ObjectDisposedException
            End Try
        End Sub

        Private Sub Serve(ByVal Client As TcpClient)
            Using Client
                Dim stream As NetworkStream = Client.GetStream()
                Dim buffer(4095) As Byte
                Try
                    Do
                        Dim n As Integer = stream.Read(buffer, 0, buffer.Length)
                        If n <= 0 Then Exit Do
                        Dim data As New Text.StringBuilder()
                        For i As Integer = 0 To n - 1
                            Select Case buffer(i)
                                Case 5
                                    ' The identification is always the fixed HostId and the status
                                    ' reply below never changes, whereas a real Zebra printer
                                    ' reports its own identity and its actual state, such as
                                    ' paused or out of paper.
                                    Reply(stream, HostId)
                                Case 27
                                    Reply(stream, "ZPL", "STUB0001", "READY")
                                Case Else
                                    data.Append(ChrW(buffer(i)))
                            End Select
                        Next
                        If data.Length > 0 Then
                            SyncLock mLock
                                IO.File.AppendAllText(mLabelFile, data.ToString() & Environment.NewLine)
                            End SyncLock
                        End If
                    Loop
                Catch ex As IO.IOException
                End Try
            End Using
        End Sub

        Private Shared Sub Reply(ByVal Stream As NetworkStream, ByVal ParamArray Parts As String())
            For Each part As String In Parts
                Dim frame As Byte() = Text.Encoding.ASCII.GetBytes(ChrW(1) & part & ChrW(3))
                Stream.Write(frame, 0, frame.Length)
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            mListener.Stop()
        End Sub
    End Class
End Namespace
