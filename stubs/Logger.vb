' Stand-in for the maker's logging library (RenleTro.Logger): only the members the program calls.
Imports System.IO

Namespace RenleTro.Logger

    ''' <summary>
    ''' Lower values are more detailed. A logger writes the messages at its own level and above.
    ''' </summary>
    Public Enum LogLevel
        Verbose = 0
        Trace = 1
        Info = 2
        Warning = 3
        Warn = 3
        [Error] = 4
        ERR = 4
    End Enum

    ''' <summary>
    ''' Writes log lines to a file beside the program, named after it with the extension .log.
    ''' </summary>
    Public Class FileLogger
        Private ReadOnly mLevel As LogLevel
        Private Shared ReadOnly mLock As New Object

        Public Sub New(Level As LogLevel)
            mLevel = Level
        End Sub

        Public Shared ReadOnly Property FileName As String
            Get
                Dim Entry = Reflection.Assembly.GetEntryAssembly()
                Dim Name As String = If(Entry Is Nothing, "Application", Entry.GetName().Name)
                Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, Name & ".log")
            End Get
        End Property

        Public Sub Write(Level As LogLevel, Msg As String, Unconditional As Boolean)
            If Unconditional OrElse Level >= mLevel Then
                SyncLock mLock
                    File.AppendAllText(FileName, String.Format("{0:yyyy-MM-dd HH:mm:ss.fff} {1,-7} {2}{3}", Now, Level, Msg, Environment.NewLine))
                End SyncLock
            End If
        End Sub

        Public Sub Clear()
            SyncLock mLock
                File.WriteAllText(FileName, "")
            End SyncLock
        End Sub
    End Class

    Public Module AppLogger
        Private ReadOnly mLoggers As New List(Of FileLogger)

        Public Sub Add(Logger As FileLogger)
            SyncLock mLoggers
                mLoggers.Add(Logger)
            End SyncLock
        End Sub

        Public Sub LogMsg(Level As LogLevel, Fmt As String, ParamArray Args As Object())
            Write(Level, Fmt, Args, False)
        End Sub

        Public Sub LogMsgUncond(Level As LogLevel, Fmt As String, ParamArray Args As Object())
            Write(Level, Fmt, Args, True)
        End Sub

        Public Sub Clear()
            For Each Target In Loggers()
                Target.Clear()
            Next
        End Sub

        Private Function Loggers() As FileLogger()
            SyncLock mLoggers
                Return mLoggers.ToArray()
            End SyncLock
        End Function

        Private Sub Write(Level As LogLevel, Fmt As String, Args As Object(), Unconditional As Boolean)
            Dim Msg As String = Fmt
            If Args IsNot Nothing AndAlso Args.Length > 0 Then
                Try
                    Msg = String.Format(Fmt, Args)
                Catch ex As FormatException
                    Msg = Fmt & " " & String.Join(" ", Args)
                End Try
            End If
            For Each Target In Loggers()
                Target.Write(Level, Msg, Unconditional)
            Next
        End Sub
    End Module

End Namespace
