' Builds a flat list of ArquivoTexto records, one per row of a SQL Server query, for each date
' period in the caller's parameters. Open casts its argument and hands it to ObterArquivoTexto.
' For each bimestre, that method collects cargo codes from the AtualizacaoCargoFuncao and
' QuadroVagas DAOs and contest ids from the Concurso DAO. It passes them with the period dates to
' montaSQLArquivoTexto, runs the text through the inherited Find, and maps each reader row. When a
' retroactive range is set, one more pass runs the same steps over it, and a single id counter
' spans every pass.
Imports Torravo.AdmDados.Common
Imports Torravo.AdmDados.Common.Infra.DAO
Imports Torravo.AdmDados.Common.DAO
Imports Torravo.AdmDados.Common.Infra.Exception

''' <summary>
''' Read-only DAO: rows come only from the query text built here, read through the SqlDataReader
''' that the base class's Find returns.
''' </summary>
Public Class ArquivoTextoDao
    Inherits AbstractDAO(Of ArquivoTexto)
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Params must be a GPComum.ParametrosMetodoOpen. CType throws InvalidCastException for any
    ''' other type. Nothing passes through the cast and then fails at the first use of
    ''' ListaBimestres.
    ''' </summary>
    Public Overrides Function Open(Optional ByVal Params As Object = Nothing) As List(Of ArquivoTexto)
        Dim parametros As GPComum.ParametrosMetodoOpen = CType(Params, GPComum.ParametrosMetodoOpen)
        Return ObterArquivoTexto(parametros)
    End Function

    ''' <summary>
    ''' Result order is every bimestre in ListaBimestres order, followed by the retroactive rows.
    ''' Within one query the order is whatever the database returns, because the SQL has no ORDER
    ''' BY. An empty ListaBimestres yields only the retroactive rows, if there are any.
    ''' </summary>
    Public Function ObterArquivoTexto(parametros As GPComum.ParametrosMetodoOpen) As System.Collections.Generic.List(Of ArquivoTexto)
        Dim local As New List(Of ArquivoTexto)
        Dim sql As New System.Text.StringBuilder
        ' Shared by every pass and never reset, so idRetorno runs 1, 2, 3… across all bimestres
        ' and the retroactive section. Each returned item has a different id.
        Dim id As Integer = 0
        Dim nomeArquivo As String
        Dim parametrosMetodoOpen As GPComum.ParametrosMetodoOpen
        Dim listaCargoFuncao As List(Of AtualizacaoCargoFuncao)
        Dim listaQuadrovagas As List(Of QuadroVagas)
        Dim lst As List(Of String)
        Dim strCargos As String
        Dim listaConcursos As List(Of Concurso)
        Dim LstConcurso As List(Of String) = New List(Of String)
        Dim strConcurso As String
        Dim DbReader As System.Data.SqlClient.SqlDataReader

        For Each bimestre As GPComum.Bimestre In parametros.ListaBimestres

            parametrosMetodoOpen = New GPComum.ParametrosMetodoOpen
            ' The new instance is discarded here. The variable now points at the caller's object,
            ' so setting EhCargaInicial changes parametros itself. The QuadroVagas call below
            ' therefore receives the same object with the flag already True.
            parametrosMetodoOpen = parametros
            parametrosMetodoOpen.EhCargaInicial = True

            ' The cargo and contest lists depend only on the parameters, not on the bimestre. They
            ' are fetched again on each pass with the same object, and only the dates given to
            ' montaSQLArquivoTexto change between passes.
            listaCargoFuncao = AdmDadosController.GetDAO(Of AtualizacaoCargoFuncao).Open(parametrosMetodoOpen)
            lst = New List(Of String)
            lst = listaCargoFuncao.Select(Function(c) c.CodigoCargoFuncao.ToString).ToList


            listaQuadrovagas = New List(Of QuadroVagas)

            listaQuadrovagas = AdmDadosController.GetDAO(Of QuadroVagas).Open(parametros)
            lst.AddRange(listaQuadrovagas.Select(Function(c) c.CodigoCargo.ToString).ToList)

            ' Merges both code sources and drops repeats, e.g. codes 10, 12 and 10 become "10,12".
            ' An empty result gives an empty string, and montaSQLArquivoTexto then leaves out its
            ' cargo branch.
            strCargos = String.Join(",", lst.Distinct)

            listaConcursos = AdmDadosController.GetDAO(Of Concurso).Open(parametrosMetodoOpen)
            LstConcurso = New List(Of String)
            LstConcurso = listaConcursos.Select(Function(c) c.idConcurso.ToString).ToList
            ' Same pattern for contest ids. An empty string makes montaSQLArquivoTexto omit the
            ' contest branch.
            strConcurso = String.Join(",", LstConcurso.Distinct)

            sql = montaSQLArquivoTexto(bimestre.DataInicio, bimestre.DataFim, strConcurso, strCargos)

            ' Each pass opens a new reader, which is closed after its loop before the next pass
            ' opens another.
            DbReader = Find(sql.ToString, "GPG")

            Do While DbReader.Read
                Dim t As ArquivoTexto = New ArquivoTexto
                ' campos chaves
                id = id + 1
                t.idRetorno = id
                t.tipoTextoJuridico = CInt(DbReader.GetValue(Of Integer)("cdTpTextoJuridico"))

                t.CdTipoDocumentoLegal = CInt(DbReader.GetValue(Of Integer)("CdTipoDocumentoLegal"))
                ' Only the contest branch of the query returns a real cdNroAno; every other branch
                ' returns -1, so this test picks the numbering scheme per row. For example,
                ' cdNroAno 12 with cdTipoConcurso 0 gives "12C", and any other cdTipoConcurso
                ' gives "12P".
                If DbReader.GetValue(Of Integer)("cdNroAno") > 0 Then
                    If DbReader.GetValue(Of Integer)("cdTipoConcurso") = 0 Then
                        t.numeroTextoJuridico = DbReader.GetValue(Of String)("cdNroAno") + "C"
                    Else
                        t.numeroTextoJuridico = DbReader.GetValue(Of String)("cdNroAno") + "P"
                    End If
                Else

                    ' Rows that do not come from the contest branch are numbered by document. The
                    ' year string is parsed as an unsigned integer and zero-padded to four digits:
                    ' NrDocumentoLegal "45" with year 7 gives "45/0007". A year that is not
                    ' numeric throws FormatException.
                    t.numeroTextoJuridico = DbReader.GetValue(Of String)("NrDocumentoLegal") + "/" + Convert.ToUInt64(DbReader.GetValue(Of String)("DtAnoDocumentoLegal")).ToString("0000")
                End If

                t.naturezaArquivoTexto = CInt(DbReader.GetValue(Of Integer)("NaturezadoArquivoTexto"))
                ' Only the file name is kept. The directory part of the stored path is dropped, so
                ' "a\b\doc.pdf" becomes "doc.pdf".
                nomeArquivo = IO.Path.GetFileName(DbReader.GetValue(Of String)("dsCaminhoArquivo"))
                t.nomeArquivo = nomeArquivo

                local.Add(t)
            Loop
            DbReader.Close()
        Next

        ' Exits with the bimestre rows alone when the retroactive start is not a date or equals
        ' Nothing, which for a Date is its default value. Past this point,
        ' CompetenciaAteRetroativa is used as the end of the range without being checked.
        If (Not IsDate(parametros.CompetenciaDeRetroativa) OrElse (parametros.CompetenciaDeRetroativa = Nothing)) Then
            Return local
        End If
        'SEÇÃO DE RETROATIVO
        parametrosMetodoOpen = New GPComum.ParametrosMetodoOpen
        parametrosMetodoOpen = parametros
        ' As in the loop, this sets the flag on the caller's object, not on a copy.
        parametrosMetodoOpen.EhCargaInicial = True

        listaCargoFuncao = AdmDadosController.GetDAO(Of AtualizacaoCargoFuncao).Open(parametrosMetodoOpen)
        lst = New List(Of String)
        lst = listaCargoFuncao.Select(Function(c) c.CodigoCargoFuncao.ToString).ToList


        listaQuadrovagas = New List(Of QuadroVagas)

        listaQuadrovagas = AdmDadosController.GetDAO(Of QuadroVagas).Open(parametros)
        lst.AddRange(listaQuadrovagas.Select(Function(c) c.CodigoCargo.ToString).ToList)

        strCargos = String.Join(",", lst.Distinct)
        Dim listaCargosPessoais As New List(Of Concurso)

        listaConcursos = AdmDadosController.GetDAO(Of Concurso).Open(parametrosMetodoOpen)
        LstConcurso = New List(Of String)
        LstConcurso = listaConcursos.Select(Function(c) c.idConcurso.ToString).ToList
        strConcurso = String.Join(",", LstConcurso.Distinct)

        ' The only difference from a bimestre pass is the date range: it runs from
        ' CompetenciaDeRetroativa to CompetenciaAteRetroativa. Row mapping below repeats the
        ' loop's mapping exactly, so a change to one must be made to the other.
        sql = montaSQLArquivoTexto(parametros.CompetenciaDeRetroativa, parametros.CompetenciaAteRetroativa, strConcurso, strCargos)

        DbReader = Find(sql.ToString, "GPG")

        Do While DbReader.Read
            Dim t As ArquivoTexto = New ArquivoTexto
            ' campos chaves
            id = id + 1
            t.idRetorno = id
            t.tipoTextoJuridico = CInt(DbReader.GetValue(Of Integer)("cdTpTextoJuridico"))

            t.CdTipoDocumentoLegal = CInt(DbReader.GetValue(Of Integer)("CdTipoDocumentoLegal"))
            If DbReader.GetValue(Of Integer)("cdNroAno") > 0 Then
                If DbReader.GetValue(Of Integer)("cdTipoConcurso") = 0 Then
                    t.numeroTextoJuridico = DbReader.GetValue(Of String)("cdNroAno") + "C"
                Else
                    t.numeroTextoJuridico = DbReader.GetValue(Of String)("cdNroAno") + "P"
                End If
            Else

                t.numeroTextoJuridico = DbReader.GetValue(Of String)("NrDocumentoLegal") + "/" + Convert.ToUInt64(DbReader.GetValue(Of String)("DtAnoDocumentoLegal")).ToString("0000")
            End If

            t.naturezaArquivoTexto = CInt(DbReader.GetValue(Of Integer)("NaturezadoArquivoTexto"))
            nomeArquivo = IO.Path.GetFileName(DbReader.GetValue(Of String)("dsCaminhoArquivo"))
            t.nomeArquivo = nomeArquivo

            local.Add(t)
        Loop
        DbReader.Close()
        ' ids continue from the bimestre passes, so retroactive items follow them with no gaps and
        ' no reuse.
        Return local
    End Function
    ''' <summary>
    ''' Returns the builder, not a string; callers call ToString before Find. Dates are embedded as
    ''' quoted literals produced by Utils.BuscarStringDataSQL. The two code lists are pasted
    ''' verbatim inside IN(...), so they must already be comma-separated values.
    ''' </summary>
    Private Function montaSQLArquivoTexto(pardtInicio As Date, pardtfim As Date,
                                          parstrConcurso As String,
                                          parstrCargos As String) As System.Text.StringBuilder
        Dim sql As New System.Text.StringBuilder

        sql.Append(" Select  cdTpTextoJuridico ")
        sql.Append("       , NrDocumentoLegal ")
        sql.Append("       , DtAnoDocumentoLegal ")
        ' This CAST expression must match the one in the GROUP BY below exactly, because SQL
        ' Server only accepts a non-aggregated select expression that appears in the grouping
        ' list.
        sql.Append("       , CAST(dsCaminhoArquivo As VARCHAR(5000)) as dsCaminhoArquivo ")
        sql.Append("       , NaturezadoArquivoTexto ")
        sql.Append("       ,cdNroAno ")
        sql.Append("       ,cdTipoConcurso ")
        sql.Append("       , CdTipoDocumentoLegal ")
        sql.Append("   FROM ")
        ' The derived table unions up to five branches. Every branch must produce the same nine
        ' columns in the same order, since UNION ALL matches columns by position.
        sql.Append(" ( ")
        '1 DOcumentos Legais emitidos no período com vigencia dentro do período
        sql.Append(" Select ")
        sql.Append("    TJDL.cdTpTextoJuridico, ")
        sql.Append("    DL.NrDocumentoLegal, ")
        sql.Append("    DL.DtAnoDocumentoLegal, ")
        sql.Append("    DL.dsCaminhoArquivo, ")
        ' Every branch returns the same constant here, so this column never varies across rows.
        sql.Append("    99 As NaturezadoArquivoTexto, ")
        sql.Append(" - 1 As cdNroAno, ")
        sql.Append(" - 1 As cdTipoConcurso, ")
        sql.Append(" - 1 As cdCargo, ")
        sql.Append("    DL.CdTipoDocumentoLegal")
        ' Each table is qualified with the database name from
        ' clsBO_ParametrosSistema.NomeFisicoDB, so the query addresses that database by its
        ' three-part names whatever the connection's default database is.
        sql.Append(" FROM " + clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.DOCUMENTOLEGAL DL ")
        sql.Append(" LEFT JOIN " + clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.DORVOLIXTxtJurDoctoLegal TJDL On (TJDL.CdTipoDocumentoLegal = DL.CdTipoDocumentoLegal) ")
        sql.Append(" LEFT JOIN " + clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.DORVOLIXNaturezaTextoJuridico NTJ On (NTJ.cdNaturezaDocumentoLegal = DL.cdNaturezaDocumentoLegal) ")
        ' Branch 1 keeps documents whose validity date falls in the period and that were published
        ' by the period's end.
        sql.Append("     WHERE (DL.DtVigencia BETWEEN '" + Utils.BuscarStringDataSQL(pardtInicio) + "' And '" + Utils.BuscarStringDataSQL(pardtfim) + "'")
        sql.Append("       AND  DL.DtPublicacao <= '" + Utils.BuscarStringDataSQL(pardtfim) + "')")

        ' Drops any document that already has a movement row with table code 11 and movement type
        ' 22 valid by the period's end. Those documents are covered by the contest branch instead.
        sql.Append("       And 	Not exists ( select * from " + clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.MovimentoAtoLegalTabela MALT")
        sql.Append("                          where MALT.CdTipoDocumentoLegal = DL.CdTipoDocumentoLegal ")
        sql.Append("                          And MALT.DtAnoDocumentoLegal = DL.DtAnoDocumentoLegal ")
        sql.Append("                          And MALT.nrDocumentoLegal = DL.nrDocumentoLegal ")
        sql.Append("                          And MALT.cdTabela = 11  ")
        sql.Append("                          And MALT.cdTipoMovimentoAto = 22 ")
        sql.Append("                          And MALT.DtInicioValidade <= '" + Utils.BuscarStringDataSQL(pardtfim) + "')")

        '-----2 Documentos Legais que alteraram cargos no período por isto emitidos no período com vigencia anterior a ele
        sql.Append(" UNION ALL ")
        sql.Append(" Select ")
        sql.Append("    TJDL.cdTpTextoJuridico, ")
        sql.Append("    DL.NrDocumentoLegal, ")
        sql.Append("    DL.DtAnoDocumentoLegal, ")
        sql.Append("    DL.dsCaminhoArquivo, ")
        sql.Append("    99 As NaturezadoArquivoTexto, ")
        sql.Append("     -1 AS cdNroAno, ")
        sql.Append("    -1 AS cdTipoConcurso, ")
        sql.Append("   -1 AS cdCargo,")
        sql.Append("    DL.CdTipoDocumentoLegal")
        sql.Append(" FROM " + clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.DOCUMENTOLEGAL DL ")
        sql.Append(" LEFT JOIN " + clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.DORVOLIXTxtJurDoctoLegal TJDL On (TJDL.CdTipoDocumentoLegal = DL.CdTipoDocumentoLegal) ")
        sql.Append(" LEFT JOIN " + clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.DORVOLIXNaturezaTextoJuridico NTJ On (NTJ.cdNaturezaDocumentoLegal = DL.cdNaturezaDocumentoLegal) ")
        ' Branch 2 finds documents tied to a movement with table code 1 and movement type 7 valid
        ' by the period's end, whose key matches a cargo in TCSCCARGOSALTERADOS.
        sql.Append(" INNER JOIN " + clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.MovimentoAtoLegalTabela MALT On (MALT.CdTipoDocumentoLegal = DL.CdTipoDocumentoLegal ")
        sql.Append("    							    And MALT.DtAnoDocumentoLegal = DL.DtAnoDocumentoLegal ")
        sql.Append("    								And MALT.nrDocumentoLegal = DL.nrDocumentoLegal ")
        sql.Append("    								And MALT.cdTabela = 1 ")
        sql.Append("    								And MALT.cdTipoMovimentoAto = 7 ")
        sql.Append("    								And MALT.DtInicioValidade <= '" + Utils.BuscarStringDataSQL(pardtfim) + "') ")
        sql.Append("    INNER JOIN " + clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.TCSCCARGOSALTERADOS TA ON (TA.cdCargo = MALT.cdChave ")
        ' Here the period bounds the cargo's reference date, not the document's own dates, so
        ' documents with earlier validity are still returned.
        sql.Append("    							    AND TA.DtReferencia BETWEEN '" + Utils.BuscarStringDataSQL(pardtInicio) + "' And '" + Utils.BuscarStringDataSQL(pardtfim) + "')")

        '------3 Movimentaçoes de pessoal que alteraram concursos, eles traz os documentos legais de qualquer data
        If parstrConcurso.Length > 0 Then
            ' Branch 3 is added only when contest ids were found. An empty list would leave
            ' "IN()", which is invalid SQL.
            sql.Append(" UNION ALL ")
            sql.Append(" Select ")
            sql.Append("    TJDL.cdTpTextoJuridico, ")
            sql.Append("    DL.NrDocumentoLegal, ")
            sql.Append("    DL.DtAnoDocumentoLegal, ")
            sql.Append("    DL.dsCaminhoArquivo, ")
            sql.Append("    99 As NaturezadoArquivoTexto, ")
            ' The only branch that returns real cdNroAno and cdTipoConcurso values.
            ' ObterArquivoTexto relies on them to produce the "C" or "P" suffix.
            sql.Append("    CC.cdNroAno AS cdNroAno, ")
            sql.Append("    CC.cdTipoConcurso AS cdTipoConcurso, ")
            sql.Append("    -1 AS cdCargo,")
            sql.Append("    DL.CdTipoDocumentoLegal")
            sql.Append(" FROM " + clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.DOCUMENTOLEGAL DL ")
            sql.Append(" LEFT JOIN " + clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.DORVOLIXTxtJurDoctoLegal TJDL On (TJDL.CdTipoDocumentoLegal = DL.CdTipoDocumentoLegal) ")
            sql.Append(" LEFT JOIN " + clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.DORVOLIXNaturezaTextoJuridico NTJ On (NTJ.cdNaturezaDocumentoLegal = DL.cdNaturezaDocumentoLegal) ")
            sql.Append(" INNER JOIN " + clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.MovimentoAtoLegalTabela MALT On (MALT.CdTipoDocumentoLegal = DL.CdTipoDocumentoLegal ")
            sql.Append("    							    And MALT.DtAnoDocumentoLegal = DL.DtAnoDocumentoLegal ")
            sql.Append("    								And MALT.nrDocumentoLegal = DL.nrDocumentoLegal ")
            sql.Append("    								And MALT.cdTabela = 11 ")
            sql.Append("    								And MALT.cdTipoMovimentoAto = 22 ")
            ' Unlike branch 2, the document is reached through CONC_CONCURSO, and its only date
            ' limit is the movement's start of validity.
            sql.Append("    								And MALT.DtInicioValidade <= '" + Utils.BuscarStringDataSQL(pardtfim) + "') ")
            sql.Append(" INNER Join " + clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.CONC_CONCURSO CC ON (CC.ID_MOV_ATO_LEGAL_TAB = MALT.ID ")
            sql.Append("             and  cc.id IN(" + parstrConcurso + ")) ")
        End If
        '-----4 Movimentaçoes de pessoal que alteraram Cargos
        If parstrCargos.Length > 0 Then

            ' Branch 4 is added only when cargo codes were found, for the same reason as branch 3.
            ' It has no date condition at all, so a matching movement from any period is included.
            sql.Append(" UNION ALL ")
            sql.Append(" Select ")
            sql.Append("    TJDL.cdTpTextoJuridico, ")
            sql.Append("    DL.NrDocumentoLegal, ")
            sql.Append("    DL.DtAnoDocumentoLegal, ")
            sql.Append("    DL.dsCaminhoArquivo, ")
            sql.Append("    99 As NaturezadoArquivoTexto, ")
            sql.Append("    -1 AS cdNroAno, ")
            sql.Append("    -1 AS cdTipoConcurso, ")
            ' cdCargo is carried through the union but is absent from the outer select and GROUP
            ' BY. Rows that differ only in this column collapse into one.
            sql.Append("     MALT.cdChave AS cdCargo, ")
            sql.Append("    DL.CdTipoDocumentoLegal")
            sql.Append(" FROM " + clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.DOCUMENTOLEGAL DL ")
            sql.Append(" LEFT JOIN " + clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.DORVOLIXTxtJurDoctoLegal TJDL On (TJDL.CdTipoDocumentoLegal = DL.CdTipoDocumentoLegal) ")
            sql.Append(" LEFT JOIN " + clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.DORVOLIXNaturezaTextoJuridico NTJ On (NTJ.cdNaturezaDocumentoLegal = DL.cdNaturezaDocumentoLegal) ")
            sql.Append(" INNER JOIN " + clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.MovimentoAtoLegalTabela MALT On (MALT.CdTipoDocumentoLegal = DL.CdTipoDocumentoLegal ")
            sql.Append("    							    And MALT.DtAnoDocumentoLegal = DL.DtAnoDocumentoLegal ")
            sql.Append("    								And MALT.nrDocumentoLegal = DL.nrDocumentoLegal ")
            sql.Append("    								And MALT.cdTabela = 1 ")
            sql.Append("    								And MALT.cdTipoMovimentoAto = 7 ")
            sql.Append("                                    AND MALT.cdChave IN(" + parstrCargos + ")) ")
        End If

        '-----5 movimentaçoes de pessoal que alteraram funcionários
        sql.Append(" UNION  ALL ")
        ' Branch 5 starts from employees rather than documents and returns the documents behind
        ' their movements.
        sql.Append("SELECT                                          ")
        sql.Append("    TJDL.cdTpTextoJuridico, ")
        sql.Append("    DL.NrDocumentoLegal, ")
        sql.Append("    DL.DtAnoDocumentoLegal, ")
        sql.Append("    DL.dsCaminhoArquivo, ")
        sql.Append("    99 As NaturezadoArquivoTexto, ")
        sql.Append("    -1 AS cdNroAno, ")
        sql.Append("    -1 AS cdTipoConcurso, ")
        sql.Append("    -1 AS cdCargo,")
        sql.Append("    DL.CdTipoDocumentoLegal")
        sql.Append("   FROM  " + clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.funcionario func    ")
        sql.Append("   INNER join  " + clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.MOVIMENTOATOLEGAL movto on  (movto.CdMatricula = func.cdMatricula                              ")
        sql.Append("                                                        and movto.SqContrato = func.SqContrato                                  ")
        ' Only these four movement types count, and only if they became valid within the period.
        sql.Append("										                and movto.cdTipoMovimentoAto in (16,3,7,1)                              ")
        sql.Append("										                and movto.DtInicioValidade between '" + Utils.BuscarStringDataSQL(pardtInicio) + "' and '" + Utils.BuscarStringDataSQL(pardtfim) + "') ")
        sql.Append("   INNER JOIN  " + clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.DOCUMENTOLEGAL DL ON (DL.nrDocumentoLegal = movto.nrDocumentoLegal                             ")
        sql.Append("  	  				                                  AND DL.DtAnoDocumentoLegal = movto.DtAnoDocumentoLegal                    ")
        sql.Append("						                              AND DL.CdTipoDocumentoLegal = movto.CdTipoDocumentoLegal)                 ")
        sql.Append("   LEFT JOIN  " + clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.DORVOLIXTxtJurDoctoLegal TJDL ON (TJDL.CdTipoDocumentoLegal = DL.CdTipoDocumentoLegal)             ")
        sql.Append("   LEFT JOIN  " + clsBO_ParametrosSistema.NomeFisicoDB + ".dbo.DORVOLIXNaturezaTextoJuridico NTJ ON (NTJ.cdNaturezaDocumentoLegal = DL.cdNaturezaDocumentoLegal)  ")
        ' The employee must be admitted within the period and not have left before it started.
        sql.Append("   WHERE func.DtAdmissao between '" + Utils.BuscarStringDataSQL(pardtInicio) + "' AND '" + Utils.BuscarStringDataSQL(pardtfim) + "'                                                  ")
        ' A null rescission date is replaced by a far-future literal, so employees still under
        ' contract pass the check.
        sql.Append("                 AND COALESCE(func.dtRescisao, '12/31/2999') >= '" + Utils.BuscarStringDataSQL(pardtInicio) + "'                                            ")
        sql.Append("       AND ((DL.DtVigencia BETWEEN '" + Utils.BuscarStringDataSQL(pardtInicio) + "' And '" + Utils.BuscarStringDataSQL(pardtfim) + "'")
        sql.Append("       AND  DL.DtPublicacao <= '" + Utils.BuscarStringDataSQL(pardtfim) + "')")
        sql.Append("      )")
        ' Alias for the derived table, which SQL Server requires before the outer query can select
        ' from it.
        sql.Append(" )  AS QUERY ")
        ' Grouping on every output column acts as a DISTINCT. A document found by several branches
        ' with the same values is returned once, while the same document with different contest
        ' numbering stays as separate rows.
        sql.Append("GROUP BY cdTpTextoJuridico, NrDocumentoLegal, DtAnoDocumentoLegal, CAST(dsCaminhoArquivo As VARCHAR(5000)), NaturezadoArquivoTexto, cdNroAno ,cdTipoConcurso, CdTipoDocumentoLegal ")
        Return sql
    End Function
End Class
