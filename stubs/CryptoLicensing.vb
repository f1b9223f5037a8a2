' Stand-in for LogicNP.CryptoLicensing, which no registry serves: only the members the program calls.
' It has no way to check a licence's signature, so it never finds a licence valid.
Namespace LogicNP.CryptoLicensing

    Public Enum LicenseStatus
        Valid
        NotValidated
        InvalidSignature
    End Enum

    Public Class CryptoLicense
        Public Property ValidationKey As String
        Public Property LicenseCode As String

        ''' <summary>Loads a stored licence code; this stand-in has no licence store, so none is loaded.</summary>
        Public Sub Load()
        End Sub

        Public ReadOnly Property Status As LicenseStatus
            Get
                Return If(String.IsNullOrEmpty(LicenseCode), LicenseStatus.NotValidated, LicenseStatus.InvalidSignature)
            End Get
        End Property

        Public Overridable Function GetLocalMachineCode() As Byte()
            Return Text.Encoding.UTF8.GetBytes(Environment.MachineName)
        End Function

        Public Function GetLocalMachineCodeAsString() As String
            Dim Code = GetLocalMachineCode()
            Return If(Code Is Nothing, "", Convert.ToBase64String(Code))
        End Function
    End Class

End Namespace
