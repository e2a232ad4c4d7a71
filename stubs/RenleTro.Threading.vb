' Stand-in for the maker's RenleTro.Threading and RenleTro.Utility libraries (not served by any
' registry): a worker-thread base class, a blocking queue and array helpers.
Imports System.Threading

Namespace RenleTro.Threading
    ''' <summary>Runs ThreadMain on its own background thread until Shutdown sets ShutdownEvent.</summary>
    Public MustInherit Class ThreadManager
        Protected ReadOnly ShutdownEvent As New ManualResetEvent(False)
        Private mThread As Thread

        Public MustOverride ReadOnly Property Name() As String
        Protected MustOverride Sub ThreadMain()

        Public ReadOnly Property IsRunning() As Boolean
            Get
                Return mThread IsNot Nothing AndAlso mThread.IsAlive
            End Get
        End Property

        Public Sub Start()
            If IsRunning Then Return
            ShutdownEvent.Reset()
            mThread = New Thread(AddressOf ThreadMain)
            mThread.IsBackground = True
            mThread.Name = Name
            mThread.Start()
        End Sub

        Public Sub Shutdown()
            ShutdownEvent.Set()
        End Sub

        ''' <summary>Returns True when the thread ended within the wait.</summary>
        Public Function ShutdownWithWait(ByVal MillisecondsTimeout As Integer) As Boolean
            Shutdown()
            Return mThread Is Nothing OrElse mThread.Join(MillisecondsTimeout)
        End Function
    End Class
End Namespace

Namespace RenleTro.Utility
    ''' <summary>
    ''' A thread-safe FIFO queue. Enqueue waits while the queue holds Capacity items (a capacity of
    ''' zero or less sets no bound); WaitDequeue is signalled while the queue is not empty.
    ''' </summary>
    Public Class BlockingQueue(Of T)
        Private ReadOnly mItems As New Queue(Of T)
        Private ReadOnly mCapacity As Integer
        Private ReadOnly mNotEmpty As New ManualResetEvent(False)

        Public Sub New(ByVal Capacity As Integer)
            mCapacity = Capacity
        End Sub

        Public ReadOnly Property WaitDequeue() As WaitHandle
            Get
                Return mNotEmpty
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                SyncLock mItems
                    Return mItems.Count
                End SyncLock
            End Get
        End Property

        Public ReadOnly Property IsEmpty() As Boolean
            Get
                Return Count = 0
            End Get
        End Property

        Public ReadOnly Property IsFull() As Boolean
            Get
                Return mCapacity > 0 AndAlso Count >= mCapacity
            End Get
        End Property

        Public Sub Enqueue(ByVal Item As T)
            Enqueue(Item, Timeout.Infinite)
        End Sub

        ''' <summary>Returns False when the queue stayed full for the whole wait.</summary>
        Public Function Enqueue(ByVal Item As T, ByVal MillisecondsTimeout As Integer) As Boolean
            SyncLock mItems
                Dim started As Integer = Environment.TickCount
                While mCapacity > 0 AndAlso mItems.Count >= mCapacity
                    Dim left As Integer = If(MillisecondsTimeout = Timeout.Infinite, Timeout.Infinite, MillisecondsTimeout - (Environment.TickCount - started))
                    If MillisecondsTimeout <> Timeout.Infinite AndAlso left <= 0 Then Return False
                    Monitor.Wait(mItems, left)
                End While
                mItems.Enqueue(Item)
                mNotEmpty.Set()
                Monitor.PulseAll(mItems)
            End SyncLock
            Return True
        End Function

        ''' <summary>Waits until an item is there and takes it.</summary>
        Public Function Dequeue() As T
            SyncLock mItems
                While mItems.Count = 0
                    Monitor.Wait(mItems)
                End While
                Dim item As T = mItems.Dequeue()
                If mItems.Count = 0 Then mNotEmpty.Reset()
                Monitor.PulseAll(mItems)
                Return item
            End SyncLock
        End Function

        Public Function Peek() As T
            SyncLock mItems
                Return mItems.Peek()
            End SyncLock
        End Function
    End Class

    Public NotInheritable Class ArrayEx
        Private Sub New()
        End Sub

        ''' <summary>The items from StartIndex up to, not including, EndIndex.</summary>
        Public Shared Function GetSubset(Of T)(ByVal Source As T(), ByVal StartIndex As Integer, ByVal EndIndex As Integer) As T()
            Dim result(EndIndex - StartIndex - 1) As T
            Array.Copy(Source, StartIndex, result, 0, result.Length)
            Return result
        End Function

        Public Shared Function Concat(Of T)(ByVal First As T(), ByVal Second As T()) As T()
            Dim result(First.Length + Second.Length - 1) As T
            First.CopyTo(result, 0)
            Second.CopyTo(result, First.Length)
            Return result
        End Function

        ''' <summary>Each item formatted with Format, joined by Separator.</summary>
        Public Shared Function AsString(ByVal Source As UShort(), ByVal Format As String, ByVal Separator As String) As String
            Return String.Join(Separator, Array.ConvertAll(Source, Function(w) w.ToString(Format)))
        End Function
    End Class
End Namespace
