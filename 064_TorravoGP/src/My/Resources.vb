Namespace My.Resources

    ''' <summary>
    ''' The main window's own resources, beside the ones 118's piece declares: the pictures of the
    ''' status bar's Ativos/Demitidos panels (mdiPrincipal.3.Designer.vb). The pictures are not in
    ''' the tree, so each is a blank 16x16 placeholder.
    ''' </summary>
    Partial Friend Module Resources

        Friend ReadOnly Property Ativos() As System.Drawing.Bitmap
            Get
                Return New System.Drawing.Bitmap(16, 16)
            End Get
        End Property

        Friend ReadOnly Property Demitidos() As System.Drawing.Bitmap
            Get
                Return New System.Drawing.Bitmap(16, 16)
            End Get
        End Property

    End Module

End Namespace
