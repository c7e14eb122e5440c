' Builds the list of bid homologation events. The first query turns each homologated process row
' into an event through the shared RetornaEvento. A second query then appends the matching
' cancellations read from HOMOLOGACAO_DELIBERACAO_EXC. Both queries are assembled from fragments
' in clsFENRETEC_ConsultasComunsRepository and run in sequence against the same list.
Imports [AS].Comum

Public Class clsFENRETEC_ConsultaHomoloDelibProcessoRepository

    ''' <summary>
    ''' Homologations come first and cancellations after. Each query adds one event per row it
    ''' returns.
    ''' </summary>
    Public Shared Function RetornaListaEvento(ByVal filtros As clsFiltroEsfinge) As clsFENRETEC_ConsultasComunsRepository.clsListaAssunto

        Dim listaEventos As clsFENRETEC_ConsultasComunsRepository.clsListaAssunto = clsFENRETEC_ListaAssuntoFactory.CreateInstance()

        'Incluir eventos da Execução que já foram preenchidos

        Using qPresentes As New clsQuery("", Nothing)
            With qPresentes
                .SQL = RetornaSQLHomologacaoDeliberacaoProcesso(filtros)
                .Open("", -1)
                .Iterate(Sub()
                             ' No contract or additive term fields apply here, so the event from
                             ' RetornaEvento is added unchanged.
                             Dim Assunto = clsFENRETEC_ConsultasComunsRepository.RetornaEvento(qPresentes, clsESfingeEnumerator.enuAssuntoTCE.HOMOLOGACAO_LICITACAO, filtros.UG, True, False, False)

                             listaEventos.Add(Assunto)
                         End Sub)
            End With
        End Using

        Using qHomologacaoCancelaPresente As New clsQuery(RetornaSQLHomologacaoCancelamentos(filtros), Nothing)
            qHomologacaoCancelaPresente.Open("", -1)
            qHomologacaoCancelaPresente.Iterate(Sub() listaEventos.Add(clsFENRETEC_ConsultasComunsRepository.RetornaEvento(qHomologacaoCancelaPresente, clsESfingeEnumerator.enuAssuntoTCE.HOMOLOGACAO_LICITACAO, filtros.UG, True, True, False)))
        End Using

        Return listaEventos

    End Function

#Region "Querys de Preenchidos"

    ''' <summary>
    ''' The 0 and False arguments match the contract cancellation query.
    ''' </summary>
    Private Shared Function RetornaSQLHomologacaoCancelamentos(ByVal filtros As clsFiltroEsfinge) As String

        Dim sql As New Text.StringBuilder()

        sql.AppendLine(clsFENRETEC_ConsultasComunsRepository.RetornaSQLComunEventosCancela("HOMOLOGACAO_DELIBERACAO_EXC", clsESfingeEnumerator.enuAssuntoTCE.HOMOLOGACAO_LICITACAO, 0, False))

        sql.AppendLine(clsFENRETEC_ConsultasComunsRepository.RetornaSQLClausulaWhereFiltrosComunEventosCancela(filtros, clsESfingeEnumerator.enuAssuntoTCE.HOMOLOGACAO_LICITACAO, "EXC", 0, False))

        Return sql.ToString
    End Function

    ''' <summary>
    ''' The homologation date serves as both event date and limit date, so a process homologated on
    ''' some day has that same day as its limit.
    ''' </summary>
    Private Shared Function RetornaSQLHomologacaoDeliberacaoProcesso(ByVal filtros As clsFiltroEsfinge) As String

        Dim sql As New Text.StringBuilder()

        sql.AppendLine(" SELECT PL.dtHomologacao AS DATA_EVENTO,")
        sql.AppendLine("        PL.dtHomologacao AS DATA_LIMITE,")
        ' No join is appended after this fragment, so it must supply the FROM clause with the PL
        ' alias that the WHERE filter refers to.
        sql.AppendLine(clsFENRETEC_ConsultasComunsRepository.RetornaSQLComumEventos())

        sql.AppendLine(clsFENRETEC_ConsultasComunsRepository.RetornaSQLComumRegistroEsfingeUltimaOcorrencia(clsESfingeEnumerator.enuAssuntoTCE.FISCALIZACAOPROCESSOLICITATORIO))

        ' Append instead of AppendLine, because this is the last piece of the statement.
        sql.Append(clsFENRETEC_ConsultasComunsRepository.RetornaSQLClausulaWhereFiltrosComunEventos(filtros, clsESfingeEnumerator.enuAssuntoTCE.HOMOLOGACAO_LICITACAO, "PL.dtHomologacao"))

        Return sql.ToString

    End Function

#End Region

End Class
