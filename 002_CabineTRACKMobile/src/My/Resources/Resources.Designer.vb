Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("CabineTRACK_Mobile.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Friend ReadOnly Property ItemScanned() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("ItemScanned", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Scan a tag....
        '''</summary>
        Friend ReadOnly Property PROMPT_SCAN() As String
            Get
                Return ResourceManager.GetString("PROMPT_SCAN", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to More than one tag read.
        '''</summary>
        Friend ReadOnly Property PROMPT_MULTI_TAG_READ() As String
            Get
                Return ResourceManager.GetString("PROMPT_MULTI_TAG_READ", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to {0} tags answered. Hold the reader to one tag only..
        '''</summary>
        Friend ReadOnly Property PROMPT_MULTI_TAG_WARNING_MSG() As String
            Get
                Return ResourceManager.GetString("PROMPT_MULTI_TAG_WARNING_MSG", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Tag read, getting its record....
        '''</summary>
        Friend ReadOnly Property PROMPT_OMEGA_TAG() As String
            Get
                Return ResourceManager.GetString("PROMPT_OMEGA_TAG", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Tag {0} has no tag id in its record..
        '''</summary>
        Friend ReadOnly Property PROMPT_OMEGA_TAG_ERROR() As String
            Get
                Return ResourceManager.GetString("PROMPT_OMEGA_TAG_ERROR", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Tag {0} does not match its record..
        '''</summary>
        Friend ReadOnly Property PROMPT_TAG_MISMATCH() As String
            Get
                Return ResourceManager.GetString("PROMPT_TAG_MISMATCH", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No record found for {0}..
        '''</summary>
        Friend ReadOnly Property PROMPT_MSG_DATA_NOT_RETRIEVED() As String
            Get
                Return ResourceManager.GetString("PROMPT_MSG_DATA_NOT_RETRIEVED", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Not a valid OMEGA tag..
        '''</summary>
        Friend ReadOnly Property PROMPT_TAG_NOT_VALID() As String
            Get
                Return ResourceManager.GetString("PROMPT_TAG_NOT_VALID", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Remake.
        '''</summary>
        Friend ReadOnly Property PROCESS_TITLE_OUT_ROT() As String
            Get
                Return ResourceManager.GetString("PROCESS_TITLE_OUT_ROT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Rework.
        '''</summary>
        Friend ReadOnly Property PROCESS_TITLE_PAINT() As String
            Get
                Return ResourceManager.GetString("PROCESS_TITLE_PAINT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Reject.
        '''</summary>
        Friend ReadOnly Property PROCESS_TITLE_SHIPPING() As String
            Get
                Return ResourceManager.GetString("PROCESS_TITLE_SHIPPING", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
