Namespace My.Resources
    ''' <summary>
    ''' The plug-in's images, embedded in its assembly.
    ''' </summary>
    Friend Module Resources
        Friend ReadOnly Property Transaction_CC As Bitmap
            Get
                Return New Bitmap(GetType(Resources).Assembly.GetManifestResourceStream("CC_Transaction_PI.Transaction_CC.png"))
            End Get
        End Property
    End Module
End Namespace
