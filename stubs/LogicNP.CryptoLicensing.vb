' Stand-in for the LogicNP.CryptoLicensing library (commercial, not served by any registry). Its
' licence is never valid: Load finds no licence it could verify, so Status is NotFound when no
' licence file is stored and InvalidSignature when one is.
Namespace LogicNP.CryptoLicensing
    Public Enum LicenseStatus
        Valid
        NotFound
        InvalidSignature
    End Enum

    Public Enum LicenseStorageMode
        ToFile
    End Enum

    Public Class CryptoLicense
        Private mStatus As LicenseStatus = LicenseStatus.NotFound
        Public ValidationKey As String
        Public StorageMode As LicenseStorageMode
        Public FileStoragePath As String

        Public ReadOnly Property Status() As LicenseStatus
            Get
                Return mStatus
            End Get
        End Property

        ''' <summary>Returns True when a stored licence was read; it is never verified here.</summary>
        Public Function Load() As Boolean
            Dim found As Boolean = Not String.IsNullOrEmpty(FileStoragePath) AndAlso IO.File.Exists(FileStoragePath)
            mStatus = If(found, LicenseStatus.InvalidSignature, LicenseStatus.NotFound)
            Return found
        End Function

        ''' <summary>The code that binds a licence to this machine.</summary>
        Public Overridable Function GetLocalMachineCode() As Byte()
            Return Text.Encoding.UTF8.GetBytes(Environment.MachineName)
        End Function

        ''' <summary>GetLocalMachineCode in Base64; empty when there is none.</summary>
        Public Function GetLocalMachineCodeAsString() As String
            Dim code As Byte() = GetLocalMachineCode()
            Return If(code Is Nothing, String.Empty, Convert.ToBase64String(code))
        End Function
    End Class
End Namespace
