''' <summary>
''' The screens of this part that the main window and the other screens open by name: each is the
''' form's one default instance (My.Forms), created when first read; setting Nothing disposes it,
''' so the next read opens a new one.
''' </summary>
Friend Class EntidadeForms

    ''' <summary>
    ''' Nothing is stored in this class; the getter and setter only pass through to My.Forms, which
    ''' owns the instance.
    ''' </summary>
    Public Shared Property frmEmissaoRPA As frmEmissaoRPA
        Get
            Return My.Forms.frmEmissaoRPA
        End Get
        Set(ByVal value As frmEmissaoRPA)
            ' My.Forms accepts only Nothing; a non-Nothing value raises ArgumentException, so a
            ' form cannot be swapped in from outside.
            My.Forms.frmEmissaoRPA = value
        End Set
    End Property

    ''' <summary>
    ''' A form read here and one read through My.Forms directly are the same object, so either route
    ''' sees the other's changes.
    ''' </summary>
    Public Shared Property frmEntidadeExterna As frmEntidadeExterna
        Get
            Return My.Forms.frmEntidadeExterna
        End Get
        Set(ByVal value As frmEntidadeExterna)
            My.Forms.frmEntidadeExterna = value
        End Set
    End Property

    Public Shared Property frmEntidadeExternaFPagto As frmEntidadeExternaFPagto
        Get
            Return My.Forms.frmEntidadeExternaFPagto
        End Get
        Set(ByVal value As frmEntidadeExternaFPagto)
            My.Forms.frmEntidadeExternaFPagto = value
        End Set
    End Property

    ''' <summary>
    ''' After the form is closed and disposed, the next read creates a fresh instance in its
    ''' designer state, without the values shown before.
    ''' </summary>
    Public Shared Property frmEntidadeExternaPagto As frmEntidadeExternaPagto
        Get
            Return My.Forms.frmEntidadeExternaPagto
        End Get
        Set(ByVal value As frmEntidadeExternaPagto)
            My.Forms.frmEntidadeExternaPagto = value
        End Set
    End Property

    Public Shared Property frmEntidadeExternaTabelaIR As frmEntidadeExternaTabelaIR
        Get
            Return My.Forms.frmEntidadeExternaTabelaIR
        End Get
        Set(ByVal value As frmEntidadeExternaTabelaIR)
            My.Forms.frmEntidadeExternaTabelaIR = value
        End Set
    End Property

    ''' <summary>
    ''' Creation happens on the first read, so merely reading the property to test it brings the
    ''' form into being.
    ''' </summary>
    Public Shared Property frmImprimeEntidadeExterna As frmImprimeEntidadeExterna
        Get
            Return My.Forms.frmImprimeEntidadeExterna
        End Get
        Set(ByVal value As frmImprimeEntidadeExterna)
            My.Forms.frmImprimeEntidadeExterna = value
        End Set
    End Property

    Public Shared Property frmParametroRPA As frmParametroRPA
        Get
            Return My.Forms.frmParametroRPA
        End Get
        Set(ByVal value As frmParametroRPA)
            My.Forms.frmParametroRPA = value
        End Set
    End Property

    ''' <summary>
    ''' Shared members: callers write EntidadeForms.frmVerbasPagamento without creating the class.
    ''' </summary>
    Public Shared Property frmVerbasPagamento As frmVerbasPagamento
        Get
            Return My.Forms.frmVerbasPagamento
        End Get
        Set(ByVal value As frmVerbasPagamento)
            My.Forms.frmVerbasPagamento = value
        End Set
    End Property

End Class
