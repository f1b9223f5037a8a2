' Holds module-wide debug switches that SetDebugOptions sets, plus a helper that empties the
' application log and reports any failure back through the same logger.
Imports RenleTro.Logger

Module GlobalsFunctions
    Const CLASS_NAME As String = "GlobalsFunctions"

    Public Const SPACES_DEBUG As Boolean = False

    Private _debugConsole As Boolean = False
    Private _debugEvents As Boolean = False
    Private _debugStatus As Boolean = False

    ''' <summary>
    ''' Overwrites all three flags together, so callers must pass every value on each call.
    ''' </summary>
    Public Sub SetDebugOptions(console As Boolean, events As Boolean, status As Boolean)
        _debugConsole = console
        _debugEvents = events
        _debugStatus = status
    End Sub

#Region "EasyReader"
    Public Sub ClearLog()
        Try
            AppLogger.Clear()
        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Error, CLASS_NAME & ".ClearLog", "An exception was caught while trying to clear the log file.", ex.Message & vbCrLf & ex.ToString)
        End Try
    End Sub
#End Region

End Module
