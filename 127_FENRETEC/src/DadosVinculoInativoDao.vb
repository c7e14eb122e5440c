' Loads inactive (retired) employment links for one selected UG and maps them into
' DadosVinculoInativo objects. For each bimester it picks the organogram in force, gathers that
' UG's distinct location codes, builds SQL with montaSQLDadosVinculoInativo, runs it through the
' inherited Find and converts rows with montaListDadosVinculoInativo. A retroactive competence
' range, when given, adds one final query. idRetorno keeps counting across every batch.
Imports System.Data.SqlClient

Public Class DadosVinculoInativoDao
    Inherits Torravo.AdmDados.Common.DAO.AbstractDAO(Of DadosVinculoInativo)


    ''' <summary>
    ''' Entry point reached through the base DAO. Params has to hold a ParametrosMetodoOpen, because
    ''' it is converted to that type and handed on unchanged.
    ''' </summary>
    Public Overrides Function Open(Optional Params As Object = Nothing) As List(Of DadosVinculoInativo)
        Dim sqlParams As GPComum.ParametrosMetodoOpen = Params

        Return ObterDadosVinculoInativo(sqlParams)
    End Function

    Public Function ObterDadosVinculoInativo(ByVal parametros As GPComum.ParametrosMetodoOpen) As List(Of DadosVinculoInativo)
        Dim ListaDadosInativo As New List(Of DadosVinculoInativo)
        Dim sbSQL As New Text.StringBuilder
        Dim ListaLocal As List(Of Integer)

        Dim Reader As SqlDataReader
        Dim cdorganograma As Integer
        For Each bimestre In parametros.ListaBimestres
            'Lista Inativo
            sbSQL.Clear()

            ' Takes the organogram with the latest start on or before the bimester end. With
            ' organogram 5 starting before that end and 7 starting after it, this yields 5.
            cdorganograma = (From x In parametros.LotacoesUG
                             Where x.dtInicioOrganogramaPrincipal <= bimestre.DataFim _
                              Order By x.dtInicioOrganogramaPrincipal Descending).Select(Function(x) x.cdOrganograma).FirstOrDefault

            ' FirstOrDefault gives 0 when no organogram has started yet, so the earliest one
            ' starting on or after the end is used instead. A genuine code of 0 also lands here.
            If cdorganograma = 0 Then
                cdorganograma = (From x In parametros.LotacoesUG
                                 Where x.dtInicioOrganogramaPrincipal >= bimestre.DataFim
                                 Order By x.dtInicioOrganogramaPrincipal).Select(Function(x) x.cdOrganograma).FirstOrDefault
            End If

            ' Flattens the Locais lists of matching entries and removes duplicates by grouping on
            ' the value, so [3,4] and [4,9] become [3,4,9].
            ListaLocal = (From x In parametros.LotacoesUG
                          Where x.UG = parametros.UGSelecionada And x.cdOrganograma = cdorganograma
                          Select x.Locais).SelectMany(Function(x) x).GroupBy(Function(x) (x)).Select(Function(x) x.Key).ToList

            sbSQL = montaSQLDadosVinculoInativo(bimestre.DataInicio, bimestre.DataFim, ListaLocal, parametros.EhCargaInicial)
            Reader = Find(sbSQL.ToString, "GPG")

            ' Passing the current count makes numbering continue: a first batch of 3 rows gets ids
            ' 1 to 3, and the next batch starts at 4.
            ListaDadosInativo.AddRange(montaListDadosVinculoInativo(Reader, ListaDadosInativo.Count))
            Reader.Close()
        Next

        If Not IsDate(parametros.CompetenciaDeRetroativa) Then
            Return ListaDadosInativo
        End If
        ' A Date compared with Nothing tests for its default value, so the retroactive query runs
        ' only when a real start date was supplied.
        If parametros.CompetenciaDeRetroativa = Nothing Then
            Return ListaDadosInativo
        End If

        cdorganograma = (From x In parametros.LotacoesUG
                         Where x.dtInicioOrganogramaPrincipal <= parametros.CompetenciaAteRetroativa _
                          Order By x.dtInicioOrganogramaPrincipal Descending).Select(Function(x) x.cdOrganograma).FirstOrDefault

        If cdorganograma = 0 Then
            cdorganograma = (From x In parametros.LotacoesUG
                             Where x.dtInicioOrganogramaPrincipal >= parametros.CompetenciaAteRetroativa
                             Order By x.dtInicioOrganogramaPrincipal).Select(Function(x) x.cdOrganograma).FirstOrDefault
        End If


        ListaLocal = (From x In parametros.LotacoesUG
                          Where x.UG = parametros.UGSelecionada And x.cdOrganograma = cdorganograma
                          Select x.Locais).SelectMany(Function(x) x).GroupBy(Function(x) (x)).Select(Function(x) x.Key).ToList

        'Lista Inativo
        sbSQL.Clear()

        ' A single query covers the whole retroactive range, and its rows follow every bimester
        ' row.
        sbSQL = montaSQLDadosVinculoInativo(parametros.CompetenciaDeRetroativa, parametros.CompetenciaAteRetroativa, ListaLocal, parametros.EhCargaInicial)

        Reader = Find(sbSQL.ToString, "GPG")
        ListaDadosInativo.AddRange(montaListDadosVinculoInativo(Reader, ListaDadosInativo.Count))
        Reader.Close()

        Return ListaDadosInativo
    End Function

    Private Function montaListDadosVinculoInativo(ByVal reader As SqlDataReader, ByVal idRetorno As Integer) As List(Of DadosVinculoInativo)
        Dim lista As New List(Of DadosVinculoInativo)
        Dim num As Integer = idRetorno
        While reader.Read
            Dim dado As New DadosVinculoInativo

            num = num + 1
            dado.idRetorno = num

            dado.MatriculaSemSqContrato = reader.GetValue(Of String)("cdMatricula")

            ' sqContrato is parsed as an unsigned number and padded to two digits, so cdMatricula
            ' 12345 with sqContrato 1 gives 1234501. A non-numeric or negative value throws.
            dado.Matricula = reader.GetValue(Of String)("cdMatricula") & Convert.ToUInt64(reader.GetValue(Of String)("sqContrato")).ToString("00")
            If String.IsNullOrEmpty(reader.GetValue(Of String)("NrCPF")) Then
                dado.CPF = Nothing
            Else
                ' Restores leading zeros, so 1234567890 becomes 01234567890.
                dado.CPF = Convert.ToUInt64(reader.GetValue(Of String)("NrCPF")).ToString("00000000000")
            End If


            dado.DataVigenciaVinculo = reader.GetValue(Of Date)("DataInicioVigenciaDoVinculo")
            dado.EspecificacaoVinculo = reader.GetValue(Of Integer)("EspecificacaodoVinculo")

            ' DS_CARGO from DORVOLIX_PENSIONISTA takes precedence over the CARGO description. Both are
            ' trimmed, and the field is Nothing when neither has text.
            If String.IsNullOrEmpty(reader.GetValue(Of String)("NomeCargoOrigemInformado")) Then
                If String.IsNullOrEmpty(reader.GetValue(Of String)("NomeCargoOrigem")) Then
                    dado.NomeCargoOrigem = Nothing
                Else
                    If reader.GetValue(Of String)("NomeCargoOrigem").ToString.Length > 0 Then
                        dado.NomeCargoOrigem = reader.GetValue(Of String)("NomeCargoOrigem").Trim
                    End If
                End If
            Else
                ' A name made only of spaces passes the emptiness test above, so it wins and is
                ' stored as an empty string after Trim.
                If reader.GetValue(Of String)("NomeCargoOrigemInformado").ToString.Length > 0 Then
                    dado.NomeCargoOrigem = reader.GetValue(Of String)("NomeCargoOrigemInformado").Trim
                Else
                    dado.NomeCargoOrigem = Nothing
                End If
            End If


            lista.Add(dado)
        End While

        Return lista
    End Function

    ''' <summary>
    ''' Dates go into the SQL text as literals via Utils.BuscarStringDataSQL, and location codes go
    ''' in as a comma-separated IN list. Only rows with inSituacaoFuncional 2 are read.
    ''' </summary>
    Private Function montaSQLDadosVinculoInativo(ByVal pardtInicio As Date, ByVal pardtfim As Date, ByVal parlocais As List(Of Integer), ByVal parEhCargaInicial As Boolean) As Text.StringBuilder
        Dim sbSQL As New Text.StringBuilder
        sbSQL.Append("SELECT ")
        sbSQL.Append("	F.dtRescisao,")
        sbSQL.Append("	F.cdMatricula, ")
        sbSQL.Append("	F.SqContrato, ")
        sbSQL.Append("	P.NrCpf, ")

        sbSQL.Append("	F.DtAposentadoria  as DataInicioVigenciaDoVinculo,")

        sbSQL.Append("	C.cdCargo as Cargo , ")
        sbSQL.Append("	C.dsCargo as NomeCargoOrigem,")
        sbSQL.Append("	FENRETEC.DS_CARGO as NomeCargoOrigemInformado,")
        ' Gives 1 when there is no rescisão date or it falls after the period end, and 90 when it
        ' is on or before that end. A rescisão ten days before the end gives 90.
        sbSQL.Append("	Case when F.dtRescisao is null then 01 else ")
        sbSQL.Append("	Case When COALESCE(F.dtRescisao,'12/31/2099') <= '" & Utils.BuscarStringDataSQL(pardtfim) & "' ")
        sbSQL.Append("	Then 90 else 01 end")
        sbSQL.Append("	End As EspecificacaodoVinculo   ")

        sbSQL.Append(" FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.Funcionario F ")
        sbSQL.Append(" INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.Pessoa P On (P.cdPessoa = F.CdPessoa) ")
        sbSQL.Append(" LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.CARGO C On (C.ID = F.ID_CARGO_ORIGEM) ")
        ' LEFT JOINs keep employees with no origin cargo or no DORVOLIX_PENSIONISTA row. For those
        ' employees the name columns come back null.
        sbSQL.Append(" LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIX_PENSIONISTA FENRETEC ON (FENRETEC.CD_MATRICULA = F.cdMatricula AND FENRETEC.SQ_CONTRATO = F.sqContrato)")
        sbSQL.Append(" WHERE F.inSituacaoFuncional in (2) ")
        sbSQL.Append("   AND F.cdLocal in (" & String.Join(", ", parlocais) & ")")

        ' Initial load takes everyone retired by the period end who had no rescisão before the
        ' period start, or who has a verba 2100 entry in FICHAFINANCEIRA within the period.
        If parEhCargaInicial Then
            sbSQL.Append(" And F.DtAposentadoria <= '" & Utils.BuscarStringDataSQL(pardtfim) & "'")
            sbSQL.Append(" AND ((F.dtRescisao Is NULL) Or (F.dtRescisao >= '" & Utils.BuscarStringDataSQL(pardtInicio) & "')")
            sbSQL.Append(" OR EXISTS (SELECT 1 FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.FICHAFINANCEIRA FF WHERE FF.cdMatricula = F.cdMatricula And FF.sqContrato = F.SqContrato And FF.cdVerba = 2100 And FF.dtCompetencia BETWEEN '" & Utils.BuscarStringDataSQL(pardtInicio) & "' AND '" & Utils.BuscarStringDataSQL(pardtfim) & "'))")
        Else
            ' Later loads take only retirements or rescisões inside the period. A missing rescisão
            ' counts as 12/31/2099, so it matches only a range reaching that value.
            sbSQL.Append(" AND (F.DtAposentadoria BETWEEN '" & Utils.BuscarStringDataSQL(pardtInicio) & "' And '" & Utils.BuscarStringDataSQL(pardtfim) & "'")
            sbSQL.Append(" or COALESCE(F.dtRescisao,'12/31/2099') BETWEEN  '" & Utils.BuscarStringDataSQL(pardtInicio) & "' And '" & Utils.BuscarStringDataSQL(pardtfim) & "')")
        End If

        ' This ordering fixes the order in which montaListDadosVinculoInativo assigns idRetorno
        ' within a batch.
        sbSQL.Append("ORDER BY NrCPF,")
        sbSQL.Append("cdMatricula,")
        sbSQL.Append("sqcontrato")
        Return sbSQL
    End Function

End Class
