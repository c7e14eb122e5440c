''' <summary>
''' Several members declare optional parameters (parOrigem defaults to "Processo", parTipoRoteiro to
''' enuTipoRoteiro.FaseProcesso). When a call goes through this interface, Visual Basic fills
''' omitted arguments with the defaults declared here, not the ones on the implementing class.
''' Changing a default here therefore changes every caller that omits the argument. Keep implementer
''' defaults equal to these so calls made directly on the class behave the same.
''' </summary>
Public Interface IAmbienteIntegrado

#Region "Métodos"

    ''' <summary>
    ''' Método que identifica a fase roteiro atual e abre o roteiro
    ''' </summary>
    ''' <param name="pardsFase">Descrição da Fase</param>
    ''' <param name="parFase">enumerador com as fases do sistema</param>
    ''' <remarks>Data/Hora: 09/02/2023
    ''' </remarks>

    Sub RoteiroAtualiza_IconeFase(ByVal pardsFase As String, ByVal parFase As enuFaseRoteiro, Optional ByVal parOrigem As String = "Processo", Optional ByVal parTipoRoteiro As enuTipoRoteiro = enuTipoRoteiro.FaseProcesso)


    ''' <summary>
    ''' Método que define se os funcionários do suporte poderão ajustar o processo junto ao AUDESP
    ''' </summary>
    ''' <remarks>Data/Hora: 03/04/2016
    ''' </remarks>
    Sub subConfiguraAmbienteAjusteAUDESP(ByVal parCarrega As Boolean)


    ''' <summary>
    ''' Abre funcionalidades do Roteiro
    ''' </summary>
    ''' <param name="parFormulario">Formulário</param>
    ''' <param name="parParametros">Parâmetros</param>
    ''' <param name="parFormPai">Formulário Pai</param>
    ''' <remarks>Data/Hora: 26/11/2019
    ''' </remarks>
    Sub AbreFuncionalidadeRoteiro(ByVal parFormulario As String, Optional ByVal parParametros As String = Nothing, Optional ByVal parFormPai As VBLibrary.VB6Form = Nothing)

    ''' <summary>
    ''' Atualiza as informações do icone do roteiro apontado
    ''' </summary>
    ''' <param name="parKey">Codigo de pesquisa</param>
    ''' <remarks>Data/Hora: 09/12/2019</remarks>
    Sub RoteiroAtualiza_Icone(ByVal parKey As String, Optional ByVal parOrigem As String = "Processo", Optional parPosicionarRoteiro As Boolean = True, Optional ByVal parAtualizarSituacao As Boolean = True, Optional ByVal parTipoRoteiro As enuTipoRoteiro = enuTipoRoteiro.FaseProcesso)

    ''' <summary>
    ''' Abre funcionalidades do Roteiro
    ''' </summary>
    ''' <param name="pardsFase">Descrição da Fase</param>
    ''' <param name="parFase">enumerador com as fases do sistema</param>
    ''' <remarks>Data/Hora: 22/06/2021</remarks>
    ''' <example> ambiente.AbreFuncionalidadeRoteiro_Fase("Homologação", enuFaseRoteiro.fRoteiro_ProcessoLicitatorio_Ajuste_Final_AUDESP)</example>
    Sub AbreFuncionalidadeRoteiro_Fase(ByVal pardsFase As String, ByVal parFase As enuFaseRoteiro, Optional ByVal parParametros As String = Nothing)

    ''' <summary>
    ''' Método de verificação de Permissão de Acesso a funcionalidades do roteiro por fase
    ''' </summary>
    ''' <param name="pardsFase">Descrição da Fase</param>
    ''' <param name="parFase">enumerador com as fases do sistema</param>
    ''' <param name="parTipoRoteiro">Define o Tipo de Roteiro que sera atualizado</param>
    ''' <remarks>Data/Hora: 24/06/2022 
    ''' </remarks>

    Function fugVerificaPermissaoAcessoRoteiro(ByVal pardsFase As String, ByVal parFase As enuFaseRoteiro, ByVal parTipoRoteiro As enuTipoRoteiro) As Boolean

#End Region

End Interface
