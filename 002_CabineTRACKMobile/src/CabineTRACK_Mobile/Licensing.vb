' Ties a CryptoLicensing license to the handheld terminal's electronic serial number (ESN) and
' writes activation request files. The shared constructor builds paths under the temp folder, then
' creates a ReaderCryptoLicense that stores its license in ClientTokens.xml. It loads that license
' and caches the ESN. CheckLicense and GetLicenseFailure report the loaded status.
' WriteActivationFile puts the machine code, which ReaderCryptoLicense derives from the ESN, into
' RegistrationData.xml.
Imports System.Xml
Imports LogicNP.CryptoLicensing
Imports System.Text
Imports System.IO

Namespace CabineTRACK_Mobile
Public Class Licensing

    Private Const _tokenFileName As String = "License"

    Private Const _Key As String = "AMAAMADGxG+dIk/VcFjy4l9ldGz29MXB2iXPePf0HWN7WofQEAeqIAok06TRry/nIc7fo0sDAAEAAQ=="

    Private Const _EKey As String = "AjyllG2MXBXePf0HWN7WofQEAeqIA0TrjCSGlgufbDuWtY57UM3dRAMAAMADGxG+ACThvYQhtjC2A2rolAZDB9jc33EUoGeQnDWXK/2TlBXky3AwABAAE="

    Private Shared _license As ReaderCryptoLicense

    Private Shared savedActivationNumber As String = ""
    Private Shared _machineCodeBuffer() As Byte = New Byte(1999) {}
    Private Shared savedGUID As String = ""
    Private Shared savedCustomer As String = ""
    Private Shared savedSerialNumber As String = ""
    Private Shared storedMainTerminalFolder As String

    Private Shared storedLicenseInfoNode As String

    Private Shared storedRegistrationFileName As String

    Private Shared storedClientTokenFileName As String


    ''' <summary>
    ''' Reads the ESN from the terminal on every call, whereas GetTerminalEsn returns the value
    ''' cached when the class was initialised.
    ''' </summary>
    Public Shared Function GetActivationKey() As String
        Dim cTerminalInfo As New Symbol.ResourceCoordination.TerminalInfo
        Return cTerminalInfo.ESN
    End Function

    ''' <summary>
    ''' The shared constructor has already loaded the license from storedClientTokenFileName, so
    ''' this only compares the resulting status.
    ''' </summary>
    Public Shared Function CheckLicense() As Boolean

        Return _license.Status = LicenseStatus.Valid

    End Function

    ''' <summary>
    ''' Gives the status name, useful when CheckLicense returns False.
    ''' </summary>
    Public Shared Function GetLicenseFailure() As String

        Return _license.Status.ToString

    End Function

    Friend Shared Function GetTerminalEsn() As String
        Return savedActivationNumber
    End Function

    ''' <summary>
    ''' Runs once before any shared member is used. The paths must be set before FileStoragePath is
    ''' assigned, because Load reads from that file. Load's Boolean result is ignored, and its
    ''' outcome shows through Status instead.
    ''' </summary>
    Shared Sub New()

        storedMainTerminalFolder = Path.Combine(System.IO.Path.GetTempPath, "MainTerminal")


        storedLicenseInfoNode = "LicenseInfo"


        ' Combining with the relative part gives, for example,
        ' <temp>\MainTerminal\TerminalFiles\RegistrationData.xml.
        storedRegistrationFileName = Path.Combine(storedMainTerminalFolder, "TerminalFiles\RegistrationData.xml")

        storedClientTokenFileName = Path.Combine(storedMainTerminalFolder, "TerminalFiles\ClientTokens.xml")


        _license = New ReaderCryptoLicense("AMAAMADGxG+dIk/VcFjy4l9ldGz29MXB2iXPePf0HWN7WofQEAeqIAok06TRry/nIc7fo0sDAAEAAQ==", "AjyllN8TIUQzXi4JET7BabMRCeqXP7PofVIXwbisvLbSrS22EG7aAYEACMFFObG+KVSrlIOhwhU0X1pesZCZG0cb33NYlGeRhADFP/2KqHNxn32tFDEJM=")
        With _license

            .ValidationKey = "AMAAMADGxG+dIk/VcFjy4l9ldGz29MXB2iXPePf0HWN7WofQEAeqIAok06TRry/nIc7fo0sDAAEAAQ=="

            .StorageMode = LicenseStorageMode.ToFile
            .FileStoragePath = storedClientTokenFileName
        End With

        Dim ok As Boolean = _license.Load()

        Call GetTerminalInfo()

    End Sub

    ''' <summary>
    ''' savedActivationNumber may end up Nothing or empty if the terminal reports no ESN.
    ''' </summary>
    Private Shared Sub GetTerminalInfo()

        Dim cTerminalInfo As New Symbol.ResourceCoordination.TerminalInfo

        Dim macCodeBuffer() As Byte = Nothing

        Dim esn As String = cTerminalInfo.ESN
        If Not String.IsNullOrEmpty(esn) Then
            macCodeBuffer = Encoding.UTF8.GetBytes(esn)
        End If
        savedActivationNumber = esn

    End Sub

    ''' <summary>
    ''' The XML is written to a temp file first, so an existing registration file is only replaced
    ''' once generation succeeds. If generation fails, the old file stays and False is returned.
    ''' </summary>
    Friend Shared Function WriteActivationFile() As Boolean

        Dim tempFileName As String = IO.Path.GetTempFileName

        If GenerateRequestFile(tempFileName) Then

            ' File.Move throws if the destination exists, so the old file is deleted first.
            If File.Exists(storedRegistrationFileName) Then
                File.Delete(storedRegistrationFileName)
            End If

            Dim cDir As String = Path.GetDirectoryName(storedRegistrationFileName)

            ' The destination directory must exist before File.Move.
            If Not Directory.Exists(cDir) Then
                Dim dirInfo As DirectoryInfo = Directory.CreateDirectory(cDir)
            End If

            File.Move(tempFileName, storedRegistrationFileName)
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Produces a LicenseInfo element holding Number, GUID and an MD5-processed Customer. Any
    ''' exception makes it return False.
    ''' </summary>
    Private Shared Function GenerateRequestFile(ByVal fileName As String) As Boolean

        Try
            Dim cWriter As New XmlTextWriter(fileName, System.Text.Encoding.UTF8)

            cWriter.WriteStartDocument()

            cWriter.WriteStartElement(storedLicenseInfoNode)

            cWriter.WriteElementString("Number", ActivationNumber)

            cWriter.WriteElementString("GUID", savedGUID)

            cWriter.WriteElementString("Customer", Security.EncryptStringMD5(savedCustomer))

            cWriter.WriteEndElement()

            cWriter.WriteEndDocument()

            cWriter.Close()

            Return True

        Catch ex As Exception

            Return False

        End Try

    End Function

    ''' <summary>
    ''' CryptoLicense builds this string from the GetLocalMachineCode override, so it depends on the
    ''' ESN.
    ''' </summary>
    Public Shared ReadOnly Property ActivationNumber() As String
        Get

            Return _license.GetLocalMachineCodeAsString

        End Get
    End Property

End Class

''' <summary>
''' CryptoLicense whose machine code comes from the terminal ESN instead of the library's default.
''' </summary>
Public Class ReaderCryptoLicense
    Inherits CryptoLicense

    Private savedKey1 As String
    Private savedKey2 As String

    Public Sub New(ByVal Key1 As String, ByVal Key2 As String)

        savedKey1 = Key1
        savedKey2 = Key2

    End Sub

    ''' <summary>
    ''' Returns the ESN as UTF-8 bytes, for example "ABC" gives 65, 66, 67, or Nothing when the ESN
    ''' is null or empty.
    ''' </summary>
    Public Overrides Function GetLocalMachineCode() As System.Byte()

        Dim macCodeBuffer() As Byte = Nothing

        Dim cTerminalInfo As New Symbol.ResourceCoordination.TerminalInfo

        Dim esn As String = cTerminalInfo.ESN

        If Not String.IsNullOrEmpty(esn) Then
            macCodeBuffer = System.Text.Encoding.UTF8.GetBytes(esn)
        End If

        esn = esn & savedKey1 & savedKey2

        Return macCodeBuffer

    End Function
    
End Class

End Namespace
