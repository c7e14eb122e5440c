' For process type 4 with modality 5, 6 or 7, the purpose query is narrowed to the codes in
' RetornaListaBaseFinalidadesAlienacaoBens. Every other case defers to the base filter, with
' exibirTodas always forced to False.
Imports [AS].Comum

Friend Class clsFinalidadeProcessoPRService
    Inherits clsFinalidadeProcessoBaseService

    Protected Overrides Function MontaWhereConsulta(modalidade As clsModalidadeViewModel, codigoTipoLicitacao As Integer, dataExpedicao As DateTime, exibirTodas As Boolean) As String
        If modalidade.codigoTipoProcesso = 4 AndAlso
           (modalidade.codigoTipoModalidade = 5 OrElse
            modalidade.codigoTipoModalidade = 6 OrElse
            modalidade.codigoTipoModalidade = 7) Then

            Return String.Format("   AND F.CD_FINALIDADE_PROCESSO IN ({0}) ", String.Join(", ", MyBase.RetornaListaBaseFinalidadesAlienacaoBens))
        Else
            Return MyBase.MontaWhereConsulta(modalidade, codigoTipoLicitacao, dataExpedicao, exibirTodas:=False)
        End If

    End Function

End Class
