' Extends the base purpose filter. A concessao modality restricts codes to the base concession
' list. Otherwise the base alienation list is excluded, unless the process is type 4 with modality
' 6 or 7, or exibirTodas is set. The TCE obra code is the description of
' OBRAS_E_SERVICOS_ENGENHARIA.
Imports [AS].Comum

Friend Class clsFinalidadeProcessoSCService
    Inherits clsFinalidadeProcessoBaseService

    Protected Overrides Function MontaWhereConsulta(modalidade As clsModalidadeViewModel, codigoTipoLicitacao As Integer, dataExpedicao As Date, exibirTodas As Boolean) As String
        Dim sSQL = MyBase.MontaWhereConsulta(modalidade, codigoTipoLicitacao, dataExpedicao, exibirTodas)

        If modalidade.concessao Then
            sSQL &= String.Format("   AND CD_FINALIDADE_PROCESSO IN({0})", String.Join(", ", MyBase.RetornaListaBaseFinalidadesConcessao))
        Else
            ' Example: type 4 with modality 6 keeps alienation codes. Type 4 with modality 5 and
            ' exibirTodas False adds the NOT IN filter.
            If Not (modalidade.codigoTipoProcesso = 4 AndAlso
                    (modalidade.codigoTipoModalidade = 6 OrElse modalidade.codigoTipoModalidade = 7)) Then
                If Not exibirTodas Then
                    sSQL &= String.Format("   AND CD_FINALIDADE_PROCESSO NOT IN( {0})", String.Join(", ", MyBase.RetornaListaBaseFinalidadesAlienacaoBens))
                End If
            End If
        End If

        Return sSQL
    End Function

    Protected Overrides Function RetornaCodigoFinalidadeObraTCE() As String()

        Return New String() {clsEnumValueUtils.BuscaDescricao(clsESfingeEnumerator.enuTab33TipoObjetoLicitacao.OBRAS_E_SERVICOS_ENGENHARIA)}

    End Function

End Class
