Imports RenleTro.CabineTRACK.Omega

Namespace My
Public Class AppBase

    ''' <summary>
    ''' The leading backslash roots both bases at the drive root, so an assembly name of "App" gives
    ''' AppDataDirectory "\Application Data\App".
    ''' </summary>
    Public Const BaseAppDataDirectory As String = "\Application Data"
    Public Const BasePersistantAppDataDirectory As String = "\Application"

    Public ReadOnly Info As AssyInfo

    ''' <summary>
    ''' Created once when the type is first used, so every read of Default returns the same instance
    ''' and therefore the same Info.
    ''' </summary>
    Private Shared mDefault As New AppBase()

    Public Sub New()
        Info = New AssyInfo()
    End Sub

    Public Shared ReadOnly Property [Default]() As AppBase
        Get
            Return mDefault
        End Get
    End Property

    Public ReadOnly Property AppDataDirectory() As String
        Get
            ' AssemblyName is recomputed on each read, so this path follows the current
            ' application domain's friendly name rather than a stored value.
            Return System.IO.Path.Combine(BaseAppDataDirectory, Info.AssemblyName)
        End Get
    End Property

    Public ReadOnly Property PersistentAppDataDirectory() As String
        Get
            Return System.IO.Path.Combine(BasePersistantAppDataDirectory, Info.AssemblyName)
        End Get
    End Property
End Class

Public Class AssyInfo

#Region "Constructors"
    ''' <summary>
    ''' Holds the assembly containing this code, not necessarily the started program, so attributes
    ''' and version describe that assembly.
    ''' </summary>
    Protected mAssembly As System.Reflection.Assembly

    ''' <summary>
    ''' This is a separate AppBase from the one AppBase.Default returns, so the two Default
    ''' properties hand back different objects.
    ''' </summary>
    Private Shared mDefault As New AppBase()

    Public Sub New()
        mAssembly = System.Reflection.Assembly.GetExecutingAssembly()
    End Sub
#End Region

