''' <summary>
''' Gives shared access to the project's default form instances so that callers can write
''' PLGeral.frmX instead of My.Forms.frmX. Each getter and setter only forwards to the My.Forms
''' property of the same name, and the class holds no state of its own. Reading goes through
''' My.Forms, which builds a new instance when none exists or the last one was disposed. Writing
''' also goes through My.Forms, which disposes the instance when given Nothing and raises an
''' ArgumentException for any other form object. Because the class is NotInheritable and has only
''' Shared members, it is never instantiated.
''' </summary>
Public NotInheritable Class PLGeral

    ''' <summary>
    ''' Both PLGeral.frmAcompAlteracoesLegais and My.Forms.frmAcompAlteracoesLegais name the same
    ''' object, so closing, disposing or changing the form through either path is seen through the
    ''' other.
    ''' </summary>
    Public Shared Property frmAcompAlteracoesLegais As frmAcompAlteracoesLegais
        Get
            ' Reading this property is enough to create the form, so it does not return Nothing,
            ' and a test such as Is Nothing against it cannot detect that the form was never
            ' opened.
            Return My.Forms.frmAcompAlteracoesLegais
        End Get
        Set(ByVal value As frmAcompAlteracoesLegais)
            ' Only Nothing (or the instance already held) is accepted. Nothing disposes the form
            ' so the next read builds a new one. Assigning a separately constructed form of this
            ' type throws instead of replacing the default instance.
            My.Forms.frmAcompAlteracoesLegais = value
        End Set
    End Property

    ''' <summary>
    ''' Each form type has its own default instance. Disposing this one leaves
    ''' frmAcompAlteracoesLegais, frmHistoricoAlteracoesLegais and frmVerificaErrosAlteracoesLegais
    ''' as they were.
    ''' </summary>
    Public Shared Property frmAlteracoesLegais As frmAlteracoesLegais
        Get
            Return My.Forms.frmAlteracoesLegais
        End Get
        Set(ByVal value As frmAlteracoesLegais)
            My.Forms.frmAlteracoesLegais = value
        End Set
    End Property

    Public Shared Property frmCadastroDeRegiao As frmCadastroDeRegiao
        Get
            ' A form shown with Show is disposed when it closes, so the next read here returns a
            ' fresh frmCadastroDeRegiao with its controls reset. After ShowDialog the form is only
            ' hidden and keeps its field values for the next caller.
            Return My.Forms.frmCadastroDeRegiao
        End Get
        Set(ByVal value As frmCadastroDeRegiao)
            My.Forms.frmCadastroDeRegiao = value
        End Set
    End Property

    Public Shared Property frmCadTransferenciaFinanceira As frmCadTransferenciaFinanceira
        Get
            Return My.Forms.frmCadTransferenciaFinanceira
        End Get
        Set(ByVal value As frmCadTransferenciaFinanceira)
            My.Forms.frmCadTransferenciaFinanceira = value
        End Set
    End Property

    Public Shared Property frmHistoricoAlteracoesLegais As frmHistoricoAlteracoesLegais
        Get
            Return My.Forms.frmHistoricoAlteracoesLegais
        End Get
        Set(ByVal value As frmHistoricoAlteracoesLegais)
            My.Forms.frmHistoricoAlteracoesLegais = value
        End Set
    End Property

    Public Shared Property frmParametroConsultaAlteracaoLegal As frmParametroConsultaAlteracaoLegal
        Get
            Return My.Forms.frmParametroConsultaAlteracaoLegal
        End Get
        Set(ByVal value As frmParametroConsultaAlteracaoLegal)
            My.Forms.frmParametroConsultaAlteracaoLegal = value
        End Set
    End Property

    Public Shared Property frmParametroConsultaAcoes As frmParametroConsultaAcoes
        Get
            Return My.Forms.frmParametroConsultaAcoes
        End Get
        Set(ByVal value As frmParametroConsultaAcoes)
            My.Forms.frmParametroConsultaAcoes = value
        End Set
    End Property

    Public Shared Property frmParametroConsultaEstimativas As frmParametroConsultaEstimativas
        Get
            Return My.Forms.frmParametroConsultaEstimativas
        End Get
        Set(ByVal value As frmParametroConsultaEstimativas)
            My.Forms.frmParametroConsultaEstimativas = value
        End Set
    End Property

    Public Shared Property frmPPAGerente As frmPPAGerente
        Get
            Return My.Forms.frmPPAGerente
        End Get
        Set(ByVal value As frmPPAGerente)
            My.Forms.frmPPAGerente = value
        End Set
    End Property

    Public Shared Property frmPPAGerentePrograma As frmPPAGerentePrograma
        Get
            Return My.Forms.frmPPAGerentePrograma
        End Get
        Set(ByVal value As frmPPAGerentePrograma)
            My.Forms.frmPPAGerentePrograma = value
        End Set
    End Property

    Public Shared Property frmPPAIndicadoresProg As frmPPAIndicadoresProg
        Get
            Return My.Forms.frmPPAIndicadoresProg
        End Get
        Set(ByVal value As frmPPAIndicadoresProg)
            My.Forms.frmPPAIndicadoresProg = value
        End Set
    End Property

    Public Shared Property frmPPAMacroObjetivos As frmPPAMacroObjetivos
        Get
            Return My.Forms.frmPPAMacroObjetivos
        End Get
        Set(ByVal value As frmPPAMacroObjetivos)
            My.Forms.frmPPAMacroObjetivos = value
        End Set
    End Property

    Public Shared Property frmPPAPrograma2010 As frmPPAPrograma2010
        Get
            Return My.Forms.frmPPAPrograma2010
        End Get
        Set(ByVal value As frmPPAPrograma2010)
            My.Forms.frmPPAPrograma2010 = value
        End Set
    End Property

    ''' <summary>
    ''' frmPPAOrgaoUnidade and frmPPAOrgaoUnidade2010 are separate types with separate default
    ''' instances, so changing one property does not touch the other.
    ''' </summary>
    Public Shared Property frmPPAOrgaoUnidade As frmPPAOrgaoUnidade
        Get
            Return My.Forms.frmPPAOrgaoUnidade
        End Get
        Set(ByVal value As frmPPAOrgaoUnidade)
            My.Forms.frmPPAOrgaoUnidade = value
        End Set
    End Property

    Public Shared Property frmPPAOrgaoUnidade2010 As frmPPAOrgaoUnidade2010
        Get
            Return My.Forms.frmPPAOrgaoUnidade2010
        End Get
        Set(ByVal value As frmPPAOrgaoUnidade2010)
            My.Forms.frmPPAOrgaoUnidade2010 = value
        End Set
    End Property

    Public Shared Property frmPPAProdutos As frmPPAProdutos
        Get
            Return My.Forms.frmPPAProdutos
        End Get
        Set(ByVal value As frmPPAProdutos)
            My.Forms.frmPPAProdutos = value
        End Set
    End Property

    ''' <summary>
    ''' frmPPAProjAtividade, frmPPAProjetoAtividade and frmPPAProjetoAtividade2010 are three
    ''' distinct form types. Pick the property whose type matches the form the caller needs, since
    ''' each returns only its own type.
    ''' </summary>
    Public Shared Property frmPPAProjAtividade As frmPPAProjAtividade
        Get
            Return My.Forms.frmPPAProjAtividade
        End Get
        Set(ByVal value As frmPPAProjAtividade)
            My.Forms.frmPPAProjAtividade = value
        End Set
    End Property

    Public Shared Property frmPPAProjetoAtividade As frmPPAProjetoAtividade
        Get
            Return My.Forms.frmPPAProjetoAtividade
        End Get
        Set(ByVal value As frmPPAProjetoAtividade)
            My.Forms.frmPPAProjetoAtividade = value
        End Set
    End Property

    Public Shared Property frmPPAProjetoAtividade2010 As frmPPAProjetoAtividade2010
        Get
            Return My.Forms.frmPPAProjetoAtividade2010
        End Get
        Set(ByVal value As frmPPAProjetoAtividade2010)
            My.Forms.frmPPAProjetoAtividade2010 = value
        End Set
    End Property

    Public Shared Property frmPPARelGerentesProgEAcoes As frmPPARelGerentesProgEAcoes
        Get
            Return My.Forms.frmPPARelGerentesProgEAcoes
        End Get
        Set(ByVal value As frmPPARelGerentesProgEAcoes)
            My.Forms.frmPPARelGerentesProgEAcoes = value
        End Set
    End Property

    Public Shared Property frmPPARelPropostaProgramaSetAcoes As frmPPARelPropostaProgramaSetAcoes
        Get
            Return My.Forms.frmPPARelPropostaProgramaSetAcoes
        End Get
        Set(ByVal value As frmPPARelPropostaProgramaSetAcoes)
            My.Forms.frmPPARelPropostaProgramaSetAcoes = value
        End Set
    End Property

    Public Shared Property frmPPARelProgramaMetasAvaliados As frmPPARelProgramaMetasAvaliados
        Get
            Return My.Forms.frmPPARelProgramaMetasAvaliados
        End Get
        Set(ByVal value As frmPPARelProgramaMetasAvaliados)
            My.Forms.frmPPARelProgramaMetasAvaliados = value
        End Set
    End Property

    Public Shared Property frmPPASPAnexoII As frmPPASPAnexoII
        Get
            Return My.Forms.frmPPASPAnexoII
        End Get
        Set(ByVal value As frmPPASPAnexoII)
            My.Forms.frmPPASPAnexoII = value
        End Set
    End Property

    Public Shared Property frmPPARelMetasAcoesGoverno As frmPPARelMetasAcoesGoverno
        Get
            Return My.Forms.frmPPARelMetasAcoesGoverno
        End Get
        Set(ByVal value As frmPPARelMetasAcoesGoverno)
            My.Forms.frmPPARelMetasAcoesGoverno = value
        End Set
    End Property

    Public Shared Property frmPPASPAnexoIII As frmPPASPAnexoIII
        Get
            Return My.Forms.frmPPASPAnexoIII
        End Get
        Set(ByVal value As frmPPASPAnexoIII)
            My.Forms.frmPPASPAnexoIII = value
        End Set
    End Property

    Public Shared Property frmPPAUnidadeMedida As frmPPAUnidadeMedida
        Get
            Return My.Forms.frmPPAUnidadeMedida
        End Get
        Set(ByVal value As frmPPAUnidadeMedida)
            My.Forms.frmPPAUnidadeMedida = value
        End Set
    End Property

    Public Shared Property frmProgResumidoPPA As frmProgResumidoPPA
        Get
            Return My.Forms.frmProgResumidoPPA
        End Get
        Set(ByVal value As frmProgResumidoPPA)
            My.Forms.frmProgResumidoPPA = value
        End Set
    End Property

    Public Shared Property frmProjetosAndamento As frmProjetosAndamento
        Get
            Return My.Forms.frmProjetosAndamento
        End Get
        Set(ByVal value As frmProjetosAndamento)
            My.Forms.frmProjetosAndamento = value
        End Set
    End Property

    Public Shared Property frmRelacionaOrgaoUnidade_AUDESP As frmRelacionaOrgaoUnidade_AUDESP
        Get
            Return My.Forms.frmRelacionaOrgaoUnidade_AUDESP
        End Get
        Set(ByVal value As frmRelacionaOrgaoUnidade_AUDESP)
            My.Forms.frmRelacionaOrgaoUnidade_AUDESP = value
        End Set
    End Property

    ''' <summary>
    ''' Every caller that goes through this property gets the same frmSelecao object. A later caller
    ''' sees whatever state an earlier use left on it unless the form was disposed in between.
    ''' </summary>
    Public Shared Property frmSelecao As frmSelecao
        Get
            Return My.Forms.frmSelecao
        End Get
        Set(ByVal value As frmSelecao)
            My.Forms.frmSelecao = value
        End Set
    End Property

    Public Shared Property frmTipoAcaoGoverno As frmTipoAcaoGoverno
        Get
            Return My.Forms.frmTipoAcaoGoverno
        End Get
        Set(ByVal value As frmTipoAcaoGoverno)
            My.Forms.frmTipoAcaoGoverno = value
        End Set
    End Property

    Public Shared Property frmVerificaErrosAlteracoesLegais As frmVerificaErrosAlteracoesLegais
        Get
            Return My.Forms.frmVerificaErrosAlteracoesLegais
        End Get
        Set(ByVal value As frmVerificaErrosAlteracoesLegais)
            My.Forms.frmVerificaErrosAlteracoesLegais = value
        End Set
    End Property

    ''' <summary>
    ''' A new entry only compiles if its type is a form in this project, because My.Forms generates
    ''' a default-instance property only for those forms.
    ''' </summary>
    Public Shared Property frmFundamentoLegal As frmFundamentoLegal
        Get
            Return My.Forms.frmFundamentoLegal
        End Get
        Set(ByVal value As frmFundamentoLegal)
            My.Forms.frmFundamentoLegal = value
        End Set
    End Property

End Class
