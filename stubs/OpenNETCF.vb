' Stand-in for OpenNETCF's device helpers (Windows CE only, not served by any registry). Setting
' the clock is not done on this machine: it is logged instead.
Namespace OpenNETCF
    Public NotInheritable Class Environment2
        Private Sub New()
        End Sub

        ''' <summary>Milliseconds since the system started.</summary>
        Public Shared ReadOnly Property TickCount() As Integer
            Get
                Return Environment.TickCount
            End Get
        End Property
    End Class
End Namespace

Namespace OpenNETCF.WindowsCE
    Public NotInheritable Class DateTimeHelper
        Private Sub New()
        End Sub

        Public Shared Property LocalTime() As Date
            Get
                Return Date.Now
            End Get
            Set(ByVal value As Date)
                RenleTro.Logger.AppLogger.LogMsg(RenleTro.Logger.LogLevel.Info, "Clock not set to {0:o}: no device clock here.", value)
            End Set
        End Property
    End Class
End Namespace
