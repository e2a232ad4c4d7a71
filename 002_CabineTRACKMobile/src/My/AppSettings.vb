' Keeps the mobile app's persisted settings (license key, enabled antennas, two transmit powers in
' dBm, host address and port) in one shared instance and stores them as an XML file named after
' the assembly in the app's persistent data directory. A property setter that receives a changed
' value stores it and, while mAutoSave is set, calls Save at once. Save writes every field to a
' temp file and then moves that file onto the config path. Load reads the file back through
' ReadSettings and ParseSettings; a missing element or a bad value there makes all six fields
' revert to their defaults together.
Namespace My

<CLSCompliant(False)> _
Class AppSettings
    Public Const DefaultLicenseKey As String = Nothing
    Public Const DefaultEnabledAntennas As String = "XX"
    Public Const DefaultInitInventoryTxPower_dBm As Double = 28.0
    Public Const DefaultInitTxPower_dBm As Double = 18.0
    Public Const DefaultHostIPAddress As String = "192.168.0.50"
    Public Const DefaultHostPort As Integer = 14221

    Private mDirectory As String
    Private mPath As String
    Private mAppNamespace As String

    ' ====== BEGIN AppSettings ======
    Private mAutoSave As Boolean = True

    Private mLicenseKey As String = Nothing
    Private mEnabledAntennas As String = DefaultEnabledAntennas
    Private mInventoryTxPower_dBm As Double = DefaultInitInventoryTxPower_dBm
    Private mInitTxPower_dBm As Double = DefaultInitTxPower_dBm
    Private mHostIPAddress As String = DefaultHostIPAddress
    Private mHostPort As Integer = DefaultHostPort

    ''' <summary>
    ''' Created when the type initializes. The constructor only computes paths and never calls Load,
    ''' so this instance holds the defaults until a caller runs Load.
    ''' </summary>
    Private Shared mDefaultInstance As New AppSettings

    Public Sub New()
        mAppNamespace = Me.GetType.Namespace
        mDirectory = My.Application.PersistentAppDataDirectory
        ' An assembly named App, for example, gives App.config inside the persistent data
        ' directory.
        mPath = System.IO.Path.Combine(mDirectory, My.Application.Info.AssemblyName & ".config")
    End Sub

    Public Shared ReadOnly Property [Default]() As AppSettings
        Get
            Return mDefaultInstance
        End Get
    End Property

    Public ReadOnly Property AppNamespace() As String
        Get
            Return mAppNamespace
        End Get
    End Property

    Public ReadOnly Property Directory() As String
        Get
            Return mDirectory
        End Get
    End Property

    Public ReadOnly Property Path() As String
        Get
            Return mPath
        End Get
    End Property

    Public ReadOnly Property HostUri() As System.Uri
        Get
            ' Built anew on every read from the current address and port; the Uri constructor
            ' throws if those values do not form a valid URI.
            Return New System.Uri(HostUriStr)
        End Get
    End Property
    Public ReadOnly Property HostUriStr() As String
        Get
            Return "http://" & HostIPAddress & ":" & HostPort.ToString & "/CabineTRACK/CabineTRACKData_mobile"
        End Get
    End Property

    Public Property LicenseKey() As String
        Get
            Return mLicenseKey
        End Get
        Set(ByVal Value As String)
            ' Comparing first means assigning the current value does not rewrite the file. VB
            ' string comparison treats Nothing as an empty string, so changing Nothing to ""
            ' counts as no change.
            If mLicenseKey <> Value Then
                mLicenseKey = Value
                If mAutoSave Then Save()
            End If
        End Set
    End Property
    Public Property EnabledAntennas() As String
        Get
            Return mEnabledAntennas
        End Get
        Set(ByVal Value As String)
            If mEnabledAntennas <> Value Then
                mEnabledAntennas = Value
                If mAutoSave Then Save()
            End If
        End Set
    End Property
    Public Property InventoryTxPower_dBm() As Double
        Get
            Return mInventoryTxPower_dBm
        End Get
        Set(ByVal Value As Double)
            ' Exact Double comparison: any difference in value, however small, triggers a save.
            If mInventoryTxPower_dBm <> Value Then
                mInventoryTxPower_dBm = Value
                If mAutoSave Then Save()
            End If
        End Set
    End Property
    Public Property InitTxPower_dBm() As Double
        Get
            Return mInitTxPower_dBm
        End Get
        Set(ByVal Value As Double)
            If mInitTxPower_dBm <> Value Then
                mInitTxPower_dBm = Value
                If mAutoSave Then Save()
            End If
        End Set
    End Property
    Public Property HostIPAddress() As String
        Get
            Return mHostIPAddress
        End Get
        Set(ByVal Value As String)
            If mHostIPAddress <> Value Then
                mHostIPAddress = Value
                If mAutoSave Then Save()
            End If
        End Set
    End Property
    Public Property HostPort() As Integer
        Get
            Return mHostPort
        End Get
        Set(ByVal Value As Integer)
            If mHostPort <> Value Then
                mHostPort = Value
                If mAutoSave Then Save()
            End If
        End Set
    End Property
    ' ====== END AppSettings ======

    Public Function Save() As Boolean
        ' GetTempFileName creates an empty file in the system temp folder, so the settings are
        ' fully written before the config file is touched.
        Dim tmpFileName As String = System.IO.Path.GetTempFileName
        If WriteSettings(tmpFileName) Then
            ' File.Move fails when the destination exists, so the old file is deleted first;
            ' between this delete and the move no config file exists.
            If System.IO.File.Exists(mPath) Then System.IO.File.Delete(mPath)
            Dim fileDir As String = System.IO.Path.GetDirectoryName(mPath)
            If Not System.IO.Directory.Exists(fileDir) Then System.IO.Directory.CreateDirectory(fileDir)
            System.IO.File.Move(tmpFileName, mPath)
            Return True
        End If
        ' On a failed write the previous config file is left as it was and only the temp file is
        ' removed.
        System.IO.File.Delete(tmpFileName)
        Return False
    End Function

    Public Function Load() As Boolean
        Return ReadSettings(mPath)
    End Function

    Private Function WriteSettings(ByVal FilePath As String) As Boolean
        Try
            Using xmlout As New System.Xml.XmlTextWriter(FilePath, System.Text.Encoding.UTF8)
                xmlout.WriteStartDocument()
                ' The root element takes the class's namespace name, and ParseSettings looks up
                ' that same name, so both sides must agree.
                xmlout.WriteStartElement(mAppNamespace)
                ' ======= BEGIN AppSettings =======
                xmlout.WriteElementString("LicenseKey", mLicenseKey)
                xmlout.WriteElementString("EnabledAntennas", mEnabledAntennas)
                ' ToString and the Double.Parse in ParseSettings both use the current culture, so
                ' a file reads back correctly only under a culture with the same decimal
                ' separator.
                xmlout.WriteElementString("InventoryTxPower_dBm", mInventoryTxPower_dBm.ToString)
                xmlout.WriteElementString("InitTxPower_dBm", mInitTxPower_dBm.ToString)
                xmlout.WriteElementString("HostIPAddress", mHostIPAddress)
                xmlout.WriteElementString("HostPort", mHostPort.ToString)
                ' ======= END AppSettings =======
                xmlout.WriteEndElement()
                xmlout.WriteEndDocument()
                xmlout.Close()
            End Using
            Return True
        Catch ex As System.Exception
            ' An error occurred writing the settings file.
            Return False
        End Try
    End Function

    Private Function ReadSettings(ByVal FileName As String) As Boolean
        ' A missing file returns False and leaves every field at its current value.
        If Not System.IO.File.Exists(FileName) Then Return False
        Try
            Dim XmlDoc As New System.Xml.XmlDocument
            ' Malformed XML throws here and is reported as False by the catch below.
            XmlDoc.Load(FileName)
            Return ParseSettings(XmlDoc)
        Catch ex As System.Exception
            ' The file was probably corrupt.
            Return False
        End Try
    End Function

    Private Function ParseSettings(ByVal XmlDoc As System.Xml.XmlDocument) As Boolean
        Try
            ' Item returns Nothing when the root is absent; the first lookup below then throws
            ' inside the inner Try, so defaults are applied rather than failing.
            Dim xmlapp As System.Xml.XmlElement = XmlDoc.Item(mAppNamespace)
            ' A failure on any element stops the assignments partway, and the catch then
            ' overwrites every field. The result is therefore always entirely from the file or
            ' entirely the defaults.
            Try
                ' ------- BEGIN AppSettings ----
                mLicenseKey = xmlapp.Item("LicenseKey").InnerText
                mEnabledAntennas = xmlapp.Item("EnabledAntennas").InnerText
                mInventoryTxPower_dBm = Double.Parse(xmlapp.Item("InventoryTxPower_dBm").InnerText)
                mInitTxPower_dBm = Double.Parse(xmlapp.Item("InitTxPower_dBm").InnerText)
                mHostIPAddress = xmlapp.Item("HostIPAddress").InnerText
                mHostPort = Integer.Parse(xmlapp.Item("HostPort").InnerText)
                ' ------- END   AppSettings ----
            Catch ex As System.Exception
                ' Use the default settings.
                ' ------- BEGIN AppSettings ----
                mLicenseKey = DefaultLicenseKey
                mEnabledAntennas = DefaultEnabledAntennas
                mInventoryTxPower_dBm = DefaultInitInventoryTxPower_dBm
                mInitTxPower_dBm = DefaultInitTxPower_dBm
                mHostIPAddress = DefaultHostIPAddress
                mHostPort = DefaultHostPort
                ' ------- END   AppSettings ----
            End Try
            ' True is returned even when the defaults were substituted, so callers cannot tell
            ' those two outcomes apart.
            Return True
        Catch ex As System.Exception
            ' Could not parse the xml document.
            Return False
        End Try
    End Function
End Class

End Namespace
