' Stand-in for the maker's RenleTro.Logger library (not served by any registry): a leveled logger
' that writes each message to the loggers added to it, such as a FileLogger.
Namespace RenleTro.Logger
    ''' <summary>Lower values are more severe; a logger writes messages at or below its level.</summary>
    Public Enum LogLevel
        CriticalError = 0
        Exception = 1
        [Error] = 2
        Err = 3
        Errors = 4
        ErrorsOnly = 5
        Warn = 6
        Info = 7
        DetailInfo = 8
        Verbose = 9
        Fine = 10
        Debug = 11
        Dbg = 12
        Trace = 13
    End Enum

    Public Class FileLogger
        Private ReadOnly mLevel As LogLevel
        Private ReadOnly mPath As String
        Private ReadOnly mLock As New Object

        Public Sub New(ByVal Level As LogLevel, ByVal Directory As String, ByVal FileName As String)
            mLevel = Level
            mPath = System.IO.Path.Combine(If(Directory, ""), If(FileName, "app.log"))
        End Sub

        Public ReadOnly Property Level() As LogLevel
            Get
                Return mLevel
            End Get
        End Property

        Public ReadOnly Property FilePath() As String
            Get
                Return mPath
            End Get
        End Property

        Public Sub Write(ByVal Level As LogLevel, ByVal Text As String)
            SyncLock mLock
                Dim dir As String = System.IO.Path.GetDirectoryName(System.IO.Path.GetFullPath(mPath))
                System.IO.Directory.CreateDirectory(dir)
                System.IO.File.AppendAllText(mPath, String.Format("{0:yyyy-MM-dd HH:mm:ss.fff} [{1}] {2}{3}", Date.Now, Level, Text, Environment.NewLine))
            End SyncLock
        End Sub
    End Class

    Public NotInheritable Class AppLogger
        Private Shared ReadOnly mLoggers As New List(Of FileLogger)

        Private Sub New()
        End Sub

        Public Shared Sub Add(ByVal Logger As FileLogger)
            SyncLock mLoggers
                mLoggers.Add(Logger)
            End SyncLock
        End Sub

        Public Shared Sub LogMsg(ByVal Level As LogLevel, ByVal Format As String, ByVal ParamArray Args As Object())
            Write(Level, Format, Args, False)
        End Sub

        ''' <summary>Writes whatever the loggers' levels.</summary>
        Public Shared Sub LogMsgUncond(ByVal Level As LogLevel, ByVal Format As String, ByVal ParamArray Args As Object())
            Write(Level, Format, Args, True)
        End Sub

        Private Shared Sub Write(ByVal Level As LogLevel, ByVal Format As String, ByVal Args As Object(), ByVal Always As Boolean)
            Dim text As String
            Try
                text = If(Args Is Nothing OrElse Args.Length = 0, Format, String.Format(If(Format, ""), Args))
            Catch ex As FormatException
                text = Format & " " & String.Join(" ", Array.ConvertAll(Args, Function(a) Convert.ToString(a)))
            End Try
            Dim targets As FileLogger()
            SyncLock mLoggers
                targets = mLoggers.ToArray()
            End SyncLock
            For Each target As FileLogger In targets
                If Always OrElse Level <= target.Level Then
                    Try
                        target.Write(Level, text)
                    Catch
                    End Try
                End If
            Next
        End Sub
    End Class
End Namespace

Namespace RenleTro.Diagnostics
    ''' <summary>Stand-in for the maker's debugger display attribute; it only carries its text.</summary>
    <AttributeUsage(AttributeTargets.Class Or AttributeTargets.Struct)>
    Public NotInheritable Class DebuggerDisplayAttribute
        Inherits Attribute
        Public ReadOnly Value As String
        Public Sub New(ByVal Value As String)
            Me.Value = Value
        End Sub
    End Class
End Namespace
