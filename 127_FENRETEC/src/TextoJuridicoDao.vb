' Loads legal-text records (TextoJuridico) for a list of date periods. For each period it builds
' one SQL statement, runs it and maps the rows to objects. Open casts its argument and hands it to
' ObterTextoJuridico. For each bimester, that method merges cargo codes from the
' AtualizacaoCargoFuncao and QuadroVagas DAOs and concurso ids from the Concurso DAO. It passes
' these lists and the period dates to montaSQLTextoJuridico and reads the result through
' montaListTextoJuridico. When a retroactive competence date is set, one more query covers that
' range. The running row count is passed to the mapper, so idRetorno keeps rising across every
' query instead of restarting for each one.
Imports System.Text
Imports Torravo.AdmDados.Common
Imports Torravo.AdmDados.Common.DAO
Imports System.Data.SqlClient
Imports FENRETEC.Contratacao
''' <summary>
''' Queries go through Find with the connection name "GPG". Only Open is overridden here; the other
''' two methods are helpers that build the SQL and map the rows.
''' </summary>
Public Class TextoJuridicoDao
    Inherits AbstractDAO(Of TextoJuridico)

    ''' <summary>
    ''' Params defaults to Nothing, but ObterTextoJuridico reads parametros.ListaBimestres straight
    ''' away, so callers must pass a ParametrosMetodoOpen. With the default, that first access
    ''' fails. An argument of another type fails at the assignment below with an
    ''' InvalidCastException.
    ''' </summary>
    Public Overrides Function Open(Optional Params As Object = Nothing) As List(Of TextoJuridico)
        Dim prm As GPComum.ParametrosMetodoOpen
        prm = Params

        Return ObterTextoJuridico(prm)
    End Function

    ''' <summary>
    ''' Rows from every bimester, plus the optional retroactive range, are appended to one list in
    ''' query order. An empty ListaBimestres skips the loop, so only the retroactive query can add
    ''' rows.
    ''' </summary>
    Public Function ObterTextoJuridico(ByVal parametros As GPComum.ParametrosMetodoOpen) As List(Of TextoJuridico)
        Dim retorno As New List(Of TextoJuridico)()
        Dim strSQL As New StringBuilder
        Dim dr As SqlDataReader
        Dim removeCaracteresEspeciais As New GPComum.RemoveCaracteresEspeciais()

        Dim parametrosRetroativa As New GPComum.ParametrosMetodoOpen
        Dim bimestre As GPComum.Bimestre
        Dim lstCodigoCargoFuncao As List(Of String)

        ' Both strings are rebuilt on every pass as comma-separated lists, such as "101,205", that
        ' are spliced into IN(...) clauses. An empty list gives a zero-length string, and
        ' montaSQLTextoJuridico then leaves out the matching UNION branch.
        Dim strCodigoCargo = ""
        Dim strCodigoConcurso = ""
        For Each bimestre In parametros.ListaBimestres
            AdmDadosController.GetDAO(Of MovimentoAtoLegal)().Open()
            ' EhCargaInicial is set to True before the AtualizacaoCargoFuncao and Concurso DAOs
            ' are opened with parametrosRetroativa. The QuadroVagas DAO below is opened with
            ' parametros.
            parametrosRetroativa = parametros
            parametrosRetroativa.EhCargaInicial = True

            Dim acfAtualizacaoCargoFuncaoDao = AdmDadosController.GetDAO(Of AtualizacaoCargoFuncao)()

            Dim lstAtualizacao As List(Of AtualizacaoCargoFuncao) = acfAtualizacaoCargoFuncaoDao.Open(parametrosRetroativa)
            lstCodigoCargoFuncao = New List(Of String)
            ' Codes are turned into strings so that the codes from both DAOs can share one list
            ' and be joined into SQL text.
            lstCodigoCargoFuncao = lstAtualizacao.Select(Function(c) c.CodigoCargoFuncao.ToString).ToList

            Dim daoQuadroVagas = AdmDadosController.GetDAO(Of QuadroVagas)()
            Dim lstQuadroVagas As List(Of QuadroVagas)

            lstQuadroVagas = daoQuadroVagas.Open(parametros)

            ' QuadroVagas cargo codes are added to the same list. Distinct then drops repeats:
            ' update codes {10,12} and vagas codes {12,15} give "10,12,15".
            lstCodigoCargoFuncao.AddRange(lstQuadroVagas.Select(Function(c) c.CodigoCargo.ToString).ToList)

            strCodigoCargo = String.Join(",", lstCodigoCargoFuncao.Distinct)

            Dim dao1 = AdmDadosController.GetDAO(Of Concurso)()
            Dim lstConcursos As List(Of Concurso) = dao1.Open(parametrosRetroativa)

            Dim lstCodigoConcurso As New List(Of String)
            ' The concurso ids become the list that filters cc.id in the concurso branch of the
            ' query.
            lstCodigoConcurso = lstConcursos.Select(Function(c) c.idConcurso.ToString).ToList
            strCodigoConcurso = String.Join(",", lstCodigoConcurso.Distinct)

            ' The bimester's DataInicio and DataFim bound every date filter inside the generated
            ' statement.
            strSQL = montaSQLTextoJuridico(bimestre.DataInicio, bimestre.DataFim, strCodigoConcurso, strCodigoCargo)

            dr = Find(strSQL.ToString(), "GPG")

            ' retorno.Count is the base for the new ids. If the first bimester returns 3 rows,
            ' they get ids 1 to 3, and the next bimester's rows start at 4.
            retorno.AddRange(montaListTextoJuridico(dr, retorno.Count))

            ' The reader is closed here because montaListTextoJuridico reads it but leaves it
            ' open.
            dr.Close()
        Next

        ' The retroactive stage is skipped when CompetenciaDeRetroativa is not a date or equals
        ' Date.MinValue, the value of an unset Date. In that case only the bimester rows are
        ' returned.
        If (Not IsDate(parametros.CompetenciaDeRetroativa)) OrElse parametros.CompetenciaDeRetroativa = Date.MinValue Then
            Return retorno
        End If

        ' The loop's gathering of cargo and concurso codes is repeated once. The query range here
        ' runs from CompetenciaDeRetroativa to CompetenciaAteRetroativa instead of bimester dates.
        AdmDadosController.GetDAO(Of MovimentoAtoLegal)().Open()
        parametrosRetroativa = parametros
        parametrosRetroativa.EhCargaInicial = True

        Dim acfAtualizacaoCargoFuncaoDao2 = AdmDadosController.GetDAO(Of AtualizacaoCargoFuncao)()

        Dim lstAtualizacao2 As List(Of AtualizacaoCargoFuncao) = acfAtualizacaoCargoFuncaoDao2.Open(parametrosRetroativa)
        lstCodigoCargoFuncao = New List(Of String)
        lstCodigoCargoFuncao = lstAtualizacao2.Select(Function(c) c.CodigoCargoFuncao.ToString).ToList

        Dim daoQuadroVagas2 = AdmDadosController.GetDAO(Of QuadroVagas)()
        Dim lstQuadroVagas2 As List(Of QuadroVagas)

        lstQuadroVagas2 = daoQuadroVagas2.Open(parametros)

        lstCodigoCargoFuncao.AddRange(lstQuadroVagas2.Select(Function(c) c.CodigoCargo.ToString).ToList)

        strCodigoCargo = String.Join(",", lstCodigoCargoFuncao.Distinct)

        Dim dao12 = AdmDadosController.GetDAO(Of Concurso)()
        Dim lstConcursos2 As List(Of Concurso) = dao12.Open(parametrosRetroativa)

        Dim lstCodigoConcurso2 As New List(Of String)
        lstCodigoConcurso2 = lstConcursos2.Select(Function(c) c.idConcurso.ToString).ToList
        strCodigoConcurso = String.Join(",", lstCodigoConcurso2.Distinct)

        strSQL.Clear()
        strSQL = montaSQLTextoJuridico(parametros.CompetenciaDeRetroativa, parametros.CompetenciaAteRetroativa, strCodigoConcurso, strCodigoCargo)

        dr = Find(strSQL.ToString(), "GPG")
        ' Passing retorno.Count again makes the retroactive rows' ids follow on from the last
        ' bimester row.
        retorno.AddRange(montaListTextoJuridico(dr, retorno.Count))
        dr.Close()
        Return retorno

    End Function

    ''' <summary>
    ''' Reads the reader forward to its end and creates one TextoJuridico per row. idRetorno is the
    ''' last id already used, so rows get idRetorno+1, idRetorno+2 and so on. The caller stays
    ''' responsible for closing the reader.
    ''' </summary>
    Private Function montaListTextoJuridico(ByVal reader As SqlDataReader, ByVal idRetorno As Integer) As List(Of TextoJuridico)
        Dim retorno As New List(Of TextoJuridico)
        Dim textoJuridico As TextoJuridico
        Dim remover As New GPComum.RemoveCaracteresEspeciais
        Dim idRetornoInterno As Integer = idRetorno

        While reader.Read()
            textoJuridico = New TextoJuridico
            idRetornoInterno += 1
            textoJuridico.idRetorno = idRetornoInterno
            textoJuridico.tipoTextoJuridico = reader.GetValue(Of Integer)("cdTpTextoJuridico")

            textoJuridico.CdTipoDocumentoLegal = reader.GetValue(Of Integer)("CdTipoDocumentoLegal")

            ' Only the concurso branch of the SQL yields a cdNroAno above zero; every other branch
            ' selects -1. Those rows get cdNroAno plus "C" when cdTipoConcurso is 0 and "P"
            ' otherwise, so 42017 with type 0 gives "42017C".
            If reader.GetValue(Of Integer)("cdNroAno") > 0 Then
                If reader.GetValue(Of Integer)("cdTipoConcurso") = 0 Then
                    textoJuridico.numeroTextoJuridico = reader.GetValue(Of String)("cdNroAno") & "C"
                Else
                    textoJuridico.numeroTextoJuridico = reader.GetValue(Of String)("cdNroAno") & "P"
                End If
            Else
                ' The other rows combine the document number and the year padded to four digits,
                ' so "123" and "98" give "123/0098". A year that is not a non-negative integer
                ' makes Convert.ToUInt64 throw.
                textoJuridico.numeroTextoJuridico = reader.GetValue(Of String)("NrDocumentoLegal") + "/" + Convert.ToUInt64(reader.GetValue(Of String)("DtAnoDocumentoLegal")).ToString("0000")
            End If
            textoJuridico.naturezaTextoJuridico = reader.GetValue(Of Integer)("cdTipoNaturezaTextoJuridico")

            ' A blank or whitespace-only description leaves descricaoEmenta at its default.
            If Trim(reader.GetValue(Of String)("DsDocumentoLegal")) <> "" Then
                textoJuridico.descricaoEmenta = reader.GetValue(Of String)("DsDocumentoLegal")

                ' The text is cut to its first 255 characters, even though the SQL already casts
                ' it to VARCHAR(500).
                If reader.GetValue(Of String)("DsDocumentoLegal").Length > 255 Then
                    textoJuridico.descricaoEmenta = reader.GetValue(Of String)("DsDocumentoLegal").Substring(0, 255)
                Else
                    textoJuridico.descricaoEmenta = reader.GetValue(Of String)("DsDocumentoLegal")
                End If

                ' Accents, then line breaks, then special characters are removed after truncation,
                ' so the stored text can end up shorter than 255 characters.
                textoJuridico.descricaoEmenta = remover.removeAcentos(textoJuridico.descricaoEmenta)
                textoJuridico.descricaoEmenta = remover.removePulaLinha(textoJuridico.descricaoEmenta)
                textoJuridico.descricaoEmenta = remover.removeCaracteresEspeciais(textoJuridico.descricaoEmenta)

            End If

            ' Every branch of the SQL selects the constant 'S' for this column.
            textoJuridico.indicativoLeiOriginal = reader.GetValue(Of String)("IndicativodaLeiOriginal")

            ' The authorization number joins the number and the four-digit year with no separator,
            ' so "15" and "2020" give "152020". In the first four branches these values come from
            ' a LEFT JOIN to the edital document. In the last branch they are the document's own
            ' number and year.
            textoJuridico.numeroLeiAutorizativa = reader.GetValue(Of String)("NUMLEIAUT") + Convert.ToUInt64(reader.GetValue(Of String)("DTNUMLEIAUT")).ToString("0000")
            textoJuridico.dataLeiAutorizativa = reader.GetValue(Of Date)("DtEmissao")
            retorno.Add(textoJuridico)
        End While
        Return retorno
    End Function

    ''' <summary>
    ''' Builds one SELECT over a derived table named QUERY. QUERY is a UNION ALL of three fixed
    ''' branches and up to two optional ones. Dates are written in through BuscarStringDataSQL, and
    ''' each table name carries the clsBO_ParametrosSistema.NomeFisicoDB prefix. UNION ALL pairs
    ''' columns by position, so the column names are the ones in the first branch. The outer GROUP
    ''' BY merges identical rows returned by more than one branch.
    ''' </summary>
    Private Function montaSQLTextoJuridico(pardtInicio As Date, pardtfim As Date, parstrConcurso As String, parstrCargos As String) As StringBuilder
        Dim strSQL As New StringBuilder
        strSQL.Append(" Select  cdTpTextoJuridico ")
        strSQL.Append("    ,NrDocumentoLegal ")
        strSQL.Append("    , DtAnoDocumentoLegal ")
        strSQL.Append("    , cdTipoNaturezaTextoJuridico ")
        ' The same CAST expression is repeated in the GROUP BY, so the selected expression is
        ' grouped exactly as projected.
        strSQL.Append("    , CAST(DsDocumentoLegal AS VARCHAR(500)) As DsDocumentoLegal")
        strSQL.Append("    , IndicativodaLeiOriginal ")
        strSQL.Append("    , NUMLEIAUT ")
        strSQL.Append("    ,DTNUMLEIAUT ")
        strSQL.Append("    , DtEmissao ")
        strSQL.Append("    ,cdNroAno ")
        strSQL.Append("    ,cdTipoConcurso ")
        strSQL.Append("    ,CdTipoDocumentoLegal ")
        strSQL.Append("   FROM ")
        strSQL.Append(" ( ")
        ' First branch: documents in force within the period and published by its end, or
        ' published within the period. It excludes documents with a MovimentoAtoLegalTabela row
        ' for cdTabela 11 and cdTipoMovimentoAto 22 that starts by the end date. Such documents
        ' can only come back through the concurso branch.
        strSQL.Append(" Select ")
        strSQL.Append("     TJDL.cdTpTextoJuridico, ")
        strSQL.Append("     DL.NrDocumentoLegal, ")
        strSQL.Append("     DL.DtAnoDocumentoLegal, ")
        strSQL.Append("     NTJ.cdTipoNaturezaTextoJuridico, ")
        strSQL.Append("     DL.DsDocumentoLegal, ")
        strSQL.Append("     'S' as IndicativodaLeiOriginal, ")
        strSQL.Append("     Edital.NrDocumentoLegal AS NUMLEIAUT, ")
        strSQL.Append("     Edital.DtAnoDocumentoLegal AS DTNUMLEIAUT, ")
        strSQL.Append("     Edital.DtEmissao, ")
        ' The -1 placeholders fill the columns that only the concurso and cargo branches set. They
        ' also keep the mapper on the number/year format.
        strSQL.Append("     -1 AS cdNroAno, ")
        strSQL.Append("     -1 AS cdTipoConcurso, ")
        strSQL.Append("     -1 AS cdCargo, ")
        strSQL.Append("    DL.CdTipoDocumentoLegal")
        strSQL.Append(" FROM " & clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.DOCUMENTOLEGAL DL ")
        strSQL.Append(" LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.DOCUMENTOLEGAL Edital ON (Edital.nrDocumentoLegal = DL.nrDocumentoEdital ")
        strSQL.Append("                                     AND Edital.DtAnoDocumentoLegal = DL.DtAnoDocumentoEdital ")
        strSQL.Append("                                     AND Edital.CdTipoDocumentoLegal = DL.CdTipoDocumentoEdital) ")
        strSQL.Append(" LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.DORVOLIXTxtJurDoctoLegal TJDL ON (TJDL.CdTipoDocumentoLegal = DL.CdTipoDocumentoLegal) ")
        strSQL.Append(" LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.DORVOLIXNaturezaTextoJuridico NTJ ON (NTJ.cdNaturezaDocumentoLegal = DL.cdNaturezaDocumentoLegal) ")
        strSQL.Append(" Where ")
        strSQL.Append(" ((DL.DtVigencia BETWEEN '" & BuscarStringDataSQL(pardtInicio) + "' And '" & BuscarStringDataSQL(pardtfim) + "'")
        strSQL.Append("       AND  DL.DtPublicacao <= '" & BuscarStringDataSQL(pardtfim) + "')")
        strSQL.Append("        OR (DL.DtPublicacao BETWEEN '" & BuscarStringDataSQL(pardtInicio) + "' And '" & BuscarStringDataSQL(pardtfim) + "'))")
        strSQL.Append(" And Not exists ( select * from " & clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.MovimentoAtoLegalTabela MALT ")
        strSQL.Append("                      Where MALT.CdTipoDocumentoLegal = dl.CdTipoDocumentoLegal ")
        strSQL.Append("                        And MALT.DtAnoDocumentoLegal = dl.DtAnoDocumentoLegal ")
        strSQL.Append("                        And MALT.nrDocumentoLegal = dl.nrDocumentoLegal ")
        strSQL.Append("                        And MALT.cdTabela = 11 ")
        strSQL.Append("                        And MALT.cdTipoMovimentoAto = 22 ")
        strSQL.Append("                        And MALT.DtInicioValidade <= '" & BuscarStringDataSQL(pardtfim) + "')")
        strSQL.Append(" UNION ALL ")
        ' Second branch: documents linked through cdTabela 1 and cdTipoMovimentoAto 7 to a cargo
        ' key listed in TCSCCARGOSALTERADOS with a DtReferencia inside the period. This branch has
        ' no filter on validity or publication dates.
        strSQL.Append(" Select ")
        strSQL.Append("     TJDL.cdTpTextoJuridico, ")
        strSQL.Append("     DL.NrDocumentoLegal, ")
        strSQL.Append("     DL.DtAnoDocumentoLegal, ")
        strSQL.Append("     NTJ.cdTipoNaturezaTextoJuridico, ")
        strSQL.Append("     DL.DsDocumentoLegal, ")
        strSQL.Append("     'S' as IndicativodaLeiOriginal, ")
        strSQL.Append("     Edital.NrDocumentoLegal AS NUMLEIAUT, ")
        strSQL.Append("     Edital.DtAnoDocumentoLegal AS DTNUMLEIAUT, ")
        strSQL.Append("     Edital.DtEmissao, ")
        strSQL.Append("     -1 AS cdNroAno, ")
        strSQL.Append("     -1 AS cdTipoConcurso, ")
        strSQL.Append("     -1 AS cdCargo, ")
        strSQL.Append("    DL.CdTipoDocumentoLegal")
        strSQL.Append(" FROM " & clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.DOCUMENTOLEGAL DL ")
        strSQL.Append(" LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.DOCUMENTOLEGAL Edital ON (Edital.nrDocumentoLegal = DL.nrDocumentoEdital ")
        strSQL.Append("   						  AND Edital.DtAnoDocumentoLegal = DL.DtAnoDocumentoEdital ")
        strSQL.Append("						  AND Edital.CdTipoDocumentoLegal = DL.CdTipoDocumentoEdital) ")
        strSQL.Append(" LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.DORVOLIXTxtJurDoctoLegal TJDL ON (TJDL.CdTipoDocumentoLegal = DL.CdTipoDocumentoLegal) ")
        strSQL.Append(" LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.DORVOLIXNaturezaTextoJuridico NTJ ON (NTJ.cdNaturezaDocumentoLegal = DL.cdNaturezaDocumentoLegal) ")
        strSQL.Append(" INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.MovimentoAtoLegalTabela MALT ON (MALT.CdTipoDocumentoLegal = DL.CdTipoDocumentoLegal ")
        strSQL.Append("							     AND MALT.DtAnoDocumentoLegal = DL.DtAnoDocumentoLegal ")
        strSQL.Append("								AND MALT.nrDocumentoLegal = DL.nrDocumentoLegal ")
        strSQL.Append("								AND MALT.cdTabela = 1 ")
        strSQL.Append("								AND MALT.cdTipoMovimentoAto = 7 ")
        strSQL.Append("								AND MALT.DtInicioValidade <= '" & BuscarStringDataSQL(pardtfim) & "') ")
        strSQL.Append(" INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.TCSCCARGOSALTERADOS TA ON (TA.cdCargo = MALT.cdChave  ")
        strSQL.Append("   AND TA.DtReferencia BETWEEN '" & BuscarStringDataSQL(pardtInicio) + "' And '" & BuscarStringDataSQL(pardtfim) + "')")

        ' This branch is added only when there are concurso ids, because an empty IN() list is
        ' invalid SQL in SQL Server.
        If parstrConcurso.Length > 0 Then
            strSQL.Append(" UNION ALL ")
            strSQL.Append(" Select ")
            strSQL.Append("     TJDL.cdTpTextoJuridico, ")
            strSQL.Append("     DL.NrDocumentoLegal, ")
            strSQL.Append("     DL.DtAnoDocumentoLegal, ")
            strSQL.Append("     NTJ.cdTipoNaturezaTextoJuridico, ")
            strSQL.Append("     DL.DsDocumentoLegal, ")
            strSQL.Append("     'S' as IndicativodaLeiOriginal, ")
            strSQL.Append("     Edital.NrDocumentoLegal AS NUMLEIAUT, ")
            strSQL.Append("     Edital.DtAnoDocumentoLegal AS DTNUMLEIAUT, ")
            strSQL.Append("     Edital.DtEmissao, ")
            ' This is the only branch that carries the real cdNroAno and cdTipoConcurso, which
            ' choose the "C" or "P" suffix in montaListTextoJuridico.
            strSQL.Append("     CC.cdNroAno AS cdNroAno, ")
            strSQL.Append("     CC.cdTipoConcurso AS cdTipoConcurso, ")
            strSQL.Append("     -1 AS cdCargo, ")
            strSQL.Append("     DL.CdTipoDocumentoLegal")
            strSQL.Append(" FROM " & clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.DOCUMENTOLEGAL DL ")
            strSQL.Append(" LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.DOCUMENTOLEGAL Edital ON (Edital.nrDocumentoLegal = DL.nrDocumentoEdital ")
            strSQL.Append("   						  AND Edital.DtAnoDocumentoLegal = DL.DtAnoDocumentoEdital ")
            strSQL.Append("						  AND Edital.CdTipoDocumentoLegal = DL.CdTipoDocumentoEdital) ")
            strSQL.Append(" LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.DORVOLIXTxtJurDoctoLegal TJDL ON (TJDL.CdTipoDocumentoLegal = DL.CdTipoDocumentoLegal) ")
            strSQL.Append(" LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.DORVOLIXNaturezaTextoJuridico NTJ ON (NTJ.cdNaturezaDocumentoLegal = DL.cdNaturezaDocumentoLegal) ")
            strSQL.Append(" INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.MovimentoAtoLegalTabela MALT ON (MALT.CdTipoDocumentoLegal = DL.CdTipoDocumentoLegal ")
            strSQL.Append("							     AND MALT.DtAnoDocumentoLegal = DL.DtAnoDocumentoLegal ")
            strSQL.Append("								AND MALT.nrDocumentoLegal = DL.nrDocumentoLegal ")
            strSQL.Append("								AND MALT.cdTabela = 11 ")
            strSQL.Append("								AND MALT.cdTipoMovimentoAto = 22 ")
            strSQL.Append("								AND MALT.DtInicioValidade <= '" & BuscarStringDataSQL(pardtfim) & "') ")
            strSQL.Append(" INNER Join " & clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.CONC_CONCURSO CC ON (CC.ID_MOV_ATO_LEGAL_TAB = MALT.ID ")
            strSQL.Append("             and  cc.id IN(" & parstrConcurso & ")) ")
        End If

        ' Cargo branch: documents linked through cdTabela 1 and cdTipoMovimentoAto 7 to any listed
        ' cargo code, with no date filter at all. It is skipped for an empty list for the same
        ' IN() reason.
        If parstrCargos.Length > 0 Then
            strSQL.Append(" UNION  ALL ")
            strSQL.Append(" Select ")
            strSQL.Append("     TJDL.cdTpTextoJuridico, ")
            strSQL.Append("     DL.NrDocumentoLegal, ")
            strSQL.Append("     DL.DtAnoDocumentoLegal, ")
            strSQL.Append("     NTJ.cdTipoNaturezaTextoJuridico, ")
            strSQL.Append("     DL.DsDocumentoLegal, ")
            strSQL.Append("     'S' as IndicativodaLeiOriginal, ")
            strSQL.Append("     Edital.NrDocumentoLegal AS NUMLEIAUT, ")
            strSQL.Append("     Edital.DtAnoDocumentoLegal AS DTNUMLEIAUT, ")
            strSQL.Append("     Edital.DtEmissao, ")
            strSQL.Append("     -1 AS cdNroAno, ")
            strSQL.Append("     -1 AS cdTipoConcurso, ")
            strSQL.Append("     MALT.cdChave AS cdCargo, ")
            strSQL.Append("     DL.CdTipoDocumentoLegal")
            strSQL.Append(" FROM " & clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.DOCUMENTOLEGAL DL ")
            strSQL.Append(" LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.DOCUMENTOLEGAL Edital ON (Edital.nrDocumentoLegal = DL.nrDocumentoEdital ")
            strSQL.Append("   						  AND Edital.DtAnoDocumentoLegal = DL.DtAnoDocumentoEdital ")
            strSQL.Append("						  AND Edital.CdTipoDocumentoLegal = DL.CdTipoDocumentoEdital) ")
            strSQL.Append(" LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.DORVOLIXTxtJurDoctoLegal TJDL ON (TJDL.CdTipoDocumentoLegal = DL.CdTipoDocumentoLegal) ")
            strSQL.Append(" LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.DORVOLIXNaturezaTextoJuridico NTJ ON (NTJ.cdNaturezaDocumentoLegal = DL.cdNaturezaDocumentoLegal) ")
            strSQL.Append(" INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.MovimentoAtoLegalTabela MALT ON (MALT.CdTipoDocumentoLegal = DL.CdTipoDocumentoLegal ")
            strSQL.Append("							     AND MALT.DtAnoDocumentoLegal = DL.DtAnoDocumentoLegal ")
            strSQL.Append("								 AND MALT.nrDocumentoLegal = DL.nrDocumentoLegal ")
            strSQL.Append("								 AND MALT.cdTabela = 1 ")
            strSQL.Append("								 AND MALT.cdTipoMovimentoAto = 7 ")
            strSQL.Append("                                 AND MALT.cdChave IN(" & parstrCargos & ")) ")
        End If

        ' Last branch: it starts from employees admitted within the period and not rescinded
        ' before it starts. It takes their legal-act movements of types 16, 3, 7 and 1 that begin
        ' in the period, plus the same validity or publication test as the first branch.
        strSQL.Append(" UNION  ALL ")
        strSQL.Append("SELECT                                          ")
        strSQL.Append("     TJDL.cdTpTextoJuridico,                    ")
        strSQL.Append("     DL.NrDocumentoLegal,                       ")
        strSQL.Append("     DL.DtAnoDocumentoLegal,                    ")
        strSQL.Append("     NTJ.cdTipoNaturezaTextoJuridico,           ")
        strSQL.Append("     DL.DsDocumentoLegal,                       ")
        strSQL.Append("     'S' as IndicativodaLeiOriginal,            ")
        strSQL.Append("     DL.NrDocumentoLegal AS NUMLEIAUT,          ")
        strSQL.Append("     DL.DtAnoDocumentoLegal AS DTNUMLEIAUT,     ")
        strSQL.Append("     DL.DtEmissao,                              ")
        strSQL.Append("     -1 AS cdNroAno,                            ")
        strSQL.Append("     -1 AS cdTipoConcurso,                      ")
        ' Here CdTipoDocumentoLegal comes before cdCargo, and since UNION ALL matches by position,
        ' these values land in the columns named by the first branch.
        strSQL.Append("     DL.CdTipoDocumentoLegal,                   ")
        strSQL.Append("    -1 AS cdCargo                               ")
        strSQL.Append("   FROM  " & clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.funcionario func    ")
        strSQL.Append("   INNER join  " + clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.MOVIMENTOATOLEGAL movto on  (movto.CdMatricula = func.cdMatricula                              ")
        strSQL.Append("                                                        and movto.SqContrato = func.SqContrato                                  ")
        strSQL.Append("										                and movto.cdTipoMovimentoAto in (16,3,7,1)                              ")
        strSQL.Append("										                and movto.DtInicioValidade between '" & BuscarStringDataSQL(pardtInicio) + "' and '" & BuscarStringDataSQL(pardtfim) & "') ")
        strSQL.Append("   INNER JOIN  " + clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.DOCUMENTOLEGAL DL ON (DL.nrDocumentoLegal = movto.nrDocumentoLegal                             ")
        strSQL.Append("  	  				                                  AND DL.DtAnoDocumentoLegal = movto.DtAnoDocumentoLegal                    ")
        strSQL.Append("						                              AND DL.CdTipoDocumentoLegal = movto.CdTipoDocumentoLegal)                 ")
        strSQL.Append("   LEFT JOIN  " + clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.DORVOLIXTxtJurDoctoLegal TJDL ON (TJDL.CdTipoDocumentoLegal = DL.CdTipoDocumentoLegal)             ")
        strSQL.Append("   LEFT JOIN  " + clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.DORVOLIXNaturezaTextoJuridico NTJ ON (NTJ.cdNaturezaDocumentoLegal = DL.cdNaturezaDocumentoLegal)  ")
        strSQL.Append("   WHERE func.DtAdmissao between '" & BuscarStringDataSQL(pardtInicio) & "' AND '" & BuscarStringDataSQL(pardtfim) & "'                                                  ")
        ' A null dtRescisao is replaced by a far-future literal, so employees with no rescission
        ' date pass the comparison.
        strSQL.Append("                 AND COALESCE(func.dtRescisao, '12/31/2999') >= '" & BuscarStringDataSQL(pardtInicio) & "'                                            ")
        strSQL.Append("       AND ((DL.DtVigencia BETWEEN '" & BuscarStringDataSQL(pardtInicio) + "' And '" & BuscarStringDataSQL(pardtfim) + "'")
        strSQL.Append("       AND  DL.DtPublicacao <= '" & BuscarStringDataSQL(pardtfim) + "')")
        strSQL.Append("        OR (DL.DtPublicacao BETWEEN '" & BuscarStringDataSQL(pardtInicio) + "' And '" & BuscarStringDataSQL(pardtfim) + "'))")


        strSQL.Append(" )  AS QUERY ")
        ' cdCargo is not in the outer select or the GROUP BY, so rows that differ only in cargo
        ' key collapse into one.
        strSQL.Append(" GROUP BY  cdTpTextoJuridico, NrDocumentoLegal, DtAnoDocumentoLegal, cdTipoNaturezaTextoJuridico, CAST(DsDocumentoLegal As VARCHAR(500)), IndicativodaLeiOriginal  ")
        strSQL.Append("      ,NUMLEIAUT, DTNUMLEIAUT, DtEmissao, cdNroAno, cdTipoConcurso, CdTipoDocumentoLegal  ")

        Return strSQL
    End Function

End Class
