''' <summary>
''' Holds program-wide shared state as public module fields and routes roteiro calls to a
''' replaceable IAmbienteIntegrado implementation. That implementation starts as
''' clsAmbienteIntegradoNulo, so until ConfiguraAmbienteIntegrado is called every wrapper does
''' nothing and the permission check returns False. Each wrapper forwards all of its arguments
''' unchanged to the current implementation. Calls made after a new implementation is configured go
''' to that implementation.
''' </summary>
Public Module modAmbienteIntegrado

    Public glbSnpProcesso As VBLibrary.DAORecordset
    Public glbSnpRequisicao As VBLibrary.DAORecordset
    Public glbSqlLeituraRequisicao As String = ""
    Public glbSqlLeituraRequisicaoSort As String = ""
    Public glbRegistrosSelecionados As Integer

    Public glbProcessoClassificado As String = ""
    Public glbDtVersaoNBCASP As String = ""

    Public glbRoteiro As clsListaRoteiro

    Public glbFechaFormulariosExibeMensagem As Boolean
    Public glbNaoFechaFormulariodeEdital As Boolean

    Public glbObjetoMensagem As Object
    Public glbIconeMensagem As Object

    Public glbSessaoPublicaAberta As Boolean
    Public glbSessaoPublicaAbrir As Boolean


    'Usado na descarrega MDI - oculta os formularios 
    '(implementação de botão de pesquisa global no Fornecedor)
    Public glbMDIFechando As Boolean
    Public glbMDICarregada As Boolean

    Public glbChamadaAmbienteIntegrado As Boolean

    ''' <summary>
    ''' Private, so ConfiguraAmbienteIntegrado is the only way to change the target; the inline
    ''' initialisation keeps the wrappers from hitting a null reference before configuration.
    ''' </summary>
    Private glfAmbienteIntegrado As IAmbienteIntegrado = New clsAmbienteIntegradoNulo


    ''' <summary>
    ''' Replaces the target for all later wrapper calls; passing Nothing makes each wrapper throw a
    ''' NullReferenceException.
    ''' </summary>
    Public Sub ConfiguraAmbienteIntegrado(parAmbienteIntegrado As IAmbienteIntegrado)
        glfAmbienteIntegrado = parAmbienteIntegrado
    End Sub
#Region "WRAPPER para glbAmbienteIntegrado"
    ''' <summary>
    ''' Each wrapper passes every optional argument explicitly, so the defaults declared here, not
    ''' the implementation's own, are what the implementation receives.
    ''' </summary>
    Public Sub RoteiroAtualiza_IconeFase(ByVal pardsFase As String, ByVal parFase As enuFaseRoteiro, Optional ByVal parOrigem As String = "Processo", Optional ByVal parTipoRoteiro As enuTipoRoteiro = enuTipoRoteiro.FaseProcesso)
        glfAmbienteIntegrado.RoteiroAtualiza_IconeFase(pardsFase, parFase, parOrigem, parTipoRoteiro)
    End Sub
    Public Sub subConfiguraAmbienteAjusteAUDESP(ByVal parCarrega As Boolean)
        glfAmbienteIntegrado.subConfiguraAmbienteAjusteAUDESP(parCarrega)
    End Sub
    Public Sub AbreFuncionalidadeRoteiro(ByVal parFormulario As String, Optional ByVal parParametros As String = Nothing, Optional parFormPai As VBLibrary.VB6Form = Nothing)
        glfAmbienteIntegrado.AbreFuncionalidadeRoteiro(parFormulario, parParametros, parFormPai)
    End Sub

    Public Sub RoteiroAtualiza_Icone(ByVal parKey As String, Optional ByVal parOrigem As String = "Processo",
                                     Optional ByVal parPosicionarRoteiro As Boolean = True, Optional ByVal parAtualizarSituacao As Boolean = True,
                                     Optional parTipoRoteiro As enuTipoRoteiro = enuTipoRoteiro.FaseProcesso)
        glfAmbienteIntegrado.RoteiroAtualiza_Icone(parKey, parOrigem, parPosicionarRoteiro, parAtualizarSituacao, parTipoRoteiro)
    End Sub
    Public Sub AbreFuncionalidadeRoteiro_Fase(ByVal pardsFase As String, ByVal parFase As enuFaseRoteiro, Optional ByVal parParametros As String = Nothing)
        glfAmbienteIntegrado.AbreFuncionalidadeRoteiro_Fase(pardsFase, parFase, parParametros)
    End Sub

    Public Function fugVerificaPermissaoAcessoRoteiro(pardsFase As String,
                                                          parFase As enuFaseRoteiro, parTipoRoteiro As enuTipoRoteiro) As Boolean
        Return glfAmbienteIntegrado.fugVerificaPermissaoAcessoRoteiro(pardsFase, parFase, parTipoRoteiro)
    End Function
#End Region
End Module
