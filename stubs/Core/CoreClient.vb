' Stand-in for the maker's Spaces 2020 Core client library (RenleTro.Spaces2020.Core): only the members frmMain calls.
' Line protocol over TCP (UTF-8): station sends "AUTH <key>", Core answers "OK <msg>" or "ERR <ErrorCode> <msg>";
' then the Core sends "INIT <id>" and the station sends "OBS <15 tab-separated fields>".
Imports System.IO
Imports System.Net.Sockets
Imports System.Text

Namespace RenleTro.Spaces2020.Core

    Public Enum ErrorCode
        Success = 0
        UnexpectedError
        ConnectionFailed
        InvalidActivationKey
    End Enum

    Public Delegate Sub TagInializationDelegate(InitMsg As TagInit2020)

    Public Class TagInit2020
        Public Sub New(id As Integer)
            Spaces2020Id = id
        End Sub

        Public ReadOnly Property Spaces2020Id As Integer
    End Class

    Public Class CoreCallbackHandler
        Public Shared Event TagInitializationEvent As TagInializationDelegate

        Friend Shared Sub RaiseTagInit(msg As TagInit2020)
            RaiseEvent TagInitializationEvent(msg)
        End Sub
    End Class

    Public Class CoreAuthResponse
        Private ReadOnly mCode As ErrorCode

        Public Sub New(code As ErrorCode, msg As String)
            mCode = code
            ErrMsg = msg
        End Sub

        Public Property ErrMsg As String

        Public ReadOnly Property IsError As Boolean
            Get
                Return mCode <> ErrorCode.Success
            End Get
        End Property
    End Class

    Public Class Observation
        Public Enum ObservationType
            CoreOnly
        End Enum

        Friend ReadOnly Fields As String()

        Public Sub New(observedAt As Date, epcHex As String, tid As String, antenna As Integer, rssi As Integer,
                       text1 As String, text2 As String, type As ObservationType, description As String,
                       filterValue As Integer, tagType As Integer, number As Integer,
                       text3 As String, text4 As String, text5 As String)
            Fields = {observedAt.ToString("o"), epcHex, tid, CStr(antenna), CStr(rssi), text1, text2, type.ToString(),
                      description, CStr(filterValue), CStr(tagType), CStr(number), text3, text4, text5}
        End Sub
    End Class

    ''' <summary>
    ''' Keeps a connection to the Core at "host:port" on a thread of its own, reconnecting every few seconds until Shutdown.
    ''' </summary>
    Public Class CoreClientControl
        Inherits RenleTro.Threading.ThreadManager

        Public Delegate Sub ConnectionStatusChangedDelegate(sender As Object, IsConnected As Boolean)
        Public Delegate Sub AuthenticationChangedDelegate(sender As Object, response As CoreAuthResponse)

        Public Event ConnectionStatusChanged As ConnectionStatusChangedDelegate
        Public Event AuthenticationChanged As AuthenticationChangedDelegate

        Private Const RetryMs As Integer = 5000
        Private ReadOnly mEndPoint As String
        Private ReadOnly mKey As String
        Private ReadOnly mLock As New Object
        Private mClient As TcpClient
        Private mWriter As StreamWriter

        Public Sub New(endpointName As String, activationKey As String)
            mEndPoint = endpointName
            mKey = activationKey
        End Sub

        Public Function IsConnected(reason As String) As Boolean
            Return mWriter IsNot Nothing
        End Function

        ''' <summary>Also closes the connection, so that the thread's blocking read ends at once.</summary>
        Public Overrides Sub Shutdown()
            MyBase.Shutdown()
            Disconnect()
        End Sub

        Public Sub LogObservation(o As Observation)
            SyncLock mLock
                If mWriter Is Nothing Then Throw New InvalidOperationException("Not connected to the Core")
                mWriter.WriteLine("OBS " & String.Join(vbTab, o.Fields))
            End SyncLock
        End Sub

        Protected Overrides Sub ThreadMain()
            Do
                Dim msg As String = "Connection to the Core closed"
                Dim refused As Boolean = False
                Try
                    Dim client As New TcpClient()
                    SyncLock mLock
                        If ShutdownEvent.WaitOne(0) Then Return
                        mClient = client
                    End SyncLock
                    Dim i As Integer = mEndPoint.LastIndexOf(":"c)
                    If i < 0 Then Throw New FormatException("the endpoint must be host:port")
                    client.Connect(mEndPoint.Substring(0, i), CInt(mEndPoint.Substring(i + 1)))
                    Dim reader As New StreamReader(client.GetStream(), Encoding.UTF8)
                    SyncLock mLock
                        mWriter = New StreamWriter(client.GetStream(), New UTF8Encoding(False)) With {.AutoFlush = True}
                        mWriter.WriteLine("AUTH " & mKey)
                    End SyncLock
                    RaiseEvent ConnectionStatusChanged(Me, True)

                    Dim auth As CoreAuthResponse = ParseAuth(reader.ReadLine())
                    refused = auth.IsError
                    RaiseEvent AuthenticationChanged(Me, auth)
                    Dim line As String = If(refused, Nothing, reader.ReadLine())
                    Do While line IsNot Nothing
                        If line.StartsWith("INIT ") Then CoreCallbackHandler.RaiseTagInit(New TagInit2020(CInt(line.Substring(5))))
                        line = reader.ReadLine()
                    Loop
                Catch ex As Exception
                    msg = "Core connection to " & mEndPoint & " failed: " & ex.Message
                End Try

                Disconnect()
                If ShutdownEvent.WaitOne(0) Then Return
                RaiseEvent ConnectionStatusChanged(Me, False)
                If Not refused Then RaiseEvent AuthenticationChanged(Me, New CoreAuthResponse(ErrorCode.ConnectionFailed, msg))
            Loop Until ShutdownEvent.WaitOne(RetryMs)
        End Sub

        Private Shared Function ParseAuth(line As String) As CoreAuthResponse
            If line Is Nothing Then Throw New IOException("The Core closed the connection")
            Dim p As String() = line.Split({" "c}, 3)
            If p(0) = "OK" Then Return New CoreAuthResponse(ErrorCode.Success, If(p.Length > 1, line.Substring(3), ""))
            Dim code As ErrorCode
            If p.Length < 3 OrElse Not [Enum].TryParse(p(1), code) OrElse code = ErrorCode.Success Then code = ErrorCode.UnexpectedError
            Return New CoreAuthResponse(code, If(p.Length = 3, p(2), line))
        End Function

        Private Sub Disconnect()
            SyncLock mLock
                mWriter = Nothing
                If mClient IsNot Nothing Then mClient.Close()
                mClient = Nothing
            End SyncLock
        End Sub
    End Class

End Namespace
