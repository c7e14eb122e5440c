''' <summary>
''' The screens of this part that the main window and the other screens open by name: each is the
''' form's one default instance (My.Forms), created when first read; setting Nothing disposes it,
''' so the next read opens a new one.
''' </summary>
Friend Class TceRJForms

    ''' <summary>
    ''' The getter never returns Nothing. When the stored instance is missing or disposed, My.Forms
    ''' constructs a new one, so reading this property cannot tell whether the screen is open.
    ''' </summary>
    Public Shared Property frmCadastroParcelas As frmCadastroParcelas
        Get
            Return My.Forms.frmCadastroParcelas
        End Get
        Set(ByVal value As frmCadastroParcelas)
            ' My.Forms accepts only Nothing or the instance it already holds. Assigning any other
            ' frmCadastroParcelas throws ArgumentException, and assigning the same one changes
            ' nothing.
            My.Forms.frmCadastroParcelas = value
        End Set
    End Property

    ''' <summary>
    ''' An exception thrown in the form's constructor reaches the reader of this property wrapped in
    ''' an InvalidOperationException, with the original as its inner exception.
    ''' </summary>
    Public Shared Property frmCadastroSigfis As frmCadastroSigfis
        Get
            Return My.Forms.frmCadastroSigfis
        End Get
        Set(ByVal value As frmCadastroSigfis)
            My.Forms.frmCadastroSigfis = value
        End Set
    End Property

    ''' <summary>
    ''' Reading this property from inside frmGeraArquivosXLS's own constructor makes My.Forms throw
    ''' InvalidOperationException, since the instance is still being created.
    ''' </summary>
    Public Shared Property frmGeraArquivosXLS As frmGeraArquivosXLS
        Get
            Return My.Forms.frmGeraArquivosXLS
        End Get
        Set(ByVal value As frmGeraArquivosXLS)
            My.Forms.frmGeraArquivosXLS = value
        End Set
    End Property

    ''' <summary>
    ''' Once shown with Show and then closed, the form is disposed. The next read builds a new
    ''' instance whose controls start again from their designer values.
    ''' </summary>
    Public Shared Property frmGeraSigfis As frmGeraSigfis
        Get
            Return My.Forms.frmGeraSigfis
        End Get
        Set(ByVal value As frmGeraSigfis)
            My.Forms.frmGeraSigfis = value
        End Set
    End Property

    ''' <summary>
    ''' If the form was shown with ShowDialog, closing only hides it. The next read returns the same
    ''' instance with the values its controls held.
    ''' </summary>
    Public Shared Property frmLANVILIX_277_Cargo As frmLANVILIX_277_Cargo
        Get
            Return My.Forms.frmLANVILIX_277_Cargo
        End Get
        Set(ByVal value As frmLANVILIX_277_Cargo)
            My.Forms.frmLANVILIX_277_Cargo = value
        End Set
    End Property

    ''' <summary>
    ''' The read itself constructs the form, even when the caller never shows it, so merely reading
    ''' this property builds the full screen.
    ''' </summary>
    Public Shared Property frmLANVILIX_277_Gera As frmLANVILIX_277_Gera
        Get
            Return My.Forms.frmLANVILIX_277_Gera
        End Get
        Set(ByVal value As frmLANVILIX_277_Gera)
            My.Forms.frmLANVILIX_277_Gera = value
        End Set
    End Property

    ''' <summary>
    ''' My.Forms keeps its instances per thread. A read from a worker thread yields a separate
    ''' frmLANVILIX_277_Responsaveis, not the one on the UI thread.
    ''' </summary>
    Public Shared Property frmLANVILIX_277_Responsaveis As frmLANVILIX_277_Responsaveis
        Get
            Return My.Forms.frmLANVILIX_277_Responsaveis
        End Get
        Set(ByVal value As frmLANVILIX_277_Responsaveis)
            My.Forms.frmLANVILIX_277_Responsaveis = value
        End Set
    End Property

    Public Shared Property frmLANVILIX_277_Verba As frmLANVILIX_277_Verba
        Get
            Return My.Forms.frmLANVILIX_277_Verba
        End Get
        Set(ByVal value As frmLANVILIX_277_Verba)
            My.Forms.frmLANVILIX_277_Verba = value
        End Set
    End Property

    ''' <summary>
    ''' Setting Nothing calls Dispose on the held form. An open window goes away and any input the
    ''' screen has not yet stored is lost.
    ''' </summary>
    Public Shared Property frmLANVILIX_293_Gera As frmLANVILIX_293_Gera
        Get
            Return My.Forms.frmLANVILIX_293_Gera
        End Get
        Set(ByVal value As frmLANVILIX_293_Gera)
            My.Forms.frmLANVILIX_293_Gera = value
        End Set
    End Property

    ''' <summary>
    ''' This getter reads the same stored field as My.Forms.frmLANVILIX_293_GrauInstrucao, so code
    ''' using either path shares one instance.
    ''' </summary>
    Public Shared Property frmLANVILIX_293_GrauInstrucao As frmLANVILIX_293_GrauInstrucao
        Get
            Return My.Forms.frmLANVILIX_293_GrauInstrucao
        End Get
        Set(ByVal value As frmLANVILIX_293_GrauInstrucao)
            My.Forms.frmLANVILIX_293_GrauInstrucao = value
        End Set
    End Property

    ''' <summary>
    ''' This is kept apart from frmLANVILIXSituacaoFuncional further down. The two properties hold
    ''' two independent instances of two types.
    ''' </summary>
    Public Shared Property frmLANVILIX_293_SituacaoFuncional As frmLANVILIX_293_SituacaoFuncional
        Get
            Return My.Forms.frmLANVILIX_293_SituacaoFuncional
        End Get
        Set(ByVal value As frmLANVILIX_293_SituacaoFuncional)
            My.Forms.frmLANVILIX_293_SituacaoFuncional = value
        End Set
    End Property

    Public Shared Property frmLANVILIXAnexoIII As frmLANVILIXAnexoIII
        Get
            Return My.Forms.frmLANVILIXAnexoIII
        End Get
        Set(ByVal value As frmLANVILIXAnexoIII)
            My.Forms.frmLANVILIXAnexoIII = value
        End Set
    End Property

    Public Shared Property frmLANVILIXBeneficioPrevidenciario As frmLANVILIXBeneficioPrevidenciario
        Get
            Return My.Forms.frmLANVILIXBeneficioPrevidenciario
        End Get
        Set(ByVal value As frmLANVILIXBeneficioPrevidenciario)
            My.Forms.frmLANVILIXBeneficioPrevidenciario = value
        End Set
    End Property

    ''' <summary>
    ''' frmLANVILIXCargo, frmLANVILIX_277_Cargo and frmLANVILIX_293_Cargo are three distinct types,
    ''' each with its own default instance here.
    ''' </summary>
    Public Shared Property frmLANVILIXCargo As frmLANVILIXCargo
        Get
            Return My.Forms.frmLANVILIXCargo
        End Get
        Set(ByVal value As frmLANVILIXCargo)
            My.Forms.frmLANVILIXCargo = value
        End Set
    End Property

    Public Shared Property frmLANVILIXEmpresasAgrupadas As frmLANVILIXEmpresasAgrupadas
        Get
            Return My.Forms.frmLANVILIXEmpresasAgrupadas
        End Get
        Set(ByVal value As frmLANVILIXEmpresasAgrupadas)
            My.Forms.frmLANVILIXEmpresasAgrupadas = value
        End Set
    End Property

    ''' <summary>
    ''' Like frmLANVILIX_293_GrauInstrucao above, this is a separate type with its own instance.
    ''' Disposing one does not touch the other.
    ''' </summary>
    Public Shared Property frmLANVILIXGrauInstrucao As frmLANVILIXGrauInstrucao
        Get
            Return My.Forms.frmLANVILIXGrauInstrucao
        End Get
        Set(ByVal value As frmLANVILIXGrauInstrucao)
            My.Forms.frmLANVILIXGrauInstrucao = value
        End Set
    End Property

    Public Shared Property frmLANVILIXParametrizacaoparcelasxVerbas As frmLANVILIXParametrizacaoparcelasxVerbas
        Get
            Return My.Forms.frmLANVILIXParametrizacaoparcelasxVerbas
        End Get
        Set(ByVal value As frmLANVILIXParametrizacaoparcelasxVerbas)
            My.Forms.frmLANVILIXParametrizacaoparcelasxVerbas = value
        End Set
    End Property

    ''' <summary>
    ''' These are Shared members of a Friend class, reachable anywhere in this assembly without an
    ''' instance of TceRJForms.
    ''' </summary>
    Public Shared Property frmLANVILIXParametrizacaoVerbas As frmLANVILIXParametrizacaoVerbas
        Get
            Return My.Forms.frmLANVILIXParametrizacaoVerbas
        End Get
        Set(ByVal value As frmLANVILIXParametrizacaoVerbas)
            My.Forms.frmLANVILIXParametrizacaoVerbas = value
        End Set
    End Property

    Public Shared Property frmLANVILIXParametrizacaoVerbasEmpresa As frmLANVILIXParametrizacaoVerbasEmpresa
        Get
            Return My.Forms.frmLANVILIXParametrizacaoVerbasEmpresa
        End Get
        Set(ByVal value As frmLANVILIXParametrizacaoVerbasEmpresa)
            My.Forms.frmLANVILIXParametrizacaoVerbasEmpresa = value
        End Set
    End Property

    Public Shared Property frmLANVILIXSituacaoFuncional As frmLANVILIXSituacaoFuncional
        Get
            Return My.Forms.frmLANVILIXSituacaoFuncional
        End Get
        Set(ByVal value As frmLANVILIXSituacaoFuncional)
            My.Forms.frmLANVILIXSituacaoFuncional = value
        End Set
    End Property

    ''' <summary>
    ''' A caller that disposes the form with Dispose, rather than through this setter, also gets a
    ''' new one on the next read, since My.Forms checks IsDisposed.
    ''' </summary>
    Public Shared Property frmLANVILIXTipoParentesco As frmLANVILIXTipoParentesco
        Get
            Return My.Forms.frmLANVILIXTipoParentesco
        End Get
        Set(ByVal value As frmLANVILIXTipoParentesco)
            My.Forms.frmLANVILIXTipoParentesco = value
        End Set
    End Property

    Public Shared Property frmSigBolsista As frmSigBolsista
        Get
            Return My.Forms.frmSigBolsista
        End Get
        Set(ByVal value As frmSigBolsista)
            My.Forms.frmSigBolsista = value
        End Set
    End Property

    Public Shared Property frmSigfisCargoFiscais As frmSigfisCargoFiscais
        Get
            Return My.Forms.frmSigfisCargoFiscais
        End Get
        Set(ByVal value As frmSigfisCargoFiscais)
            My.Forms.frmSigfisCargoFiscais = value
        End Set
    End Property

    ''' <summary>
    ''' There is no caching of its own. Each read asks My.Forms again, so a reference a caller keeps
    ''' can go stale once the form is disposed and replaced.
    ''' </summary>
    Public Shared Property frmSigfisGeraTCERJ As frmSigfisGeraTCERJ
        Get
            Return My.Forms.frmSigfisGeraTCERJ
        End Get
        Set(ByVal value As frmSigfisGeraTCERJ)
            My.Forms.frmSigfisGeraTCERJ = value
        End Set
    End Property

    Public Shared Property frmSigfisOrgaoLotacao As frmSigfisOrgaoLotacao
        Get
            Return My.Forms.frmSigfisOrgaoLotacao
        End Get
        Set(ByVal value As frmSigfisOrgaoLotacao)
            My.Forms.frmSigfisOrgaoLotacao = value
        End Set
    End Property

    Public Shared Property frmSigfisVerbas As frmSigfisVerbas
        Get
            Return My.Forms.frmSigfisVerbas
        End Get
        Set(ByVal value As frmSigfisVerbas)
            My.Forms.frmSigfisVerbas = value
        End Set
    End Property

    Public Shared Property frmSigModalidadeEnquadramento As frmSigModalidadeEnquadramento
        Get
            Return My.Forms.frmSigModalidadeEnquadramento
        End Get
        Set(ByVal value As frmSigModalidadeEnquadramento)
            My.Forms.frmSigModalidadeEnquadramento = value
        End Set
    End Property

    ''' <summary>
    ''' The setter adds nothing beyond My.Forms: both the check of the value and the disposing
    ''' happen there.
    ''' </summary>
    Public Shared Property frmSigPensao As frmSigPensao
        Get
            Return My.Forms.frmSigPensao
        End Get
        Set(ByVal value As frmSigPensao)
            My.Forms.frmSigPensao = value
        End Set
    End Property

    Public Shared Property frmSigTipoCargo As frmSigTipoCargo
        Get
            Return My.Forms.frmSigTipoCargo
        End Get
        Set(ByVal value As frmSigTipoCargo)
            My.Forms.frmSigTipoCargo = value
        End Set
    End Property

    Public Shared Property frmSigTipoCargoTC As frmSigTipoCargoTC
        Get
            Return My.Forms.frmSigTipoCargoTC
        End Get
        Set(ByVal value As frmSigTipoCargoTC)
            My.Forms.frmSigTipoCargoTC = value
        End Set
    End Property

    ''' <summary>
    ''' frmSituacaoContratoTCE and frmTCEDeParaSituacaoContrato are separate types with separate
    ''' instances, so opening one never builds the other.
    ''' </summary>
    Public Shared Property frmSituacaoContratoTCE As frmSituacaoContratoTCE
        Get
            Return My.Forms.frmSituacaoContratoTCE
        End Get
        Set(ByVal value As frmSituacaoContratoTCE)
            My.Forms.frmSituacaoContratoTCE = value
        End Set
    End Property

    Public Shared Property frmTCEDeParaSituacaoContrato As frmTCEDeParaSituacaoContrato
        Get
            Return My.Forms.frmTCEDeParaSituacaoContrato
        End Get
        Set(ByVal value As frmTCEDeParaSituacaoContrato)
            My.Forms.frmTCEDeParaSituacaoContrato = value
        End Set
    End Property

    ''' <summary>
    ''' This shares part of its name with frmTipoAdmissaoTCE further down, but reading either
    ''' property builds only that one form.
    ''' </summary>
    Public Shared Property frmTCEDeParaTipoAdmissao As frmTCEDeParaTipoAdmissao
        Get
            Return My.Forms.frmTCEDeParaTipoAdmissao
        End Get
        Set(ByVal value As frmTCEDeParaTipoAdmissao)
            My.Forms.frmTCEDeParaTipoAdmissao = value
        End Set
    End Property

    Public Shared Property frmTCESigCargos As frmTCESigCargos
        Get
            Return My.Forms.frmTCESigCargos
        End Get
        Set(ByVal value As frmTCESigCargos)
            My.Forms.frmTCESigCargos = value
        End Set
    End Property

    Public Shared Property frmTCESigConcurso As frmTCESigConcurso
        Get
            Return My.Forms.frmTCESigConcurso
        End Get
        Set(ByVal value As frmTCESigConcurso)
            My.Forms.frmTCESigConcurso = value
        End Set
    End Property

    ''' <summary>
    ''' After a modal close this returns the same instance with its earlier control values until
    ''' Nothing is assigned here. Only then does the next read start fresh.
    ''' </summary>
    Public Shared Property frmTCESigMotivoModalidadeDePara As frmTCESigMotivoModalidadeDePara
        Get
            Return My.Forms.frmTCESigMotivoModalidadeDePara
        End Get
        Set(ByVal value As frmTCESigMotivoModalidadeDePara)
            My.Forms.frmTCESigMotivoModalidadeDePara = value
        End Set
    End Property

    Public Shared Property frmTCESigVerbasRIR As frmTCESigVerbasRIR
        Get
            Return My.Forms.frmTCESigVerbasRIR
        End Get
        Set(ByVal value As frmTCESigVerbasRIR)
            My.Forms.frmTCESigVerbasRIR = value
        End Set
    End Property

    Public Shared Property frmTCRJPAAGAnexoI As frmTCRJPAAGAnexoI
        Get
            Return My.Forms.frmTCRJPAAGAnexoI
        End Get
        Set(ByVal value As frmTCRJPAAGAnexoI)
            My.Forms.frmTCRJPAAGAnexoI = value
        End Set
    End Property

    ''' <summary>
    ''' An exception from this form's constructor surfaces at this read as InvalidOperationException
    ''' rather than as the original type.
    ''' </summary>
    Public Shared Property frmTipoAdmissaoTCE As frmTipoAdmissaoTCE
        Get
            Return My.Forms.frmTipoAdmissaoTCE
        End Get
        Set(ByVal value As frmTipoAdmissaoTCE)
            My.Forms.frmTipoAdmissaoTCE = value
        End Set
    End Property

    ''' <summary>
    ''' The order of properties in this class has no effect on behavior. Each getter acts on its own
    ''' form's stored field alone.
    ''' </summary>
    Public Shared Property frmLANVILIX_293_Cargo As frmLANVILIX_293_Cargo
        Get
            Return My.Forms.frmLANVILIX_293_Cargo
        End Get
        Set(ByVal value As frmLANVILIX_293_Cargo)
            My.Forms.frmLANVILIX_293_Cargo = value
        End Set
    End Property

    Public Shared Property frmLANVILIX_293_Verba As frmLANVILIX_293_Verba
        Get
            Return My.Forms.frmLANVILIX_293_Verba
        End Get
        Set(ByVal value As frmLANVILIX_293_Verba)
            My.Forms.frmLANVILIX_293_Verba = value
        End Set
    End Property

    ''' <summary>
    ''' Assigning the instance this returns back to it, as in x = x, leaves the form untouched. Only
    ''' Nothing disposes it.
    ''' </summary>
    Public Shared Property frmSigfisCargoResponsaveis As frmSigfisCargoResponsaveis
        Get
            Return My.Forms.frmSigfisCargoResponsaveis
        End Get
        Set(ByVal value As frmSigfisCargoResponsaveis)
            My.Forms.frmSigfisCargoResponsaveis = value
        End Set
    End Property

End Class
