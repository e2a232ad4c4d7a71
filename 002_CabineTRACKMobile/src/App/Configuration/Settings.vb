' Holds the application's stored configuration in one shared AppSettings instance, which the
' module's Settings property exposes without qualification. The constructor fills every field with
' built-in defaults and builds the XML file path from the data directory. Nothing is read from
' disk until CheckFile runs LoadFile and ReadDocument. Property setters change a field only when
' the new value differs and, when autosave is on, call Save, which writes the whole document
' through WriteFile to a temporary file and then moves it over the configuration file. Loading and
' fallback resets write the fields directly, so they never trigger a save.
Imports System.Xml

Namespace App.Configuration
    <HideModuleName()>
    Friend Module SettingsModule
        ''' <summary>
        ''' Returns the shared instance, so project code can write Settings.Mode instead of
        ''' AppSettings.Instance.Mode; HideModuleName keeps the module name out of IntelliSense.
        ''' </summary>
        Friend ReadOnly Property Settings As AppSettings
            Get
                Return AppSettings.Instance
            End Get
        End Property
    End Module
    <CLSCompliant(False)>
    Friend NotInheritable Class AppSettings
        Public Const EmptyValue As String = Nothing
        Public Const Code As String = "XX"
        Public Const UpperLimitDefault As Double = 28.0R
        Public Const LowerLimitDefault As Double = 18.0R
        Public Const PrimaryAddress As String = "192.168.0.50"
        Public Const SecondaryAddress As String = "192.168.0.251"
        Public Const Port As Integer = 14221
        Private m_DataDirectory As String
        Private m_FilePath As String
        Private m_Namespace As String
        Private m_AutoSave As Boolean
        Private m_Title As String
        Private m_Owner As String
        Private m_UpperLimit As Double
        Private m_LowerLimit As Double
        Private m_Mode As String
        Private m_Comment As String
        Private m_Channel As Integer
#Region "  Singleton Implementation  "
        ''' <summary>
        ''' Created once when the class is first used, so code that reaches the settings through
        ''' Instance or Settings shares one set of values.
        ''' </summary>
        Private Shared m_Instance As New AppSettings
        Public Sub New()
            ' Defaults come from lookup tables by index; these are field writes, not property
            ' sets, so construction never saves.
            m_AutoSave = NumberTable.Literals(160) <> 0
            m_Title = Nothing
            m_Owner = StringTable.GetString(641)
            m_UpperLimit = NumberTable.GetDouble(164)
            m_LowerLimit = NumberTable.GetDouble(172)
            m_Mode = StringTable.GetString(646)
            m_Comment = StringTable.GetString(671)
            m_Channel = NumberTable.Literals(180)
            m_Namespace = MyClass.GetType().Namespace
            ' The data directory must be set before the file path below, which is the assembly
            ' name plus a table suffix inside that directory.
            m_DataDirectory = My.Application.PersistentAppDataDirectory
            m_FilePath = IO.Path.Combine(m_DataDirectory, My.Application.Info.AssemblyName & StringTable.GetString(698))
        End Sub
        Public Shared ReadOnly Property Instance() As AppSettings
            Get
                Return m_Instance
            End Get
        End Property
