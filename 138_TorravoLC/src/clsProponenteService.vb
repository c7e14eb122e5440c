' Answers questions about the suppliers taking part in a process and loads a supplier checked
' against a process. Most checks build a query on Proponente keyed by year, process type and
' number, then read whether any row came back.
' existemProponentesHabilitadosSemPropostaSemDesclassificacao walks candidate suppliers and calls
' proponenteHabilitadoEstaDesclassificacaoNaHabilitacao for each one. ConsultaF2 and
' CarregaProponente take the process filter from clsProponenteRepository and the supplier itself
' from clsFornecedorRepository or clsFornecedorService. No state is kept, and every call goes to
' the database.
Imports [AS].Comum

Public Class clsProponenteService

    ''' <summary>
    ''' Searches for one proponent with InHabilitacao = 'S' that has no DESCLASSIFICACAO row of type
    ''' 1 in the same process, and returns True when none is found. Example: two such proponents,
    ''' one with a type 1 row and one without, give False. A process with no InHabilitacao = 'S'
    ''' proponents at all gives True.
    ''' </summary>
    Public Shared Function todosProponentesHabilitadosForamDesclassificados(anoProcesso As Short, codigoTipoProcesso As Short, numeroProcesso As Integer) As Boolean
        Using qry = New clsQuery
            qry.Append(" SELECT TOP 1 P.nrProcesso ")
            qry.Append(" FROM Proponente P")
            qry.Append($" WHERE P.dtAnoProcesso = {anoProcesso} ")
            qry.Append($"   AND P.cdTipoProcesso = {codigoTipoProcesso} ")
            qry.Append($"   AND P.nrProcesso = {numeroProcesso} ")
            qry.Append("    AND P.InHabilitacao = 'S' ")
            qry.Append("    AND P.cdFornecedor NOT IN(SELECT D.cdFornecedor ")
            qry.Append("                              FROM DESCLASSIFICACAO D ")
            qry.Append("                              WHERE D.dtAnoProcesso = P.dtAnoProcesso ")
            qry.Append("                                AND D.cdTipoProcesso = P.cdTipoProcesso ")
            qry.Append("                                AND D.nrProcesso = P.nrProcesso ")
            ' {1S} interpolates the Short literal 1, so the SQL text reads cdTipoDesclassificacao
            ' = 1.
            qry.Append($"                               AND D.cdTipoDesclassificacao = {1S}) ")
            qry.Open()
            Return Not qry.HasRecords
        End Using

    End Function

    ''' <summary>
    ''' Candidates are InHabilitacao = 'S' proponents with no PROPOSTA row in the process. Each
    ''' candidate then costs one extra query for a type 1 disqualification. The first candidate
    ''' without one sets the result to True and stops the loop through CancelIterate. No candidates
    ''' leaves False.
    ''' </summary>
    Public Shared Function existemProponentesHabilitadosSemPropostaSemDesclassificacao(anoProcesso As Short, codigoTipoProcesso As Short, numeroProcesso As Integer) As Boolean
        Dim retorno As Boolean = False
        Using qry = New clsQuery
            qry.Append(" SELECT DISTINCT P.cdFornecedor ")
            qry.Append(" FROM Proponente P")
            qry.Append($" WHERE P.dtAnoProcesso = {anoProcesso} ")
            qry.Append($"   AND P.cdTipoProcesso = {codigoTipoProcesso} ")
            qry.Append($"   AND P.nrProcesso = {numeroProcesso} ")
            qry.Append("    AND P.InHabilitacao = 'S' ")
            qry.Append("    AND P.cdFornecedor NOT IN(SELECT PR.cdFornecedor ")
            qry.Append("                              FROM PROPOSTA PR ")
            qry.Append("                              WHERE PR.dtAnoProcesso = P.dtAnoProcesso ")
            qry.Append("                                AND PR.cdTipoProcesso = P.cdTipoProcesso ")
            qry.Append("                                AND PR.nrProcesso = P.nrProcesso) ")
            qry.Open()
            qry.Iterate(Sub()
                            ' A candidate counts only when the per-supplier check finds no type 1
                            ' disqualification for it.
                            If proponenteHabilitadoEstaDesclassificacaoNaHabilitacao(anoProcesso, codigoTipoProcesso, numeroProcesso, qry("cdFornecedor").AsInteger) = False Then
                                retorno = True
                                qry.CancelIterate = True
                            End If
                        End Sub)
        End Using

        Return retorno
    End Function

    ''' <summary>
    ''' Same pattern as the all-disqualified check, but for a single supplier and with IN instead of
    ''' NOT IN. True only when that supplier has InHabilitacao = 'S' and a type 1 DESCLASSIFICACAO
    ''' row in the same process.
    ''' </summary>
    Public Shared Function proponenteHabilitadoEstaDesclassificacaoNaHabilitacao(anoProcesso As Short, codigoTipoProcesso As Short, numeroProcesso As Integer, codigoFornecedor As Integer) As Boolean
        Using qry = New clsQuery
            qry.Append(" SELECT TOP 1 P.nrProcesso ")
            qry.Append(" FROM Proponente P")
            qry.Append($" WHERE P.dtAnoProcesso = {anoProcesso} ")
            qry.Append($"   AND P.cdTipoProcesso = {codigoTipoProcesso} ")
            qry.Append($"   AND P.nrProcesso = {numeroProcesso} ")
            qry.Append($"   AND P.cdFornecedor = {codigoFornecedor} ")
            qry.Append("    AND P.InHabilitacao = 'S' ")
            qry.Append("    AND P.cdFornecedor IN(SELECT D.cdFornecedor ")
            qry.Append("                          FROM DESCLASSIFICACAO D ")
            qry.Append("                          WHERE D.dtAnoProcesso = P.dtAnoProcesso ")
            qry.Append("                            AND D.cdTipoProcesso = P.cdTipoProcesso ")
            qry.Append("                            AND D.nrProcesso = P.nrProcesso ")
            qry.Append($"                           AND D.cdTipoDesclassificacao = {1S}) ")
            qry.Open()
            Return qry.HasRecords
        End Using
    End Function

    ''' <summary>
    ''' A Proponente row alone is not enough. It must also have either a PROPOSTA row for the same
    ''' supplier in the same process, or at least one VW_CREDENCIAMENTO_ITEM_ATUAL row pointing at
    ''' its ID. The PROPOSTA match uses FK_PROCESSO_LICITATORIO rather than year, type and number.
    ''' </summary>
    Public Shared Function ProponenteCadastradoParaProcesso(anoProcesso As Short, codigoTipoProcesso As Short, numeroProcesso As Integer, codigoFornecedor As Integer) As Boolean
        Using qry = New clsQuery
            With qry
                .Append(" SELECT TOP 1 P.nrProcesso ")
                .Append(" FROM Proponente P")
                .Append($" WHERE P.dtAnoProcesso = {anoProcesso} ")
                .Append($"   AND P.cdTipoProcesso = {codigoTipoProcesso} ")
                .Append($"   AND P.nrProcesso = {numeroProcesso} ")
                .Append($"   AND P.cdFornecedor = {codigoFornecedor} ")
                .Append("    AND ( ")
                .Append("         EXISTS(SELECT PP.CDFORNECEDOR")
                .Append("                FROM PROPOSTA PP")
                ' The embedded tab characters only change the layout of the SQL text, not its
                ' meaning.
                .Append("   " & vbTab & "          WHERE PP.FK_PROCESSO_LICITATORIO = P.FK_PROCESSO_LICITATORIO")
                .Append("                  And PP.cdFornecedor = P.cdFornecedor)")
                .Append("         OR ")
                .Append("         EXISTS(SELECT P2.CDFORNECEDOR ")
                .Append("   " & vbTab & "          FROM PROPONENTE P2 ")
                .Append("   " & vbTab & "          INNER JOIN VW_CREDENCIAMENTO_ITEM_ATUAL CI ON CI.ID_PROPONENTE = P2.ID ")
                .Append("   " & vbTab & "          WHERE P2.ID = P.ID)")
                .Append("        ) ")
                .Open()
                Return .HasRecords
            End With
        End Using
    End Function

    ''' <summary>
    ''' The process filters become a JOIN/WHERE fragment that narrows the supplier search.
    ''' cdFornecedor is ByRef so a code picked by the search can come back to the caller.
    ''' </summary>
    Public Shared Function ConsultaF2(ByRef cdFornecedor As Integer, Optional anoProcesso As Short = 0, Optional codigoTipoProcesso As Short = 0, Optional codigoTipoModalidade As Short = 0, Optional numeroProcesso As Integer = 0) As Boolean
        Dim where = clsProponenteRepository.MontaWhereProcesso(anoProcesso, codigoTipoProcesso, codigoTipoModalidade, numeroProcesso)
        Return clsFornecedorService.ConsultaF2(cdFornecedor, where)
    End Function

    ''' <summary>
    ''' The supplier must exist and be linked to a process matching the filters. The message raised
    ''' follows the most specific filter given: process number first, then year, otherwise a generic
    ''' one. Example: numeroProcesso 0 with anoProcesso above 0 gives the year message. Every path
    ''' ends by returning the loaded supplier.
    ''' </summary>
    Public Shared Function CarregaProponente(ByVal cdFornecedor As Integer, Optional anoProcesso As Short = 0, Optional codigoTipoProcesso As Short = 0, Optional codigoTipoModalidade As Short = 0, Optional numeroProcesso As Integer = 0) As clsFornecedorRepository.clsFornecedor
        Dim objFornecedor As clsFornecedorRepository.clsFornecedor = clsFornecedorRepository.CarregaFornecedor(cdFornecedor)
        If objFornecedor Is Nothing Then LancaMsgInterrupcao("Fornecedor não cadastrado.")

        Dim fornecedorEstaRelacionadoProcesso = clsProponenteRepository.FornecedorEstaRelacionadoProcesso(cdFornecedor, anoProcesso, codigoTipoProcesso, codigoTipoModalidade, numeroProcesso)
        If fornecedorEstaRelacionadoProcesso = False Then
            If numeroProcesso > 0 Then
                LancaMsgInterrupcao($"Fornecedor não relacionado ao processo.")
                Return objFornecedor
            End If

            If anoProcesso > 0 Then
                LancaMsgInterrupcao($"Fornecedor não está relacionado a nenhum processo do ano {anoProcesso}.")
                Return objFornecedor
            End If

            LancaMsgInterrupcao($"Fornecedor não está relacionado a nenhum processo.")
        End If

        Return objFornecedor
    End Function

    ''' <summary>
    ''' Reads the Proponente ID for a process id and supplier code; how a missing row converts is
    ''' left to clsSQL.LerValorAsInteger.
    ''' </summary>
    Private Shared Function RetornarId(idProcessoLicitatorio As Integer, codigoFornecedor As Integer) As Integer
        Return clsSQL.LerValorAsInteger($" SELECT ID FROM PROPONENTE WHERE FK_PROCESSO_LICITATORIO = {idProcessoLicitatorio} AND cdFornecedor = {codigoFornecedor} ")
    End Function

    ''' <summary>
    ''' Builds a single-line audit text of event, process number/year, supplier code-name, company
    ''' size, and priority, each section ended by "; ".
    ''' </summary>
    Private Shared Function MontaLog(evento As String, proponente As clsProponenteViewModel) As String
        Dim log = $"{evento} - Proposta Comercial: " _
            & $"Processo: {proponente.Processo.NrProcesso}/{proponente.Processo.DtAnoProcesso}; " _
            & $"Fornecedor: {proponente.CodigoFornecedor}-{proponente.NomeFornecedor}; " _
            & $"Porte da Empresa: {proponente.CodigoPorteEmpresa} - {proponente.DescricaoPorteEmpresa}; " _
            & $"Prioridade: {proponente.IdPrioridade} - {proponente.DescricaoPrioridade}; "

        Return log
    End Function

    ''' <summary>
    ''' Both overloads read the ID column through clsSQL.LerValorAsBoolean; the one-argument form
    ''' ignores the supplier and looks at any proponent of the process.
    ''' </summary>
    Public Shared Function ExisteProponente(idProcessoLicitatorio As Integer, codigoFornecedor As Integer) As Boolean
        Return clsSQL.LerValorAsBoolean($" SELECT ID FROM PROPONENTE WHERE FK_PROCESSO_LICITATORIO = {idProcessoLicitatorio} AND cdFornecedor = {codigoFornecedor} ")
    End Function

    Public Shared Function ExisteProponente(idProcessoLicitatorio As Integer) As Boolean
        Return clsSQL.LerValorAsBoolean($" SELECT ID FROM PROPONENTE WHERE FK_PROCESSO_LICITATORIO = {idProcessoLicitatorio} ")
    End Function

End Class
