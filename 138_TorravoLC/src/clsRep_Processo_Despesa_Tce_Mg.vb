' Reads the expense allocations linked to a procurement process, and rebuilds them for a later
' fiscal year by following the annual rollover table ViradaAnualProcesso. RetornaLista loads the
' saved allocations through _retornaSql. ImportaDespesasViradaAnual first lists every allocation
' rolled into the generation year with a zero value. It then follows each expense homologated in
' the homologation year forward, one year at a time, through _retornaDadosDespesa, and adds its
' estimated value to the matching generation-year entry. The private _retornaSql* builders only
' assemble text, and every query runs in a clsQuery disposed by its Using block.
Imports System.Text
Imports [AS].Comum

Public Class clsRep_Processo_Despesa_Tce_Mg

#Region "Métodos Privados"
    ''' <summary>
    ''' Builds the query for the allocations already stored for one process. It returns ids and
    ''' codes for expense, fonte de recurso and código de aplicação, plus the year/code pairs needed
    ''' to describe órgão and categoria econômica.
    ''' </summary>
    Private Shared Function _retornaSql(ByVal pIdProcessoLicitatorio As Integer) As String

        Dim sql As New StringBuilder(String.Empty)

        ' Column aliases here are the exact names RetornaLista reads through query.Field, so
        ' renaming one breaks that lookup.
        sql.AppendLine(" SELECT PD.ID, PD.ID_PROCESSOLICITATORIO, DE.dtAno AS AnoDespesa, PD.ID_DESPESA, DE.cdDespesa AS CodigoDespesa, PD.ID_FONTERECURSO, FR.cdFonteRecurso ")
        sql.AppendLine("        AS CodigoFonteRecurso, PD.ID_CODIGOAPLICACAO, CA.cdAplicacao AS CodigoAplicacao, PD.VALOR, O.dtAno AS AnoOrgao, O.cdOrgaoReduzido AS CodigoOrgaoReduzido, ")
        sql.AppendLine("        CE.dtAno AS AnoCategoriaEconomica, CE.cdCategoriaEconomica AS CodigoCategoriaEconomica ")
        sql.AppendLine(" FROM PROCESSO_DESPESA_TCE_MG PD ")
        sql.AppendLine(" INNER JOIN PROCESSOLICITATORIO PL ON(PL.PKID = PD.ID_PROCESSOLICITATORIO) ")
        sql.AppendLine(" INNER JOIN DESPESA DE ON(DE.ID = PD.ID_DESPESA) ")
        sql.AppendLine(" INNER JOIN FONTERECURSO FR ON(FR.ID = PD.ID_FONTERECURSO) ")
        sql.AppendLine(" INNER JOIN CODIGOAPLICACAO CA ON(CA.ID = PD.ID_CODIGOAPLICACAO) ")
        ' Órgão and categoria econômica are matched by the expense's year plus code rather than by
        ' id; because these are inner joins, a stored row whose pair has no match in either table
        ' is left out of the result.
        sql.AppendLine(" INNER JOIN ORGAO O ON(O.dtAno = DE.dtAno ")
        sql.AppendLine("                   AND O.cdOrgaoReduzido = DE.cdOrgaoReduzido) ")
        sql.AppendLine(" INNER JOIN CATEGORIAECONOMICA CE ON(CE.dtAno = DE.dtAno ")
        sql.AppendLine("                                 AND CE.cdCategoriaEconomica = DE.cdCategoriaEconomica) ")
        ' The process id is an Integer formatted straight into the text, so the clause is always a
        ' plain number comparison.
        sql.AppendLine(String.Format(" WHERE PD.ID_PROCESSOLICITATORIO = {0} ", pIdProcessoLicitatorio))
        sql.AppendLine(" ORDER BY DE.dtAno, DE.cdDespesa ")

        Return sql.ToString

    End Function
#End Region

#Region "Métodos Públicos"
    ''' <summary>
    ''' Turns each row of _retornaSql into a clsObj_Processo_Despesa_Tce_Mg carrying the stored Id
    ''' and VALOR; returns an empty list, never Nothing, when the process has no rows.
    ''' </summary>
    Public Shared Function RetornaLista(ByVal pIdProcessoLicitatorio As Integer) As List(Of clsObj_Processo_Despesa_Tce_Mg)
        Dim lista As New List(Of clsObj_Processo_Despesa_Tce_Mg)

        Using query As New clsQuery(_retornaSql(pIdProcessoLicitatorio), Nothing)
            query.Open("", -1)
            ' Iterate is only called when the query has rows; an empty result skips it and leaves
            ' the list empty.
            If Not query.Empty Then
                query.Iterate(
                        Sub()
                            ' The description argument joins two looked-up texts with " - ": the
                            ' órgão name from its reduced code and year, and the categoria
                            ' econômica description from its code and year.
                            Dim item = New clsObj_Processo_Despesa_Tce_Mg(query.Field("ID").AsInteger,
                                                                          query.Field("ID_PROCESSOLICITATORIO").AsInteger,
                                                                          query.Field("AnoDespesa").AsShort,
                                                                          query.Field("ID_DESPESA").AsInteger,
                                                                          query.Field("CodigoDespesa").AsInteger,
                                                                          query.Field("ID_FONTERECURSO").AsInteger,
                                                                          query.Field("CodigoFonteRecurso").AsInteger,
                                                                          query.Field("ID_CODIGOAPLICACAO").AsInteger,
                                                                          query.Field("CodigoAplicacao").AsInteger,
                                                                          modOrgao.ProcuraNmOrgao(query.Field("CodigoOrgaoReduzido").AsString, query.Field("AnoOrgao").AsString) _
                                                                            & " - " _
                                                                            & modLCLIB.ProcuradsCategoriaEconomica(query.Field("CodigoCategoriaEconomica").AsString,
                                                                                                                   query.Field("AnoCategoriaEconomica").AsShort),
                                                                          query.Field("VALOR").AsDecimal)
                            lista.Add(item)
                        End Sub)
            End If
        End Using

        Return lista
    End Function

    ''' <summary>
    ''' Result has one entry per allocation rolled into pAnoGeracao. Each entry's Valor is the sum
    ''' of estimated values from homologated expenses whose rollover chain ends on that entry's
    ''' expense, fonte and aplicação ids. Entries keep Id 0.
    ''' </summary>
    Public Shared Function ImportaDespesasViradaAnual(ByVal pIdProcessoLicitatorio As Integer,
                                                      ByVal pAnoHomologacaoProcesso As Short,
                                                      ByVal pAnoGeracao As Short) As List(Of clsObj_Processo_Despesa_Tce_Mg)

        ' The target list must exist before the loop below, because the loop only adds values to
        ' entries already in it and never appends new ones.
        Dim listaDespesas As List(Of clsObj_Processo_Despesa_Tce_Mg) = _retornaListaDespesasViradaAnual(pIdProcessoLicitatorio _
                                                                                                      , pAnoGeracao)

        ' One row per homologated expense line of the process in the homologation year; only
        ' CodigoDespesa is read from it.
        Using query As New clsQuery(_retornaSqlListalDespesasHomologadas(pIdProcessoLicitatorio), Nothing)
            query.Open("", -1)
            If Not query.Empty Then
                query.Iterate(
                        Sub()
                            ' Resolves the homologation-year expense code to its generation-year
                            ' expense, or Nothing when the chain breaks.
                            Dim pDespesa As ProcessoDespesaTceMg = _retornaDadosDespesa(pIdProcessoLicitatorio,
                                                                                         pAnoHomologacaoProcesso,
                                                                                         pAnoGeracao,
                                                                                         query.Field("CodigoDespesa").AsInteger)
                            If pDespesa IsNot Nothing Then
                                ' Find returns Nothing when no entry matches all three ids, and
                                ' IndexOf(Nothing) then yields -1 because the list holds no
                                ' Nothing items, so the check below skips unmatched expenses.
                                Dim indice = listaDespesas.IndexOf(listaDespesas.Find(Function(x) (x.IdDespesa = pDespesa.IdDespesa And
                                                                                                   x.IdFonteRecurso = pDespesa.IdFonteRecurso And
                                                                                                   x.IdCodigoAplicacao = pDespesa.IdCodigoAplicacao)))
                                If indice >= 0 Then
                                    ' The amount is read with the homologation year and the
                                    ' original code, not the resolved code, so it is the value
                                    ' estimated when the process was homologated.
                                    listaDespesas(indice).Valor += clsSQL.LerValorAsDecimal(_retornaSqlValorEstimadoDespesa(pIdProcessoLicitatorio,
                                                                                                                            pAnoHomologacaoProcesso,
                                                                                                                            query.Field("CodigoDespesa").AsInteger))
                                End If
                            End If
                        End Sub)
            End If
        End Using

        Return listaDespesas
    End Function

    ''' <summary>
    ''' Builds one zero-valued, Id 0 entry for every distinct allocation that the rollover table
    ''' carries into pAnoGeracao for this process. These are the buckets ImportaDespesasViradaAnual
    ''' fills.
    ''' </summary>
    Private Shared Function _retornaListaDespesasViradaAnual(ByVal pIdProcessoLicitatorio As Integer,
                                                            ByVal pAnoGeracao As Short) As List(Of clsObj_Processo_Despesa_Tce_Mg)

        Dim lista As New List(Of clsObj_Processo_Despesa_Tce_Mg)

        ' No expense code is passed, so the optional default of 0 leaves out the code filter and
        ' returns all rolled allocations of that year.
        Using query As New clsQuery(_retornaSqlDespesaViradaAnualExercicioGeracao(pIdProcessoLicitatorio,
                                                                                  pAnoGeracao), Nothing)
            query.Open("", -1)
            If Not query.Empty Then
                query.Iterate(
                        Sub()
                            Dim item = New clsObj_Processo_Despesa_Tce_Mg(0,
                                                                          pIdProcessoLicitatorio,
                                                                          query.Field("AnoDespesa").AsShort,
                                                                          query.Field("IdDespesa").AsInteger,
                                                                          query.Field("CodigoDespesa").AsInteger,
                                                                          query.Field("IdFonteRecurso").AsInteger,
                                                                          query.Field("CodigoFonteRecurso").AsInteger,
                                                                          query.Field("IdCodigoAplicacao").AsInteger,
                                                                          query.Field("CodigoAplicacao").AsInteger,
                                                                          modOrgao.ProcuraNmOrgao(query.Field("CodigoOrgaoReduzido").AsString, query.Field("AnoOrgao").AsString) _
                                                                            & " - " _
                                                                            & modLCLIB.ProcuradsCategoriaEconomica(query.Field("CodigoCategoriaEconomica").AsString,
                                                                                                                   query.Field("AnoCategoriaEconomica").AsShort),
                                                                          0D)
                            lista.Add(item)
                        End Sub)
            End If
        End Using

        Return lista
    End Function

    ''' <summary>
    ''' Lists the process's expense lines in the exercise year equal to the year of its homologation
    ''' date. The join uses the process's year, type and number, since PROCESSODESPESA carries no
    ''' process id.
    ''' </summary>
    Private Shared Function _retornaSqlListalDespesasHomologadas(ByVal pIdProcessoLicitatorio As Integer) As String
        Dim sql As New StringBuilder(String.Empty)

        sql.AppendLine(" SELECT PD.cdDespesa AS CodigoDespesa, PD.cdFonteRecurso AS CodigoFonteRecurso, PD.cdAplicacao AS CodigoAplicacao, PD.vlDespesa AS ValorEstimado ")
        sql.AppendLine(" FROM PROCESSODESPESA PD ")
        sql.AppendLine(" INNER JOIN PROCESSOLICITATORIO PL ON(PL.dtAnoProcesso = PD.dtAnoProcesso ")
        sql.AppendLine("                                  AND PL.cdTipoProcesso = PD.cdTipoProcesso ")
        sql.AppendLine("                                  AND PL.nrProcesso = PD.nrProcesso) ")
        sql.AppendLine(String.Format(" WHERE PL.PKID = {0} ", pIdProcessoLicitatorio))
        ' A process with no homologation date gives a NULL year here, and the comparison then
        ' matches no rows.
        sql.AppendLine("   AND PD.dtAnoExercicio = YEAR(PL.dtHomologacao) ")
        sql.AppendLine(" ORDER BY PD.cdDespesa, PD.cdFonteRecurso, PD.cdAplicacao ")

        Return sql.ToString
    End Function

    ''' <summary>
    ''' Follows an expense code through consecutive rollovers from pAnoHomologacaoProcesso up to
    ''' pAnoGeracao. Example: homologation 2021, generation 2023, code 10. The 2021 rollover maps 10
    ''' to 15 and the 2022 rollover maps 15 to 20, so the loop ends at 2023, and the generation
    ''' query is run for code 20.
    ''' </summary>
    Private Shared Function _retornaDadosDespesa(ByVal pIdProcessoLicitatorio As Integer,
                                                 ByVal pAnoHomologacaoProcesso As Short,
                                                 ByVal pAnoGeracao As Short,
                                                 ByVal pCodigoDespesa As Integer) As ProcessoDespesaTceMg

        Dim anoProximoExercicio As Short = pAnoHomologacaoProcesso
        Dim codigoDespesaAtual As Integer = pCodigoDespesa
        ' Starts at 1 so the loop runs at least once when years allow. It also makes the final
        ' lookup run with the original code when the homologation year is not earlier than the
        ' generation year.
        Dim retornoQuery As Integer = 1

        ' The loop stops early as soon as a year yields no row or more than one distinct row,
        ' since the chain is then missing or ambiguous.
        Do While (anoProximoExercicio < pAnoGeracao And
                  retornoQuery = 1)
            Using query = New clsQuery(_retornaSqlDespesaViradaAnualExercicioPosterior(pIdProcessoLicitatorio,
                                                                                       anoProximoExercicio,
                                                                                       codigoDespesaAtual), Nothing)
                query.Open("", -1)
                ' Reset before reading so an empty result ends the loop and makes the method
                ' return Nothing.
                retornoQuery = 0
                If Not query.Empty Then
                    ' RecordCount above 1 means the old code splits into several new combinations;
                    ' the code is still advanced, but the chain ends and Nothing is returned.
                    retornoQuery = query.RecordCount
                    codigoDespesaAtual = query.Field("CodigoDespesa").AsInteger
                End If
            End Using

            ' Advances to the next exercise: the code just found is the new code valid in the
            ' following year.
            anoProximoExercicio = CShort(anoProximoExercicio + 1)
        Loop

        ' Only an unbroken, single-valued chain reaches this lookup, which fetches the ids of the
        ' final code as it was rolled into pAnoGeracao.
        If retornoQuery = 1 Then
            Using query = New clsQuery(_retornaSqlDespesaViradaAnualExercicioGeracao(pIdProcessoLicitatorio,
                                                                                     pAnoGeracao,
                                                                                     codigoDespesaAtual), Nothing)
                query.Open("", -1)
                ' Fields come from the first row of the generation query; the caller compares only
                ' IdDespesa, IdFonteRecurso and IdCodigoAplicacao.
                Return New ProcessoDespesaTceMg() With {.IdDespesa = query.Field("IdDespesa").AsInteger,
                                                        .AnoDespesa = query.Field("AnoDespesa").AsShort,
                                                        .CodigoDespesa = query.Field("CodigoDespesa").AsInteger,
                                                        .IdFonteRecurso = query.Field("IdFonteRecurso").AsInteger,
                                                        .CodigoFonteRecurso = query.Field("CodigoFonteRecurso").AsInteger,
                                                        .IdCodigoAplicacao = query.Field("IdCodigoAplicacao").AsInteger,
                                                        .CodigoAplicacao = query.Field("CodigoAplicacao").AsInteger,
                                                        .AnoOrgao = query.Field("AnoOrgao").AsShort,
                                                        .CodigoOrgaoReduzido = query.Field("CodigoOrgaoReduzido").AsInteger,
                                                        .AnoCategoriaEconomica = query.Field("AnoCategoriaEconomica").AsShort,
                                                        .CodigoCategoriaEconomica = query.Field("CodigoCategoriaEconomica").AsString}
            End Using
        End If

        ' Returned when some year had zero or several rollover rows for the current code.
        Return Nothing
    End Function

    ''' <summary>
    ''' Selects allocations rolled into pAnoExercicio. New expense, fonte and aplicação codes are
    ''' turned into that year's ids by joining on the new year and code.
    ''' </summary>
    Private Shared Function _retornaSqlDespesaViradaAnualExercicioGeracao(ByVal pIdProcessoLicitatorio As Integer,
                                                                          ByVal pAnoExercicio As Short,
                                                                          Optional ByVal pCodigoDespesa As Integer = 0) As String
        Dim sql As New StringBuilder(String.Empty)

        sql.AppendLine(" SELECT DISTINCT DE.dtAno AS AnoDespesa, DE.ID AS IdDespesa, VAP.cdDespesaNova AS CodigoDespesa, FR.ID AS IdFonteRecurso, ")
        sql.AppendLine("        VAP.cdFonteNova AS CodigoFonteRecurso, CA.ID AS IdCodigoAplicacao, VAP.cdAplicacaoNova AS CodigoAplicacao, O.dtAno AS AnoOrgao, ")
        sql.AppendLine("        O.cdOrgaoReduzido AS CodigoOrgaoReduzido, CE.dtAno AS AnoCategoriaEconomica, CE.cdCategoriaEconomica AS CodigoCategoriaEconomica ")
        sql.AppendLine(" FROM ViradaAnualProcesso VAP ")
        sql.AppendLine(" INNER JOIN PROCESSOLICITATORIO PL ON(PL.dtAnoProcesso = VAP.dtAnoProcesso ")
        sql.AppendLine("                                  AND PL.cdTipoProcesso = VAP.cdTipoProcesso ")
        sql.AppendLine("                                  AND PL.nrProcesso = VAP.nrProcesso) ")
        ' Each lookup table is matched by year plus code, so a rolled code with no row in DESPESA,
        ' FONTERECURSO or CODIGOAPLICACAO for the new year drops out.
        sql.AppendLine(" INNER JOIN DESPESA DE ON(DE.dtAno = VAP.dtAnoExercicioNovo ")
        sql.AppendLine("                      AND DE.cdDespesa = VAP.cdDespesaNova) ")
        sql.AppendLine(" INNER JOIN FONTERECURSO FR ON(FR.dtAno = VAP.dtAnoExercicioNovo ")
        sql.AppendLine("                           AND FR.cdFonteRecurso = VAP.cdFonteNova) ")
        sql.AppendLine(" INNER JOIN CODIGOAPLICACAO CA ON(CA.dtAno = VAP.dtAnoExercicioNovo ")
        sql.AppendLine("                              AND CA.cdAplicacao = VAP.cdAplicacaoNova) ")
        sql.AppendLine(" INNER JOIN ORGAO O ON(O.dtAno = DE.dtAno ")
        sql.AppendLine("                   AND O.cdOrgaoReduzido = DE.cdOrgaoReduzido) ")
        sql.AppendLine(" INNER JOIN CATEGORIAECONOMICA CE ON(CE.dtAno = DE.dtAno ")
        sql.AppendLine("                                 AND CE.cdCategoriaEconomica = DE.cdCategoriaEconomica) ")
        sql.AppendLine(String.Format(" WHERE PL.PKID = {0} ", pIdProcessoLicitatorio))
        sql.AppendLine(String.Format("   AND VAP.dtAnoExercicioNovo = {0} ", pAnoExercicio))
        ' Only a positive code adds the filter; 0, the default, and negative values return every
        ' expense of that year.
        If pCodigoDespesa > 0 Then
            sql.AppendLine(String.Format("   AND VAP.cdDespesaNova = {0} ", pCodigoDespesa))
        End If
        sql.AppendLine(" ORDER BY VAP.cdDespesaNova ")

        Return sql.ToString
    End Function

    ''' <summary>
    ''' Finds what the given code became in the year after pAnoExercicio. Only the number of rows
    ''' and CodigoDespesa are used by _retornaDadosDespesa.
    ''' </summary>
    Private Shared Function _retornaSqlDespesaViradaAnualExercicioPosterior(ByVal pIdProcessoLicitatorio As Integer,
                                                                            ByVal pAnoExercicio As Short,
                                                                            ByVal pCodigoDespesa As Integer) As String
        Dim sql As New StringBuilder(String.Empty)

        ' DISTINCT collapses duplicate rollover rows, so RecordCount counts distinct new expense,
        ' fonte and aplicação combinations.
        sql.AppendLine(" SELECT DISTINCT VAP.cdDespesaNova AS CodigoDespesa, VAP.cdFonteNova AS CodigoFonteRecurso, VAP.cdAplicacaoNova AS CodigoAplicacao ")
        sql.AppendLine(" FROM ViradaAnualProcesso VAP ")
        sql.AppendLine(" INNER JOIN PROCESSOLICITATORIO PL ON(PL.dtAnoProcesso = VAP.dtAnoProcesso ")
        sql.AppendLine("                                  AND PL.cdTipoProcesso = VAP.cdTipoProcesso ")
        sql.AppendLine("                                  AND PL.nrProcesso = VAP.nrProcesso) ")
        sql.AppendLine(String.Format(" WHERE PL.PKID = {0} ", pIdProcessoLicitatorio))
        sql.AppendLine(String.Format("   AND VAP.dtAnoExercicioAnterior = {0} ", pAnoExercicio))
        sql.AppendLine(String.Format("   AND VAP.cdDespesaAnterior = {0} ", pCodigoDespesa))
        sql.AppendLine(" ORDER BY VAP.cdDespesaNova ")

        Return sql.ToString
    End Function

    ''' <summary>
    ''' Reads the estimated value of one expense code in one exercise of the process.
    ''' </summary>
    Private Shared Function _retornaSqlValorEstimadoDespesa(ByVal pIdProcessoLicitatorio As Integer,
                                                            ByVal pAnoExercicio As Short,
                                                            ByVal pCodigoDespesa As Integer) As String

        Dim sql As New StringBuilder(String.Empty)

        ' A NULL value is read as 0, so a line without an amount adds nothing to the total.
        sql.AppendLine(" SELECT COALESCE(PD.vlDespesa, 0) AS ValorEstimado ")
        sql.AppendLine(" FROM PROCESSODESPESA PD ")
        sql.AppendLine(" INNER JOIN PROCESSOLICITATORIO PL ON(PL.dtAnoProcesso = PD.dtAnoProcesso ")
        sql.AppendLine("                                  AND PL.cdTipoProcesso = PD.cdTipoProcesso ")
        sql.AppendLine("                                  AND PL.nrProcesso = PD.nrProcesso) ")
        sql.AppendLine(String.Format(" WHERE PL.PKID = {0} ", pIdProcessoLicitatorio))
        sql.AppendLine(String.Format("   AND PD.dtAnoExercicio = {0} ", pAnoExercicio))
        sql.AppendLine(String.Format("   AND PD.cdDespesa = {0} ", pCodigoDespesa))

        Return sql.ToString
    End Function
#End Region

#Region "Classes Privadas"
    ''' <summary>
    ''' Result record of _retornaDadosDespesa, holding the ids and codes of one resolved
    ''' generation-year allocation.
    ''' </summary>
    Public Class ProcessoDespesaTceMg
        Public Property IdDespesa As Integer
        Public Property AnoDespesa As Short
        Public Property CodigoDespesa As Integer
        Public Property IdFonteRecurso As Integer
        Public Property CodigoFonteRecurso As Integer
        Public Property IdCodigoAplicacao As Integer
        Public Property CodigoAplicacao As Integer
        Public Property AnoOrgao As Short
        Public Property CodigoOrgaoReduzido As Integer
        Public Property AnoCategoriaEconomica As Short
        Public Property CodigoCategoriaEconomica As String
    End Class
#End Region

End Class
