Namespace My.Resources

    ''' <summary>
    ''' The project's images, embedded in the assembly.
    ''' </summary>
    Friend Module Resources

        Friend ReadOnly Property Evrinix_Icon_Small As System.Drawing.Bitmap
            Get
                Return New System.Drawing.Bitmap(GetType(Resources).Assembly.GetManifestResourceStream("Evrinix_Icon_Small.png"))
            End Get
        End Property

    End Module

End Namespace
