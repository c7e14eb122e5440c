' Reads payroll entries for a list of periods, and optionally for a span of retroactive months,
' and returns them as FolhaPagamento objects. For each period or month, ObterDadosFolhaPagamento
' first picks an organogram code from the caller's LotacaoUG list. It then gathers the distinct
' local codes of the selected UG under that code and builds SQL text with
' montaSqlDadosFolhaPagamento. That text goes to the inherited Find with "GPG", and
' montaListDadosFolhaPagamento maps the returned reader. The running size of the result list is
' handed to the mapper, so IdRetorno keeps counting upward across every query of one call.
Namespace DadosFolhaPagamento
Public Class DadosFolhaPagamentoDao


    Inherits Torravo.AdmDados.Common.DAO.AbstractDAO(Of FolhaPagamento)

#Region " métodos DAO "

    ''' <summary>
    ''' Params must hold a GPComum.ParametrosMetodoOpen. Nothing passes through and fails at the
    ''' first use of ListaBimestres, and any other type fails the implicit cast.
    ''' </summary>
    Public Overrides Function Open(Optional ByVal Params As Object = Nothing) As System.Collections.Generic.List(Of FolhaPagamento)
        Dim ParamsOpen As GPComum.ParametrosMetodoOpen = Params
        Return ObterDadosFolhaPagamento(ParamsOpen)
    End Function

#Region "Folha de Pagamento"

    ''' <summary>
    ''' Works in two phases that append to one list: one query per entry of ListaBimestres, then, if
    ''' a retroactive competence is set, one query per month up to CompetenciaAteRetroativa.
    ''' </summary>
    Public Function ObterDadosFolhaPagamento(ByVal parametros As GPComum.ParametrosMetodoOpen) As List(Of FolhaPagamento)
        Dim listaFolha As New List(Of FolhaPagamento)
        Dim sql As New System.Text.StringBuilder
        Dim dr As SqlClient.SqlDataReader
        Dim locais As List(Of Integer)
        ' Zero means no organogram was found, because FirstOrDefault over Integer returns 0 when
        ' nothing matches.
        Dim idLocalUG As Integer = 0

        ' The lookup scans every LotacaoUG, not only the selected UG. With starts T1 < T2 for
        ' codes 10 and 20, a period ending between T1 and T2 gets 10, and one ending after T2 gets
        ' 20.
        For Each bim As GPComum.Bimestre In parametros.ListaBimestres
            'maior ë mais recente
            idLocalUG = (From x As LotacaoUG In parametros.LotacoesUG Where x.dtInicioOrganogramaPrincipal <= bim.DataFim Order By x.dtInicioOrganogramaPrincipal Descending Select x.cdOrganograma).FirstOrDefault()
            'se nao existe mais recente deve pegar a menor que seja maior q a data fim
            If idLocalUG = 0 Then
                ' Fallback when every start is after the period end: the earliest such start wins.
                ' If LotacoesUG is empty the code stays 0 and the local filter matches only
                ' entries whose cdOrganograma is 0.
                idLocalUG = (From x As LotacaoUG In parametros.LotacoesUG Where x.dtInicioOrganogramaPrincipal >= bim.DataFim Order By x.dtInicioOrganogramaPrincipal Select x.cdOrganograma).FirstOrDefault
            End If

            '#24003 - 10/10/2018 considerar somente os locais da lotação ug
            locais = (From x As LotacaoUG In parametros.LotacoesUG Where x.UG = parametros.UGSelecionada And x.cdOrganograma = idLocalUG).SelectMany(Function(x) x.Locais).GroupBy(Function(x) x).Select(Function(x) x.Key).ToList

            sql.Clear()
            sql = montaSqlDadosFolhaPagamento(bim.DataInicio, bim.DataFim, bim.DataCompetencia, locais)
            ' The reader stays open until the Close below, so each iteration must close it before
            ' the next Find.
            dr = Find(sql.ToString, "GPG")
            ' Passing the current count continues the numbering. With 3 items already kept, the
            ' next positive row gets IdRetorno 4.
            listaFolha.AddRange(montaListDadosFolhaPagamento(dr, listaFolha.Count))
            dr.Close()

        Next

        ' The retroactive phase runs only when CompetenciaDeRetroativa is a date other than
        ' Date.MinValue, the default of an unset Date.
        If Not IsDate(parametros.CompetenciaDeRetroativa) OrElse parametros.CompetenciaDeRetroativa = Date.MinValue Then
            Dim Total As Decimal = listaFolha.Sum(Function(x) x.ValorComponente)
        Else
            Dim DataRetroativa As Date
            DataRetroativa = parametros.CompetenciaDeRetroativa

            ' The test sits at the loop's end, so at least one month is queried even when the
            ' start is after CompetenciaAteRetroativa. Otherwise a start at month M and an end at
            ' M+2 query M, M+1 and M+2.
            Do
                ' Compares starts with the date Utils.BuscarDataUltimoDiaMes returns for the
                ' month, while the fallback below compares against DataRetroativa itself.
                idLocalUG = (From x As LotacaoUG In parametros.LotacoesUG Where x.dtInicioOrganogramaPrincipal <= Utils.BuscarDataUltimoDiaMes(DataRetroativa) Order By x.dtInicioOrganogramaPrincipal Descending Select x.cdOrganograma).FirstOrDefault()
                'se nao existe mais recente deve pegar a menor que seja maior q a data fim
                If idLocalUG = 0 Then
                    idLocalUG = (From x As LotacaoUG In parametros.LotacoesUG Where x.dtInicioOrganogramaPrincipal >= DataRetroativa Order By x.dtInicioOrganogramaPrincipal Select x.cdOrganograma).FirstOrDefault
                End If

                '#24003 - 10/10/2018 considerar somente os locais da lotação ug
                locais = (From x As LotacaoUG In parametros.LotacoesUG Where x.UG = parametros.UGSelecionada And x.cdOrganograma = idLocalUG).SelectMany(Function(x) x.Locais).GroupBy(Function(x) x).Select(Function(x) x.Key).ToList
                sql.Clear()
                ' For a month query, the start and competence arguments are both DataRetroativa,
                ' so both UNION branches of the SQL filter on the same competence.
                sql = montaSqlDadosFolhaPagamento(DataRetroativa, Utils.BuscarDataUltimoDiaMes(DataRetroativa), DataRetroativa, locais)
                dr = Find(sql.ToString, "GPG")
                listaFolha.AddRange(montaListDadosFolhaPagamento(dr, listaFolha.Count))
                dr.Close()

                ' DateAdd keeps the day of month and clamps it at the month's end, so a start on
                ' day 31 moves to the last day of the next shorter month and stays on that lower
                ' day afterwards.
                DataRetroativa = DateAdd("M", 1, DataRetroativa)

            Loop While DataRetroativa <= parametros.CompetenciaAteRetroativa

            Dim Total As Decimal = listaFolha.Sum(Function(x) x.ValorComponente)
        End If

        ' Items come in query order: all periods first, then retroactive months oldest first.
        Return listaFolha
    End Function

