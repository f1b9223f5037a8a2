' Validates the application's license through the CryptoLicensing library, using a machine code
' built from two keys the caller supplies. SetKeys must run first: it creates the shared
' ReaderCryptoLicense, assigns its validation key and loads it, and later members read that shared
' instance. CheckLicense reads the License element from an XML file under the common application
' data folder and hands its text to the license object, whose Status decides the result.
' SaveLicense writes the activation number, hostname and an encrypted license location to XML.
Imports System.Security.Cryptography
Imports System.Text
Imports LogicNP.CryptoLicensing
Imports System.Xml
Imports System.IO
Imports RenleTro

Public Class Licensing
    Const DEV_LICENSE = "AAAEAAGjjoLOBN6fxabE65JMvPQCKNKkBkQ1/ARoXY7Px9Y74VJDO0W4mHnM/XJBloDOo3jYlvimOms5PAz+iMoqegEayQ81u2D+XrrHcqiSxUVNQ/LfnfjzMe+l4nrxLjaPT/ge73WL2JGOuN+2lVIGLLwyrABgthmc8MLdvXnzpVFPJ9/TQSJxEDrfhmRR5fD63tyMYlBGlvsDtEaQ1wCZnSvNFn7xGsZzK3+0ed5cLBsj36mGkWqaUtiLAd26Vmg7YvZhHcC4P66rH6qsHGsNfQFVMmA9UtVBlDw5/lTYxeI5c46qoTbGYsNIq7Em70DxgIdkjsskSxg+JZ0s2rJlaOM1NoOHFKS="

    Private Shared myCPML2 As ReaderCryptoLicense
    Const LICENSE_DIR = "License"

    ''' <summary>
    ''' Must precede CheckLicense, GetLicenseFailure and ActivationNumber, which use myCPML2 without
    ''' a null check.
    ''' </summary>
    Public Shared Sub SetKeys(Key1 As String, Key2 As String)
        myCPML2 = New ReaderCryptoLicense(Key1, Key2)
        myCPML2.ValidationKey = DEV_LICENSE
        myCPML2.Load()
    End Sub

    ''' <returns>Returns True if license passes, false on failure (no handling of messages here).</returns>
    Public Shared Function CheckLicense() As Boolean
        Dim Key As String = ""
        ' If the file is missing or unreadable, Key stays Nothing, which clears the license code,
        ' and Status alone decides the outcome.
        LoadLicense(Key)
        myCPML2.LicenseCode = Key

        Return myCPML2.Status = LicenseStatus.Valid
    End Function

    Public Shared Function GetLicenseFailure() As String
        ' Gives the status enum's name as a text reason after CheckLicense returns False.
        Return myCPML2.Status.ToString
    End Function

    Private Shared _saveLocation As String = ""
    Friend Shared Function GetLicenseLoc() As String
        Return _saveLocation
    End Function

    Shared _bytes(5) As Byte
    Public Shared ReadOnly Property ActivationNumber() As String
        Get
            Return myCPML2.GetLocalMachineCodeAsString
        End Get
    End Property

    Shared _licenseLocation As String = ""
    Shared _hostname As String = ""
    Shared _customer As String = ""

    Private Shared _windowsLicensePath As String

    Private Shared _xmlLicensePath As String
    Private Shared WINDOWS_LICENSE As String

    Private Shared _productKey As String
    Private Shared _serialNumber As String
    Private Shared _registrationCode As String

    ''' <summary>
    ''' If resolving either path throws, a message box is shown and the paths not yet assigned stay
    ''' Nothing.
    ''' </summary>
    Shared Sub New()
        WINDOWS_LICENSE = My.Application.Info.ProductName

        Try
            _windowsLicensePath = IO.Path.Combine(Application.CommonAppDataPath, LICENSE_DIR)
            _xmlLicensePath = IO.Path.Combine(Application.CommonAppDataPath, "spc.xml")
        Catch ex As Exception
            MsgBox("Unable to obtain license information. Please exit and ensure proper privileges.")
        End Try

    End Sub

    Friend Shared Function SaveLicense() As Boolean
        If SaveLicense(_windowsLicensePath) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' The root element is named after the product name, which is the element LoadLicense looks up,
    ''' and any exception makes the function return False.
    ''' </summary>
    Private Shared Function SaveLicense(FPath As String) As Boolean
        Try
            Dim tw As New XmlTextWriter(FPath, System.Text.Encoding.UTF8)
            tw.WriteStartDocument()
            tw.WriteStartElement(WINDOWS_LICENSE)
            tw.WriteElementString("ActivationNumber", ActivationNumber)
            tw.WriteElementString("Hostname", _hostname)
            tw.WriteElementString("License", Security.EncryptStringMD5(_licenseLocation))
            tw.WriteEndElement()
            tw.WriteEndDocument()
            tw.Close()
            Return True
        Catch
        End Try

        Return False
    End Function

    Private Shared Function LoadLicense(ByRef WL As String) As Boolean
        Dim FPath As String = _xmlLicensePath

        ' Cleared first, so callers get Nothing whenever the file is absent or fails to parse.
        WL = Nothing

        If Not File.Exists(FPath) Then
        Else
            Try
                Dim doc As New XmlDocument
                doc.Load(FPath)
                Return LoadLicense(doc, WL)

            Catch
            End Try
        End If
        Return False
    End Function

    ''' <summary>
    ''' A missing root or License element throws inside the inner Try, which leaves WL as Nothing
    ''' but still returns True.
    ''' </summary>
    Private Shared Function LoadLicense(doc As XmlDocument, ByRef WL As String) As Boolean
        Try
            Dim versionNode As XmlElement = doc.Item(WINDOWS_LICENSE)

            Try
                WL = versionNode.Item("License").InnerText
            Catch ex As Exception
                WL = Nothing
            End Try

            Return True
        Catch
        End Try
        Return False
    End Function

End Class


''' <summary>
''' Supplies a machine code built only from the two keys given to the constructor.
''' </summary>
Public Class ReaderCryptoLicense
    Inherits CryptoLicense
    Private key1, key2 As String

    Public Overrides Function GetLocalMachineCode() As Byte()
        Dim locM As Byte() = Nothing

        ' key2 appears twice before key1. For example, key1 "A" and key2 "B" give "BBA". If both
        ' keys are blank, the method returns Nothing.
        Dim m As String = String.Format("{0}{0}{1}", key2, key1)

        If Not (String.IsNullOrWhiteSpace(m)) Then
            locM = System.Text.Encoding.UTF8.GetBytes(m)
        End If

        Return locM
    End Function

    Public Sub New(Key1 As String, Key2 As String)
        MyBase.New()

        Me.key1 = Key1
        Me.key2 = Key2
    End Sub


End Class
