' Gathers what CP contract integration needs: command and result field names, operation letters,
' status and contracting-type enums, and builders of one-row clsContainers.
' RetornaMotivoNaoIntegrado runs an ordered chain of checks and returns the first motive id that
' blocks integration. The other functions map a confirmation flag to a status id or an operation
' letter. They also work out the CP contracting type, preferring a type CP already stores over one
' derived from the process.
Imports System.Data.SqlClient
Imports SULibrary
Imports [AS].Comum

Public Class clsIntegracaoInstrumentoContratualCPRepository

    ''' <summary>
    ''' Field names used by the InicializaContainer builders below.
    ''' </summary>
    Public Const CNT_Comando = "Comando"
    Public Const CNT_Retorno = "Retorno"
    Public Const CNT_FINANCEIRO = "Financeiro"
    Public Const CNT_ErroDescricao = "ErroDescricao"

    ''' <summary>
    ''' Letters returned by RetornaIdOperacaoCP; exclusion takes priority over alteration and
    ''' inclusion.
    ''' </summary>
    Public Const CNT_TIPO_OPERACAO_CP_INCLUSAO = "I"
    Public Const CNT_TIPO_OPERACAO_CP_ALTERACAO = "A"
    Public Const CNT_TIPO_OPERACAO_CP_EXCLUSAO = "E"

    Public Const CNT_INTEGRACAO_CONTRATOS = "IntegracaoContratos"
    Public Const CNT_IntegracaoContratoAtiva = "IntegracaoContratoAtiva"

    Public Const CNT_idTipoInstituicao As String = "idTipoInstituicao"
    Public Const CNT_ObterDadosInstituicao As String = "ObterDadosInstituicao"
    Public Const CNT_IntegracaoDadosInstituicao As String = "IntegracaoDadosInstituicao"

    ''' <summary>
    ''' Integrado takes 2 implicitly; RetornaDescricao looks up these numbers as CODIGO in
    ''' STATUS_INTEGRACAO_CP, so they must match that table.
    ''' </summary>
    Public Enum enuStatusIntegracaoCP As Integer
        NaoIntegrado = 1
        Integrado
    End Enum

    ''' <summary>
    ''' Values are not contiguous (1–4, 11, 12, 17, 18, 99) and are returned as Short by
    ''' RetornaTipoContratacaoCP.
    ''' </summary>
    Public Enum enuTipoContratacaoCP
        <EnumValueAttribute("Fornecimento de Material", "")>
        FornecimentoMaterial = 1

        <EnumValueAttribute("Fornecimento de Serviços", "")>
        FornecimentoServico = 2

        <EnumValueAttribute("Obras", "")>
        Obras = 3

        <EnumValueAttribute("Locação", "")>
        Locacao = 4

        <EnumValueAttribute("Concessão", "")>
        Concessao = 11

        <EnumValueAttribute("Termo de Permissão de Uso", "")>
        TermoPermissaoUso = 12

        <EnumValueAttribute("Termo de Adesão", "")>
        TermoAdesao = 17

        <EnumValueAttribute("Termo de Credenciamento", "")>
        TermoCredenciamento = 18

        <EnumValueAttribute("Outros", "")>
        Outros = 99

    End Enum


    Public Shared Function RetornaDescricao(statusIntegracaoCP As enuStatusIntegracaoCP) As String
        ' The enum is cast to Short and formatted into the WHERE clause; for example, NaoIntegrado
        ' queries CODIGO = 1.
        Return clsSQL.LerValorAsString(String.Format("SELECT DESCRICAO FROM STATUS_INTEGRACAO_CP WHERE CODIGO = {0}", CShort(statusIntegracaoCP)))
    End Function

    ''' <summary>
    ''' Declares a single string field and calls Insert before returning, so callers get a container
    ''' with a row to fill.
    ''' </summary>
    Public Shared Function InicializaContainer() As clsContainer
        Dim cnt As New clsContainer

        cnt.AddField(CNT_Comando, enuContainerDataType.String)
        cnt.Insert()

        Return cnt

    End Function

    ''' <summary>
    ''' Same pattern with two string fields for the result and the error description.
    ''' </summary>
    Public Shared Function InicializaContainerRetorno() As clsContainer
        Dim cnt As New clsContainer

        cnt.AddField(CNT_Retorno, enuContainerDataType.String)
        cnt.AddField(CNT_ErroDescricao, enuContainerDataType.String)

        cnt.Insert()

        Return cnt
    End Function

    Public Shared Function InicializaContainerInstituicaoRetorno() As clsContainer
        Dim cnt As New clsContainer

        cnt.AddField(CNT_idTipoInstituicao, enuContainerDataType.String)

        cnt.Insert()

        Return cnt
    End Function

    ''' <summary>
    ''' The checks run in a fixed order, and the first one that fails decides the motive returned.
    ''' When every check passes, the function returns Nothing, an empty Short?, not 0. For example,
    ''' for an addendum whose contract is NaoIntegrado, it returns ContratoNaoFoiIntegrado before
    ''' PermiteIntegrarContrato is ever read.
    ''' </summary>
    Public Shared Function RetornaMotivoNaoIntegrado(contrato As clsContrato, Optional termoAditivo As clsTermoAditivoViewModel = Nothing) As Short?

        If Not clsIntegracaoInstrumentoContratualCPService.LCIntegradoCP Then
            Return clsMotivoIntegracaoCPRepository.RetornaId(clsMotivoIntegracaoCPRepository.enuMotivoIntegracao.LCNaoIntegrado)
        End If

        If Not clsIntegracaoInstrumentoContratualCPService.ParametroIntegracaoContratoEstaAtivo Then
            Return clsMotivoIntegracaoCPRepository.RetornaId(clsMotivoIntegracaoCPRepository.enuMotivoIntegracao.ParametroIntegracaoContratoCPNaoAtivo)
        End If

        If clsIntegracaoInstrumentoContratualCPService.UnidadeGestoraEhDescentralizada Then
            Return clsMotivoIntegracaoCPRepository.RetornaId(clsMotivoIntegracaoCPRepository.enuMotivoIntegracao.UnidadeGestoraResponsavelNaoAdotaLC)
        End If

        ' This check applies only to addenda; a contract on its own skips straight to the
        ' permission check.
        If Not termoAditivo Is Nothing Then
            If contrato.CODIGO_STATUS_INTEGRACAO_CP = clsIntegracaoInstrumentoContratualCPRepository.enuStatusIntegracaoCP.NaoIntegrado Then
                Return clsMotivoIntegracaoCPRepository.RetornaId(clsMotivoIntegracaoCPRepository.enuMotivoIntegracao.ContratoNaoFoiIntegrado)
            End If
        End If
        If Not clsIntegracaoInstrumentoContratualCPService.PermiteIntegrarContrato Then
            Return clsMotivoIntegracaoCPRepository.RetornaId(clsMotivoIntegracaoCPRepository.enuMotivoIntegracao.NaoPermiteIntegrarContrato)
        End If

        ' Confirmation matters only while the record is still NaoIntegrado; an already integrated
        ' contract or addendum passes without it.
        If Not termoAditivo Is Nothing Then
            If termoAditivo.CodigoStatusIntegracaoCP = clsIntegracaoInstrumentoContratualCPRepository.enuStatusIntegracaoCP.NaoIntegrado AndAlso Not clsIntegracaoInstrumentoContratualCPService.ConfirmaIntegracaoTermoAditivo Then
                Return clsMotivoIntegracaoCPRepository.RetornaId(clsMotivoIntegracaoCPRepository.enuMotivoIntegracao.UsuarioNaoConfirmaIntegracao)
            End If
        Else
            If contrato.CODIGO_STATUS_INTEGRACAO_CP = clsIntegracaoInstrumentoContratualCPRepository.enuStatusIntegracaoCP.NaoIntegrado AndAlso Not clsIntegracaoInstrumentoContratualCPService.ConfirmaIntegracaoContrato Then
                Return clsMotivoIntegracaoCPRepository.RetornaId(clsMotivoIntegracaoCPRepository.enuMotivoIntegracao.UsuarioNaoConfirmaIntegracao)
            End If
        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Maps through clsStatusIntegracaoCPRepository's own enum, not enuStatusIntegracaoCP declared
    ''' in this class.
    ''' </summary>
    Public Shared Function RetornaStatusIntegracao(confirmaIntegracao As Boolean) As Integer

        If confirmaIntegracao Then
            Return clsStatusIntegracaoCPRepository.RetornaId(clsStatusIntegracaoCPRepository.enuStatusIntegracaoCP.Integrado)
        Else
            Return clsStatusIntegracaoCPRepository.RetornaId(clsStatusIntegracaoCPRepository.enuStatusIntegracaoCP.NaoIntegrado)
        End If

    End Function

    ''' <summary>
    ''' Without confirmation, the result is "" for every event. With confirmation, Exclusao gives
    ''' "E" whatever existeCP is, existeCP True gives "A", and otherwise "I".
    ''' </summary>
    Public Shared Function RetornaIdOperacaoCP(eventoFuncionalidade As enuEventoFuncionalidade, confirmaIntegracaoCP As Boolean, existeCP As Boolean) As String

        If confirmaIntegracaoCP Then
            If eventoFuncionalidade = enuEventoFuncionalidade.Exclusao Then
                Return clsIntegracaoInstrumentoContratualCPRepository.CNT_TIPO_OPERACAO_CP_EXCLUSAO
            ElseIf existeCP Then
                Return clsIntegracaoInstrumentoContratualCPRepository.CNT_TIPO_OPERACAO_CP_ALTERACAO
            Else
                Return clsIntegracaoInstrumentoContratualCPRepository.CNT_TIPO_OPERACAO_CP_INCLUSAO
            End If
        Else
            Return ""
        End If

    End Function

    Public Shared Function RetornaTipoContratacaoCP(finalidadeProcesso As modEnuProcessoLC.enuFinalidadeProcesso, codigoTipoProcesso As Short, codigoTipoCredenciamento As Short, codigoTipoModalidade As Short) As Short

        ' The rule below applies only when the prefecture's state is RN; every other state goes
        ' straight to the fallback.
        If modXLIB.glbPrefeitura.UF = enuUF.RN Then
            ' A public call under inexigibility gives TermoAdesao (17); a public call with
            ' modality 1 or with any of the three credentialing kinds listed gives
            ' TermoCredenciamento (18).
            If codigoTipoProcesso = modCredenciamento.enuTipoProcesso.CHAMAMENTO_PUBLICO AndAlso codigoTipoCredenciamento = CInt(enuTipoCredenciamento.Inexibilidade) Then
                Return enuTipoContratacaoCP.TermoAdesao
            ElseIf (codigoTipoProcesso = modCredenciamento.enuTipoProcesso.CHAMAMENTO_PUBLICO AndAlso codigoTipoModalidade = 1) OrElse
                    (codigoTipoProcesso = modCredenciamento.enuTipoProcesso.CHAMAMENTO_PUBLICO AndAlso codigoTipoCredenciamento = enuTipoCredenciamento.Chamamento_Publico) OrElse
                    (codigoTipoProcesso = modCredenciamento.enuTipoProcesso.CHAMAMENTO_PUBLICO AndAlso codigoTipoCredenciamento = enuTipoCredenciamento.CredenciamentoContinuo) OrElse
                    (codigoTipoProcesso = modCredenciamento.enuTipoProcesso.CHAMAMENTO_PUBLICO AndAlso codigoTipoCredenciamento = enuTipoCredenciamento.Credenciamento_Publico) Then
                Return enuTipoContratacaoCP.TermoCredenciamento
            End If
        End If

        ' The fallback uses only the process purpose; the type, credentialing and modality
        ' arguments are ignored here.
        Return clsIntegracaoContratoCPRepository.RetornaTipoContratacaoCP(finalidadeProcesso)
    End Function

    ''' <summary>
    ''' The CP contracting kind of a contract: the one CP already holds for it (its cdTipoContratacao)
    ''' when it was integrated before, else the one its process's purpose, type, credentialing and
    ''' modality give.
    ''' </summary>
    Public Shared Function RetornaTipoContratacaoCP(contrato As clsContrato, contratoCP As clsContainer) As Short
        ' The stored code is used only when the container is not Nothing, has a row, has the
        ' cdTipoContratacao field and holds a value above 0. For example, a stored 3 returns 3,
        ' while a stored 0 falls through to the derived type.
        If contratoCP IsNot Nothing AndAlso contratoCP.Count > 0 AndAlso contratoCP.FieldExists(clsIntegracaoContratoCPRepository.CNT_cdTipoContratacao) Then
            If contratoCP.FieldByName(clsIntegracaoContratoCPRepository.CNT_cdTipoContratacao).AsInteger > 0 Then
                Return CShort(contratoCP.FieldByName(clsIntegracaoContratoCPRepository.CNT_cdTipoContratacao).AsInteger)
            End If
        End If
        ' tpCompra is cast to enuFinalidadeProcesso and TipoCredenciamento to Short to match the
        ' four-argument overload.
        Return RetornaTipoContratacaoCP(CType(contrato.tpCompra, modEnuProcessoLC.enuFinalidadeProcesso), contrato.cdTipoProcesso, CShort(contrato.TipoCredenciamento), contrato.cdTipoModalidade)
    End Function

End Class
