' Represents a bid occurrence (notice number, date, description, occurrence type and decision
' type) and two validations that record error critiques. The caller must fill DadosValidacao with
' the publication date, the bidding law and the procedural-rite flag before validating. Both
' validations, and RetornaFuncionalidadeOcorrencia, read it to choose the menu path shown in each
' message. Equals compares fields under the occurrence subject and table, and passes a
' code-to-description lookup for the decision type.
Imports [AS].Comum
Imports SULibrary.Utils.ClassFramework

Public Class clsFENRETEC_ArquivoOcorrenciaLicitacao
    Inherits clsFENRETEC_ArquivoBase

    <PC_AttributeTexto(16, , clsTceMg.enuFormataCampo.NaoRemoveCaracteresEspeciais)>
    Public Property numeroEdital As String

    <PC_AttributeData()>
    Public Property dataOcorrencia As Date

    <PC_AttributeTexto(255)>
    Public Property descricao As String

    ''' <summary>
    ''' Stored as a Byte, but compared and switched on as clsESfingeEnumerator.enuTipoOcorrencia
    ''' values.
    ''' </summary>
    <PC_AttributeInteiro(2)>
    Public Property tipoOcorrenciaLicitacao As Byte

    <PC_AttributeTexto(2, True, clsTceMg.enuFormataCampo.InsereZerosEsquerda)>
    Public Property tipoDecisaoOcorrencia As String


    ''' <summary>
    ''' Created with the instance. Leaving DataPublicacao as Nothing makes ValidaDataPublicacao
    ''' report a missing publication phase.
    ''' </summary>
    Public Property DadosValidacao As New clsDadosValidacao

    Public Class clsDadosValidacao
        Public Property DataPublicacao As Date?
        Public Property LeiLicitacao As enuLeiLicitacao
        Public Property UtilizaRitoProcessualLei14133 As Boolean
    End Class

    ''' <summary>
    ''' retornaDescDetalhada defaults to Nothing; only the decision-type comparison supplies one.
    ''' </summary>
    Private Function PossuiDiferenca(nomeCampo As String,
                                     campoObjeto As Object, campoComparacao As Object,
                                     Optional retornaDescDetalhada As Func(Of Object, String) = Nothing) As Boolean

        Return PossuiDiferencaComum(clsESfingeEnumerator.enuAssuntoTCE.OCORRENCIA_LICITACAO, clsESfingeEnumerator.enuTabelaTCE.OCORRENCIA_LICITACAO, nomeCampo, campoObjeto, campoComparacao, retornaDescDetalhada)

    End Function

    Public Overloads Function Equals(obj As Object) As Boolean

        Dim oc As clsFENRETEC_ArquivoOcorrenciaLicitacao

        oc = DirectCast(obj, clsFENRETEC_ArquivoOcorrenciaLicitacao)

        ' All five checks run, because Or does not short-circuit. The decision-type check also
        ' passes the description lookup, so the shared comparison can turn codes into text.
        If _
              PossuiDiferenca(NameOf(numeroEdital), numeroEdital, oc.numeroEdital) _
           Or PossuiDiferenca(NameOf(dataOcorrencia), dataOcorrencia, oc.dataOcorrencia) _
           Or PossuiDiferenca(NameOf(descricao), descricao, oc.descricao) _
           Or PossuiDiferenca(NameOf(tipoOcorrenciaLicitacao), tipoOcorrenciaLicitacao, oc.tipoOcorrenciaLicitacao) _
           Or PossuiDiferenca(NameOf(tipoDecisaoOcorrencia), tipoDecisaoOcorrencia, oc.tipoDecisaoOcorrencia, RetornaDescricaoTipoDecisao()) _
        Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' The lambda converts the value with CByte, so a text code such as "5" becomes 5 before the
    ''' repository lookup. Text that CByte cannot convert throws when the lambda runs.
    ''' </summary>
    Private Function RetornaDescricaoTipoDecisao() As Func(Of Object, String)
        Return Function(objeto) clsDeterminacaoOcorrenciasRepository.RetornaDescricaoPorCodigo(CByte(objeto))
    End Function

    <PC_AttributeValidacao()>
    Public Sub ValidaDecisaoOcorrencia()

        ' ANULADO and REVOGADA occurrences are exempt. Every other type whose
        ' tipoDecisaoOcorrencia equals "0" gets the missing-determination error.
        If tipoOcorrenciaLicitacao <> clsESfingeEnumerator.enuTipoOcorrencia.ANULADO AndAlso tipoOcorrenciaLicitacao <> clsESfingeEnumerator.enuTipoOcorrencia.REVOGADA AndAlso tipoDecisaoOcorrencia = "0" Then
            AdicionaCritica(New clsFENRETEC_Critica(clsPC_CriticaBase.enuTipoOcorrencia.Erro, $"Não foi informada a Determinação da Ocorrência. Acesse a funcionalidade {RetornaFuncionalidadeOcorrencia()} para ajuste da informação."))
        End If
    End Sub

    <PC_AttributeValidacao()>
    Public Sub ValidaDataPublicacao()

        ' The Nothing check comes first, so the comparison below always has a date to work with.
        ' Only a strictly earlier occurrence date is an error; a date equal to the publication
        ' passes.
        If DadosValidacao.DataPublicacao Is Nothing Then
            AdicionaCritica(New clsFENRETEC_Critica(clsPC_CriticaBase.enuTipoOcorrencia.Erro, $"O processo não possui fase de Publicação. Acesse a funcionalidade {clsLocalMenuService.RetornaLocalMenuPublicacao(DadosValidacao.LeiLicitacao, DadosValidacao.UtilizaRitoProcessualLei14133)} e informe a publicação Do Processo."))
        ElseIf dataOcorrencia < DadosValidacao.DataPublicacao Then
            AdicionaCritica(New clsFENRETEC_Critica(clsPC_CriticaBase.enuTipoOcorrencia.Erro, $"A data da ocorrência não pode ser menor que a data da publicação Do processo ({DadosValidacao.DataPublicacao.Value.ToString("dd/MM/yyyy")}). Acesse a funcionalidade {RetornaFuncionalidadeOcorrencia()} e ajuste a data."))
        End If
    End Sub

    Private Function RetornaFuncionalidadeOcorrencia() As String

        ' Maps the occurrence type to the menu path where it is maintained; SUSPENSA and
        ' REVOGACAO_SUSPENSAO share the suspension path. A type not listed reaches End Function
        ' with no Return, so the function yields Nothing and the message shows no path.
        Select Case CType(tipoOcorrenciaLicitacao, clsESfingeEnumerator.enuTipoOcorrencia)
            Case clsESfingeEnumerator.enuTipoOcorrencia.REVOGADA
                Return clsLocalMenuService.RetornaLocalMenuRevogacaoProcesso(DadosValidacao.LeiLicitacao, DadosValidacao.UtilizaRitoProcessualLei14133)
            Case clsESfingeEnumerator.enuTipoOcorrencia.ANULADO
                Return clsLocalMenuService.RetornaLocalMenuAnulacao(DadosValidacao.LeiLicitacao, DadosValidacao.UtilizaRitoProcessualLei14133)
            Case clsESfingeEnumerator.enuTipoOcorrencia.SUSPENSA, clsESfingeEnumerator.enuTipoOcorrencia.REVOGACAO_SUSPENSAO
                Return clsLocalMenuService.RetornaLocalMenuSuspensaoProcesso(DadosValidacao.LeiLicitacao, DadosValidacao.UtilizaRitoProcessualLei14133)
            Case clsESfingeEnumerator.enuTipoOcorrencia.PUBLICACAO_ERRADA_REPUBLICACAO
                Return clsLocalMenuService.RetornaLocalMenuPublicacao(DadosValidacao.LeiLicitacao, DadosValidacao.UtilizaRitoProcessualLei14133)
            Case clsESfingeEnumerator.enuTipoOcorrencia.CORRECAO_HOMOLOGACAO
                Return clsLocalMenuService.RetornaLocalMenuPublicacaoHomologacao(DadosValidacao.LeiLicitacao, DadosValidacao.UtilizaRitoProcessualLei14133)
        End Select

    End Function

End Class
