Namespace My

    <HideModuleName()> _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As AppSettings
            Get
                Return AppSettings.Default
            End Get
        End Property
    End Module
End Namespace
