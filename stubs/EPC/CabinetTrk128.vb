' Stand-in for the CabineTRACK tag structure library (CabineTRACK.Spaces2020.TagStructure): only the members frmMain and LLRPControl call.
Imports RenleTro.RFID.EPCglobal

Namespace CabineTRACK.Spaces2020.TagStructure

    ''' <summary>
    ''' A 128-bit Spaces 2020 EPC (8 words, PC word &amp;H4000). Bits from the most significant bit
    ''' of the first EPC word: 0-15 header &amp;HC128, 16-19 filter value, 20-23 tag type, 24-35
    ''' year, 36-44 day of year, 45-76 Spaces 2020 id (32 bits), 77-127 zero.
    ''' </summary>
    Public Class CabinetTrk128
        Inherits EPCEncoding

        Public Enum FilterValues
            AllOthers = 0
            ReservedSpace = 1
            Cabinet = 2
            Drawer = 3
        End Enum

        Public Enum Tag_Type
            Base96 = 1
            Base128 = 2
        End Enum

        Private Const HEADER As Integer = &HC128
        Private Const PC_BITS As UShort = &H4000

        Public Sub New(Filter As FilterValues, Type As Tag_Type, Year As Integer, DayOfYear As Integer, Spaces2020Id As Integer)
            MyBase.New(PC_BITS, Pack(Filter, Type, Year, DayOfYear, Spaces2020Id))
        End Sub

        Private Sub New(PCBits As UShort, EPCWords As UShort())
            MyBase.New(PCBits, EPCWords)
        End Sub

        Public ReadOnly Property FilterValue As FilterValues
            Get
                Return CType(Field(16, 4), FilterValues)
            End Get
        End Property

        Public ReadOnly Property TagType As Tag_Type
            Get
                Return CType(Field(20, 4), Tag_Type)
            End Get
        End Property

        Public ReadOnly Property Year As Integer
            Get
                Return Field(24, 12)
            End Get
        End Property

        Public ReadOnly Property DayOfYear As Integer
            Get
                Return Field(36, 9)
            End Get
        End Property

        Public ReadOnly Property Spaces2020Id As Integer
            Get
                Return Field(45, 32)
            End Get
        End Property

        ''' <summary>Reads back GetHexStringFull; Nothing for bad hex or a tag of another kind.</summary>
        Public Shared Function TryConvertTagHexToCabinetTrk96(Hex As String) As CabinetTrk128
            If Hex Is Nothing OrElse Hex.Length <> 36 Then Return Nothing
            Dim Words(8) As UShort
            For i = 0 To 8
                If Not UShort.TryParse(Hex.Substring(i * 4, 4), Globalization.NumberStyles.AllowHexSpecifier, Nothing, Words(i)) Then Return Nothing
            Next
            Return TryDecode(Words(0), Words.Skip(1).ToArray())
        End Function

        ''' <summary>
        ''' The decoder registered with EPCEncodingFactory: the words are taken when packing their
        ''' fields again gives the same words, which checks the header and the zero bits.
        ''' </summary>
        Friend Shared Function TryDecode(PCBits As UShort, EPCWords As UShort()) As CabinetTrk128
            If EPCWords.Length <> 8 Then Return Nothing
            Dim Tag As New CabinetTrk128(PCBits, EPCWords)
            If Not Pack(Tag.FilterValue, Tag.TagType, Tag.Year, Tag.DayOfYear, Tag.Spaces2020Id).SequenceEqual(EPCWords) Then Return Nothing
            Return Tag
        End Function

        Private Shared Function Pack(Filter As FilterValues, Type As Tag_Type, Year As Integer, DayOfYear As Integer, Spaces2020Id As Integer) As UShort()
            Dim Words(7) As UShort
            Put(Words, 0, 16, HEADER)
            Put(Words, 16, 4, Filter)
            Put(Words, 20, 4, Type)
            Put(Words, 24, 12, Year)
            Put(Words, 36, 9, DayOfYear)
            Put(Words, 45, 32, Spaces2020Id)
            Return Words
        End Function

        ' Bit fields are numbered from the most significant bit of the first word; values keep their low Width bits.
        Private Shared Sub Put(Words As UShort(), Offset As Integer, Width As Integer, Value As Integer)
            For i = 0 To Width - 1
                If ((Value >> (Width - 1 - i)) And 1) <> 0 Then
                    Dim Bit = Offset + i
                    Words(Bit \ 16) = Words(Bit \ 16) Or CUShort(&H8000 >> (Bit Mod 16))
                End If
            Next
        End Sub

        Private Function Field(Offset As Integer, Width As Integer) As Integer
            Dim Value As Integer = 0
            For Bit = Offset To Offset + Width - 1
                Value = (Value << 1) Or ((mEPCWords(Bit \ 16) >> (15 - Bit Mod 16)) And 1)
            Next
            Return Value
        End Function
    End Class

    Public NotInheritable Class CabineTrk128Factory
        ''' <summary>Lets EPCEncodingFactory.Create return a CabinetTrk128; calling it again does nothing.</summary>
        Public Shared Sub Register()
            EPCEncodingFactory.Register(AddressOf CabinetTrk128.TryDecode)
        End Sub
    End Class

End Namespace
