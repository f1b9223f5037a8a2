' Stand-in for the maker's Impinj LLRP extensions (RenleTro.RFID.Impinj.LLRP): only the members LLRPControl calls.
Imports RenleTro.RFID.EPCglobal.LLRP

Namespace RenleTro.RFID.Impinj.LLRP

    ''' <summary>
    ''' Until Register runs, LLRPComm decodes Impinj custom parameters as plain CustomParameter objects.
    ''' </summary>
    Public Class ParameterFactory
        Friend Shared Registered As Boolean

        Public Shared Sub Register()
            Registered = True
        End Sub
    End Class

    ''' <summary>
    ''' Until Register runs, LLRPComm cannot decode the Impinj response messages and gives no result for them.
    ''' </summary>
    Public Class MessageFactory
        Friend Shared Registered As Boolean

        Public Shared Sub Register()
            Registered = True
        End Sub
    End Class

    Public Enum ImpinjInventorySearchType
        Reader_Selected
        Single_Target
        Dual_Target
        Single_Target_With_Suppression
    End Enum

    Public Enum ImpinjGPOMode
        LLRP_Connection_Status = 2
        Reader_Inventory_Status = 3
    End Enum

    Public Enum ImpinjSerializedTIDMode
        Enabled = 1
    End Enum

    Public Enum ImpinjOptimizedReadMode
        Enabled = 1
    End Enum

    Public Class IMPINJ_ENABLE_EXTENSIONS
        Inherits Message

        Public Sub New(MessageID As UInteger)
        End Sub
    End Class

    Public Class IMPINJ_ENABLE_EXTENSIONS_RESPONSE
        Inherits Message
        Public LLRPStatus As LLRPStatus
    End Class

    ''' <summary>
    ''' Custom parameter subtype 29, in the capabilities once the extensions are enabled.
    ''' </summary>
    Public Class ImpinjDetailedVersion
        Inherits CustomParameter
        Public ReadOnly SerialNumber As String

        Public Sub New(SerialNumber As String)
            MyBase.New(29)
            Me.SerialNumber = SerialNumber
        End Sub
    End Class

    ''' <summary>
    ''' Custom parameter subtype 55: the tag's TID words, in a tag report when ImpinjEnableSerializedTID is on.
    ''' </summary>
    Public Class ImpinjSerializedTID
        Inherits CustomParameter
        Public ReadOnly TID As List(Of UShort)

        Public Sub New(TID As List(Of UShort))
            MyBase.New(55)
            Me.TID = TID
        End Sub
    End Class

    Public Class ImpinjInventorySearchMode
        Inherits Parameter

        Public Sub New(Mode As ImpinjInventorySearchType)
        End Sub
    End Class

    Public Class ImpinjAdvancedGPOConfiguration
        Inherits Parameter

        Public Sub New(GPOPortNum As UShort, GPOMode As ImpinjGPOMode)
        End Sub
    End Class

    Public Class ImpinjTagReportContentSelector
        Inherits Parameter
    End Class

    Public Class ImpinjEnableSerializedTID
        Inherits Parameter
        Public SerializedTIDMode As ImpinjSerializedTIDMode

        Public Sub New(SerializedTIDMode As ImpinjSerializedTIDMode)
            Me.SerializedTIDMode = SerializedTIDMode
        End Sub
    End Class

    Public Class ImpinjEnableOptimizedRead
        Inherits Parameter

        Public Sub New(OptimizedReadMode As ImpinjOptimizedReadMode)
        End Sub
    End Class

    ''' <summary>
    ''' The stand-in reader repeats a started ROSpec's AISpec until the ROSpec stops anyway, so LoopCount is not sent.
    ''' </summary>
    Public Class ImpinjLoopSpec
        Inherits Parameter

        Public Sub New(LoopCount As UInteger)
        End Sub
    End Class

End Namespace