#End Region
        Public ReadOnly Property AppNamespace() As String
            Get
                Return m_Namespace
            End Get
        End Property
        ''' <summary>
        ''' Gets the data directory for the application.
        ''' </summary>
        ''' <value>The data directory for the application.</value>
        Public ReadOnly Property DataDirectory() As String
            Get
                Return m_DataDirectory
            End Get
        End Property
        ''' <summary>
        ''' Gets the configuration file for the application.
        ''' </summary>
        ''' <value>The configuration file for the application.</value>
        Public ReadOnly Property FilePath() As String
            Get
                Return m_FilePath
            End Get
        End Property
        Public ReadOnly Property Endpoint() As Uri
            Get
                ' Built fresh on every call from EndpointUrl; the Uri constructor throws if the
                ' assembled text is not a valid absolute URI.
                Return New Uri(EndpointUrl)
            End Get
        End Property
        Public ReadOnly Property EndpointUrl() As String
            Get
                ' Joins three table strings with the current Mode and Channel, so changing either
                ' property changes the endpoint at once; String.Concat treats a Nothing Mode as an
                ' empty string.
                Return String.Concat(New String() {StringTable.GetString(351), Mode, StringTable.GetString(366), Channel.ToString(), StringTable.GetString(369)})
            End Get
        End Property
        Public Property Title() As String
            Get
                Return m_Title
            End Get
            Set(ByVal value As String)
                ' VB string comparison treats Nothing and an empty string as equal, so changing
                ' Title between the two neither stores nor saves; the other string setters behave
                ' the same way.
                If m_Title <> value Then
                    m_Title = value
                    If m_AutoSave Then
                        Save()
                    End If
                End If
            End Set
        End Property
        Public Property Owner() As String
            Get
                Return m_Owner
            End Get
            Set(ByVal value As String)
                If m_Owner <> value Then
                    m_Owner = value
                    If m_AutoSave Then
                        Save()
                    End If
                End If
            End Set
        End Property
        Public Property UpperLimit() As Double
            Get
                Return m_UpperLimit
            End Get
            Set(ByVal value As Double)
                ' Equal values return early, so autosave writes only on a real change; NaN never
                ' equals itself, so assigning NaN saves every time.
                If m_UpperLimit = value Then
                    Return
                End If
                m_UpperLimit = value
                If m_AutoSave Then
                    Save()
                End If
            End Set
        End Property
        Public Property LowerLimit() As Double
            Get
                Return m_LowerLimit
            End Get
            Set(ByVal value As Double)
                If m_LowerLimit = value Then
                    Return
                End If
                m_LowerLimit = value
                If m_AutoSave Then
                    Save()
                End If
            End Set
        End Property
        Public Property Mode() As String
            Get
                Return m_Mode
            End Get
            Set(ByVal value As String)
                If m_Mode <> value Then
                    m_Mode = value
                    If m_AutoSave Then
                        Save()
                    End If
                End If
            End Set
        End Property
        Public Property Channel() As Integer
            Get
                Return m_Channel
            End Get
            Set(ByVal value As Integer)

                If m_Channel = value Then
                    Return
                End If
                m_Channel = value
                If m_AutoSave Then
                    Save()
                End If
            End Set
        End Property
        Public Property Comment() As String
            Get
                Return m_Comment
            End Get
            Set(ByVal value As String)
                If m_Comment <> value Then
                    m_Comment = value
                    If m_AutoSave Then
                        Save()
                    End If
                End If
            End Set
        End Property
        ''' <summary>
        ''' Saves the settings to the configuration file.
        ''' </summary>
        ''' <returns>True on success, otherwise false.</returns>
        Public Function Save() As Boolean
            ' Writing to a temporary file first means a failed write leaves the existing
            ' configuration file untouched.
            Dim tempFile As String = System.IO.Path.GetTempFileName()
            If WriteFile(tempFile) Then
                ' File.Move throws when the target exists, so the old file is removed first; these
                ' IO steps are outside any Try, so their exceptions reach the caller, including a
                ' property setter.
                If System.IO.File.Exists(m_FilePath) Then
                    System.IO.File.Delete(m_FilePath)
                End If
                Dim directory As String = System.IO.Path.GetDirectoryName(m_FilePath)
                ' Creating the directory here lets a save succeed when the data directory does not
                ' exist yet.
                If Not System.IO.Directory.Exists(directory) Then
                    System.IO.Directory.CreateDirectory(directory)
                End If
                System.IO.File.Move(tempFile, m_FilePath)
                Return True
            End If
            ' After a failed write the temporary file is discarded and the caller gets False; the
            ' property setters ignore this result.
            System.IO.File.Delete(tempFile)
            Return False
        End Function
        ''' <summary>
        ''' Reloads the settings from the configuration file.
        ''' </summary>
        ''' <returns>True on success, otherwise false.</returns>
        Public Function CheckFile() As Boolean
            ' Must be called to pick up stored values; until then the instance holds constructor
            ' defaults. False means the file is missing, is not well-formed XML, or ReadDocument
            ' raised an error outside its fallback block.
            Return LoadFile(m_FilePath)
        End Function
        Private Function WriteFile(ByVal fileName As String) As Boolean
            Try
                ' Any exception while writing is swallowed and reported as False; the Using block
                ' disposes the writer either way.
                Using writer As New XmlTextWriter(fileName, System.Text.Encoding.UTF8)
                    writer.WriteStartDocument()
                    ' The root element is named after the class's namespace, and ReadDocument
                    ' looks up the same name, so moving the class to another namespace makes
                    ' existing files load as fallback values.
                    writer.WriteStartElement(m_Namespace)
                    writer.WriteElementString(StringTable.GetString(440), m_Title)
                    writer.WriteElementString(StringTable.GetString(461), m_Owner)
                    ' The limits use the invariant culture, so 28.5 is always written with a
                    ' period whatever the machine's number format is.
                    writer.WriteElementString(StringTable.GetString(492), MyClass.m_UpperLimit.ToString(Globalization.CultureInfo.InvariantCulture))
                    writer.WriteElementString(StringTable.GetString(533), MyClass.m_LowerLimit.ToString(Globalization.CultureInfo.InvariantCulture))
                    writer.WriteElementString(StringTable.GetString(564), m_Mode)
                    writer.WriteElementString(StringTable.GetString(591), m_Channel.ToString())
                    writer.WriteElementString(StringTable.GetString(608), m_Comment)
                    writer.WriteEndElement()
                    writer.WriteEndDocument()
                    writer.Close()
                End Using
                Return True
            Catch ex As System.Exception
            End Try
            Return False
        End Function
        Private Function LoadFile(ByVal fileName As String) As Boolean
            ' A missing file returns False before any field is touched, so the current values stay
            ' in place.
            If Not System.IO.File.Exists(fileName) Then
                Return False
            End If
            Try
                Dim document As New XmlDocument()
                document.Load(fileName)
                Return ReadDocument(document)
            Catch
            End Try
            Return False
        End Function
        Private Function ReadDocument(ByVal document As XmlDocument) As Boolean
            Try
                ' The indexer returns Nothing when the root element is absent; the next line then
                ' throws inside the inner Try, so this case resets to fallback values instead of
                ' failing.
                Dim root As XmlElement = document(m_Namespace)
                Try
                    ' A missing child element also yields Nothing and throws, as does a number
                    ' that does not parse.
                    m_Title = root(StringTable.GetString(440)).InnerText
                    m_Owner = root(StringTable.GetString(461)).InnerText
                    ' The numbers are parsed with the invariant culture, the same way WriteFile
                    ' formats them, so a file reads back the same under any number format.
                    m_UpperLimit = System.Double.Parse(root(StringTable.GetString(492)).InnerText, Globalization.CultureInfo.InvariantCulture)
                    m_LowerLimit = System.Double.Parse(root(StringTable.GetString(533)).InnerText, Globalization.CultureInfo.InvariantCulture)
                    m_Mode = root(StringTable.GetString(564)).InnerText
                    m_Channel = System.Int32.Parse(root(StringTable.GetString(591)).InnerText)
                    m_Comment = root(StringTable.GetString(608)).InnerText
                Catch innerEx As System.Exception
                    ' The fallback overwrites every field, so a document that fails partway never
                    ' leaves some values from the file and others from before.
                    m_Title = Nothing
                    m_Owner = StringTable.GetString(641)
                    m_UpperLimit = NumberTable.GetDouble(132)
                    m_LowerLimit = NumberTable.GetDouble(140)
                    m_Mode = StringTable.GetString(646)
                    m_Channel = NumberTable.Literals(148)
                    m_Comment = StringTable.GetString(671)
                End Try
                ' Returned whether the values came from the file or from the fallback, so True
                ' does not prove the file was valid.
                Return True
            Catch ex As System.Exception
            End Try
            Return False
        End Function
    End Class
End Namespace
