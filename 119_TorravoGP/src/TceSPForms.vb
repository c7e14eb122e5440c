''' <summary>
''' The screens of this part that the main window and the other screens open by name: each is the
''' form's one default instance (My.Forms), created when first read; setting Nothing disposes it,
''' so the next read opens a new one.
''' </summary>
Friend Class TceSPForms

    ''' <summary>
    ''' Returns the My.Forms default instance, creating a form when none exists or the previous one
    ''' was disposed. Setting Nothing disposes it, and setting any other form throws
    ''' ArgumentException.
    ''' </summary>
    Public Shared Property frmAgrupamentoEmpresa As frmAgrupamentoEmpresa
        Get
            Return My.Forms.frmAgrupamentoEmpresa
        End Get
        Set(ByVal value As frmAgrupamentoEmpresa)
            My.Forms.frmAgrupamentoEmpresa = value
        End Set
    End Property

    ''' <summary>
    ''' Setting the instance it already holds is accepted and changes nothing.
    ''' </summary>
    Public Shared Property frmParametrizacaoSiscaa As frmParametrizacaoSiscaa
        Get
            Return My.Forms.frmParametrizacaoSiscaa
        End Get
        Set(ByVal value As frmParametrizacaoSiscaa)
            My.Forms.frmParametrizacaoSiscaa = value
        End Set
    End Property

    ''' <summary>
    ''' My.Forms keeps default instances per thread, so another thread's read yields a separate
    ''' form.
    ''' </summary>
    Public Shared Property frmRelAlteracaoCadastral As frmRelAlteracaoCadastral
        Get
            Return My.Forms.frmRelAlteracaoCadastral
        End Get
        Set(ByVal value As frmRelAlteracaoCadastral)
            My.Forms.frmRelAlteracaoCadastral = value
        End Set
    End Property

    ''' <summary>
    ''' Reading the property just to test whether the window is open creates the form when it is
    ''' absent.
    ''' </summary>
    Public Shared Property frmTCSPAgentePoliticoCargos As frmTCSPAgentePoliticoCargos
        Get
            Return My.Forms.frmTCSPAgentePoliticoCargos
        End Get
        Set(ByVal value As frmTCSPAgentePoliticoCargos)
            My.Forms.frmTCSPAgentePoliticoCargos = value
        End Set
    End Property

    ''' <summary>
    ''' Closing a modeless form disposes it, so the next read returns a fresh instance.
    ''' </summary>
    Public Shared Property frmTCSPAtosGeraisAudesp As frmTCSPAtosGeraisAudesp
        Get
            Return My.Forms.frmTCSPAtosGeraisAudesp
        End Get
        Set(ByVal value As frmTCSPAtosGeraisAudesp)
            My.Forms.frmTCSPAtosGeraisAudesp = value
        End Set
    End Property

    ''' <summary>
    ''' If a form's constructor reads its own default instance, My.Forms throws
    ''' InvalidOperationException.
    ''' </summary>
    Public Shared Property frmTCSPAudespBaixaLogica As frmTCSPAudespBaixaLogica
        Get
            Return My.Forms.frmTCSPAudespBaixaLogica
        End Get
        Set(ByVal value As frmTCSPAudespBaixaLogica)
            My.Forms.frmTCSPAudespBaixaLogica = value
        End Set
    End Property

    ''' <summary>
    ''' After Nothing is assigned, the next read builds a new form with fresh state.
    ''' </summary>
    Public Shared Property frmTCSPEntidade As frmTCSPEntidade
        Get
            Return My.Forms.frmTCSPEntidade
        End Get
        Set(ByVal value As frmTCSPEntidade)
            My.Forms.frmTCSPEntidade = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same default-instance rules: a read creates the form and Nothing disposes it.
    ''' </summary>
    Public Shared Property frmTCSPFormasFixacao As frmTCSPFormasFixacao
        Get
            Return My.Forms.frmTCSPFormasFixacao
        End Get
        Set(ByVal value As frmTCSPFormasFixacao)
            My.Forms.frmTCSPFormasFixacao = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same rules, and any state on the old form is lost once it is disposed.
    ''' </summary>
    Public Shared Property frmTCSPLotacaoOrganograma As frmTCSPLotacaoOrganograma
        Get
            Return My.Forms.frmTCSPLotacaoOrganograma
        End Get
        Set(ByVal value As frmTCSPLotacaoOrganograma)
            My.Forms.frmTCSPLotacaoOrganograma = value
        End Set
    End Property

    ''' <summary>
    ''' A default-instance accessor: a read creates the form if needed, and Nothing disposes it.
    ''' </summary>
    Public Shared Property frmTCSPMensagemArquivo As frmTCSPMensagemArquivo
        Get
            Return My.Forms.frmTCSPMensagemArquivo
        End Get
        Set(ByVal value As frmTCSPMensagemArquivo)
            My.Forms.frmTCSPMensagemArquivo = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same rules as the accessors above.
    ''' </summary>
    Public Shared Property frmTCSPMotivoAfastamentoAudesp As frmTCSPMotivoAfastamentoAudesp
        Get
            Return My.Forms.frmTCSPMotivoAfastamentoAudesp
        End Get
        Set(ByVal value As frmTCSPMotivoAfastamentoAudesp)
            My.Forms.frmTCSPMotivoAfastamentoAudesp = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same rules, and the setter rejects any form other than Nothing or the current
    ''' one.
    ''' </summary>
    Public Shared Property frmTCSPNaturezaDocumentoLegal As frmTCSPNaturezaDocumentoLegal
        Get
            Return My.Forms.frmTCSPNaturezaDocumentoLegal
        End Get
        Set(ByVal value As frmTCSPNaturezaDocumentoLegal)
            My.Forms.frmTCSPNaturezaDocumentoLegal = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same default-instance rules as the other accessors.
    ''' </summary>
    Public Shared Property frmTCSPParametrizacaoCargos As frmTCSPParametrizacaoCargos
        Get
            Return My.Forms.frmTCSPParametrizacaoCargos
        End Get
        Set(ByVal value As frmTCSPParametrizacaoCargos)
            My.Forms.frmTCSPParametrizacaoCargos = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same rules: the form is created on demand and disposed by assigning Nothing.
    ''' </summary>
    Public Shared Property frmTCSPResponsavel As frmTCSPResponsavel
        Get
            Return My.Forms.frmTCSPResponsavel
        End Get
        Set(ByVal value As frmTCSPResponsavel)
            My.Forms.frmTCSPResponsavel = value
        End Set
    End Property

    ''' <summary>
    ''' A default-instance accessor with the same rules.
    ''' </summary>
    Public Shared Property frmTCSPTipoAposentadoriaAudesp As frmTCSPTipoAposentadoriaAudesp
        Get
            Return My.Forms.frmTCSPTipoAposentadoriaAudesp
        End Get
        Set(ByVal value As frmTCSPTipoAposentadoriaAudesp)
            My.Forms.frmTCSPTipoAposentadoriaAudesp = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same rules, and each thread reading it gets its own instance.
    ''' </summary>
    Public Shared Property frmTCSPTipoDocumentoAudesp As frmTCSPTipoDocumentoAudesp
        Get
            Return My.Forms.frmTCSPTipoDocumentoAudesp
        End Get
        Set(ByVal value As frmTCSPTipoDocumentoAudesp)
            My.Forms.frmTCSPTipoDocumentoAudesp = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same rules as above.
    ''' </summary>
    Public Shared Property frmTCSPVerbasAudesp As frmTCSPVerbasAudesp
        Get
            Return My.Forms.frmTCSPVerbasAudesp
        End Get
        Set(ByVal value As frmTCSPVerbasAudesp)
            My.Forms.frmTCSPVerbasAudesp = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same default-instance rules, and a read after disposal creates a new form.
    ''' </summary>
    Public Shared Property frmTCSPAgentesPoliticos As frmTCSPAgentesPoliticos
        Get
            Return My.Forms.frmTCSPAgentesPoliticos
        End Get
        Set(ByVal value As frmTCSPAgentesPoliticos)
            My.Forms.frmTCSPAgentesPoliticos = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same rules as the accessors above.
    ''' </summary>
    Public Shared Property frmTCSPEscolaridadeAudesp As frmTCSPEscolaridadeAudesp
        Get
            Return My.Forms.frmTCSPEscolaridadeAudesp
        End Get
        Set(ByVal value As frmTCSPEscolaridadeAudesp)
            My.Forms.frmTCSPEscolaridadeAudesp = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same rules, and assigning Nothing is the way to discard this form.
    ''' </summary>
    Public Shared Property frmTCSPLotacaoPorFuncaodeGovernoAudesp As frmTCSPLotacaoPorFuncaodeGovernoAudesp
        Get
            Return My.Forms.frmTCSPLotacaoPorFuncaodeGovernoAudesp
        End Get
        Set(ByVal value As frmTCSPLotacaoPorFuncaodeGovernoAudesp)
            My.Forms.frmTCSPLotacaoPorFuncaodeGovernoAudesp = value
        End Set
    End Property

    ''' <summary>
    ''' A default-instance accessor: a read creates the form and Nothing disposes it.
    ''' </summary>
    Public Shared Property frmGeraTCESPSISCAA As frmGeraTCESPSISCAA
        Get
            Return My.Forms.frmGeraTCESPSISCAA
        End Get
        Set(ByVal value As frmGeraTCESPSISCAA)
            My.Forms.frmGeraTCESPSISCAA = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same rules as above.
    ''' </summary>
    Public Shared Property frmGeraTCESPXML As frmGeraTCESPXML
        Get
            Return My.Forms.frmGeraTCESPXML
        End Get
        Set(ByVal value As frmGeraTCESPXML)
            My.Forms.frmGeraTCESPXML = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same rules, and like every accessor here, its reads and writes go straight to
    ''' My.Forms.
    ''' </summary>
    Public Shared Property frmGeraAtosPessoalAudesp As frmGeraAtosPessoalAudesp
        Get
            Return My.Forms.frmGeraAtosPessoalAudesp
        End Get
        Set(ByVal value As frmGeraAtosPessoalAudesp)
            My.Forms.frmGeraAtosPessoalAudesp = value
        End Set
    End Property

End Class
