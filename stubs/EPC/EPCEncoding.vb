' Stand-in for the maker's EPC encoding library (RenleTro.RFID.EPCglobal): only the members LLRPControl and frmMain call.
Namespace RenleTro.RFID.EPCglobal

    ''' <summary>
    ''' The EPC bank of a tag as read or to be written: the PC word and the EPC words. The data
    ''' never changes after construction.
    ''' </summary>
    Public MustInherit Class EPCMemory
        Protected ReadOnly mPCBits As UShort
        Protected ReadOnly mEPCWords As UShort()

        Protected Sub New(PCBits As UShort, EPCWords As UShort())
            mPCBits = PCBits
            mEPCWords = CType(EPCWords.Clone(), UShort())
        End Sub

        ''' <summary>The words of the EPC bank from word 1: the PC word, then the EPC words.</summary>
        Public Function GetFullData() As UShort()
            Dim Data(mEPCWords.Length) As UShort
            Data(0) = mPCBits
            mEPCWords.CopyTo(Data, 1)
            Return Data
        End Function

        Public Function GetHexStringFull() As String
            Return String.Concat(GetFullData().Select(Function(w) w.ToString("X4")))
        End Function

        Public Overrides Function ToString() As String
            Return GetHexStringFull()
        End Function

        Friend Function Copy() As EPCMemory
            Return CType(MemberwiseClone(), EPCMemory)
        End Function
    End Class

    Public MustInherit Class EPCEncoding
        Inherits EPCMemory

        Protected Sub New(PCBits As UShort, EPCWords As UShort())
            MyBase.New(PCBits, EPCWords)
        End Sub

        ''' <summary>
        ''' Orders by the EPC words (the PC word is not part of the identity); 0 when they are the
        ''' same. Any tag is greater than Nothing.
        ''' </summary>
        Public Function CompareTo(Other As EPCEncoding) As Integer
            If Other Is Nothing Then Return 1
            For i = 0 To Math.Min(mEPCWords.Length, Other.mEPCWords.Length) - 1
                If mEPCWords(i) <> Other.mEPCWords(i) Then Return mEPCWords(i).CompareTo(Other.mEPCWords(i))
            Next
            Return mEPCWords.Length.CompareTo(Other.mEPCWords.Length)
        End Function
    End Class

    ''' <summary>
    ''' Turns EPC bank data into the first registered encoding that recognises it, or a
    ''' TDS.GenericEPC when none does.
    ''' </summary>
    Public NotInheritable Class EPCEncodingFactory
        Private Shared ReadOnly mDecoders As New List(Of Func(Of UShort, UShort(), EPCEncoding))

        ''' <summary>Adds a decoder that returns Nothing for data it does not recognise. Registering it again does nothing.</summary>
        Public Shared Sub Register(Decoder As Func(Of UShort, UShort(), EPCEncoding))
            SyncLock mDecoders
                If Not mDecoders.Contains(Decoder) Then mDecoders.Add(Decoder)
            End SyncLock
        End Sub

        Public Shared Function Create(PCBits As UShort, EPCWords As UShort()) As EPCEncoding
            Dim Decoders As Func(Of UShort, UShort(), EPCEncoding)()
            SyncLock mDecoders
                Decoders = mDecoders.ToArray()
            End SyncLock
            For Each Decode In Decoders
                Dim Tag = Decode(PCBits, EPCWords)
                If Tag IsNot Nothing Then Return Tag
            Next
            Return New TDS.GenericEPC(PCBits, EPCWords)
        End Function

        ''' <summary>A copy of the same concrete type; Nothing for Nothing.</summary>
        Public Shared Function Create(Tag As EPCEncoding) As EPCEncoding
            If Tag Is Nothing Then Return Nothing
            Return CType(Tag.Copy(), EPCEncoding)
        End Function
    End Class

End Namespace

Namespace RenleTro.RFID.EPCglobal.TDS

    ''' <summary>An EPC that no registered encoding recognises, kept as it is.</summary>
    Public Class GenericEPC
        Inherits EPCEncoding

        Public Sub New(PCBits As UShort, EPCWords As UShort())
            MyBase.New(PCBits, EPCWords)
        End Sub
    End Class

End Namespace
