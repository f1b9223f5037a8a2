Imports System.IO
Imports System.Xml.Serialization

''' <summary>
''' Holds the station's settings object, read once at first use.
''' </summary>
Public Class App
    Public Shared ReadOnly Property Configuration As AppConfiguration = AppConfiguration.Read()
End Class

''' <summary>
''' The station's settings. They are read from Initialization2020.settings.xml beside the program, which ships with
''' it, and Write saves them back there. A setting missing from the file keeps its default.
''' </summary>
Public Class AppConfiguration
    Public Shared ReadOnly FileName As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Initialization2020.settings.xml")

    Public Property Impinj_Reader_Address As String = "127.0.0.1"
    Public Property CoreEndPointName As String = "127.0.0.1:8020"
    ' HMAC-SHA256 Base64 of the Options password (see frmOptions.btnSetNewPassword_Click).
    Public Property InstalledResourceCode As String = ""
    Public Property VerboseLoggingEnabled As Boolean = False
    Public Property WriteTimeOut_sec As Integer = 60
    Public Property MessageTimeOut_Seconds As Integer = 5
    Public Property RFID_ScanTime_Sec As Integer = 30
    Public Property RFID_ROSpecTriggerDuration As Integer = 2
    Public Property RFID_ReaderMode As String = "AutoSet"
    Public Property RFID_SearchMode As String = "Single Target"
    Public Property RFID_Session As String = "Session 1"

    Public Property Ant1Enabled As Boolean = True
    Public Property Ant1TxPower_dBm As Double = 30
    Public Property Ant1RxSens_dBm As Integer = -70
    Public Property Ant2Enabled As Boolean = False
    Public Property Ant2TxPower_dBm As Double = 30
    Public Property Ant2RxSens_dBm As Integer = -70
    Public Property Ant3Enabled As Boolean = False
    Public Property Ant3TxPower_dBm As Double = 30
    Public Property Ant3RxSens_dBm As Integer = -70
    Public Property Ant4Enabled As Boolean = False
    Public Property Ant4TxPower_dBm As Double = 30
    Public Property Ant4RxSens_dBm As Integer = -70

    Public Shared Function Read() As AppConfiguration
        If Not File.Exists(FileName) Then Return New AppConfiguration
        Using Reader As New StreamReader(FileName)
            Return CType(New XmlSerializer(GetType(AppConfiguration)).Deserialize(Reader), AppConfiguration)
        End Using
    End Function

    Public Sub Write()
        Using Writer As New StreamWriter(FileName)
            Call New XmlSerializer(GetType(AppConfiguration)).Serialize(Writer, Me)
        End Using
    End Sub
End Class
