' Stand-in for the maker's utility library (RenleTro.Utility): only the members the program calls.
Imports System.Security.Cryptography
Imports System.Text

Namespace RenleTro.Utility

    ''' <summary>
    ''' A thread-safe queue. Dequeue blocks until an item is there; WaitDequeue is signalled while the queue holds items.
    ''' </summary>
    Public Class BlockingQueue(Of T)
        Private ReadOnly mQueue As New Queue(Of T)
        Private ReadOnly mHasItems As New System.Threading.ManualResetEvent(False)

        Public ReadOnly Property WaitDequeue As System.Threading.WaitHandle
            Get
                Return mHasItems
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                SyncLock mQueue
                    Return mQueue.Count
                End SyncLock
            End Get
        End Property

        Public ReadOnly Property IsEmpty As Boolean
            Get
                Return Count = 0
            End Get
        End Property

        Public Sub Enqueue(Item As T)
            SyncLock mQueue
                mQueue.Enqueue(Item)
                mHasItems.Set()
            End SyncLock
        End Sub

        Public Function Dequeue() As T
            Do
                mHasItems.WaitOne()
                SyncLock mQueue
                    If mQueue.Count > 0 Then
                        Dim Item = mQueue.Dequeue()
                        If mQueue.Count = 0 Then mHasItems.Reset()
                        Return Item
                    End If
                End SyncLock
            Loop
        End Function

        Public Function Peek() As T
            SyncLock mQueue
                Return mQueue.Peek()
            End SyncLock
        End Function
    End Class

    Public Module ArrayEx
        ''' <summary>
        ''' Formats each element with Format and joins them with Separator: ({&H12, &HAB}, "X2", ":") gives "12:AB".
        ''' </summary>
        Public Function AsString(Of T As IFormattable)(Items As T(), Format As String, Separator As String) As String
            Return String.Join(Separator, Items.Select(Function(x) x.ToString(Format, Nothing)))
        End Function
    End Module

    ''' <summary>
    ''' Collects words into bytes, most significant byte first.
    ''' </summary>
    Public Class ByteWriter
        Private ReadOnly mData As New List(Of Byte)

        Public ReadOnly Property Data As Byte()
            Get
                Return mData.ToArray()
            End Get
        End Property

        Public Sub Write(Words As IEnumerable(Of UShort))
            For Each Word In Words
                mData.Add(CByte(Word >> 8))
                mData.Add(CByte(Word And &HFF))
            Next
        End Sub
    End Class

    Public Class Security
        Public Shared Function EncryptStringSHA256(Value As String) As String
            Using Hash As New SHA256Managed
                Return Convert.ToBase64String(Hash.ComputeHash(Encoding.UTF8.GetBytes(Value)))
            End Using
        End Function

        Public Shared Function EncryptStringMD5(Value As String) As String
            Using Hash As MD5 = MD5.Create()
                Return Convert.ToBase64String(Hash.ComputeHash(Encoding.UTF8.GetBytes(Value)))
            End Using
        End Function

        Public Shared Function EncryptStringHMACSHA256AsBase64(Value As String, Key As String) As String
            Using Hash As New HMACSHA256(Encoding.UTF8.GetBytes(Key))
                Return Convert.ToBase64String(Hash.ComputeHash(Encoding.UTF8.GetBytes(Value)))
            End Using
        End Function
    End Class

End Namespace
