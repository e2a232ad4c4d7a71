Namespace My

    <HideModuleName()> _
    Friend Module MyApplicationProperty

        Friend ReadOnly Property Application() As AppBase
            Get
                Return AppBase.Default
            End Get
        End Property
    End Module
End Namespace
