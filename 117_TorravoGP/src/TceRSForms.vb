''' <summary>
''' The screens of this part that the main window and the other screens open by name: each is the
''' form's one default instance (My.Forms), created when first read; setting Nothing disposes it,
''' so the next read opens a new one.
''' </summary>
Friend Class TceRSForms

    ''' <summary>
    ''' Returns the My.Forms default instance, making a new form if none exists or the last one was
    ''' disposed. The setter takes only Nothing, which disposes the form, and throws
    ''' ArgumentException for any other form.
    ''' </summary>
    Public Shared Property frmDeparaLocalTrabalho As frmDeparaLocalTrabalho
        Get
            Return My.Forms.frmDeparaLocalTrabalho
        End Get
        Set(ByVal value As frmDeparaLocalTrabalho)
            My.Forms.frmDeparaLocalTrabalho = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same rules: a read creates the form, Nothing disposes it, and the next read
    ''' creates it again.
    ''' </summary>
    Public Shared Property frmParametrizacaoVerbasT As frmParametrizacaoVerbasT
        Get
            Return My.Forms.frmParametrizacaoVerbasT
        End Get
        Set(ByVal value As frmParametrizacaoVerbasT)
            My.Forms.frmParametrizacaoVerbasT = value
        End Set
    End Property

    ''' <summary>
    ''' My.Forms keeps default instances per thread, so reads from another thread get another form.
    ''' </summary>
    Public Shared Property frmSELLEBEXDadosConcurso As frmSELLEBEXDadosConcurso
        Get
            Return My.Forms.frmSELLEBEXDadosConcurso
        End Get
        Set(ByVal value As frmSELLEBEXDadosConcurso)
            My.Forms.frmSELLEBEXDadosConcurso = value
        End Set
    End Property

    ''' <summary>
    ''' Reading the property to check whether the window is open creates it when it is absent.
    ''' </summary>
    Public Shared Property frmSELLEBEXSiapcCadastro As frmSELLEBEXSiapcCadastro
        Get
            Return My.Forms.frmSELLEBEXSiapcCadastro
        End Get
        Set(ByVal value As frmSELLEBEXSiapcCadastro)
            My.Forms.frmSELLEBEXSiapcCadastro = value
        End Set
    End Property

    ''' <summary>
    ''' Setting the same instance it already holds does nothing.
    ''' </summary>
    Public Shared Property frmSELLEBEXSiapcGera As frmSELLEBEXSiapcGera
        Get
            Return My.Forms.frmSELLEBEXSiapcGera
        End Get
        Set(ByVal value As frmSELLEBEXSiapcGera)
            My.Forms.frmSELLEBEXSiapcGera = value
        End Set
    End Property

    ''' <summary>
    ''' A closed modeless form is disposed, so the next read returns a new one.
    ''' </summary>
    Public Shared Property frmSELLEBEXTipoMovimentacao As frmSELLEBEXTipoMovimentacao
        Get
            Return My.Forms.frmSELLEBEXTipoMovimentacao
        End Get
        Set(ByVal value As frmSELLEBEXTipoMovimentacao)
            My.Forms.frmSELLEBEXTipoMovimentacao = value
        End Set
    End Property

    ''' <summary>
    ''' If a constructor reads its own default instance, My.Forms throws InvalidOperationException.
    ''' </summary>
    Public Shared Property frmSiapcCargoSalarioInicial As frmSiapcCargoSalarioInicial
        Get
            Return My.Forms.frmSiapcCargoSalarioInicial
        End Get
        Set(ByVal value As frmSiapcCargoSalarioInicial)
            My.Forms.frmSiapcCargoSalarioInicial = value
        End Set
    End Property

    ''' <summary>
    ''' A default-instance accessor with the same read and Nothing rules.
    ''' </summary>
    Public Shared Property frmVerbaSIAPC As frmVerbaSIAPC
        Get
            Return My.Forms.frmVerbaSIAPC
        End Get
        Set(ByVal value As frmVerbaSIAPC)
            My.Forms.frmVerbaSIAPC = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same default-instance rules as above.
    ''' </summary>
    Public Shared Property frmVerbaSIAPCxGP As frmVerbaSIAPCxGP
        Get
            Return My.Forms.frmVerbaSIAPCxGP
        End Get
        Set(ByVal value As frmVerbaSIAPCxGP)
            My.Forms.frmVerbaSIAPCxGP = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same default-instance rules as above.
    ''' </summary>
    Public Shared Property frmSELLEBEXConcurso As frmSELLEBEXConcurso
        Get
            Return My.Forms.frmSELLEBEXConcurso
        End Get
        Set(ByVal value As frmSELLEBEXConcurso)
            My.Forms.frmSELLEBEXConcurso = value
        End Set
    End Property

    ''' <summary>
    ''' This is the accessor for the screen below, whose Load handler reads Controlador and so
    ''' builds the controller.
    ''' </summary>
    Public Shared Property frmSELLEBEXTipoCargoTC As frmSELLEBEXTipoCargoTC
        Get
            Return My.Forms.frmSELLEBEXTipoCargoTC
        End Get
        Set(ByVal value As frmSELLEBEXTipoCargoTC)
            My.Forms.frmSELLEBEXTipoCargoTC = value
        End Set
    End Property

    ''' <summary>
    ''' This is the accessor for frmEmpresasAgrupadasSIAPC below, whose Load handler likewise builds
    ''' the controller.
    ''' </summary>
    Public Shared Property frmEmpresasAgrupadasSIAPC As frmEmpresasAgrupadasSIAPC
        Get
            Return My.Forms.frmEmpresasAgrupadasSIAPC
        End Get
        Set(ByVal value As frmEmpresasAgrupadasSIAPC)
            My.Forms.frmEmpresasAgrupadasSIAPC = value
        End Set
    End Property

End Class