#End Region

    ''' <summary>
    ''' Only rows whose Valor is above zero get an id and are kept; other rows consume no id. With
    ''' idRetorno 5 and values 10, 0, 7, the kept items get ids 6 and 7.
    ''' </summary>
    Private Function montaListDadosFolhaPagamento(ByVal reader As SqlClient.SqlDataReader, ByVal idRetorno As Integer) As List(Of FolhaPagamento)
        Dim listaFolha As New List(Of FolhaPagamento)
        Dim objFolha As FolhaPagamento
        Dim idRet As Integer = idRetorno

        Do While reader.Read

            objFolha = New FolhaPagamento
            objFolha.ValorComponente = reader.GetValue(Of Decimal)("Valor")

            If objFolha.ValorComponente > 0 Then
                idRet = idRet + 1

                objFolha.IdRetorno = idRet
                ' The CPF text is parsed as an unsigned number and padded to 11 digits, so
                ' "1234567890" becomes "01234567890". Text that is not digits throws during the
                ' parse.
                objFolha.CPF = Convert.ToUInt64(reader.GetValue(Of String)("NrCPF")).ToString("00000000000")
                ' The contract number is appended as two digits, so matricula "4521" with contract
                ' 3 yields "452103". Contracts above 99 add three digits.
                objFolha.Matricula = reader.GetValue(Of String)("cdMatricula") & Convert.ToUInt64(reader.GetValue(Of String)("sqContrato")).ToString("00")
                ' Stored as six characters: the four-digit year followed by the two-digit month.
                objFolha.AnoMes = reader.GetValue(Of Date)("dtCompetencia").ToString("yyyyMM")
                objFolha.SituacaoFuncional = reader.GetValue(Of Integer)("SituacaoFuncional")
                objFolha.TipoCalculo = reader.GetValue(Of Integer)("TipoCalculo")
                objFolha.Sequencial = reader.GetValue(Of Integer)("nrReciboPagto")
                objFolha.CodigoComponente = reader.GetValue(Of String)("cdVerba")
                ' The SQL has already turned category 'V' into 'D', so here only the changed
                ' letter is visible.
                objFolha.IndicativoProvento = reader.GetValue(Of String)("tpCategoria")
                listaFolha.Add(objFolha)
            End If

        Loop

        Return listaFolha
    End Function

    ''' <summary>
    ''' Builds a UNION of two SELECTs of the same shape. The first filters headers and entries by
    ''' pardtInicio and requires admission before pardtCompetencia. The second filters by
    ''' pardtCompetencia and requires admission before pardtfim. UNION drops rows identical in every
    ''' column, so equal dates in both branches yield no extra rows.
    ''' </summary>
    Private Function montaSqlDadosFolhaPagamento(ByVal pardtInicio As Date, ByVal pardtfim As Date, ByVal pardtCompetencia As Date, ByVal parlocais As List(Of Integer)) As System.Text.StringBuilder

        Dim sql As New System.Text.StringBuilder

        sql.Clear()
        sql.Append(" SELECT             ")
        sql.Append(" P.nrCpf,           ")
        sql.Append(" F.cdMatricula,     ")
        sql.Append(" F.sqContrato,      ")
        sql.Append(" FFHC.dtCompetencia,")
        sql.Append(" FFHC.nrReciboPagto,")
        sql.Append(" QUERY.tpCalculo tipoCalculo,")
        sql.Append(" F.inSituacaoFuncional as situacaoFuncional,")
        sql.Append(" Query.cdVerba,     ")
        ' 'V' is reported as 'D' but valued with the same sign as 'P' below.
        sql.Append(" Case WHEN V.tpCategoria = 'V' THEN 'D' ELSE V.tpCategoria END AS tpCategoria,")
        ' Base plus credit retification minus debit retification, reversed for 'D'. With vlMes
        ' 100, C 10 and D 4, a 'P' row is 106 and a 'D' row is 94. Categories not listed give
        ' NULL.
        sql.Append(" CASE V.tpCategoria ")
        sql.Append("     WHEN 'P' THEN Query.vlMes + Query.vlRetificadoC - Query.vlRetificadoD ")
        sql.Append("     WHEN 'V' THEN Query.vlMes + Query.vlRetificadoC - Query.vlRetificadoD ")
        sql.Append("     WHEN 'D' THEN Query.vlMes - Query.vlRetificadoC + Query.vlRetificadoD ")
        sql.Append("     WHEN 'F' THEN Query.vlMes + Query.vlRetificadoC - Query.vlRetificadoD ")
        sql.Append(" END as Valor       ")
        ' Every table is qualified with the database name in clsBO_ParametrosSistema.NomeFisicoDB
        ' and the dbo schema.
        sql.Append(" FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.Pessoa P      ")
        sql.Append("      INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.Funcionario F On(F.cdPessoa = P.cdPessoa) ")
        sql.Append(" ")
        sql.Append("      INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.FichaFinanceiraHeader FFH ON (FFH.cdMatricula = F.cdMatricula ")
        sql.Append("                                             AND FFH.sqContrato = F.SqContrato ")
        ' The date literal is the text from Utils.BuscarStringDataSQL, placed inside single
        ' quotes.
        sql.Append(" And FFH.dtCompetencia = '" + Utils.BuscarStringDataSQL(pardtInicio) + "') ")
        ' The following INNER JOIN on Query.cdVerba removes headers that have no matching entries,
        ' so this LEFT JOIN keeps only matched rows.
        sql.Append("      LEFT JOIN ")
        sql.Append("  ")
        sql.Append("        (  ")
        sql.Append("           Select FF1.cdMatricula, FF1.sqContrato, FF1.dtCompetencia, FF1.tpCalculo, FF1.sqHabilitacao, FF1.cdVerba, ")
        ' Turns the inRetificacao letter into three sums per contract, competence, calculation
        ' type, habilitação and verba. Letters other than B, C and D count toward none of them.
        sql.Append("           SUM(case inRetificacao when 'B' then vlMensal else 0 end) vlMes,     ")
        sql.Append("           SUM(case inRetificacao when 'C' then vlMensal else 0 end) vlRetificadoC,  ")
        sql.Append("           SUM(case inRetificacao when 'D' then vlMensal else 0 end) vlRetificadoD ")
        sql.Append("          From " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.fichafinanceira FF1 ")
        sql.Append("           where FF1.dtCompetencia = '" + Utils.BuscarStringDataSQL(pardtInicio) + "'  ")
        sql.Append("           Group by FF1.cdMatricula, FF1.sqContrato, FF1.dtCompetencia, FF1.tpCalculo, FF1.sqHabilitacao, FF1.cdVerba  ")
        sql.Append("        ) as Query ON (Query.cdMatricula = FFH.cdMatricula  ")
        sql.Append(" And Query.sqContrato = FFH.SqContrato  ")
        sql.Append("                       And Query.dtCompetencia = FFH.dtCompetencia ")
        sql.Append(")  ")
        sql.Append("     INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.Verba V ON (V.cdVerba = Query.cdVerba)  ")
        sql.Append("  ")
        ' The join on calculation type and habilitação supplies the receipt number and competence
        ' that are output per calculation.
        sql.Append("     INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.FichaFinanceiraHeaderCalculo FFHC ON (FFHC.cdMatricula = Query.cdMatricula  ")
        sql.Append(" And FFHC.sqContrato = Query.SqContrato  ")
        sql.Append("                                                     AND FFHC.dtCompetencia = Query.dtCompetencia  ")
        sql.Append(" And FFHC.tpCalculo = Query.tpCalculo  ")
        sql.Append("                                                     AND FFHC.sqHabilitacao = Query.sqHabilitacao)  ")
        ' No column comes from this join; it only keeps headers whose cdVinculoEmpregaticio exists
        ' in that table.
        sql.Append("     INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIX_VINCULO_EMPREGATICIO TCSCV On (TCSCV.CD_VINCULO_EMPREGATICIO = FFH.cdVinculoEmpregaticio)  ")
        sql.Append("  ")
        ' Strict comparison: an employee admitted on the competence date itself is excluded from
        ' this branch.
        sql.Append(" WHERE F.dtAdmissao < '" + Utils.BuscarStringDataSQL(pardtCompetencia) + "' ")
        ' Excluding 'F' means the 'F' branch of the CASE never produces a returned row.
        sql.Append(" AND V.tpCategoria <> 'F' ")
        ' Integers are joined with commas, so locais {3, 7} give "in (3, 7)". An empty list leaves
        ' "in ()", which SQL Server does not accept, so callers need at least one local.
        sql.Append("   And F.cdLocal in (" & String.Join(", ", parlocais) & ")")
        sql.Append("  ")
        sql.Append(" UNION ")
        sql.Append("  ")
        sql.Append(" SELECT ")
        sql.Append(" P.nrCpf,  ")
        sql.Append(" F.cdMatricula,  ")
        sql.Append(" F.sqContrato, ")
        sql.Append(" FFHC.dtCompetencia, ")
        sql.Append(" FFHC.nrReciboPagto, ")
        sql.Append(" QUERY.tpCalculo tipoCalculo,")
        sql.Append(" F.inSituacaoFuncional as situacaoFuncional,")
        sql.Append(" Query.cdVerba,  ")
        sql.Append(" Case WHEN V.tpCategoria = 'V' THEN 'D' ELSE V.tpCategoria END AS tpCategoria,  ")
        sql.Append(" CASE V.tpCategoria  ")
        sql.Append("     WHEN 'P' THEN Query.vlMes + Query.vlRetificadoC - Query.vlRetificadoD ")
        sql.Append("     WHEN 'V' THEN Query.vlMes + Query.vlRetificadoC - Query.vlRetificadoD ")
        sql.Append("     WHEN 'D' THEN Query.vlMes - Query.vlRetificadoC + Query.vlRetificadoD ")
        sql.Append("     WHEN 'F' THEN Query.vlMes + Query.vlRetificadoC - Query.vlRetificadoD ")
        sql.Append(" END as Valor  ")
        sql.Append(" FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.Pessoa P ")
        sql.Append("      INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.Funcionario F On(F.cdPessoa = P.cdPessoa) ")
        sql.Append("  ")
        sql.Append("      INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.FichaFinanceiraHeader FFH ON (FFH.cdMatricula = F.cdMatricula ")
        sql.Append("                                             AND FFH.sqContrato = F.SqContrato ")
        ' This branch uses the competence date where the first branch used the start date.
        sql.Append(" And FFH.dtCompetencia = '" + Utils.BuscarStringDataSQL(pardtCompetencia) + "') ")
        sql.Append("  ")
        sql.Append("        ")
        sql.Append("      LEFT JOIN ")
        sql.Append("  ")
        sql.Append("        ( ")
        sql.Append("           Select FF1.cdMatricula, FF1.sqContrato, FF1.dtCompetencia, FF1.tpCalculo, FF1.sqHabilitacao, FF1.cdVerba, ")
        sql.Append("           SUM(case inRetificacao when 'B' then vlMensal else 0 end) vlMes,     ")
        sql.Append("           SUM(case inRetificacao when 'C' then vlMensal else 0 end) vlRetificadoC,  ")
        sql.Append("           SUM(case inRetificacao when 'D' then vlMensal else 0 end) vlRetificadoD ")
        sql.Append("          From " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.fichafinanceira FF1 ")
        sql.Append("           where FF1.dtCompetencia = '" + Utils.BuscarStringDataSQL(pardtCompetencia) + "' ")
        sql.Append("           Group by FF1.cdMatricula, FF1.sqContrato, FF1.dtCompetencia, FF1.tpCalculo, FF1.sqHabilitacao, FF1.cdVerba ")
        sql.Append("        ) as Query ON (Query.cdMatricula = FFH.cdMatricula ")
        sql.Append(" And Query.sqContrato = FFH.SqContrato ")
        sql.Append("                       And Query.dtCompetencia = FFH.dtCompetencia ")
        sql.Append(") ")
        sql.Append("     INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.Verba V ON (V.cdVerba = Query.cdVerba) ")
        sql.Append("  ")
        sql.Append("     INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.FichaFinanceiraHeaderCalculo FFHC ON (FFHC.cdMatricula = Query.cdMatricula ")
        sql.Append(" And FFHC.sqContrato = Query.SqContrato ")
        sql.Append(" And FFHC.dtCompetencia = Query.dtCompetencia ")
        sql.Append(" And FFHC.tpCalculo = Query.tpCalculo ")
        sql.Append(" And FFHC.sqHabilitacao = Query.sqHabilitacao) ")
        sql.Append("     INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIX_VINCULO_EMPREGATICIO TCSCV On (TCSCV.CD_VINCULO_EMPREGATICIO = FFH.cdVinculoEmpregaticio) ")
        sql.Append(" ")
        ' Admission here is checked against the period end rather than the competence date.
        sql.Append(" WHERE F.dtAdmissao < '" + Utils.BuscarStringDataSQL(pardtfim) + "' ")
        sql.Append(" AND V.tpCategoria <> 'F' ")
        sql.Append(" AND F.cdLocal in (" & String.Join(", ", parlocais) & ")")

        Return sql
    End Function

#End Region

End Class
End Namespace

''' <summary>
''' Tabela DORVOLIX_SERVIDOR
''' </summary>
Public Class SituacaoServidorFolhaPagamento

#Region " variáveis privadas "

    ''' <summary>
    ''' Backing fields for the properties below. No setter converts or checks its value, so CPF and
    ''' AnoMes keep whatever text is assigned.
    ''' </summary>
    Private _CPF As String
    Private _Matricula As String
    Private _AnoMes As String
    Private _Sequencial As Integer
    Private _HorasContratada As Integer
    Private _TipoVinculo As Integer
    Private _TipoSituacao As Integer
    ''' <summary>
    ''' The brackets let the contextual keyword Async serve as a field name.
    ''' </summary>
    Private [Async] As Object

#End Region

#Region " Propriedades "

    ''' <summary>
    ''' Plain getter and setter with no formatting or validation.
    ''' </summary>
    Public Property CPF() As String
        Get
            Return _CPF
        End Get
        Set(ByVal value As String)
            _CPF = value
        End Set
    End Property

    Public Property Matricula() As String
        Get
            Return _Matricula
        End Get
        Set(ByVal value As String)
            _Matricula = value
        End Set
    End Property

    Public Property AnoMes() As String
        Get
            Return _AnoMes
        End Get
        Set(ByVal value As String)
            _AnoMes = value
        End Set
    End Property

    Public Property Sequencial() As Integer
        Get
            Return _Sequencial
        End Get
        Set(ByVal value As Integer)
            _Sequencial = value
        End Set
    End Property

    Public Property HorasContratada() As Integer
        Get
            Return _HorasContratada
        End Get
        Set(ByVal value As Integer)
            _HorasContratada = value
        End Set
    End Property

    Public Property TipoVinculo() As Integer
        Get
            Return _TipoVinculo
        End Get
        Set(ByVal value As Integer)
            _TipoVinculo = value
        End Set
    End Property


    Public Property TipoSituacao() As Integer
        Get
            Return _TipoSituacao
        End Get
        Set(ByVal value As Integer)
            _TipoSituacao = value
        End Set
    End Property

#End Region

End Class
