' Loads pensioner link records for a reporting run by querying the personnel database once per
' two-month period, and once more for a retroactive range when one is given. Open casts its
' argument and hands it to ObterDadosVinculoPensionista. That method finds the organogram in force
' at each period's end, turns it into a deduplicated list of location codes, builds the SQL with
' montaSQLDadosVinculoPensionista and maps the rows with montaListDadosVinculoPensionista. Rows
' from every query go into one list, and its running count is passed to the mapper so idRetorno
' keeps rising across queries instead of restarting at 1.
Imports System.Linq
Imports Torravo.AdmDados.Common.DAO
Imports Torravo.AdmDados.Common.ComuIn.Util
Imports JALTENOR.AR.Dominio


Public Class DadosVinculoPensionistaDao
    Inherits AbstractDAO(Of DadosVinculoPensionista)

    ''' <summary>
    ''' Params must be a GPComum.ParametrosMetodoOpen; CType throws InvalidCastException for any
    ''' other type.
    ''' </summary>
    Public Overrides Function Open(Optional ByVal Params As Object = Nothing) As List(Of DadosVinculoPensionista)
        Dim oParamentros As GPComum.ParametrosMetodoOpen = CType(Params, GPComum.ParametrosMetodoOpen)
        Return ObterDadosVinculoPensionista(oParamentros)
    End Function

    Public Function ObterDadosVinculoPensionista(pParametros As GPComum.ParametrosMetodoOpen) As List(Of DadosVinculoPensionista)
        Dim nLotacao As Integer = 0
        Dim listaRetorno As New List(Of DadosVinculoPensionista)
        Dim sqlStr As New System.Text.StringBuilder
        Dim sqlLotacoes As List(Of Integer)
        Dim reader As SqlClient.SqlDataReader

        For Each bimestre In pParametros.ListaBimestres
            ' Picks the organogram current at the period's end, meaning the one with the latest
            ' start date not after DataFim. FirstOrDefault yields 0 when no entry qualifies, which
            ' triggers the fallback below.
            nLotacao = (From x In pParametros.LotacoesUG
                       Where x.dtInicioOrganogramaPrincipal <= bimestre.DataFim
                       Order By x.dtInicioOrganogramaPrincipal Descending
                       Select x.cdOrganograma).FirstOrDefault

            ' When every organogram starts after the period ends, the earliest one is used
            ' instead, so a period before the first organogram still maps to a structure.
            If nLotacao = 0 Then
                nLotacao = (From x In pParametros.LotacoesUG
                           Where x.dtInicioOrganogramaPrincipal >= bimestre.DataFim
                           Order By x.dtInicioOrganogramaPrincipal
                           Select x.cdOrganograma).FirstOrDefault
            End If

            ' Flattens the Locais lists of entries for the selected UG and the chosen organogram,
            ' and GroupBy removes repeats. For example, [10, 20] and [20, 30] become 10, 20, 30.
            sqlLotacoes = (From x In pParametros.LotacoesUG
                           Where x.UG = pParametros.UGSelecionada And
                                 x.cdOrganograma = nLotacao
                           Select x.Locais).SelectMany(Function(x) x).GroupBy(Function(x) x).Select(Function(x) x.Key).ToList()

            sqlStr = montaSQLDadosVinculoPensionista(bimestre.DataInicio, bimestre.DataFim, sqlLotacoes, pParametros.EhCargaInicial)
            reader = Me.Find(sqlStr.ToString(), "GPG")

            ' Passing the current list size as the starting id keeps ids unique: if the first
            ' period returned 3 rows (ids 1 to 3), the next period's rows start at 4.
            listaRetorno.AddRange(montaListDadosVinculoPensionista(reader, listaRetorno.Count))

            ' The reader is closed before the next iteration reuses the variable for a new query.
            reader.Close()
        Next

        'Caso tenha retroatividade, executa uma consulta complementar
        If IsDate(pParametros.CompetenciaDeRetroativa) AndAlso pParametros.CompetenciaDeRetroativa <> Nothing Then

            ' Same organogram choice as in the loop, but keyed on CompetenciaAteRetroativa, the
            ' end of the retroactive range.
            nLotacao = (From x In pParametros.LotacoesUG
                       Where x.dtInicioOrganogramaPrincipal <= pParametros.CompetenciaAteRetroativa
                       Order By x.dtInicioOrganogramaPrincipal Descending
                       Select x.cdOrganograma).FirstOrDefault

            If nLotacao = 0 Then
                nLotacao = (From x In pParametros.LotacoesUG
                           Where x.dtInicioOrganogramaPrincipal >= pParametros.CompetenciaAteRetroativa
                           Order By x.dtInicioOrganogramaPrincipal
                           Select x.cdOrganograma).FirstOrDefault
            End If

            sqlLotacoes = (From x In pParametros.LotacoesUG
                           Where x.UG = pParametros.UGSelecionada And
                                 x.cdOrganograma = nLotacao
                           Select x.Locais).SelectMany(Function(x) x).GroupBy(Function(x) x).Select(Function(x) x.Key).ToList()

            sqlStr = montaSQLDadosVinculoPensionista(pParametros.CompetenciaDeRetroativa, pParametros.CompetenciaAteRetroativa, sqlLotacoes, pParametros.EhCargaInicial)
            reader = Me.Find(sqlStr.ToString(), "GPG")

            ' Retroactive rows are appended after all period rows and continue the same id
            ' sequence.
            listaRetorno.AddRange(montaListDadosVinculoPensionista(reader, listaRetorno.Count))

            reader.Close()

            Return listaRetorno
        End If

        Return listaRetorno
    End Function

    Private Function montaListDadosVinculoPensionista(ByVal reader As SqlClient.SqlDataReader, ByVal idRetorno As Integer) As List(Of DadosVinculoPensionista)
        Dim retorno As New List(Of DadosVinculoPensionista)
        Dim vId As Integer = idRetorno
        Dim oDadosVinculoPensionista As DadosVinculoPensionista

        Do While reader.Read

            oDadosVinculoPensionista = New DadosVinculoPensionista

            ' Ids are offsets from idRetorno: with idRetorno 5 the rows get 6, 7, 8 and so on.
            vId = vId + 1
            oDadosVinculoPensionista.idRetorno = vId

            oDadosVinculoPensionista.MatriculaSemSqContrato = reader.GetValue(Of String)("cdMatricula")

            ' Appends the contract sequence padded to two digits, so cdMatricula 1234 with
            ' sqContrato 5 gives 123405. A non-numeric sqContrato makes Convert.ToUInt64 throw.
            ' MatriculaSemSqContrato above keeps the bare code.
            oDadosVinculoPensionista.Matricula = reader.GetValue(Of String)("cdMatricula") + Convert.ToUInt64(reader.GetValue(Of String)("sqContrato")).ToString("00")

            If String.IsNullOrEmpty(reader.GetValue(Of String)("NrCPF")) Then
                oDadosVinculoPensionista.CPF = Nothing
            Else

                ' Normalises the CPF to 11 digits with leading zeros, e.g. 123456789 becomes
                ' 00123456789; an empty value stays Nothing.
                oDadosVinculoPensionista.CPF = Convert.ToUInt64(reader.GetValue(Of String)("NrCPF")).ToString("00000000000")
            End If

            oDadosVinculoPensionista.DataVigenciaVinculo = reader.GetValue(Of Date)("DataVigenciaVinculo")

            oDadosVinculoPensionista.EspecificacaoVinculo = reader.GetValue(Of Integer)("EspecificacaodoVinculo")


            If String.IsNullOrEmpty(reader.GetValue(Of String)("CPFInstituidor")) Then
                oDadosVinculoPensionista.CPFInstPensao = Nothing
            Else

                ' Same 11-digit padding for the grantor's CPF, which comes from the holder's
                ' person record or from DORVOLIX_INSTITUIDOR_PENSAO depending on the union branch.
                oDadosVinculoPensionista.CPFInstPensao = Convert.ToUInt64(reader.GetValue(Of String)("CPFInstituidor")).ToString("00000000000")
            End If


            If String.IsNullOrEmpty(reader.GetValue(Of String)("NomeInstituidor")) Then
                oDadosVinculoPensionista.NomeInstPensao = Nothing
            Else
                ' Leading and trailing spaces are removed; an empty name becomes Nothing rather
                ' than an empty string.
                oDadosVinculoPensionista.NomeInstPensao = reader.GetValue(Of String)("NomeInstituidor").Trim()

            End If

            retorno.Add(oDadosVinculoPensionista)

        Loop

        Return retorno
    End Function

    Private Function montaSQLDadosVinculoPensionista(ByVal pardtInicio As Date, ByVal pardtfim As Date, ByVal parlocais As List(Of Integer), ByVal parEhCargaInicial As Boolean) As System.Text.StringBuilder
        Dim sql As New System.Text.StringBuilder
        Dim strLocais As String

        ' Location codes are inlined as a comma-separated list into the IN clauses of both union
        ' branches.
        strLocais = String.Join(", ", parlocais)
        sql.Append("Select  ")
        sql.Append("  P.nmPessoa as Pensionista,")
        sql.Append("  F.dtRescisao,")
        sql.Append("  F.cdMatricula, ")
        sql.Append("  F.SqContrato, ")
        sql.Append("  P.NrCpf,")
        sql.Append("  F.DtAdmissao as DataVigenciaVinculo, ")
        ' EspecificacaodoVinculo is 01 for a link with no termination and 90 when the termination
        ' falls on or before the period end. A termination after the period end still yields 01.
        sql.Append(" Case when F.dtRescisao Is null then 01 ")
        sql.Append(" Else  Case When COALESCE(F.dtRescisao,'12/31/2099') <= '" + BuscarStringDataSQL(pardtfim) + "'")
        sql.Append("     Then 90 ")
        sql.Append(" " & vbTab & "Else 01 End ")
        sql.Append(" End As EspecificacaodoVinculo, ")
        sql.Append("  P2.nrCpf as CPFInstituidor, ")
        sql.Append("  P2.nmPessoa as NomeInstituidor ")
        ' Every table is qualified with the physical database name from clsBO_ParametrosSistema
        ' rather than relying on the connection's default database.
        sql.Append(" From " + clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.Funcionario F ")

        '##### VERIFICA SE O PENSIONISTA POSSUI VINCULO COM O SER (TITULAR) #####
        sql.Append(" LEFT Join " + clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.Funcionario F2 ON (F2.cdmatricula = F.cdMatriculaTitular And F2.sqContrato = F.sqContratoTitular)")

        ' The inner join on Pessoa drops employees without a person row. The left joins through
        ' the holder F2 keep pensioners whose holder is missing, leaving the grantor CPF and name
        ' null.
        sql.Append(" INNER Join " + clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.Pessoa P On (P.cdPessoa = F.CdPessoa)")
        sql.Append(" LEFT Join " + clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.Pessoa P2 ON (P2.cdPessoa = F2.cdPessoa)")
        ' Only rows with inSituacaoFuncional 3 and a positive cdMatriculaTitular enter this
        ' branch.
        sql.Append(" WHERE  F.inSituacaoFuncional in (3) ")
        sql.Append(" And F.cdMatriculaTitular > 0 ")

        sql.Append("   AND F.cdLocal in (" + strLocais + ")")
        ' An initial load takes every link overlapping the period: admitted by its end and not
        ' terminated before its start, open links included. Incremental runs take only links
        ' admitted or terminated within the period. Because the COALESCE default lies far beyond
        ' any period, open links match there only by admission date.
        If parEhCargaInicial = True Then
            'trazer todos os funcionários do BD que começam com competencia e terminam após, futuros, ativos
            sql.Append(" And F.dtAdmissao <= '" + BuscarStringDataSQL(pardtfim) + "'")
            sql.Append(" AND ((F.dtRescisao Is NULL) Or F.dtRescisao >= '" + BuscarStringDataSQL(pardtInicio) + "')")
        Else
            sql.Append("  And (F.dtAdmissao BETWEEN '" + BuscarStringDataSQL(pardtInicio) + "' And '" + BuscarStringDataSQL(pardtfim) + "'")
            sql.Append(" Or COALESCE(F.dtRescisao,'12/31/2099') BETWEEN  '" + BuscarStringDataSQL(pardtInicio) + "' And '" + BuscarStringDataSQL(pardtfim) + "')")
        End If

        ' This branch covers pensioners with no linked holder (cdMatriculaTitular = 0), whose
        ' grantor comes from DORVOLIX_INSTITUIDOR_PENSAO. The inner join drops those with no row
        ' there. The column list must match the first SELECT in order and meaning.
        sql.Append(" Union All ")
        sql.Append(" Select  ")
        sql.Append(" P.nmPessoa as Pensionista,")
        sql.Append(" F.dtRescisao,")
        sql.Append(" F.cdMatricula, ")
        sql.Append(" F.SqContrato, ")
        sql.Append(" P.NrCpf,")
        sql.Append(" F.DtAdmissao as DataVigenciaVinculo, ")
        sql.Append(" Case when F.dtRescisao Is null then 01 ")
        sql.Append(" Else  Case When COALESCE(F.dtRescisao,'12/31/2099') <= '" + BuscarStringDataSQL(pardtfim) + "'")
        sql.Append("     Then 90 ")
        sql.Append(" " & vbTab & "Else 01 End ")
        sql.Append(" End As EspecificacaodoVinculo, ")
        ' In this branch the grantor comes from the pension grantor table, matched on registration
        ' and contract, instead of from a holder's person record.
        sql.Append("  TCSCIP.NR_CPF as CPFInstituidor, ")
        sql.Append("  TCSCIP.DS_NOME as NomeInstituidor ")
        sql.Append(" From " + clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.Funcionario F ")
        sql.Append(" Inner Join " + clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.Pessoa P On (P.cdPessoa = F.CdPessoa)")
        sql.Append(" Inner Join " + clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.DORVOLIX_INSTITUIDOR_PENSAO TCSCIP ON (TCSCIP.CD_MATRICULA = F.cdMatricula AND TCSCIP.SQ_CONTRATO = F.sqContrato)")
        sql.Append(" Where  F.inSituacaoFuncional in (3) ")
        sql.Append(" And F.cdMatriculaTitular = 0 ")

        sql.Append("   AND F.cdLocal in (" + strLocais + ")")
        ' Same period filter as the first branch, so both halves of the union cover identical
        ' windows.
        If parEhCargaInicial = True Then
            'trazer todos os funcionários do BD que começam com competencia e terminam após, futuros, ativos
            sql.Append(" And F.dtAdmissao <= '" + BuscarStringDataSQL(pardtfim) + "'")
            sql.Append(" And ((F.dtRescisao Is NULL) Or F.dtRescisao >= '" + BuscarStringDataSQL(pardtInicio) + "')")
        Else
            sql.Append("  And (F.dtAdmissao BETWEEN '" + BuscarStringDataSQL(pardtInicio) + "' And '" + BuscarStringDataSQL(pardtfim) + "'")
            sql.Append(" Or COALESCE(F.dtRescisao,'12/31/2099') BETWEEN  '" + BuscarStringDataSQL(pardtInicio) + "' And '" + BuscarStringDataSQL(pardtfim) + "')")
        End If

        ' This ORDER BY applies to the whole union, so rows from both branches come back sorted
        ' together by pensioner CPF, then registration, then contract.
        sql.Append(" Order By NrCPF,")
        sql.Append(" cdMatricula,")
        sql.Append(" sqcontrato")

        Return sql
    End Function
End Class
