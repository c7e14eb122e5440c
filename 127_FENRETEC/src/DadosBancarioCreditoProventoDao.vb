' Reads employees' bank-credit details for pay from the payroll database, for each bimester and
' optionally for one retroactive competence range. It keeps only rows whose registration and
' year-month appear in the payroll list passed in. Open stores that list in a field and then calls
' ObterDadosBancarioCreditoProvento. For each period, that method picks the selected management
' unit's organogram and work locations, builds a two-part query with
' montaSqlDadosBancarioCreditoProvento, runs it through Find and passes the reader to
' montaListaDadosBancarios. Each mapped row is checked by ExisteDadosFolhaPagamento, which reads
' the stored field, so the field must be set before any query runs.
Imports System.Text
Imports JALTENOR.AR.DAL
Imports Torravo.AdmDados.Common.DAO
Imports JALTENOR.AR.Dominio
Imports System.Data.SqlClient
Imports Torravo.AdmDados.Common.Exceptions
Public Class DadosBancarioCreditoProventoDao
    Inherits AbstractDAO(Of DadosBancarioCreditoProvento)
    ''' <summary>
    ''' Payroll entries (registration plus year-month) that a record must match to be returned;
    ''' assigned by Open and read by ExisteDadosFolhaPagamento for every row mapped.
    ''' </summary>
    Private lstDadosFolhaPagamento As List(Of DadosFolhaPagamento.FolhaPagamento)

    Public Overrides Function Open(Optional ByVal Params As Object = Nothing) As List(Of DadosBancarioCreditoProvento)
        ' Params must be a GPComum.ParametrosMetodoOpen; CType throws InvalidCastException for any
        ' other type.
        Dim pp As GPComum.ParametrosMetodoOpen = CType(Params, GPComum.ParametrosMetodoOpen)

        ' Must be assigned before the query runs, because the row filter iterates this list.
        lstDadosFolhaPagamento = pp.LstDadosFolhaPagamento
        Return ObterDadosBancarioCreditoProvento(pp)
    End Function

    ''' <summary>
    ''' Records from every bimester and from the retroactive range go into one list, so all periods
    ''' share a single idRetorno sequence.
    ''' </summary>
    Public Function ObterDadosBancarioCreditoProvento(ByVal parametros As GPComum.ParametrosMetodoOpen) As List(Of DadosBancarioCreditoProvento)
        Dim ListaRetorno As New List(Of DadosBancarioCreditoProvento)
        Dim sSQL As New StringBuilder
        Dim objDadosBancarioCreditoProvento As New DadosBancarioCreditoProvento
        Dim lstIdLocal As List(Of Integer)
        Dim idOrganogramaUGSelecionada As Integer


        For Each oBimestre As GPComum.Bimestre In parametros.ListaBimestres

            ' For each bimester, the organogram is taken from the LotacoesUG entry with the latest
            ' start on or before DataFim; FirstOrDefault yields 0 when there is none, which
            ' triggers the fallback below.
            sSQL.Clear()

            'Lista de Locais de Trabalho de baixo de uma lotação na data FIM de um bimestre 
            'Para pegar o Id do Organograma da Unidade Gestora selecionada
            idOrganogramaUGSelecionada = parametros.LotacoesUG.Where(Function(x) x.dtInicioOrganogramaPrincipal <= oBimestre.DataFim).OrderByDescending(Function(x) x.dtInicioOrganogramaPrincipal).Select(Function(x) x.cdOrganograma).FirstOrDefault()
            'Caso tenha movimentação no mês que ele não estava lotado no TCE então foi lotado muito antes do inicio do exercício
            'Então tenho que pegar o primeiro local dele logo depois de lotação inicial
            If (idOrganogramaUGSelecionada = 0) Then
                ' The fallback takes the earliest entry starting on or after DataFim. For example,
                ' with entries starting in March and July and bimester 1 ending in February, the
                ' March entry is chosen. If this finds nothing too, 0 remains, and only entries
                ' with cdOrganograma 0 match next.
                idOrganogramaUGSelecionada = parametros.LotacoesUG.Where(Function(x) x.dtInicioOrganogramaPrincipal >= oBimestre.DataFim).OrderBy(Function(x) x.dtInicioOrganogramaPrincipal).Select(Function(x) x.cdOrganograma).FirstOrDefault()
            End If

            ' Work locations are the union of Locais over entries of the selected UG with that
            ' organogram, and GroupBy removes repeats: {3,5} and {5,8} give {3,5,8}. No match
            ' gives an empty list and so an empty IN list in the query.
            lstIdLocal = parametros.LotacoesUG.Where(Function(x) x.UG = parametros.UGSelecionada And x.cdOrganograma = idOrganogramaUGSelecionada) _
                                                 .SelectMany(Function(x) x.Locais) _
                                                 .GroupBy(Function(x) x) _
                                                 .Select(Function(x) x.Key).ToList

            ' The bimester's first day, last day and competence (its second month) feed the two
            ' parts of the query.
            sSQL = montaSqlDadosBancarioCreditoProvento(oBimestre.DataInicio, oBimestre.DataFim, oBimestre.DataCompetencia, lstIdLocal)
            ' "GPG" is passed to the inherited Find together with the query text.
            Dim oReader As SqlDataReader = Find(sSQL.ToString, "GPG")

            ' Passing the current count makes numbering continue from the records already kept;
            ' with 4 kept, the next batch starts at 5.
            ListaRetorno.AddRange(montaListaDadosBancarios(oReader, ListaRetorno.Count))

        Next


        ' A retroactive range is queried only when CompetenciaDeRetroativa is a date and differs
        ' from the default value.
        If IsDate(parametros.CompetenciaDeRetroativa) AndAlso parametros.CompetenciaDeRetroativa <> Nothing Then
            ' This uses the same organogram choice as the loop, with the date
            ' BuscarDataUltimoDiaMes returns for CompetenciaAteRetroativa as the reference.
            idOrganogramaUGSelecionada = parametros.LotacoesUG.Where(Function(x) x.dtInicioOrganogramaPrincipal <= Utils.BuscarDataUltimoDiaMes(parametros.CompetenciaAteRetroativa)).OrderByDescending(Function(x) x.dtInicioOrganogramaPrincipal).Select(Function(x) x.cdOrganograma).FirstOrDefault()

            If (idOrganogramaUGSelecionada = 0) Then
                idOrganogramaUGSelecionada = parametros.LotacoesUG.Where(Function(x) x.dtInicioOrganogramaPrincipal >= Utils.BuscarDataUltimoDiaMes(parametros.CompetenciaAteRetroativa)).OrderBy(Function(x) x.dtInicioOrganogramaPrincipal).Select(Function(x) x.cdOrganograma).FirstOrDefault()

            End If

            lstIdLocal = parametros.LotacoesUG.Where(Function(x) x.UG = parametros.UGSelecionada And x.cdOrganograma = idOrganogramaUGSelecionada) _
                                                 .SelectMany(Function(x) x.Locais) _
                                                 .GroupBy(Function(x) x) _
                                                 .Select(Function(x) x.Key).ToList

            sSQL.Clear()
            ' The first SELECT reads headers of the De competence and the second those of the Até
            ' competence; admission must precede Até in the first part and the computed end date
            ' in the second.
            sSQL = montaSqlDadosBancarioCreditoProvento(parametros.CompetenciaDeRetroativa, Utils.BuscarDataUltimoDiaMes(parametros.CompetenciaAteRetroativa), parametros.CompetenciaAteRetroativa, lstIdLocal)
            Dim oReader As SqlDataReader = Find(sSQL.ToString, "GPG")
            ListaRetorno.AddRange(montaListaDadosBancarios(oReader, ListaRetorno.Count))
            oReader.Close()
            Return ListaRetorno
        Else
            Return ListaRetorno
        End If

    End Function

    ''' <summary>
    ''' Linear search that returns true at the first payroll entry whose Matricula and AnoMes equal
    ''' the record's, and false for no match or an empty list.
    ''' </summary>
    Private Function ExisteDadosFolhaPagamento(ByVal dado As DadosBancarioCreditoProvento) As Boolean
        Dim Retorno As Boolean = False
        For Each Fp As DadosFolhaPagamento.FolhaPagamento In lstDadosFolhaPagamento
            If dado.numeroMatricula = Fp.Matricula AndAlso dado.anoMesFolha = Fp.AnoMes Then
                Retorno = True
                Exit For
            End If
        Next
        Return Retorno
    End Function

    ''' <summary>
    ''' Maps each row, numbering from idRetorno + 1, and returns only the records that
    ''' ExisteDadosFolhaPagamento finds.
    ''' </summary>
    Private Function montaListaDadosBancarios(ByVal reader As SqlDataReader, ByVal idRetorno As Integer) As List(Of DadosBancarioCreditoProvento)
        Dim ICont As Integer = idRetorno
        Dim ListaTemp As New List(Of DadosBancarioCreditoProvento)
        While reader.Read
            ' The counter advances for every row read, including rows the filter later drops.
            ICont += 1
            Dim objDadosBancarioCreditoProvento As New DadosBancarioCreditoProvento
            objDadosBancarioCreditoProvento.idRetorno = ICont
            ' The CPF goes through UInt64 so it can be zero-padded to 11 digits: "1234567890"
            ' becomes "01234567890". Non-digit text makes Convert.ToUInt64 throw FormatException.
            objDadosBancarioCreditoProvento.numeroCPF = Convert.ToUInt64(reader.GetValue(Of String)("NrCPF")).ToString("00000000000")
            ' The registration is cdMatricula followed by sqContrato padded to two digits: "1234"
            ' and "1" give "123401". This is the key compared with FolhaPagamento.Matricula.
            objDadosBancarioCreditoProvento.numeroMatricula = reader.GetValue(Of String)("cdMatricula") & Convert.ToUInt64(reader.GetValue(Of String)("sqContrato")).ToString("00")
            ' Six-digit year and month, e.g. an April competence gives the year followed by "04",
            ' compared with FolhaPagamento.AnoMes.
            objDadosBancarioCreditoProvento.anoMesFolha = reader.GetValue(Of Date)("dtCompetencia").ToString("yyyyMM")
            objDadosBancarioCreditoProvento.numeroSequencialFolha = reader.GetValue(Of Integer)("nrReciboPagto")
            ' codigoBanco keeps nrBancoCC even when the account is treated as absent below.
            objDadosBancarioCreditoProvento.codigoBanco = reader.GetValue(Of Integer)("nrBancoCC")
            ' An account counts as present only with a bank code above zero and a numeric
            ' nrContaCC; otherwise agency is 0, account "0" and indicator "N".
            If reader.GetValue(Of Integer)("nrBancoCC") > 0 Then
                objDadosBancarioCreditoProvento.codigoAgencia = reader.GetValue(Of Integer)("nrAgenciaCC")
                If IsNumeric(reader.GetValue(Of String)("nrContaCC")) Then
                    ' The check digit is appended without a separator: "12345" and "6" give
                    ' "123456".
                    objDadosBancarioCreditoProvento.codigoContaBancaria = reader.GetValue(Of String)("nrContaCC") & reader.GetValue(Of String)("dgContaCC")
                    objDadosBancarioCreditoProvento.indicativoContaBancaria = "S"
                Else
                    objDadosBancarioCreditoProvento.codigoAgencia = 0
                    objDadosBancarioCreditoProvento.codigoContaBancaria = "0"
                    objDadosBancarioCreditoProvento.indicativoContaBancaria = "N"
                End If
            Else
                objDadosBancarioCreditoProvento.codigoAgencia = 0
                objDadosBancarioCreditoProvento.codigoContaBancaria = "0"
                objDadosBancarioCreditoProvento.indicativoContaBancaria = "N"
            End If
            objDadosBancarioCreditoProvento.codigoUnidadeOrcamentaria = reader.GetValue(Of Integer)("CD_UNIDADE_ORCAMENTARIA")
            objDadosBancarioCreditoProvento.situacaoFuncional = reader.GetValue(Of Integer)("inSituacaoFuncional")
            objDadosBancarioCreditoProvento.tipoCalculo = reader.GetValue(Of Integer)("tpCalculo")
            ' The payroll type is derived from functional situation and calculation type, so both
            ' must be set first.
            objDadosBancarioCreditoProvento.tipoFolha = CodigoTipoFolha.ObterCodigoTipoFolhaTCE(objDadosBancarioCreditoProvento.situacaoFuncional, objDadosBancarioCreditoProvento.tipoCalculo)

            If ExisteDadosFolhaPagamento(objDadosBancarioCreditoProvento) Then
                ListaTemp.Add(objDadosBancarioCreditoProvento)
            End If
        End While

        Return ListaTemp

    End Function

    ''' <summary>
    ''' Builds a UNION of two SELECTs over person, employee and financial-header tables in the
    ''' database named by NomeFisicoDB; UNION also merges identical rows produced by both parts.
    ''' </summary>
    Private Function montaSqlDadosBancarioCreditoProvento(ByVal pardtInicio As Date, ByVal pardtfim As Date, ByVal pardtCompetencia As Date, ByVal parlocais As List(Of Integer)) As StringBuilder
        Dim SQL As New StringBuilder
        SQL.Append(" SELECT             ")
        SQL.Append(" P.nrCpf,           ")
        SQL.Append(" F.cdMatricula,     ")
        SQL.Append(" F.sqContrato,      ")
        SQL.Append(" FFHC.dtCompetencia,")
        SQL.Append(" FFHC.nrReciboPagto,")
        SQL.Append(" FFH.nrBancoCC,     ")
        SQL.Append(" FFH.nrAgenciaCC,     ")
        SQL.Append(" FFH.nrContaCC,     ")
        SQL.Append(" FFH.dgContaCC,     ")
        SQL.Append(" COALESCE ( LTUO.CD_UNIDADE_ORCAMENTARIA,0) AS CD_UNIDADE_ORCAMENTARIA ,    ")
        SQL.Append(" FFHC.tpCalculo,    ")
        SQL.Append(" F.inSituacaoFuncional    ")
        ' First part: headers of competence pardtInicio, for employees admitted before
        ' pardtCompetencia.
        SQL.Append(" FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.Pessoa P      ")
        SQL.Append("      INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.Funcionario F On(F.cdPessoa = P.cdPessoa) ")
        SQL.Append(" ")
        SQL.Append("      INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.FichaFinanceiraHeader FFH ON (FFH.cdMatricula = F.cdMatricula ")
        SQL.Append("                                             AND FFH.sqContrato = F.SqContrato ")
        SQL.Append(" And FFH.dtCompetencia = '" & Utils.BuscarStringDataSQL(pardtInicio) & "') ")
        SQL.Append("     INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.FichaFinanceiraHeaderCalculo FFHC ON (FFHC.cdMatricula = F.cdMatricula  ")
        SQL.Append(" And FFHC.sqContrato = FFH.SqContrato  ")
        SQL.Append("                                                     AND FFHC.dtCompetencia = FFH.dtCompetencia  ")
        SQL.Append(" ) ")

        ' LEFT JOIN keeps headers whose work location has no budget unit, and COALESCE then
        ' reports 0.
        SQL.Append("      LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIX_LOCAL_TRABALHO_UNIDADE_ORCAMENTARIA LTUO On(FFH.cdLocalTrabalho = LTUO.CD_LOCAL_TRABALHO) ")
        SQL.Append(" ")

        ' Dates enter the text as quoted literals built by BuscarStringDataSQL.
        SQL.Append(" WHERE F.dtAdmissao < '" & Utils.BuscarStringDataSQL(pardtCompetencia) & "' ")

        ' Location ids are joined with ", ", so {3,5,8} gives "in (3, 5, 8)".
        SQL.Append("   And F.cdLocal in (" & String.Join(", ", parlocais) & ")")
        SQL.Append("  And FFH.tpRegistro = 0 ")
        SQL.Append("  ")
        SQL.Append(" UNION ")
        SQL.Append("  ")
        ' Second part: headers of competence pardtCompetencia, for employees admitted before
        ' pardtfim.
        SQL.Append(" SELECT ")
        SQL.Append(" P.nrCpf,  ")
        SQL.Append(" F.cdMatricula,  ")
        SQL.Append(" F.sqContrato, ")
        SQL.Append(" FFHC.dtCompetencia, ")
        SQL.Append(" FFHC.nrReciboPagto, ")

        SQL.Append(" FFH.nrBancoCC,     ")
        SQL.Append(" FFH.nrAgenciaCC,     ")
        SQL.Append(" FFH.nrContaCC,     ")
        SQL.Append(" FFH.dgContaCC,    ")
        SQL.Append(" COALESCE ( LTUO.CD_UNIDADE_ORCAMENTARIA,0) AS CD_UNIDADE_ORCAMENTARIA,     ")
        SQL.Append(" FFHC.tpCalculo,    ")
        SQL.Append(" F.inSituacaoFuncional    ")
        SQL.Append(" FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.Pessoa P ")
        SQL.Append("      INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.Funcionario F On(F.cdPessoa = P.cdPessoa) ")
        SQL.Append("  ")
        SQL.Append("      INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.FichaFinanceiraHeader FFH ON (FFH.cdMatricula = F.cdMatricula ")
        SQL.Append("                                             AND FFH.sqContrato = F.SqContrato ")
        SQL.Append(" And FFH.dtCompetencia = '" & Utils.BuscarStringDataSQL(pardtCompetencia) & "') ")
        SQL.Append("  ")
        SQL.Append("        ")
        SQL.Append("     INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.FichaFinanceiraHeaderCalculo FFHC ON (FFHC.cdMatricula = FFH.cdMatricula ")
        SQL.Append(" And FFHC.sqContrato = FFH.SqContrato ")
        SQL.Append(" And FFHC.dtCompetencia = FFH.dtCompetencia ")
        SQL.Append(" ) ")
        ' Here the join is INNER, so headers without a budget-unit mapping are left out of this
        ' part.
        SQL.Append("      INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIX_LOCAL_TRABALHO_UNIDADE_ORCAMENTARIA LTUO On(FFH.cdLocalTrabalho = LTUO.CD_LOCAL_TRABALHO) ")
        SQL.Append(" ")
        ' UO adds no column to the select list.
        SQL.Append("      LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIX_UNIDADE_ORCAMENTARIA UO On(UO.CD_UNIDADE_ORCAMENTARIA = LTUO.CD_UNIDADE_ORCAMENTARIA) ")
        SQL.Append(" ")
        SQL.Append(" WHERE F.dtAdmissao < '" & Utils.BuscarStringDataSQL(pardtfim) & "' ")

        SQL.Append("   And F.cdLocal in (" & String.Join(", ", parlocais) & ")")
        SQL.Append("  And FFH.tpRegistro = 0 ")


        Return SQL
    End Function

End Class
