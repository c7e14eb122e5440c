' Builds the list of cargo and função update records for a set of bimester periods and an optional
' retroactive range. It runs one large SQL query per period and turns each row into an
' AtualizacaoCargoFuncao. Open hands off to ObterAtualizacaoCargoFuncao, which calls
' ProcessarDados once per period with the same result list and a shared running counter. Because
' of that sharing, record IDs continue across periods, and rows already added by an earlier period
' are skipped as duplicates in later ones. For each period, ProcessarDados gets the work locais
' from VerificarLocais and, on an initial load, the vacancy cargos from RetornarCargos. It builds
' the query with montaSQLAtualizacaoCargoFuncao, reads it through the inherited Find, and filters
' each row by transfer status, validity date and CargoJaIncluido before filling it from lookups in
' other DAOs.
Imports Torravo.AdmDados.Common
Imports Torravo.AdmDados.Common.DAO
Imports System.Data.SqlClient
Imports FENRETEC.GPComum


''' <summary>
''' Reading goes through the Open override, and queries run through Find, which is inherited from
''' AbstractDAO.
''' </summary>
Public Class AtualizacaoCargoFuncaoDao
    Inherits AbstractDAO(Of AtualizacaoCargoFuncao)

    Dim _lstDORVOLIXCargo As List(Of FENRETEC.GPComum.DORVOLIXCargos)
    Private Property lstDORVOLIXCargo As List(Of FENRETEC.GPComum.DORVOLIXCargos)
        Get
            Return _lstDORVOLIXCargo
        End Get
        Set(value As List(Of FENRETEC.GPComum.DORVOLIXCargos))
            _lstDORVOLIXCargo = value
        End Set
    End Property

    ''' <summary>
    ''' Params must hold a ParametrosMetodoOpen. The implicit conversion raises InvalidCastException
    ''' for any other type, and Nothing passes through and then fails when
    ''' ObterAtualizacaoCargoFuncao reads ListaBimestres.
    ''' </summary>
    Public Overrides Function Open(Optional Params As Object = Nothing) As List(Of AtualizacaoCargoFuncao)
        Dim parametros As ParametrosMetodoOpen = Params

        Return ObterAtualizacaoCargoFuncao(parametros)

    End Function

    ''' <summary>
    ''' Fills one list across all periods: each bimester in ListaBimestres is processed in
    ''' enumeration order, then the retroactive range if one is set. Because the list and
    ''' contadorRegistros are shared, IdRetorno numbering continues from period to period and
    ''' CargoJaIncluido sees rows added by earlier periods. Example: if the first bimester adds 3
    ''' records and the second adds 2, their IdRetorno values are 1 to 3 and then 4 to 5.
    ''' </summary>
    Public Function ObterAtualizacaoCargoFuncao(parametros As ParametrosMetodoOpen) As List(Of AtualizacaoCargoFuncao)

        Dim listaRetorno As New List(Of AtualizacaoCargoFuncao)

        ' Running record count, passed ByRef so that ProcessarDados can hand back the last
        ' IdRetorno it assigned.
        Dim contadorRegistros As Integer = 0

        For Each bim In parametros.ListaBimestres
            ' ProcessarDados takes the end date before the start date. The bimester's
            ' DataCompetencia selects the payroll competence date used in the query.
            ProcessarDados(parametros, listaRetorno, bim.DataFim, bim.DataInicio, bim.DataCompetencia, contadorRegistros)
        Next

        ' The retroactive pass runs only when CompetenciaDeRetroativa holds something other than
        ' the default date. It uses CompetenciaDeRetroativa as the start and
        ' CompetenciaAteRetroativa as both the end and the competence date.
        If IsDate(parametros.CompetenciaDeRetroativa) AndAlso parametros.CompetenciaDeRetroativa <> Nothing Then
            ProcessarDados(parametros, listaRetorno, parametros.CompetenciaAteRetroativa, parametros.CompetenciaDeRetroativa, parametros.CompetenciaAteRetroativa, contadorRegistros)
            Return listaRetorno
        Else
            Return listaRetorno
        End If
    End Function

    ''' <summary>
    ''' Runs the query for one period and appends to list the rows that pass three filters. Rows for
    ''' employees flagged as transferred at dataFim are skipped. Type-3 updates whose act starts
    ''' before dataInicio are dropped unless EhCargaInicial is set. Any row whose key already exists
    ''' in list is dropped. locContador enters as the last IdRetorno used and leaves updated.
    ''' </summary>
    Private Sub ProcessarDados(parametros As ParametrosMetodoOpen, list As List(Of AtualizacaoCargoFuncao), dataFim As Date, dataInicio As Date, dataCompetencia As Date, ByRef locContador As Integer)
        Dim dr As SqlDataReader

        Dim sql As New Text.StringBuilder()

        Dim Contador As Integer

        Dim dtInicioValidadeCargoFuncao As Date
        Dim dtFinalValidadeCargoFuncao As Date
        ' Reset to True for each row. The type-3 date check may clear it, EhCargaInicial sets it
        ' back, and the duplicate check decides last.
        Dim InserirRegistro As Boolean = True
        Dim arrLocais As List(Of Integer)
        ' Fetched once per call and reused for the vacancy-table type lookups on every row.
        Dim daoDORVOLIXCargos As DORVOLIXCargosDAO = AdmDadosController.GetDAO(Of DORVOLIXCargos)

        ' Resolves the locais for this period. The list feeds every IN (...) clause on work
        ' location in the query.
        arrLocais = VerificarLocais(parametros, dataFim, dataInicio)
        sql.Clear()

        ' Stays empty unless EhCargaInicial is set. montaSQLAtualizacaoCargoFuncao reads it only
        ' on an initial load and emits its cargo-list block only when the string is non-empty.
        Dim strCargos As String = ""
        If parametros.EhCargaInicial Then
            strCargos = RetornarCargos(parametros)
        End If

        ' Continues numbering from the previous period. When locContador is 0, Contador keeps its
        ' initial 0, so both paths start from the incoming value.
        If locContador <> 0 Then
            Contador = locContador
        End If

        sql = montaSQLAtualizacaoCargoFuncao(dataInicio, dataFim, arrLocais, strCargos, dataCompetencia, parametros.EhCargaInicial)

        ' Runs the query through the inherited Find. The returned reader is read row by row and
        ' closed after the loop.
        dr = Find(sql.ToString, "GPG")

        Dim daoTransferencia As TransferenciaFuncionarioDAO = AdmDadosController.GetDAO(Of TransferenciaFuncionario)
        Dim daoEscala As EscalaDAO = AdmDadosController.GetDAO(Of Escala)
        ' Loaded once before the loop. Each added row looks up its cargo's daily hours here for
        ' the workload calculation.
        Dim lstEscala As List(Of Escala) = daoEscala.ObterQuantidadeCargaHorariaEscala
        Dim CargaHorariaEstrutural As Decimal = 0
        Dim daoCargo As CargoDAO = AdmDadosController.GetDAO(Of Cargo)
        ' Cargos without a legal act for this period, computed once per call and checked for each
        ' row before the filters run.
        Dim lstCargoSemAtoLegal As List(Of Cargo) = daoCargo.ObterCargoSemAtoLegal(dataInicio, dataFim)
        While dr.Read()

            Dim atual As New AtualizacaoCargoFuncao
            InserirRegistro = True

            ' True when CDCARGO matches any cargo in lstCargoSemAtoLegal. The list is scanned once
            ' per row read.
            atual.InCargoSemAtoLegal = lstCargoSemAtoLegal.Where(Function(p) p.CdCargo = dr.GetValue(Of Integer)("CDCARGO")).Count > 0

            ' Rows are dropped outright when the matrícula and contrato count as transferred at
            ' the period end. This happens before the date and duplicate checks and does not
            ' advance Contador.
            If daoTransferencia.EhFuncionarioTransferido(dr.GetValue(Of Integer)("CDMATRICULA"),
                                   dr.GetValue(Of Integer)("SQCONTRATO"),
                                   dataFim) Then
                Continue While
            End If

            ' Chooses the start of validity by update type. Types 0, 1 and 2 use the cargo's
            ' DTLEICARGO.
            Select Case dr.GetValue(Of Integer)("cdAtualizacaoCargo")
                Case 0, 1
                    dtInicioValidadeCargoFuncao = dr.GetValue(Of Date)("DTLEICARGO")
                Case 2
                    dtInicioValidadeCargoFuncao = dr.GetValue(Of Date)("DTLEICARGO")
                ' For type 3, the act's DTINICIOVALIDADE decides. A start before dataInicio marks
                ' the row for exclusion. The start of validity is the default date when
                ' DTINICIOVALIDADE is unset, and DTLEICARGO otherwise.
                Case 3
                    ' #12:00:00 AM# is the default Date value (year 1, midnight), so this branch
                    ' handles an unset DTINICIOVALIDADE. Such a value is earlier than any
                    ' non-default dataInicio, which clears InserirRegistro.
                    If CDate(dr.GetValue(Of Date)("DTINICIOVALIDADE")) = #12:00:00 AM# Then
                        If CDate(dr.GetValue(Of Date)("DTINICIOVALIDADE")) < dataInicio Then
                            InserirRegistro = False
                        End If
                        dtInicioValidadeCargoFuncao = dr.GetValue(Of Date)("DTINICIOVALIDADE")
                    Else
                        If CDate(dr.GetValue(Of Date)("DTINICIOVALIDADE")) < dataInicio Then
                            InserirRegistro = False
                        End If
                        dtInicioValidadeCargoFuncao = dr.GetValue(Of Date)("DTLEICARGO")
                    End If
            End Select

            If Not IsDate(dtInicioValidadeCargoFuncao) Or dtInicioValidadeCargoFuncao = #12:00:00 AM# Then
                dtInicioValidadeCargoFuncao = #12:00:00 AM#
            End If

            ' The end of validity comes from the act's DTINICIOVALIDADE when it is set, and is the
            ' default date otherwise. It is stored on the record only for type-3 rows.
            If CDate(dr.GetValue(Of Date)("DTINICIOVALIDADE")) <> #12:00:00 AM# And IsDate(dr.GetValue(Of Date)("DTINICIOVALIDADE")) Then
                dtFinalValidadeCargoFuncao = dr.GetValue(Of Date)("DTINICIOVALIDADE")
            Else
                dtFinalValidadeCargoFuncao = #12:00:00 AM#
            End If

            If Not IsDate(dtFinalValidadeCargoFuncao) Or dtFinalValidadeCargoFuncao = #12:00:00 AM# Then
                dtFinalValidadeCargoFuncao = #12:00:00 AM#
            End If

            ' An initial load keeps rows that the type-3 date check cleared, but they still go
            ' through the duplicate check below.
            If parametros.EhCargaInicial Then
                InserirRegistro = True
            End If

            If InserirRegistro = True Then
                ' The duplicate key is cargo, update type, legal text type, number/year text,
                ' vacancy-table type and start of validity. It is compared against everything
                ' already in list from this and earlier periods. Example: NrDocumentoLegal "45"
                ' with DtAnoDocumentoLegal "7" gives "45/0007". Convert.ToUInt64 throws when the
                ' year text is not a whole number.
                InserirRegistro = Not Me.CargoJaIncluido(list,
                                                dr.GetValue(Of Integer)("cdAtualizacaoCargo"),
                                                dr.GetValue(Of Integer)("cdTpTextoJuridico"),
                                                String.Concat(dr.GetValue(Of String)("NrDocumentoLegal"), "/", Convert.ToUInt64(dr.GetValue(Of String)("DtAnoDocumentoLegal")).ToString("0000")),
                                                daoDORVOLIXCargos.BuscarTipoQuadroCargo(dr.GetValue(Of Integer)("CDCARGO")).TpQuadro,
                                                dr.GetValue(Of Integer)("CDCARGO"),
                                                dtInicioValidadeCargoFuncao)
            End If

            If InserirRegistro = True Then
                ' Counts only rows actually added, so IdRetorno stays consecutive within and
                ' across periods.
                Contador = Contador + 1
                atual.IdRetorno = Contador
                atual.TipoAtualizacao = dr.GetValue(Of Integer)("cdAtualizacaoCargo")
                atual.CdTipoDocumentoLegal = dr.GetValue(Of Integer)("CdTipoDocumentoLegal")
                atual.CdAtoPessoal = dr.GetValue(Of Integer)("CDATOPESSOAL")
                atual.NrDocumentoLegal = dr.GetValue(Of String)("NRDOCUMENTOLEGAL")
                atual.AnoDocumentoLegal = dr.GetValue(Of Integer)("DTANODOCUMENTOLEGAL")
                atual.TipoTextoJuridico = dr.GetValue(Of Integer)("cdTpTextoJuridico")
                atual.TipoNaturezaTextoJuridico = dr.GetValue(Of Integer)("cdTipoNaturezaTextoJuridico")
                ' Built exactly as the duplicate key at the CargoJaIncluido call. The two must
                ' stay identical or later rows will not match this one.
                atual.NumeroTextoJuridico = String.Concat(dr.GetValue(Of String)("NrDocumentoLegal"), "/", Convert.ToUInt64(dr.GetValue(Of String)("DtAnoDocumentoLegal")).ToString("0000"))
                ' Same lookup as in the duplicate key; TipoQuadro must equal what CargoJaIncluido
                ' compares.
                atual.TipoQuadro = daoDORVOLIXCargos.BuscarTipoQuadroCargo(dr.GetValue(Of Integer)("CDCARGO")).TpQuadro
                ' Stored as text. CargoJaIncluido converts it back with CInt, so it must stay
                ' numeric.
                atual.CodigoCargoFuncao = dr.GetValue(Of String)("CDCARGO")

                atual.DataInicioVigenciaCargoFuncao = dtInicioValidadeCargoFuncao

                ' Only type 1 carries the cargo name, the TC cargo type and the accumulation type;
                ' every other type sets these to Nothing.
                If atual.TipoAtualizacao = 1 Then
                    atual.NomeCargoFuncao = dr.GetValue(Of String)("DSCARGO")
                Else
                    atual.NomeCargoFuncao = Nothing
                End If

                ' Only type 3 carries an end of validity; every other type gets the default date.
                If atual.TipoAtualizacao = 3 Then
                    atual.DataFimVigenciaCargoFuncao = dtFinalValidadeCargoFuncao
                Else
                    atual.DataFimVigenciaCargoFuncao = #12:00:00 AM#
                End If

                If atual.TipoAtualizacao = 1 Then
                    atual.TipoCargoFuncao = dr.GetValue(Of Integer)("CDTPCARGOTC")
                Else
                    atual.TipoCargoFuncao = Nothing
                End If

                ' Types 1 and 2 report workload as monthly hours, and the quantity below follows
                ' the same type rule.
                If atual.TipoAtualizacao = 1 Or atual.TipoAtualizacao = 2 Then
                    atual.DescricaoCargaHoraria = "HORAS MENSAIS"
                Else
                    atual.DescricaoCargaHoraria = Nothing
                End If

                ' Uses the first scale entry found for the cargo; a cargo with no entry gets 0
                ' hours.
                If lstEscala.Exists(Function(p) p.cdCargo = dr.GetValue(Of Integer)("CDCARGO")) Then
                    CargaHorariaEstrutural = lstEscala.First(Function(p) p.cdCargo = dr.GetValue(Of Integer)("CDCARGO")).nrHorasDia
                Else
                    CargaHorariaEstrutural = 0
                End If

                If atual.TipoAtualizacao = 1 Or atual.TipoAtualizacao = 2 Then
                    ' Monthly hours are daily hours times 30, rounded to a whole number by the
                    ' seven-digit format and parsed back. Example: 8 gives 240; 7.31 gives 219.3,
                    ' then "0000219", then 219.
                    atual.QuantidadeCargaHoraria = CDec((CargaHorariaEstrutural * 30).ToString("0000000"))

                Else
                    atual.QuantidadeCargaHoraria = 0
                End If


                ' TpCargo comes from the same vacancy-table lookup as TipoQuadro, repeated with
                ' the same cargo code.
                If atual.TipoAtualizacao = 1 Then
                    atual.TipoCargoFinsAcumulacao = daoDORVOLIXCargos.BuscarTipoQuadroCargo(dr.GetValue(Of Integer)("CDCARGO")).TpCargo
                Else
                    atual.TipoCargoFinsAcumulacao = Nothing
                End If

                ' Once added, the row is also matched by CargoJaIncluido for the remaining rows of
                ' this period and all later ones.
                list.Add(atual)

            End If

        End While

        ' Hands the last assigned IdRetorno back to the caller for the next period.
        locContador = Contador

        dr.Close()
    End Sub

    ''' <summary>
    ''' Returns the distinct cargo codes from the QuadroVagas DAO, opened with the same parameters,
    ''' as a comma-separated list for an IN (...) clause. Example: codes 10, 12, 10 give "10,12". No
    ''' rows give an empty string, which suppresses the cargo-list block of the query.
    ''' </summary>
    Private Shared Function RetornarCargos(parametros As ParametrosMetodoOpen) As String
        Dim strCargos As New List(Of String)

        strCargos = AdmDadosController.GetDAO(Of QuadroVagas).Open(parametros).Select(Function(c) c.CodigoCargo.ToString).ToList

        Return String.Join(",", strCargos.Distinct.ToArray)

    End Function

    ''' <summary>
    ''' Picks one organogram for the period and returns the distinct locais registered for it under
    ''' the selected UG.
    ''' </summary>
    Private Shared Function VerificarLocais(parametros As ParametrosMetodoOpen, dtFim As Date, dtInicio As Date) As List(Of Integer)

        ' First choice is the organogram with the latest principal start on or before dtInicio.
        ' Example: with entries starting on day 1 and day 20 and dtInicio on day 15, the day-1
        ' entry is chosen.
        Dim locLotacao As Int32 = (From x In parametros.LotacoesUG
                                Where x.dtInicioOrganogramaPrincipal <= dtInicio
                                  Order By x.dtInicioOrganogramaPrincipal Descending Select x.cdOrganograma).FirstOrDefault

        ' FirstOrDefault returns 0 when nothing qualifies, and then the earliest organogram
        ' starting on or after dtFim is taken. A real cdOrganograma of 0 also triggers this
        ' fallback.
        If locLotacao = 0 Then
            locLotacao = (From x In parametros.LotacoesUG
                                Where x.dtInicioOrganogramaPrincipal >= dtFim
                                  Order By x.dtInicioOrganogramaPrincipal Select x.cdOrganograma).FirstOrDefault
        End If

        ' Flattens the Locais of every matching entry and removes repeats through GroupBy. If
        ' nothing matches, the list is empty and the IN (...) clauses built from it contain no
        ' values.
        Return (From x In parametros.LotacoesUG
                                Where x.UG = parametros.UGSelecionada And x.cdOrganograma = locLotacao
                      Select x.Locais).SelectMany(Function(x) x).GroupBy(Function(x) x).Select(Function(x) x.Key).ToList

    End Function

    ''' <summary>
    ''' Builds the period query as a UNION of row blocks, each with the same 25 columns in the same
    ''' order. Blocks that have no employee fill the employee columns with -1 or NULL so the UNION
    ''' lines up, and any added column must be added to every block. On an initial load the query
    ''' starts with a payroll-based cargo block and, when parstrcargos is non-empty, a cargo-list
    ''' block. An employee block and a cargo-only block always follow. Dates enter as literals from
    ''' BuscarStringDataSQL, locais through String.Join, and the database name from
    ''' clsBO_ParametrosSistema.NomeFisicoDB.
    ''' </summary>
    Private Function montaSQLAtualizacaoCargoFuncao(ByVal pardtInicio As Date,
                                                     ByVal pardtFim As Date,
                                                     ByVal parlocais As List(Of Integer),
                                                     ByVal parstrcargos As String,
                                                     ByVal pardtCompetencia As Date,
                                                     ByVal parEhCargaInicial As Boolean) As Text.StringBuilder


        Dim sql As Text.StringBuilder = New Text.StringBuilder()

        If parEhCargaInicial Then
            ' Initial-load block: cargos found in payroll headers between pardtInicio and
            ' pardtCompetencia at the chosen locais. Their type-7 movements on table 1 are joined
            ' when present.
            sql.Append("Select DISTINCT")
            sql.Append("    Cargo.CdCargo, ")
            sql.Append("    Cargo.DsCargo, ")
            sql.Append("    Cargo.TPCARGO, ")
            sql.Append("    Cargo.DTLEICARGO, ")
            sql.Append("    - 1 As CDESTRUTURASALARIAL, ")
            sql.Append("    -1 AS CDGRUPOFAIXASALARIAL, ")
            sql.Append("    - 1 As NRSEQUENCIAFAIXA, ")
            sql.Append("    NULL AS CDMATRICULA, ")
            sql.Append("    - 1 As SQCONTRATO, ")
            sql.Append("    -1 AS INSITUACAOFUNCIONAL, ")
            sql.Append("    NULL As DTADMISSAO, ")
            sql.Append("    NULL As DTRESCISAO, ")
            sql.Append("    - 1 As CDPESSOA, ")
            sql.Append("    MALT.CDTIPOMOVIMENTOATO, ")
            sql.Append("    MALT.CDTIPODOCUMENTOLEGAL, ")
            sql.Append("    MALT.NRDOCUMENTOLEGAL, ")
            sql.Append("    MALT.DTANODOCUMENTOLEGAL, ")
            sql.Append("    MALT.DTINICIOVALIDADE, ")
            sql.Append("    MALT.SQMOVIMENTO, ")
            sql.Append("    MALT.CDATOPESSOAL, ")
            sql.Append("     NTJ.cdTipoNaturezaTextoJuridico, ")
            sql.Append("    TCSCAAP.cdAtualizacaoCargo, ")
            sql.Append("    TCSCTJDL.CdTipoDocumentoLegal, ")
            sql.Append("    TCSCTJDL.cdTpTextoJuridico, ")
            sql.Append("    TCSCTCT.cdTpCargoTC ")
            sql.Append("FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.FICHAFINANCEIRAHEADER AS FFH ")
            sql.Append("   INNER Join " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.CARGO ON (CARGO.CDCARGO = FFH.CDCARGO) ")
            sql.Append("   LEFT Join " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXTipoCargoTC As TCSCTCT ON (TCSCTCT.CDTPCARGO = Cargo.TPCARGO) ")
            sql.Append("   LEFT Join " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.MOVIMENTOATOLEGALTABELA AS MALT ON (MALT.CDTABELA = 1 AND MALT.cdTipoMovimentoAto = 7  And MALT.CDCHAVE = CARGO.CDCARGO) ")
            sql.Append("   LEFT Join " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXAtualizacaoAtoPessoal As TCSCAAP ON (TCSCAAP.CdAtoPessoal = MALT.CDATOPESSOAL) ")
            sql.Append("   LEFT Join " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXTxtJurDoctoLegal AS TCSCTJDL ON (TCSCTJDL.CdTipoDocumentoLegal = MALT.CdTipoDocumentoLegal) ")
            sql.Append("   LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DOCUMENTOLEGAL AS DOCLEGAL ON (DOCLEGAL.nrDocumentoLegal = MALT.nrDocumentoLegal ")
            sql.Append("               AND DOCLEGAL.DtAnoDocumentoLegal = MALT.DtAnoDocumentoLegal ")
            sql.Append("               AND DOCLEGAL.CdTipoDocumentoLegal = MALT.CdTipoDocumentoLegal) ")
            sql.Append("   LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXNaturezaTextoJuridico NTJ ON (NTJ.cdNaturezaDocumentoLegal = DOCLEGAL.cdNaturezaDocumentoLegal) ")

            sql.Append("WHERE FFH.DTCOMPETENCIA BETWEEN '" & BuscarStringDataSQL(pardtInicio) & "' AND '" & BuscarStringDataSQL(pardtCompetencia) & "' ")
            sql.Append("   And FFH.cdLocalTrabalho in (" & String.Join(", ", parlocais) & ")")
            ' Drops a cargo when the same table and movement type has an act with update type 3
            ' valid before pardtInicio.
            sql.Append("  AND NOT EXISTS (select top 1 * from  " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.MOVIMENTOATOLEGALTABELA AS MALTT ")
            sql.Append(" 		  	     	Left Join  " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXAtualizacaoAtoPessoal As TCSCAAP On (TCSCAAP.CdAtoPessoal = MALTT.CDATOPESSOAL) ")
            sql.Append(" 			       where MALTT.CDTABELA = MALT.CDTABELA And MALTT.cdTipoMovimentoAto = MALT.cdTipoMovimentoAto ")
            sql.Append("                     And MALTT.CDCHAVE = Cargo.CdCargo And (TCSCAAP.cdAtualizacaoCargo = 3) ")
            sql.Append("                     And MALTT.DTINICIOVALIDADE < '" & BuscarStringDataSQL(pardtInicio) & "')")

            If parstrcargos.Length > 0 Then
                ' Cargo-list block for the codes from RetornarCargos. MALT is joined only at the
                ' earliest validity among movements whose act has update type 1 or whose
                ' CDATOPESSOAL is 0.
                sql.Append(" UNION ")
                sql.Append("Select DISTINCT")
                sql.Append("    Cargo.CdCargo, ")
                sql.Append("    Cargo.DsCargo, ")
                sql.Append("    Cargo.TPCARGO, ")
                sql.Append("    Cargo.DTLEICARGO, ")
                sql.Append("    - 1 As CDESTRUTURASALARIAL, ")
                sql.Append("    -1 AS CDGRUPOFAIXASALARIAL, ")
                sql.Append("    - 1 As NRSEQUENCIAFAIXA, ")
                sql.Append("    NULL AS CDMATRICULA, ")
                sql.Append("    - 1 As SQCONTRATO, ")
                sql.Append("    -1 AS INSITUACAOFUNCIONAL, ")
                sql.Append("    NULL As DTADMISSAO, ")
                sql.Append("    NULL As DTRESCISAO, ")
                sql.Append("    - 1 As CDPESSOA, ")
                sql.Append("    MALT.CDTIPOMOVIMENTOATO, ")
                sql.Append("    MALT.CDTIPODOCUMENTOLEGAL, ")
                sql.Append("    MALT.NRDOCUMENTOLEGAL, ")
                sql.Append("    MALT.DTANODOCUMENTOLEGAL, ")
                sql.Append("    MALT.DTINICIOVALIDADE, ")
                sql.Append("    MALT.SQMOVIMENTO, ")
                sql.Append("    MALT.CDATOPESSOAL, ")
                sql.Append("    NTJ.cdTipoNaturezaTextoJuridico, ")
                sql.Append("    TCSCAAP.cdAtualizacaoCargo, ")
                sql.Append("    TCSCTJDL.CdTipoDocumentoLegal, ")
                sql.Append("    TCSCTJDL.cdTpTextoJuridico, ")
                sql.Append("    TCSCTCT.cdTpCargoTC ")
                sql.Append(" FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.CARGO ")
                sql.Append("        LEFT Join " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXTipoCargoTC As TCSCTCT ON (TCSCTCT.CDTPCARGO = Cargo.TPCARGO) ")
                sql.Append("        LEFT Join " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.MOVIMENTOATOLEGALTABELA AS MALT ON (MALT.CDTABELA = 1 And MALT.cdTipoMovimentoAto = 7 AND MALT.CDCHAVE = CARGO.CDCARGO ")
                sql.Append("                                                                                                      And MALT.DTINICIOVALIDADE = (select  MIN(DTINICIOVALIDADE) from " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.MOVIMENTOATOLEGALTABELA AS MALTT  ")
                sql.Append("        Left Join " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXAtualizacaoAtoPessoal AS TCSCAAP ON (TCSCAAP.CdAtoPessoal = MALTT.CDATOPESSOAL)  ")
                sql.Append("                                                                                                                            where MALTT.CDTABELA = MALT.CDTABELA ")
                sql.Append("  																	                                                          And MALTT.cdTipoMovimentoAto = MALT.cdTipoMovimentoAto ")
                sql.Append("  															                                                                  And MALTT.CDCHAVE = CARGO.CDCARGO ")
                sql.Append("                                                                                                                              And (TCSCAAP.cdAtualizacaoCargo = 1 Or MALTT.CDATOPESSOAL = 0))) ")
                sql.Append("        LEFT Join " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXAtualizacaoAtoPessoal As TCSCAAP On (TCSCAAP.CdAtoPessoal = MALT.CDATOPESSOAL) ")
                sql.Append("        LEFT Join " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXTxtJurDoctoLegal As TCSCTJDL On (TCSCTJDL.CdTipoDocumentoLegal = MALT.CdTipoDocumentoLegal) ")
                sql.Append("     LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DOCUMENTOLEGAL AS DOCLEGAL ON (DOCLEGAL.nrDocumentoLegal = MALT.nrDocumentoLegal ")
                sql.Append("                                                                               AND DOCLEGAL.DtAnoDocumentoLegal = MALT.DtAnoDocumentoLegal ")
                sql.Append("                                                                               AND DOCLEGAL.CdTipoDocumentoLegal = MALT.CdTipoDocumentoLegal) ")
                sql.Append("     LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXNaturezaTextoJuridico NTJ ON (NTJ.cdNaturezaDocumentoLegal = DOCLEGAL.cdNaturezaDocumentoLegal) ")
                sql.Append("WHERE CARGO.CDCARGO In(" & parstrcargos & ")")
                sql.Append("  AND NOT EXISTS (select TOP 1 * from  " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.MOVIMENTOATOLEGALTABELA AS MALTT ")
                sql.Append(" 		  	     	Left Join  " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXAtualizacaoAtoPessoal As TCSCAAP On (TCSCAAP.CdAtoPessoal = MALTT.CDATOPESSOAL) ")
                sql.Append(" 			       where MALTT.CDTABELA = MALT.CDTABELA And MALTT.cdTipoMovimentoAto = MALT.cdTipoMovimentoAto ")
                sql.Append("                     And MALTT.CDCHAVE = Cargo.CdCargo And (TCSCAAP.cdAtualizacaoCargo = 3) ")
                sql.Append("                     And MALTT.DTINICIOVALIDADE < '" & BuscarStringDataSQL(pardtInicio) & "')")
                ' Leaves out cargos already found in payroll headers for the same locais and date
                ' range, which the first block returns.
                sql.Append("  AND NOT EXISTS (Select DISTINCT CC.CdCargo ")
                sql.Append("                    From " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.FICHAFINANCEIRAHEADER As FFH ")
                sql.Append("                   INNER Join " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.CARGO CC On (CC.CDCARGO = FFH.CDCARGO)")
                sql.Append("                   WHERE FFH.cdLocalTrabalho in (" & String.Join(", ", parlocais) & ")")
                sql.Append("                     AND FFH.CDCARGO = Cargo.CdCargo And FFH.DTCOMPETENCIA BETWEEN '" & BuscarStringDataSQL(pardtInicio) & "' AND '" & BuscarStringDataSQL(pardtCompetencia) & "') ")
            End If

            ' Connects the initial-load blocks to the employee block that always follows.
            sql.Append("UNION ")
        End If

        ' Employee block: rows per employee contract and legal-act movement of the cargo, using
        ' the payroll header at exactly pardtCompetencia.
        sql.Append("Select DISTINCT ")
        sql.Append("	   CARGO.CDCARGO, ")
        sql.Append("       CARGO.DSCARGO, ")
        sql.Append("       CARGO.TPCARGO, ")
        sql.Append("       CARGO.DTLEICARGO, ")
        sql.Append("       FFH.CDESTRUTURASALARIAL, ")
        sql.Append("       FFH.CDGRUPOFAIXASALARIAL, ")
        sql.Append("       FUN.NRSEQUENCIAFAIXA, ")
        sql.Append("       FFH.CDMATRICULA, ")
        sql.Append("       FFH.SQCONTRATO, ")
        sql.Append("       FUN.inSituacaoFuncional, ")
        sql.Append("	   FUN.DTADMISSAO, ")
        sql.Append("       FUN.DTRESCISAO, ")
        sql.Append("       FUN.CDPESSOA, ")
        sql.Append("       MALT.CDTIPOMOVIMENTOATO, ")
        sql.Append("       MALT.CDTIPODOCUMENTOLEGAL, ")
        sql.Append("       MALT.NRDOCUMENTOLEGAL, ")
        sql.Append("       MALT.DTANODOCUMENTOLEGAL, ")
        sql.Append("       MALT.DTINICIOVALIDADE, ")
        sql.Append("       MALT.SQMOVIMENTO, ")
        sql.Append("       MALT.CDATOPESSOAL, ")
        sql.Append("       NTJ.cdTipoNaturezaTextoJuridico, ")
        sql.Append("       TCSCAAP.cdAtualizacaoCargo, ")
        sql.Append("       TCSCTJDL.CdTipoDocumentoLegal, ")
        sql.Append("       TCSCTJDL.cdTpTextoJuridico, ")
        sql.Append("       TCSCTCT.cdTpCargoTC ")

        sql.Append("FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.Funcionario As FUN ")
        sql.Append("	INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.FichaFinanceiraHeader As FFH On (FFH.cdMatricula = FUN.cdMatricula And ")
        sql.Append("	   FFH.sqContrato = FUN.SqContrato) ")
        sql.Append("	INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.CARGO CARGO On (CARGO.CDCARGO = FFH.CDCARGO) ")
        sql.Append("    LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXTipoCargoTC As TCSCTCT On (TCSCTCT.CDTPCARGO = Cargo.TPCARGO) ")
        ' Requires a vacancy-table snapshot for the cargo dated on or before pardtFim and takes
        ' the most recent one. A cargo without such a snapshot produces no rows here.
        sql.Append("    INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.QUADRO_VAGAS As QVV On (QVV.ID = ")
        sql.Append("(")
        sql.Append("                                          Select TOP 1 QV.ID ")
        sql.Append("                                          FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.CARGO As CG ")
        sql.Append("                                               INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.QUADRO_VAGAS As QV On(QV.IDF_CARGO = CG.ID) ")
        sql.Append("                                               LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.MOVIMENTOATOLEGALTABELA As MOV On (MOV.ID = QV.IDF_MOV_ATO_LEGAL_TAB) ")
        sql.Append("                                          WHERE CG.CDCARGO = CARGO.CDCARGO ")
        sql.Append("                                                And QV.DT_HISTORICO <= '" & BuscarStringDataSQL(pardtFim) & "' ")
        sql.Append("                                          ORDER BY QV.DT_HISTORICO DESC ")

        sql.Append("                                      )) ")
        sql.Append("     LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.MOVIMENTOATOLEGALTABELA AS MOVV ON (MOVV.ID = QVV.IDF_MOV_ATO_LEGAL_TAB), ")
        ' MALT is added by comma and tied to the cargo in WHERE through table 1, movement type 7
        ' and CDCHAVE equal to the cargo.
        sql.Append("     " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.MOVIMENTOATOLEGALTABELA MALT ")
        sql.Append("     LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXAtualizacaoAtoPessoal AS TCSCAAP ON (TCSCAAP.CdAtoPessoal = MALT.CDATOPESSOAL) ")
        sql.Append("     LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXTxtJurDoctoLegal AS TCSCTJDL ON (TCSCTJDL.CdTipoDocumentoLegal = MALT.CdTipoDocumentoLegal) ")
        sql.Append("     LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DOCUMENTOLEGAL AS DOCLEGAL ON(DOCLEGAL.nrDocumentoLegal = MALT.nrDocumentoLegal")
        sql.Append("                                                                                          And DOCLEGAL.DtAnoDocumentoLegal = MALT.DtAnoDocumentoLegal")
        sql.Append("                                                                                          And DOCLEGAL.CdTipoDocumentoLegal = MALT.CdTipoDocumentoLegal)")
        sql.Append("     LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXNaturezaTextoJuridico NTJ On(NTJ.cdNaturezaDocumentoLegal = DOCLEGAL.cdNaturezaDocumentoLegal)")

        sql.Append("WHERE FFH.DTCOMPETENCIA = '" & BuscarStringDataSQL(pardtCompetencia) & "' ")
        sql.Append("   And FUN.cdLocal in (" & String.Join(", ", parlocais) & ")")

        ' Keeps employees not dismissed before pardtFim, admitted by pardtInicio, and with
        ' situação 1, 2 or 3.
        sql.Append("      AND (FUN.DTRESCISAO IS NULL ")
        sql.Append("           OR FUN.DTRESCISAO >= '" & BuscarStringDataSQL(pardtFim) & "') ")
        sql.Append("      AND (FUN.DTADMISSAO <= '" & BuscarStringDataSQL(pardtInicio) & "') ")
        sql.Append("      AND (FUN.INSITUACAOFUNCIONAL IN (1, 2, 3)) ")
        sql.Append("      AND MALT.CDTABELA = 1 ")
        sql.Append("      AND MALT.CDCHAVE = CARGO.CDCARGO ")
        sql.Append("      AND MALT.CDTIPOMOVIMENTOATO = 7 ")
        ' Excludes cargos whose TPCARGO maps to TC cargo type 9 in TCSCTIPOCARGOTC.
        sql.Append("      AND CARGO.CDCARGO NOT IN ")
        sql.Append("( ")
        sql.Append("    SELECT CDCARGO ")
        sql.Append("    FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.CARGO ")
        sql.Append("    WHERE TPCARGO IN ")
        sql.Append("    ( ")
        sql.Append("        SELECT CDTPCARGO ")
        sql.Append("        FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.TCSCTIPOCARGOTC ")
        sql.Append("        WHERE CDTPCARGOTC = 9 ")
        sql.Append("    ) ")
        sql.Append(") ")
        sql.Append("     AND NOT EXISTS ")
        sql.Append("( ")
        sql.Append("    SELECT TOP 1 * ")
        sql.Append("    FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.MOVIMENTOATOLEGAL ")
        sql.Append("    WHERE CDATOPESSOAL NOT IN ")
        sql.Append("    ( ")
        sql.Append("        SELECT CDATOPESSOAL ")
        sql.Append("        FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.TCSCATUALIZACAOATOPESSOAL ")
        sql.Append("        WHERE CDATUALIZACAOCARGO = 3 ")
        sql.Append("    ) ")
        sql.Append("          AND DTINICIOVALIDADE < '" & BuscarStringDataSQL(pardtInicio) & "' ")
        sql.Append("          AND CDATOPESSOAL IN ")
        sql.Append("    ( ")
        sql.Append("        SELECT CDATOPESSOAL ")
        sql.Append("        FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.TCSCATUALIZACAOATOPESSOAL ")
        sql.Append("        WHERE CDATUALIZACAOCARGO = 3 ")
        sql.Append("    ) ")
        sql.Append("          AND FFH.CDMATRICULA = MOVIMENTOATOLEGAL.CDMATRICULA ")
        sql.Append("          AND FFH.SQCONTRATO = MOVIMENTOATOLEGAL.SQCONTRATO ")
        sql.Append("          AND FFH.CDCARGO = MOVIMENTOATOLEGAL.CDCARGO ")
        sql.Append(") ")
        ' Excludes the employee row when a movement for the same matrícula, contrato and cargo
        ' with an update type 1 or 2 act starts after pardtFim.
        sql.Append("     AND NOT EXISTS ")
        sql.Append("( ")
        sql.Append("    SELECT TOP 1 * ")
        sql.Append("    FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.MOVIMENTOATOLEGAL ")
        sql.Append("    WHERE CDATOPESSOAL NOT IN ")
        sql.Append("    ( ")
        sql.Append("        SELECT CDATOPESSOAL ")
        sql.Append("        FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.TCSCATUALIZACAOATOPESSOAL ")
        sql.Append("        WHERE CDATUALIZACAOCARGO = 3 ")
        sql.Append("    ) ")
        sql.Append("          AND DTINICIOVALIDADE > '" & BuscarStringDataSQL(pardtFim) & "' ")
        sql.Append("          AND CDATOPESSOAL IN ")
        sql.Append("    ( ")
        sql.Append("        SELECT CDATOPESSOAL ")
        sql.Append("        FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.TCSCATUALIZACAOATOPESSOAL ")
        sql.Append("        WHERE(CDATUALIZACAOCARGO = 1 ")
        sql.Append("              OR CDATUALIZACAOCARGO = 2) ")
        sql.Append("    ) ")
        sql.Append("          AND FFH.CDMATRICULA = MOVIMENTOATOLEGAL.CDMATRICULA ")
        sql.Append("          AND FFH.SQCONTRATO = MOVIMENTOATOLEGAL.SQCONTRATO ")
        sql.Append("          AND FFH.CDCARGO = MOVIMENTOATOLEGAL.CDCARGO ")
        sql.Append(") ")
        ' Pairs the cargo only with acts already valid by the period end.
        sql.Append("     AND MALT.DTINICIOVALIDADE <= '" & BuscarStringDataSQL(pardtFim) & "' ")

        ' Limits the block to two kinds of cargo: those listed in TCSCCARGOSALTERADOS for the
        ' period, and those with a HISTORICOCARGO entry in the period and none before the day
        ' preceding pardtInicio. Example: with pardtInicio on the first of a month, an entry on
        ' the last day of the previous month does not disqualify the cargo.
        sql.Append("     AND CARGO.CDCARGO IN ")
        sql.Append("( ")
        sql.Append("    SELECT DISTINCT ")
        sql.Append("           CDCARGO ")
        sql.Append("    FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.HISTORICOCARGO ")
        sql.Append("    WHERE DTHISTORICO BETWEEN '" & BuscarStringDataSQL(pardtInicio) & "' AND '" & BuscarStringDataSQL(pardtFim) & "' ")
        sql.Append("          AND NOT EXISTS ")
        sql.Append("    ( ")
        sql.Append("        SELECT 1 ")
        sql.Append("        FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.HISTORICOCARGO AS IHIST ")
        sql.Append("        WHERE IHIST.CDCARGO = HISTORICOCARGO.CDCARGO ")
        sql.Append("              AND IHIST.DTHISTORICO < DATEADD(DAY, -1, '" & BuscarStringDataSQL(pardtInicio) & "') ")
        sql.Append("    ) ")
        sql.Append("    UNION ")
        sql.Append("    SELECT DISTINCT ")
        sql.Append("           CDCARGO ")
        sql.Append("    FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.TCSCCARGOSALTERADOS ")
        sql.Append("    WHERE DTREFERENCIA BETWEEN '" & BuscarStringDataSQL(pardtInicio) & "' AND '" & BuscarStringDataSQL(pardtFim) & "' ")
        sql.Append(") ")
        sql.Append("UNION ")

        ' Cargo-only block: cargo rows with placeholder employee columns, using the same
        ' vacancy-table and legal-act joins as the employee block.
        sql.Append("SELECT DISTINCT ")
        sql.Append("       CARGO.CDCARGO, ")
        sql.Append("       CARGO.DSCARGO, ")
        sql.Append("       CARGO.TPCARGO, ")
        sql.Append("       CARGO.DTLEICARGO, ")
        sql.Append("       -1 AS CDESTRUTURASALARIAL, ")
        sql.Append("       -1 AS CDGRUPOFAIXASALARIAL, ")
        sql.Append("       -1 AS NRSEQUENCIAFAIXA, ")
        sql.Append("       NULL AS CDMATRICULA, ")
        sql.Append("       -1 AS SQCONTRATO, ")
        sql.Append("       -1 AS INSITUACAOFUNCIONAL, ")
        sql.Append("       NULL AS DTADMISSAO, ")
        sql.Append("       NULL AS DTRESCISAO, ")
        sql.Append("       -1 AS CDPESSOA, ")
        sql.Append("       MALT.CDTIPOMOVIMENTOATO, ")
        sql.Append("       MALT.CDTIPODOCUMENTOLEGAL, ")
        sql.Append("       MALT.NRDOCUMENTOLEGAL, ")
        sql.Append("       MALT.DTANODOCUMENTOLEGAL, ")
        sql.Append("       MALT.DTINICIOVALIDADE, ")
        sql.Append("       MALT.SQMOVIMENTO, ")
        sql.Append("       MALT.CDATOPESSOAL, ")
        sql.Append("       NTJ.cdTipoNaturezaTextoJuridico, ")
        sql.Append("       TCSCAAP.cdAtualizacaoCargo, ")
        sql.Append("       TCSCTJDL.CdTipoDocumentoLegal, ")
        sql.Append("       TCSCTJDL.cdTpTextoJuridico, ")
        sql.Append("       TCSCTCT.cdTpCargoTC ")

        sql.Append("FROM ")
        sql.Append(clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.CARGO ")
        sql.Append("     LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXTipoCargoTC As TCSCTCT On (TCSCTCT.CDTPCARGO = Cargo.TPCARGO) ")
        sql.Append("     INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.QUADRO_VAGAS As QVV On (QVV.ID = ")
        sql.Append("(")
        sql.Append("                                          Select TOP 1 QV.ID ")
        sql.Append("                                            FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.CARGO As CG ")
        sql.Append("                                           INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.QUADRO_VAGAS As QV On (QV.IDF_CARGO = CG.ID) ")
        sql.Append("                                            LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.MOVIMENTOATOLEGALTABELA As MOV On (MOV.ID = QV.IDF_MOV_ATO_LEGAL_TAB) ")
        sql.Append("                                           WHERE CG.CDCARGO = CARGO.CDCARGO ")
        sql.Append("                                             And QV.DT_HISTORICO <= '" & BuscarStringDataSQL(pardtFim) & "' ")
        sql.Append("                                           ORDER BY QV.DT_HISTORICO DESC ")

        sql.Append("                                      )) ")
        sql.Append("     LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.MOVIMENTOATOLEGALTABELA AS MOVV ON (MOVV.ID = QVV.IDF_MOV_ATO_LEGAL_TAB), ")
        sql.Append("     " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.MOVIMENTOATOLEGALTABELA MALT ")
        sql.Append("     LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXAtualizacaoAtoPessoal AS TCSCAAP ON (TCSCAAP.CdAtoPessoal = MALT.CDATOPESSOAL) ")
        sql.Append("     LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXTxtJurDoctoLegal AS TCSCTJDL ON (TCSCTJDL.CdTipoDocumentoLegal = MALT.CdTipoDocumentoLegal) ")
        sql.Append("     LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DOCUMENTOLEGAL AS DOCLEGAL ON(DOCLEGAL.nrDocumentoLegal = MALT.nrDocumentoLegal")
        sql.Append("                                                                                          And DOCLEGAL.DtAnoDocumentoLegal = MALT.DtAnoDocumentoLegal")
        sql.Append("                                                                                          And DOCLEGAL.CdTipoDocumentoLegal = MALT.CdTipoDocumentoLegal)")
        sql.Append("     LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXNaturezaTextoJuridico NTJ On(NTJ.cdNaturezaDocumentoLegal = DOCLEGAL.cdNaturezaDocumentoLegal)")
        sql.Append("WHERE ")
        sql.Append("      CARGO.CDCARGO Not In ")
        sql.Append("( ")
        sql.Append("    Select CDCARGO ")
        sql.Append("    FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.CARGO ")
        sql.Append("    WHERE TPCARGO In ")
        sql.Append("    ( ")
        sql.Append("        Select CDTPCARGO ")
        sql.Append("        FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.TCSCTIPOCARGOTC ")
        sql.Append("        WHERE CDTPCARGOTC = 9 ")
        sql.Append("    ) ")
        sql.Append(") ")
        sql.Append("      And MALT.CDTABELA = 1 ")
        sql.Append("      And MALT.CDCHAVE = CARGO.CDCARGO ")
        sql.Append("      And MALT.CDTIPOMOVIMENTOATO = 7 ")
        ' Leaves out every cargo returned by the FUNCIONARIO subquery below, which filters on the
        ' chosen locais and on DTRESCISAO.
        sql.Append("      And CARGO.CDCARGO Not In ")
        sql.Append("( ")
        sql.Append("    Select DISTINCT ")
        sql.Append("           CDCARGO ")
        sql.Append("    FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.FUNCIONARIO ")
        sql.Append("    WHERE FUNCIONARIO.cdLocal in (" & String.Join(", ", parlocais) & ")")

        sql.Append("      And FUNCIONARIO.DTRESCISAO Is NULL ")
        sql.Append("          Or FUNCIONARIO.DTRESCISAO >= '" & BuscarStringDataSQL(pardtInicio) & "' ")
        sql.Append(") ")
        ' Requires at least one type-7 movement on table 1 keyed by the cargo.
        sql.Append("      AND CARGO.CDCARGO IN ")
        sql.Append("( ")
        sql.Append("    SELECT DISTINCT ")
        sql.Append("           CDCHAVE ")
        sql.Append("    FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.MOVIMENTOATOLEGALTABELA AS MALTC ")
        sql.Append("    WHERE MALTC.CDTABELA = 1 ")
        sql.Append("          AND MALTC.CDTIPOMOVIMENTOATO = 7 ")
        sql.Append(") ")
        sql.Append("      AND MALT.DTINICIOVALIDADE <= '" & BuscarStringDataSQL(pardtFim) & "' ")
        ' A cargo qualifies in three ways: its history is new in the period for employees at the
        ' chosen locais, it is listed as altered in the period, or it has a vacancy-table snapshot
        ' dated in the period.
        sql.Append("      AND CARGO.CDCARGO IN ")
        sql.Append("( ")
        sql.Append("    SELECT DISTINCT ")
        sql.Append("           HISTORICOCARGO.CDCARGO ")
        sql.Append("    FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.HISTORICOCARGO ")
        sql.Append("    INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.FUNCIONARIO ")
        sql.Append("               ON FUNCIONARIO.cdMatricula = HISTORICOCARGO.cdMatricula ")
        sql.Append("               AND FUNCIONARIO.sqContrato = HISTORICOCARGO.sqContrato ")
        sql.Append("    WHERE FUNCIONARIO.cdLocal in (" & String.Join(", ", parlocais) & ")")
        sql.Append("      AND DTHISTORICO BETWEEN '" & BuscarStringDataSQL(pardtInicio) & "' AND '" & BuscarStringDataSQL(pardtFim) & "' ")
        sql.Append("          AND NOT EXISTS ")
        sql.Append("    ( ")
        sql.Append("        SELECT 1 ")
        sql.Append("        FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.HISTORICOCARGO AS IHIST ")
        sql.Append("        WHERE IHIST.CDCARGO = HISTORICOCARGO.CDCARGO ")
        sql.Append("              AND IHIST.DTHISTORICO < DATEADD(DAY, -1, '" & BuscarStringDataSQL(pardtInicio) & "') ")
        sql.Append("    ) ")
        sql.Append("    UNION ")
        sql.Append("    SELECT DISTINCT ")
        sql.Append("           CDCARGO ")
        sql.Append("    FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.TCSCCARGOSALTERADOS ")
        sql.Append("    WHERE DTREFERENCIA BETWEEN '" & BuscarStringDataSQL(pardtInicio) & "' AND '" & BuscarStringDataSQL(pardtFim) & "' ")

        sql.Append("    UNION")
        sql.Append("    SELECT DISTINCT ")
        sql.Append("           CG.CDCARGO")
        sql.Append("    FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.CARGO CG")
        sql.Append("    INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.QUADRO_VAGAS As QV ON QV.IDF_CARGO = CG.ID")
        sql.Append("    WHERE QV.DT_HISTORICO BETWEEN '" & BuscarStringDataSQL(pardtInicio) & "' AND '" & BuscarStringDataSQL(pardtFim) & "' ")


        sql.Append(") ")
        ' Orders the whole UNION by cargo, name and update type, with the latest act validity
        ' first. Rows reach ProcessarDados, and receive their IdRetorno, in this order.
        sql.Append("ORDER BY CARGO.CDCARGO, ")
        sql.Append("         CARGO.DSCARGO, ")
        sql.Append("         TCSCAAP.cdAtualizacaoCargo, ")
        sql.Append("         MALT.DTINICIOVALIDADE DESC")

        Return sql
    End Function

    ''' <summary>
    ''' Returns True when ListaCargosIncluidos already holds an entry matching all six key values
    ''' passed in; an empty list gives False at once. The scan is linear and runs once for each row
    ''' that passes the earlier filters.
    ''' </summary>
    Function CargoJaIncluido(ListaCargosIncluidos As List(Of AtualizacaoCargoFuncao),
                             TipoAtualizacao As Integer,
                             TipoTextoJuridico As Integer,
                             NumeroTextoJuridico As String,
                             TipoQuadro As Integer,
                             CodigoCargo As Integer,
                             DataInicioVigencia As Date) As Boolean

        If (ListaCargosIncluidos Is Nothing) Or (ListaCargosIncluidos.Count = 0) Then
            Return False
        End If

        ' CodigoCargoFuncao is text, so it is converted with CInt before the comparison with
        ' CodigoCargo; a non-numeric value there throws.
        Return (From p As AtualizacaoCargoFuncao In ListaCargosIncluidos
                Where CInt(p.CodigoCargoFuncao) = CodigoCargo And
                                      p.TipoAtualizacao = TipoAtualizacao And
                                      p.TipoTextoJuridico = TipoTextoJuridico And
                                      p.NumeroTextoJuridico = NumeroTextoJuridico And
                                      p.TipoQuadro = TipoQuadro And
                                      CInt(p.CodigoCargoFuncao) = CodigoCargo And
                                      p.DataInicioVigenciaCargoFuncao = DataInicioVigencia).Count > 0

    End Function

End Class
