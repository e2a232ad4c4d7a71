Imports RenleTro.Utility

''' <summary>
''' Counts the tag observations that wait in a HostControl queue to be sent to the host.
''' </summary>
<CLSCompliant(False)> _
Public Class TagObservationCounter
    Private ReadOnly mQueue As BlockingQueue(Of TagObservation)

    Public Sub New(ByVal Queue As BlockingQueue(Of TagObservation))
        mQueue = Queue
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            Return mQueue.Count
        End Get
    End Property
End Class
