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

        ' The pictures other screens of the program load (the panels' title buttons, the
        ' keyboard hint of the layout screens, the grids' drag picture, the SIOPE lists' hands)
        ' and the main window's icon: none is in the tree, so each is a blank placeholder.
        Friend ReadOnly Property keyboardArrows32x32() As System.Drawing.Bitmap
            Get
                Return New System.Drawing.Bitmap(32, 32)
            End Get
        End Property

        Friend ReadOnly Property minimizar() As System.Drawing.Bitmap
            Get
                Return New System.Drawing.Bitmap(16, 16)
            End Get
        End Property

        Friend ReadOnly Property maximizar() As System.Drawing.Bitmap
            Get
                Return New System.Drawing.Bitmap(16, 16)
            End Get
        End Property

        Friend ReadOnly Property atualizar() As System.Drawing.Bitmap
            Get
                Return New System.Drawing.Bitmap(16, 16)
            End Get
        End Property

        Friend ReadOnly Property DragIcon() As System.Drawing.Bitmap
            Get
                Return New System.Drawing.Bitmap(16, 16)
            End Get
        End Property

        Friend ReadOnly Property mão() As System.Drawing.Bitmap
            Get
                Return New System.Drawing.Bitmap(16, 16)
            End Get
        End Property

        Friend ReadOnly Property MaoFundoBrancoVolta() As System.Drawing.Bitmap
            Get
                Return New System.Drawing.Bitmap(16, 16)
            End Get
        End Property

        Friend ReadOnly Property gp() As System.Drawing.Icon
            Get
                Return System.Drawing.SystemIcons.Application
            End Get
        End Property

    End Module

End Namespace