#Region "Properties"
    Public Shared ReadOnly Property [Default]() As AppBase
        Get
            Return mDefault
        End Get
    End Property

    Public ReadOnly Property AssemblyName() As String
        Get
            ' Uses the application domain's friendly name, not the assembly's own name, so the
            ' result follows whatever name the domain was given.
            Dim name As String = System.AppDomain.CurrentDomain.FriendlyName

            ' The name after the first comma (the whole name when it has none), up to its first
            ' dot: "App.exe" gives "App".
            name = name.Substring(name.IndexOf(","c) + 1).Trim()
            ' A name with no dot is kept whole, and an empty friendly name yields "".
            If name.IndexOf("."c) >= 0 Then name = name.Substring(0, name.IndexOf("."c))

            Return name
        End Get
    End Property
    Protected mAssemblyName As String

    Public ReadOnly Property CompanyName() As String
        Get
            ' Nothing means the attribute has not been looked up yet. A missing attribute is
            ' stored as "", so the reflection lookup runs at most once per instance and callers
            ' never receive Nothing.
            If mCompanyName Is Nothing Then
                Dim attr As System.Reflection.AssemblyCompanyAttribute = CType(GetAttribute(GetType(System.Reflection.AssemblyCompanyAttribute)), System.Reflection.AssemblyCompanyAttribute)
                If attr Is Nothing Then
                    mCompanyName = ""
                Else
                    mCompanyName = attr.Company
                End If
            End If
            Return mCompanyName
        End Get
    End Property
    Protected mCompanyName As String

    Public ReadOnly Property Copyright() As String
        Get
            If mCopyright Is Nothing Then
                Dim attr As System.Reflection.AssemblyCopyrightAttribute = CType(GetAttribute(GetType(System.Reflection.AssemblyCopyrightAttribute)), System.Reflection.AssemblyCopyrightAttribute)
                If attr Is Nothing Then
                    mCopyright = ""
                Else
                    mCopyright = attr.Copyright
                End If
            End If
            Return mCopyright
        End Get
    End Property
    Protected mCopyright As String

    Public ReadOnly Property Description() As String
        Get
            If mDescription Is Nothing Then
                Dim attr As System.Reflection.AssemblyDescriptionAttribute = CType(GetAttribute(GetType(System.Reflection.AssemblyDescriptionAttribute)), System.Reflection.AssemblyDescriptionAttribute)
                If attr Is Nothing Then
                    mDescription = ""
                Else
                    mDescription = attr.Description
                End If
            End If
            Return mDescription
        End Get
    End Property
    Protected mDescription As String

    Public ReadOnly Property DirectoryPath() As String
        Get
            ' Keeps the folder part of the first module's full path, computed on every read with
            ' no caching.
            Return System.IO.Path.GetDirectoryName(mAssembly.GetModules()(0).FullyQualifiedName)
        End Get
    End Property
    Protected mDirectoryPath As String

    Public ReadOnly Property ProductName() As String
        Get
            If mProductName Is Nothing Then
                Dim attr As System.Reflection.AssemblyProductAttribute = CType(GetAttribute(GetType(System.Reflection.AssemblyProductAttribute)), System.Reflection.AssemblyProductAttribute)
                If attr Is Nothing Then
                    mProductName = ""
                Else
                    mProductName = attr.Product
                End If
            End If
            Return mProductName
        End Get
    End Property
    Protected mProductName As String

    Public ReadOnly Property Title() As String
        Get
            If mTitle Is Nothing Then
                Dim attr As System.Reflection.AssemblyTitleAttribute = CType(GetAttribute(GetType(System.Reflection.AssemblyTitleAttribute)), System.Reflection.AssemblyTitleAttribute)
                If attr Is Nothing Then
                    mTitle = ""
                Else
                    mTitle = attr.Title
                End If
            End If
            Return mTitle
        End Get
    End Property
    Protected mTitle As String

    Public ReadOnly Property Trademark() As String
        Get
            If mTrademark Is Nothing Then
                Dim attr As System.Reflection.AssemblyTrademarkAttribute = CType(GetAttribute(GetType(System.Reflection.AssemblyTrademarkAttribute)), System.Reflection.AssemblyTrademarkAttribute)
                If attr Is Nothing Then
                    mTrademark = ""
                Else
                    mTrademark = attr.Trademark
                End If
            End If
            Return mTrademark
        End Get
    End Property
    Protected mTrademark As String

    Public ReadOnly Property Version() As System.Version
        Get
            ' Read from the assembly's name on each call, so it is the assembly version rather
            ' than a file version.
            Return mAssembly.GetName().Version
        End Get
    End Property
    Protected mVersion As System.Version
#End Region

    ''' <summary>
    ''' Returns the first attribute of the given type applied directly to the assembly, with
    ''' inherited ones excluded by False. It returns Nothing when there is none or no assembly is
    ''' set, and callers cast the result to the concrete attribute type.
    ''' </summary>
    Protected Function GetAttribute(ByVal AttributeType As Type) As Object

        If Not mAssembly Is Nothing Then
            Dim attrs() As Object = mAssembly.GetCustomAttributes(AttributeType, False)

            If attrs.Length > 0 Then
                Return attrs(0)
            End If
        End If
        Return Nothing
    End Function
End Class
End Namespace

Namespace Global.Support
''' <summary>
''' HideModuleName keeps the module name out of IntelliSense, so App reads like a member of the
''' namespace.
''' </summary>
<HideModuleName()> _
Friend Module MyApplication

    ''' <summary>
    ''' Gives code in this namespace short access to AppBase.Default, returning the same object on
    ''' every call.
    ''' </summary>
    Friend ReadOnly Property App() As My.AppBase
        Get
            Return My.AppBase.Default
        End Get
    End Property

End Module
End Namespace
