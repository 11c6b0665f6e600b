Namespace My.Resources

    ''' <summary>The project's resources, embedded in the assembly by the build.</summary>
    Friend Module Resources

        ''' <summary>Default icon of the thumbnail toolbar buttons (a blank placeholder).</summary>
        Friend ReadOnly Property StartHovered As Icon
            Get
                Return New Icon(GetType(Resources).Assembly.GetManifestResourceStream("StartHovered.ico"))
            End Get
        End Property

    End Module

End Namespace
