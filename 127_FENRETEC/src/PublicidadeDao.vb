' Collects the legal acts that must be published for a set of two-month periods and turns each
' result row into a Publicidade record. ObterPublicidade gathers position codes from
' AtualizacaoCargoFuncao and QuadroVagas, and contest ids from Concurso. It passes them with each
' period's dates to montaSQLPublicidade. It runs the resulting SQL and hands the reader to
' montaListPublicidade, which numbers rows continuously across calls. An optional retroactive
' period is then queried the same way and appended. TextoJuridico is a separate property holder
' that these methods do not touch.
Imports Torravo.AdmDados.Common
Imports Torravo.AdmDados.Common.DAO
Imports System.Text

#Disable Warning BC42105 ' Function doesn't return a value on all code paths

Imports System.Data.SqlClient
Public Class PublicidadeDao : Inherits AbstractDAO(Of Publicidade)
    ''' <summary>
    ''' Params must be a GPComum.ParametrosMetodoOpen. Left as Nothing, lCP is Nothing and
    ''' ObterPublicidade fails on its first access to ListaBimestres.
    ''' </summary>
    Public Overrides Function Open(Optional Params As Object = Nothing) As _
        List(Of Publicidade)
        Dim lCP As GPComum.ParametrosMetodoOpen = Params
        Return ObterPublicidade(lCP)
    End Function
    Function ObterPublicidade(parametros As GPComum.ParametrosMetodoOpen) As List(Of Publicidade)
        Dim lista As New List(Of Publicidade)
        Dim hsql As New StringBuilder
        Dim Cargos As String
        Dim listidConc As List(Of String)
        Dim concursos As String
        ' Every returned record, retroactive ones included, gets the last period's end date as
        ' dataCompetencia. An empty ListaBimestres makes Last() throw before any query runs.
        Dim dt As Date = parametros.ListaBimestres.Last().DataFim

        For Each bimestre As GPComum.Bimestre In parametros.ListaBimestres
            Dim cp2 As New GPComum.ParametrosMetodoOpen
            ' Works on a clone so that EhCargaInicial = True is set on cp2, while the caller's
            ' parametros stays unchanged and still feeds the QuadroVagas lookup.
            cp2 = parametros.Clone
            cp2.EhCargaInicial = True
            Dim listAtualizacao As List(Of AtualizacaoCargoFuncao) =
                AdmDadosController.GetDAO(Of AtualizacaoCargoFuncao).Open(cp2)

            Dim listCargos As New List(Of String)

            listCargos = listAtualizacao.Select(Function(c) c.CodigoCargoFuncao.ToString).ToList
            Dim listQVagas As List(Of QuadroVagas) = AdmDadosController.GetDAO(Of QuadroVagas).Open(parametros)
            listCargos.AddRange(listQVagas.Select(Function(c) c.CodigoCargo.ToString).ToList)
            ' Codes from both sources are merged and deduplicated into a comma list for a SQL IN
            ' clause. For example, 10,12 from the updates and 12,15 from QuadroVagas give
            ' "10,12,15". An empty list gives "", and montaSQLPublicidade then leaves out the
            ' position branch.
            Cargos = String.Join(",", listCargos.Distinct())

            Dim listConc As List(Of Concurso) =
                AdmDadosController.GetDAO(Of Concurso).Open(cp2)

            listidConc = New List(Of String)

            listidConc = listConc.Select(Function(c) c.idConcurso.ToString()).ToList
            ' Same treatment for contest ids. An empty string makes montaSQLPublicidade skip the
            ' contest branch, because an empty IN() is not valid SQL.
            concursos = String.Join(",", listidConc.Distinct())

            hsql = montaSQLPublicidade(bimestre.DataInicio, bimestre.DataFim, concursos, Cargos)
            Dim reader As SqlDataReader = Find(hsql.ToString(), "GPG")
            ' Passing lista.Count as the starting id keeps idRetorno unique across periods. If the
            ' first period yields 3 rows (ids 1 to 3), the second starts at 4.
            lista.AddRange(montaListPublicidade(reader, dt, lista.Count))
            ' The reader is closed only after montaListPublicidade has copied every row into
            ' records.
            reader.Close()

        Next


        ' With no usable retroactive start date, only the per-period results are returned.
        If Not IsDate(parametros.CompetenciaDeRetroativa) = True OrElse
            parametros.CompetenciaDeRetroativa = Nothing Then
            Return lista
        End If

        ' The retroactive pass repeats the same code lookups, then queries the span
        ' CompetenciaDeRetroativa to CompetenciaAteRetroativa. Its records are appended with ids
        ' continuing from the current count.
        Dim cp As New GPComum.ParametrosMetodoOpen
        cp = parametros.Clone
        cp.EhCargaInicial = True
        Dim listAtualizacao2 As New List(Of AtualizacaoCargoFuncao)
        Dim listAtualizacao1 As List(Of AtualizacaoCargoFuncao) =
            AdmDadosController.GetDAO(Of AtualizacaoCargoFuncao).Open(cp)
        Dim listCargos1 As New List(Of String)
        listCargos1 = listAtualizacao1.Select(Function(c) c.CodigoCargoFuncao.ToString).ToList

        Dim listQVagas2 As New List(Of QuadroVagas)
        listQVagas2 = AdmDadosController.GetDAO(Of QuadroVagas).Open(parametros)
        listCargos1.AddRange(listQVagas2.Select(Function(c) c.CodigoCargo.ToString).ToList)
        Cargos = String.Join(",", listCargos1.Distinct())

        Dim listConc2 As List(Of Concurso) =
                AdmDadosController.GetDAO(Of Concurso).Open(cp)
        listidConc = listConc2.Select(Function(c) c.idConcurso.ToString()).ToList
        concursos = String.Join(",", listidConc.Distinct())

        hsql.Clear()
        hsql = montaSQLPublicidade(parametros.CompetenciaDeRetroativa, parametros.CompetenciaAteRetroativa, concursos, Cargos)
        Dim reader1 As SqlDataReader = Find(hsql.ToString(), "GPG")
        lista.AddRange(montaListPublicidade(reader1, dt, lista.Count))
        reader1.Close()

        Return lista 'JUNTAR O GRID PRINCIPAL COM OS ATOS DA RETROATIVA 

    End Function

    ''' <summary>
    ''' Reads the reader to the end, one Publicidade per row. idRetorno counts on from the given
    ''' base, and dataCompetencia is the same date for every row. numeroSequencial depends on row
    ''' order: it restarts whenever the text type, number and publication date change. That is why
    ''' the query's ORDER BY must keep equal keys next to each other.
    ''' </summary>
    Private Function montaListPublicidade(reader As SqlDataReader, dataUltimoBimestreSendoEnviado As Date, idRetorno As Integer) As List(Of Publicidade)
        Dim lista As New List(Of Publicidade)
        Dim _idRet As Integer = idRetorno
        Dim _tipoNumeroData As String = ""
        Dim _NumeroSequencial As Integer = 0

        While reader.Read
            Dim ato As Publicidade = New Publicidade
            _idRet = _idRet + 1
            ato.idRetorno = _idRet
            ato.dataCompetencia = dataUltimoBimestreSendoEnviado
            ato.CdTipoDocumentoLegal = reader.GetValue(Of Integer)("CdTipoDocumentoLegal")
            ato.tipoTextoJuridico = reader.GetValue(Of Integer)("cdTpTextoJuridico")

            ' Only the contest branch returns a real cdNroAno; every other branch returns -1 and
            ' takes the document-number path. A contest with cdNroAno 12 becomes "12C" when
            ' cdTipoConcurso is 0, and "12P" otherwise.
            If reader.GetValue(Of Integer)("cdNroAno") > 0 Then
                If reader.GetValue(Of Integer)("cdTipoConcurso") = 0 Then
                    ato.numeroTextoJuridico = reader.GetValue(Of String)("cdNroAno") & "C"
                Else
                    ato.numeroTextoJuridico = reader.GetValue(Of String)("cdNroAno") & "P"
                End If
            Else
                ' Builds number/year with the year padded to four digits. NrDocumentoLegal "15"
                ' with DtAnoDocumentoLegal "2023" gives "15/2023", and a year of "23" would give
                ' "15/0023". A non-numeric or negative year makes Convert.ToUInt64 throw.
                ato.numeroTextoJuridico = reader.GetValue(Of String)("NrDocumentoLegal"
                   ) & "/" _
                    & Convert.ToUInt64(reader.GetValue(Of String)("DtAnoDocumentoLegal")).ToString("0000")
            End If

            ato.dataPublicacao = reader.GetValue(Of Date)("DtPublicacao")

            'Troca de código
            If ato.tipoTextoJuridico & ato.numeroTextoJuridico & ato.dataPublicacao = _tipoNumeroData And _tipoNumeroData <> "" Then
                'Verifica se é menor que 100
                If _NumeroSequencial = 99 Then
                    ' Sequence numbers for one key run 1 to 99 and then wrap to 1, so a 100th
                    ' consecutive row with the same key gets 1 again.
                    _NumeroSequencial = 1
                Else
                    ' Three consecutive rows with the same type, number and date get 1, 2 and 3.
                    _NumeroSequencial = _NumeroSequencial + 1
                End If
            Else
                'Gera novo sequencial
                _NumeroSequencial = 1
                ' The key is the string concatenation of type, number and date. The empty-string
                ' check above makes sure the first row always starts a new sequence.
                _tipoNumeroData = ato.tipoTextoJuridico & ato.numeroTextoJuridico & ato.dataPublicacao
            End If
            ' The rest of the fields are copied straight from the row. NomeVeiculoComunicacao and
            ' IndicativodaReaberturadoPrazo are constants in every query branch (ten spaces and
            ' 'N').
            ato.numeroSequencial = _NumeroSequencial
            ato.tipoMeioComunicacao = reader.GetValue(Of Integer)("cdMeioComunicacao")
            ato.nomeVeiculoComunicacao = reader.GetValue(Of String)("NomeVeiculoComunicacao")
            ato.indicativoReabertura = reader.GetValue(Of String)("IndicativodaReaberturadoPrazo")
            lista.Add(ato)
        End While

        Return lista
    End Function
    ''' <summary>
    ''' Builds one SELECT over a derived table made of UNION ALL branches. Three branches are always
    ''' present; the contest and position branches are added only when their id lists are non-empty.
    ''' Every branch returns the same column list, using -1 where it has no contest or position
    ''' data. The outer GROUP BY then collapses rows that come out identical from several branches.
    ''' </summary>
    Private Function montaSQLPublicidade(parDtInicio As Date, parDtfim As Date, parStrConcurso As String, parStrCargos As String) As StringBuilder
        Dim hsql As New StringBuilder

        hsql.Append(" Select cdTpTextoJuridico ")
        hsql.Append(", NrDocumentoLegal ")
        hsql.Append(", DtAnoDocumentoLegal ")
        hsql.Append(", DtPublicacao ")
        hsql.Append(", cdMeioComunicacao ")
        ' The outer select lists the derived table's columns except cdCargo. cdCargo is therefore
        ' also missing from the GROUP BY, so the position branch's rows merge with matching rows
        ' from other branches.
        hsql.Append(", SPACE(10) As NomeVeiculoComunicacao ")
        hsql.Append(", IndicativodaReaberturadoPrazo ")
        hsql.Append(", cdNroAno ")
        hsql.Append(", cdTipoConcurso ")
        hsql.Append(", CdTipoDocumentoLegal ")
        hsql.Append(" from ( ")
        hsql.Append(" Select ")
        hsql.Append("    TJDL.cdTpTextoJuridico, ")
        hsql.Append("      DL.NrDocumentoLegal, ")
        hsql.Append("      DL.DtAnoDocumentoLegal, ")
        hsql.Append("      DL.DtPublicacao, ")
        hsql.Append("      TP.cdMeioComunicacao, ")
        hsql.Append("      SPACE(10) As NomeVeiculoComunicacao, ")
        hsql.Append("      'N' as IndicativodaReaberturadoPrazo, ")
        hsql.Append("     -1 AS cdNroAno,")
        hsql.Append("     -1 AS cdTipoConcurso, ")
        hsql.Append("     -1 AS cdCargo, ")
        hsql.Append("     DL.CdTipoDocumentoLegal")

        ' Each table is named with the physical database from
        ' clsBO_ParametrosSistema.NomeFisicoDB, as database.dbo.table.
        hsql.Append(" FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DOCUMENTOLEGAL DL ")
        hsql.Append(" LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXTxtJurDoctoLegal TJDL ON (TJDL.CdTipoDocumentoLegal = DL.CdTipoDocumentoLegal) ")
        hsql.Append(" LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXNaturezaTextoJuridico NTJ ON (NTJ.cdNaturezaDocumentoLegal = DL.cdNaturezaDocumentoLegal) ")
        hsql.Append(" LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXTipoPublicacao TP ON (TP.cdTipoPublicacao = DL.CdTipoPublicacao) ")
        ' First branch: documents in force within the period and published by its end, or
        ' published within the period. Dates are inserted as quoted literals produced by
        ' Utils.BuscarStringDataSQL.
        hsql.Append("     WHERE ((DL.DtVigencia BETWEEN '" & Utils.BuscarStringDataSQL(parDtInicio) & "' And '" & Utils.BuscarStringDataSQL(parDtfim) & "'")
        hsql.Append("       AND  DL.DtPublicacao <= '" & Utils.BuscarStringDataSQL(parDtfim) & "')")
        hsql.Append("        OR (DL.DtPublicacao BETWEEN '" & Utils.BuscarStringDataSQL(parDtInicio) & "' And '" & Utils.BuscarStringDataSQL(parDtfim) & "'))")
        ' This branch excludes documents that have a cdTabela 11 / cdTipoMovimentoAto 22 movement
        ' valid by the period end. That is the same pair the contest branch joins on, so such
        ' documents can only appear through the contest branch and its contest-id filter.
        hsql.Append(" And Not exists ( select * from " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.MovimentoAtoLegalTabela MALT ")
        hsql.Append("                      Where MALT.CdTipoDocumentoLegal = dl.CdTipoDocumentoLegal ")
        hsql.Append("                        And MALT.DtAnoDocumentoLegal = dl.DtAnoDocumentoLegal ")
        hsql.Append("                        And MALT.nrDocumentoLegal = dl.nrDocumentoLegal ")
        hsql.Append("                        And MALT.cdTabela = 11 ")
        hsql.Append("                        And MALT.cdTipoMovimentoAto = 22 ")
        hsql.Append("                        And MALT.DtInicioValidade <= '" & Utils.BuscarStringDataSQL(parDtfim) & "')")


        ' UNION ALL takes column names from the first branch, so the later branches only need to
        ' match column order and types.
        hsql.Append(" UNION ALL ")
        '________________________________________________________________________________________
        'MOVTOS NA TABALA 1 CRIAÇÃO DE CARGO ( 7 ) (2 somente)
        hsql.Append(" SELECT ")
        hsql.Append(" TJDL.cdTpTextoJuridico, ")
        hsql.Append(" DL.NrDocumentoLegal, ")
        hsql.Append(" DL.DtAnoDocumentoLegal, ")
        hsql.Append(" DL.DtPublicacao, ")
        hsql.Append(" TP.cdMeioComunicacao, ")
        hsql.Append(" SPACE(10) as NomeVeiduloComunicacao, ")
        hsql.Append(" 'N' as IndicativodaReaberturadoPrazo, ")
        hsql.Append(" -1 AS cdNroAno, ")
        hsql.Append(" -1 AS cdTipoConcurso, ")
        hsql.Append(" -1 AS cdCargo, ")
        hsql.Append("    DL.CdTipoDocumentoLegal")
        hsql.Append(" FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DOCUMENTOLEGAL DL ")
        hsql.Append(" LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXTxtJurDoctoLegal TJDL ON (TJDL.CdTipoDocumentoLegal = DL.CdTipoDocumentoLegal) ")
        hsql.Append(" LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXNaturezaTextoJuridico NTJ ON (NTJ.cdNaturezaDocumentoLegal = DL.cdNaturezaDocumentoLegal) ")
        hsql.Append(" LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXTipoPublicacao TP ON (TP.cdTipoPublicacao = DL.CdTipoPublicacao) ")
        ' The INNER JOINs keep only documents that have a cdTabela 1 / cdTipoMovimentoAto 7
        ' movement valid by the period end.
        hsql.Append(" INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.MovimentoAtoLegalTabela MALT ON (MALT.CdTipoDocumentoLegal = DL.CdTipoDocumentoLegal ")
        hsql.Append(" 							            AND MALT.DtAnoDocumentoLegal = DL.DtAnoDocumentoLegal ")
        hsql.Append(" 							         	AND MALT.nrDocumentoLegal = DL.nrDocumentoLegal ")
        hsql.Append(" 								        AND MALT.cdTabela = 1 ")
        hsql.Append(" 								        AND MALT.cdTipoMovimentoAto = 7 ")
        hsql.Append(" 								        AND MALT.DtInicioValidade <= '" & Utils.BuscarStringDataSQL(parDtfim) & "') ")
        ' The movement's cdChave must also match a TCSCCARGOSALTERADOS row whose DtReferencia lies
        ' within the period.
        hsql.Append(" INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.TCSCCARGOSALTERADOS TA ON (TA.cdCargo = MALT.cdChave ")
        hsql.Append("   AND TA.DtReferencia BETWEEN '" & Utils.BuscarStringDataSQL(parDtInicio) & "' And '" & Utils.BuscarStringDataSQL(parDtfim) & "')")

        ' Skipped when the id string is empty, because an empty IN() would be a syntax error.
        If parStrConcurso.Length > 0 Then
            hsql.Append(" UNION ALL ")
            '________________________________________________________________________________
            'MOVTOS NA TABALA 11 CRIAÇÃO DE CONCURSO ( 22 )

            hsql.Append(" SELECT ")
            hsql.Append(" TJDL.cdTpTextoJuridico, ")
            hsql.Append(" DL.NrDocumentoLegal, ")
            hsql.Append(" DL.DtAnoDocumentoLegal, ")
            hsql.Append(" DL.DtPublicacao, ")
            hsql.Append(" TP.cdMeioComunicacao, ")
            hsql.Append(" SPACE(10) as NomeVeiculoComunicacao, ")
            hsql.Append(" 'N' as IndicativodaReaberturadoPrazo, ")
            ' Only this branch returns real cdNroAno and cdTipoConcurso. These are the values that
            ' make montaListPublicidade build the "C"/"P" numbers.
            hsql.Append(" CC.cdNroAno AS cdNroAno, ")
            hsql.Append(" CC.cdTipoConcurso AS cdTipoConcurso, ")
            hsql.Append(" -1 AS cdCargo, ")
            hsql.Append("  DL.CdTipoDocumentoLegal")
            hsql.Append(" FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DOCUMENTOLEGAL DL ")
            hsql.Append(" LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXTxtJurDoctoLegal TJDL ON (TJDL.CdTipoDocumentoLegal = DL.CdTipoDocumentoLegal) ")
            hsql.Append(" LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXNaturezaTextoJuridico NTJ ON (NTJ.cdNaturezaDocumentoLegal = DL.cdNaturezaDocumentoLegal) ")
            hsql.Append(" LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXTipoPublicacao TP ON (TP.cdTipoPublicacao = DL.CdTipoPublicacao) ")
            hsql.Append(" INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.MovimentoAtoLegalTabela MALT ON (MALT.CdTipoDocumentoLegal = DL.CdTipoDocumentoLegal ")
            hsql.Append(" 							            AND MALT.DtAnoDocumentoLegal = DL.DtAnoDocumentoLegal ")
            hsql.Append(" 							         	AND MALT.nrDocumentoLegal = DL.nrDocumentoLegal ")
            hsql.Append(" 								        AND MALT.cdTabela = 11 ")
            hsql.Append(" 								        AND MALT.cdTipoMovimentoAto = 22 ")
            hsql.Append(" 								        AND MALT.DtInicioValidade <= '" & Utils.BuscarStringDataSQL(parDtfim) & "') ")
            ' The link goes from the contest row to the movement through ID_MOV_ATO_LEGAL_TAB, and
            ' only the contest ids passed in are kept.
            hsql.Append(" INNER Join " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.CONC_CONCURSO CC ON (CC.ID_MOV_ATO_LEGAL_TAB = MALT.ID ")
            hsql.Append("             and  cc.id IN(" & parStrConcurso & ")) ")
        End If

        ' Same rule for the position list. This branch has no date condition on the movement; it
        ' filters only by the movement's cdChave.
        If parStrCargos.Length > 0 Then

            hsql.Append(" UNION ALL ")
            '________________________________________________________________________________
            hsql.Append(" SELECT ")
            hsql.Append(" TJDL.cdTpTextoJuridico, ")
            hsql.Append(" DL.NrDocumentoLegal, ")
            hsql.Append(" DL.DtAnoDocumentoLegal, ")
            hsql.Append(" DL.DtPublicacao, ")
            hsql.Append(" TP.cdMeioComunicacao, ")
            hsql.Append(" SPACE(10) as NomeVeiculoComunicacao, ")
            hsql.Append(" 'N' as IndicativodaReaberturadoPrazo, ")
            hsql.Append(" -1 AS cdNroAno, ")
            hsql.Append(" -1 AS cdTipoConcurso, ")
            hsql.Append(" MALT.cdChave AS cdCargo, ")
            hsql.Append("    DL.CdTipoDocumentoLegal")
            hsql.Append(" FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DOCUMENTOLEGAL DL ")
            hsql.Append(" LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXTxtJurDoctoLegal TJDL ON (TJDL.CdTipoDocumentoLegal = DL.CdTipoDocumentoLegal) ")
            hsql.Append(" LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXNaturezaTextoJuridico NTJ ON (NTJ.cdNaturezaDocumentoLegal = DL.cdNaturezaDocumentoLegal) ")
            hsql.Append(" LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXTipoPublicacao TP ON (TP.cdTipoPublicacao = DL.CdTipoPublicacao) ")
            hsql.Append(" INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.MovimentoAtoLegalTabela MALT ON (MALT.CdTipoDocumentoLegal = DL.CdTipoDocumentoLegal ")
            hsql.Append(" 							            AND MALT.DtAnoDocumentoLegal = DL.DtAnoDocumentoLegal ")
            hsql.Append(" 							         	AND MALT.nrDocumentoLegal = DL.nrDocumentoLegal ")
            hsql.Append(" 								        AND MALT.cdTabela = 1 ")
            hsql.Append(" 								        AND MALT.cdTipoMovimentoAto = 7 ")
            ' This branch's closing parenthesis ends the join condition, and the next branch's
            ' text follows straight after it.
            hsql.Append("                                        And MALT.cdChave IN(" & parStrCargos & ") )")
        End If

        '_______________________________________________________________________________________________
        ' MOVTOS NA IN-EX + DOC.LEGAL  Incluisão de servidor (16),Movimento de Personalidade ( tabela 3 ), Reativação de Pensão(7), Rescisão de Servidor(1) nao precisam de [documentolegal]
        hsql.Append(" UNION  ALL ")

        ' Last branch: documents reached through employees' legal-act movements rather than
        ' directly.
        hsql.Append("SELECT                                          ")
        hsql.Append(" TJDL.cdTpTextoJuridico, ")
        hsql.Append(" DL.NrDocumentoLegal, ")
        hsql.Append(" DL.DtAnoDocumentoLegal, ")
        hsql.Append(" DL.DtPublicacao, ")
        hsql.Append(" TP.cdMeioComunicacao, ")
        hsql.Append(" SPACE(10) as NomeVeiculoComunicacao, ")
        hsql.Append(" 'N' as IndicativodaReaberturadoPrazo, ")
        hsql.Append(" -1 AS cdNroAno, ")
        hsql.Append(" -1 AS cdTipoConcurso, ")
        hsql.Append(" -1 AS cdCargo, ")
        hsql.Append("  DL.CdTipoDocumentoLegal")
        hsql.Append("   FROM  " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.funcionario func    ")
        ' Movements must belong to the same registration and contract, be one of types 16, 3, 7 or
        ' 1, and start within the period.
        hsql.Append("   INNER join  " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.MOVIMENTOATOLEGAL movto on  (movto.CdMatricula = func.cdMatricula                              ")
        hsql.Append("                                                        and movto.SqContrato = func.SqContrato                                  ")
        hsql.Append("										                and movto.cdTipoMovimentoAto in (16,3,7,1)                              ")
        hsql.Append("										                and movto.DtInicioValidade between '" & Utils.BuscarStringDataSQL(parDtInicio) & "' and '" & Utils.BuscarStringDataSQL(parDtfim) & "') ")
        hsql.Append("   INNER JOIN  " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DOCUMENTOLEGAL DL ON (DL.nrDocumentoLegal = movto.nrDocumentoLegal                             ")
        hsql.Append("  	  				                                  AND DL.DtAnoDocumentoLegal = movto.DtAnoDocumentoLegal                    ")
        hsql.Append("						                              AND DL.CdTipoDocumentoLegal = movto.CdTipoDocumentoLegal)                 ")
        hsql.Append("   LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXTipoPublicacao TP ON (TP.cdTipoPublicacao = DL.CdTipoPublicacao) ")
        hsql.Append("   LEFT JOIN  " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXTxtJurDoctoLegal TJDL ON (TJDL.CdTipoDocumentoLegal = DL.CdTipoDocumentoLegal)             ")
        hsql.Append("   LEFT JOIN  " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXNaturezaTextoJuridico NTJ ON (NTJ.cdNaturezaDocumentoLegal = DL.cdNaturezaDocumentoLegal)  ")
        hsql.Append("   WHERE func.DtAdmissao between '" & Utils.BuscarStringDataSQL(parDtInicio) & "' AND '" & Utils.BuscarStringDataSQL(parDtfim) & "'                                                  ")
        ' A null termination date is replaced by a far-future literal. Employees still active
        ' therefore pass the condition of not having left before the period starts.
        hsql.Append("                 AND COALESCE(func.dtRescisao, '12/31/2999') >= '" & Utils.BuscarStringDataSQL(parDtInicio) & "'                                            ")

        ' Repeats the first branch's in-force/published window, so employee-linked documents
        ' follow the same date rule.
        hsql.Append("       AND ((DL.DtVigencia BETWEEN '" & Utils.BuscarStringDataSQL(parDtInicio) & "' And '" & Utils.BuscarStringDataSQL(parDtfim) & "'")
        hsql.Append("       AND  DL.DtPublicacao <= '" & Utils.BuscarStringDataSQL(parDtfim) & "')")
        hsql.Append("        OR (DL.DtPublicacao BETWEEN '" & Utils.BuscarStringDataSQL(parDtInicio) & "' And '" & Utils.BuscarStringDataSQL(parDtfim) & "'))")
        hsql.Append(") as QUERY ")

        ' Grouping on every selected column works like a DISTINCT over the union's rows.
        hsql.Append(" group BY cdTpTextoJuridico, NrDocumentoLegal, DtAnoDocumentoLegal, DtPublicacao, cdMeioComunicacao, NomeVeiculoComunicacao, IndicativodaReaberturadoPrazo  ")
        hsql.Append(", cdNroAno, cdTipoConcurso,CdTipoDocumentoLegal ")
        ' This ordering places rows with the same document and publication date next to each
        ' other. montaListPublicidade's sequence numbering depends on it.
        hsql.Append("Order By cdTpTextoJuridico, nrDocumentoLegal, DtAnoDocumentoLegal, DtPublicacao ")

        Return hsql

    End Function

End Class


''' <summary>
''' A plain property holder for legal-text data, including fields such as the ementa description,
''' the authorizing law and the contest and position codes. None of the methods above read or write
''' it.
''' </summary>
Public Class TextoJuridico
    Private [Async] As Object
    Public Property idRetorno As Integer
    Public Property CdTipoDocumentoLegal As Integer
    Public Property tipoTextoJuridico As Integer
    Public Property numeroTextoJuridico As String
    Public Property naturezaTextoJuridico As Integer
    Public Property descricaoEmenta As String
    Public Property indicativoLeiOriginal As String
    Public Property numeroLeiAutorizativa As String
    Public Property dataLeiAutorizativa As Nullable(Of Date)
    Public Property concurso As String
    Public Property cdCargo As String
End Class
