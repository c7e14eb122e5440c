' For each entry of ListaBimestres, in list order, builds and runs one SQL Server query that
' gathers DOCUMENTOLEGAL rows relevant to that period. It then maps each result row to an
' ArquivoFisico. When the row's stored path points to an existing file, the entry also carries the
' file name and its contents as Base64. Before each query, it opens the AtualizacaoCargoFuncao,
' QuadroVagas and Concurso DAOs and joins their ids into comma-separated lists, which switch on
' two optional branches of the query. Open only forwards to ObterArquivoFisico, and every period's
' rows go into one list numbered in read order.
Imports System.IO
Imports System.Text
Imports FENRETEC.GPComum

Public Class ArquivoFisicoDao
    Inherits Torravo.AdmDados.Common.DAO.AbstractDAO(Of ArquivoFisico)

    Public Overrides Function Open(Optional Params As Object = Nothing) As System.Collections.Generic.List(Of ArquivoFisico)
        ' Params must be a ParametrosMetodoOpen; CType throws InvalidCastException for any other
        ' type.
        Dim parametros = CType(Params, FENRETEC.GPComum.ParametrosMetodoOpen)
        Return ObterArquivoFisico(parametros)

    End Function
#Region "PrimeiraTela"

    ''' <summary>
    ''' An empty ListaBimestres gives an empty list and no database calls. A document that qualifies
    ''' in several periods appears once per period.
    ''' </summary>
    Public Function ObterArquivoFisico(parametros As FENRETEC.GPComum.ParametrosMetodoOpen) As List(Of ArquivoFisico)

        Dim json As New clsBO_WS_EnviarArquivo
        Dim lista As New List(Of ArquivoFisico)
        Dim SQL As New StringBuilder
        ' The counter is shared by all periods, so idRetorno keeps rising across them: 3 rows in
        ' the first period and 2 in the second are numbered 1 to 5.
        Dim Contador As Int32 = 0
        Dim CaminhoArquivo As String = String.Empty
        For Each periodo In parametros.ListaBimestres
            Dim parametroFunc As New FENRETEC.GPComum.ParametrosMetodoOpen

            parametroFunc = parametros

            ' This flag goes with parametroFunc into the AtualizacaoCargoFuncao and Concurso DAOs
            ' below, while QuadroVagas is opened with parametros.
            parametroFunc.EhCargaInicial = True
            Dim fnc As List(Of AtualizacaoCargoFuncao) = Torravo.AdmDados.Common.AdmDadosController.GetDAO(Of AtualizacaoCargoFuncao).Open(parametroFunc)
            Dim idFncString As List(Of String) = (From c In fnc Select c.CodigoCargoFuncao.ToString).ToList
            Dim idtb As List(Of QuadroVagas) = Torravo.AdmDados.Common.AdmDadosController.GetDAO(Of QuadroVagas).Open(parametros)
            idFncString.AddRange((From c In idtb Select c.CodigoCargo.ToString).ToList)
            ' Codes from both sources are merged and deduplicated before joining: 10 and 20 from
            ' AtualizacaoCargoFuncao plus 20 and 30 from QuadroVagas give "10,20,30". An empty
            ' result leaves the branch that uses it out of the query.
            Dim idFncs As String = String.Join(",", idFncString.Distinct)

            Dim conc As List(Of Concurso) = Torravo.AdmDados.Common.AdmDadosController.GetDAO(Of Concurso).Open(parametroFunc)
            Dim idConcString As List(Of String) = (From c In conc Select c.idConcurso.ToString).ToList
            ' Concurso ids are joined the same way, e.g. "4,7", and the string is empty when the
            ' DAO returns nothing.
            Dim idConc As String = String.Join(",", idConcString.Distinct)


            ' The builder is reused across periods, so it must be cleared before each period's
            ' query is assembled.
            SQL.Clear()
            ' The outer select groups the union of all branches, so a document found by several
            ' branches yields one row unless a kept column differs. cdCargo is not grouped, so
            ' rows differing only in cargo collapse, while rows with different cdNroAno stay
            ' separate.
            SQL.Append(" Select  cdTpTextoJuridico ")
            SQL.Append("  , NrDocumentoLegal ")
            SQL.Append("  , DtAnoDocumentoLegal ")
            ' The same CAST expression is repeated in GROUP BY, because SQL Server requires a
            ' grouped select-list expression to match it.
            SQL.Append("  , CAST(dsCaminhoArquivo As VARCHAR(5000)) as dsCaminhoArquivo ")
            SQL.Append("  , NaturezadoArquivoTexto ")
            SQL.Append("  , cdNroAno ")
            SQL.Append("  , CdTipoDocumentoLegal ")
            SQL.Append("   FROM ")
            SQL.Append(" ( ")
            ' First branch: documents with DtVigencia inside the period and DtPublicacao by its
            ' end, or with DtVigencia in the retroactive range. It excludes documents having a
            ' cdTabela 11, cdTipoMovimentoAto 22 movement that starts by the period end.
            SQL.Append(" Select ")
            SQL.Append("    TJDL.cdTpTextoJuridico, ")
            SQL.Append("    DL.NrDocumentoLegal, ")
            SQL.Append("    DL.DtAnoDocumentoLegal, ")
            SQL.Append("    DL.dsCaminhoArquivo, ")
            SQL.Append("    99 As NaturezadoArquivoTexto, ")
            SQL.Append(" - 1 As cdNroAno, ")
            SQL.Append(" - 1 As cdCargo, ")
            SQL.Append("    DL.CdTipoDocumentoLegal")
            SQL.Append(" FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DOCUMENTOLEGAL DL ")
            SQL.Append(" LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXTxtJurDoctoLegal TJDL On (TJDL.CdTipoDocumentoLegal = DL.CdTipoDocumentoLegal) ")
            SQL.Append(" LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXNaturezaTextoJuridico NTJ On (NTJ.cdNaturezaDocumentoLegal = DL.cdNaturezaDocumentoLegal) ")
            ' The parenthesis opened here closes only after the optional retroactive clause, so
            ' the OR widens the date test alone and the NOT EXISTS still applies to both
            ' alternatives.
            SQL.Append("     WHERE (DL.DtVigencia BETWEEN '" & Utils.BuscarStringDataSQL(periodo.DataInicio) & "' And '" & Utils.BuscarStringDataSQL(periodo.DataFim) & "' AND  (DL.DtPublicacao <= '" & Utils.BuscarStringDataSQL(periodo.DataFim) & "')")

            ' The retroactive range is added only when its end date was set. Its dates are
            ' formatted directly as MM/dd/yyyy instead of going through BuscarStringDataSQL.
            If parametros.DataReatrotivaAte > Date.MinValue Then
                SQL.Append("        or (DL.DtVigencia BETWEEN '" & parametros.DataReatrotivaDe.ToString("MM/dd/yyyy") & "' and '" & parametros.DataReatrotivaAte.ToString("MM/dd/yyyy") & "' )")
            End If
            SQL.Append("    )   And 	Not exists ( select * from " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.MovimentoAtoLegalTabela MALT")
            SQL.Append("                          where MALT.CdTipoDocumentoLegal = DL.CdTipoDocumentoLegal ")
            SQL.Append("                          And MALT.DtAnoDocumentoLegal = DL.DtAnoDocumentoLegal ")
            SQL.Append("                          And MALT.nrDocumentoLegal = DL.nrDocumentoLegal ")
            SQL.Append("                          And MALT.cdTabela = 11  ")
            SQL.Append("                          And MALT.cdTipoMovimentoAto = 22 ")
            SQL.Append("                          And MALT.DtInicioValidade <= '" & Utils.BuscarStringDataSQL(periodo.DataFim) & "')")

            ' Second branch: documents tied through cdTabela 1, cdTipoMovimentoAto 7 movements,
            ' starting by the period end, to a cargo listed in TCSCCARGOSALTERADOS with
            ' DtReferencia inside the period.
            SQL.Append(" UNION ALL ")
            SQL.Append(" Select ")
            SQL.Append("    TJDL.cdTpTextoJuridico, ")
            SQL.Append("    DL.NrDocumentoLegal, ")
            SQL.Append("    DL.DtAnoDocumentoLegal, ")
            SQL.Append("    DL.dsCaminhoArquivo, ")
            SQL.Append("    99 As NaturezadoArquivoTexto, ")
            SQL.Append(" - 1 As cdNroAno, ")
            SQL.Append(" - 1 As cdCargo, ")
            SQL.Append("    DL.CdTipoDocumentoLegal")
            SQL.Append(" FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DOCUMENTOLEGAL DL ")
            SQL.Append(" LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXTxtJurDoctoLegal TJDL On (TJDL.CdTipoDocumentoLegal = DL.CdTipoDocumentoLegal) ")
            SQL.Append(" LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXNaturezaTextoJuridico NTJ On (NTJ.cdNaturezaDocumentoLegal = DL.cdNaturezaDocumentoLegal) ")
            SQL.Append(" INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.MovimentoAtoLegalTabela MALT On (MALT.CdTipoDocumentoLegal = DL.CdTipoDocumentoLegal ")
            SQL.Append("    							    And MALT.DtAnoDocumentoLegal = DL.DtAnoDocumentoLegal ")
            SQL.Append("    								And MALT.nrDocumentoLegal = DL.nrDocumentoLegal ")
            SQL.Append("    								And MALT.cdTabela = 1 ")
            SQL.Append("    								And MALT.cdTipoMovimentoAto = 7 ")
            SQL.Append("    								And MALT.DtInicioValidade <= '" & Utils.BuscarStringDataSQL(periodo.DataFim) & "') ")
            SQL.Append("    INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.TCSCCARGOSALTERADOS TA ON (TA.cdCargo = MALT.cdChave ")
            SQL.Append("    							    AND TA.DtReferencia BETWEEN '" & Utils.BuscarStringDataSQL(periodo.DataInicio) & "' And '" & Utils.BuscarStringDataSQL(periodo.DataFim) & "')")

            ' Concurso branch, added only when ids exist, since an empty list would produce IN(),
            ' which is invalid SQL. It fills cdNroAno from the matching CONC_CONCURSO row.
            If idConc.Length > 0 Then
                SQL.Append(" UNION ALL ")
                SQL.Append(" Select ")
                SQL.Append("    TJDL.cdTpTextoJuridico, ")
                SQL.Append("    DL.NrDocumentoLegal, ")
                SQL.Append("    DL.DtAnoDocumentoLegal, ")
                SQL.Append("    DL.dsCaminhoArquivo, ")
                SQL.Append("    99 As NaturezadoArquivoTexto, ")
                SQL.Append("     CC.cdNroAno AS cdNroAno, ")
                SQL.Append("     -1 AS cdCargo, ")
                SQL.Append("    DL.CdTipoDocumentoLegal")
                SQL.Append(" FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DOCUMENTOLEGAL DL ")
                SQL.Append(" LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXTxtJurDoctoLegal TJDL On (TJDL.CdTipoDocumentoLegal = DL.CdTipoDocumentoLegal) ")
                SQL.Append(" LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXNaturezaTextoJuridico NTJ On (NTJ.cdNaturezaDocumentoLegal = DL.cdNaturezaDocumentoLegal) ")
                SQL.Append(" INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.MovimentoAtoLegalTabela MALT On (MALT.CdTipoDocumentoLegal = DL.CdTipoDocumentoLegal ")
                SQL.Append("    							    And MALT.DtAnoDocumentoLegal = DL.DtAnoDocumentoLegal ")
                SQL.Append("    								And MALT.nrDocumentoLegal = DL.nrDocumentoLegal ")
                SQL.Append("    								And MALT.cdTabela = 11 ")
                SQL.Append("    								And MALT.cdTipoMovimentoAto = 22 ")
                SQL.Append("    								And MALT.DtInicioValidade <= '" & Utils.BuscarStringDataSQL(periodo.DataFim) & "') ")
                SQL.Append(" INNER Join " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.CONC_CONCURSO CC ON (CC.ID_MOV_ATO_LEGAL_TAB = MALT.ID ")
                SQL.Append("             and  cc.id IN(" & idConc & ")) ")
            End If
            ' Cargo/função branch, with the same empty-list guard. Unlike the second branch it has
            ' no date filter, so it matches any cdTabela 1, cdTipoMovimentoAto 7 movement whose
            ' cdChave is in the list.
            If idFncs.Length > 0 Then
                SQL.Append(" UNION ALL ")
                SQL.Append(" Select ")
                SQL.Append("    TJDL.cdTpTextoJuridico, ")
                SQL.Append("    DL.NrDocumentoLegal, ")
                SQL.Append("    DL.DtAnoDocumentoLegal, ")
                SQL.Append("    DL.dsCaminhoArquivo, ")
                SQL.Append("    99 As NaturezadoArquivoTexto, ")
                SQL.Append("     -1 AS cdNroAno, ")
                SQL.Append("     MALT.cdChave AS cdCargo, ")
                SQL.Append("    DL.CdTipoDocumentoLegal")
                SQL.Append(" FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DOCUMENTOLEGAL DL ")
                SQL.Append(" LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXTxtJurDoctoLegal TJDL On (TJDL.CdTipoDocumentoLegal = DL.CdTipoDocumentoLegal) ")
                SQL.Append(" LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXNaturezaTextoJuridico NTJ On (NTJ.cdNaturezaDocumentoLegal = DL.cdNaturezaDocumentoLegal) ")
                SQL.Append(" INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.MovimentoAtoLegalTabela MALT On (MALT.CdTipoDocumentoLegal = DL.CdTipoDocumentoLegal ")
                SQL.Append("    							    And MALT.DtAnoDocumentoLegal = DL.DtAnoDocumentoLegal ")
                SQL.Append("    								And MALT.nrDocumentoLegal = DL.nrDocumentoLegal ")
                SQL.Append("    								And MALT.cdTabela = 1 ")
                SQL.Append("    								And MALT.cdTipoMovimentoAto = 7 ")
                SQL.Append("                                 AND MALT.cdChave IN(" & idFncs & ")) ")
            End If
            ' Last branch: documents of movements with types 16, 3, 7 or 1 starting in the period,
            ' for funcionario rows admitted in the period and not rescinded before it starts. A
            ' null dtRescisao counts as 12/31/2999, so it always passes. The document must also
            ' have DtVigencia in the period and DtPublicacao by its end.
            SQL.Append(" UNION ALL ")
            SQL.Append("SELECT                                          ")
            SQL.Append("    TJDL.cdTpTextoJuridico, ")
            SQL.Append("    DL.NrDocumentoLegal, ")
            SQL.Append("    DL.DtAnoDocumentoLegal, ")
            SQL.Append("    DL.dsCaminhoArquivo, ")
            SQL.Append("    99 As NaturezadoArquivoTexto, ")
            SQL.Append("    -1 AS cdNroAno, ")
            SQL.Append("    -1 AS cdCargo, ")
            SQL.Append("    DL.CdTipoDocumentoLegal")
            SQL.Append("   FROM  " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.funcionario func    ")
            SQL.Append("   INNER join  " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.MOVIMENTOATOLEGAL movto on  (movto.CdMatricula = func.cdMatricula                              ")
            SQL.Append("                                                        and movto.SqContrato = func.SqContrato                                  ")
            SQL.Append("										                and movto.cdTipoMovimentoAto in (16,3,7,1)                              ")
            SQL.Append("										                and movto.DtInicioValidade between '" & Utils.BuscarStringDataSQL(periodo.DataInicio) & "' and '" & Utils.BuscarStringDataSQL(periodo.DataFim) & "') ")
            SQL.Append("   INNER JOIN  " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DOCUMENTOLEGAL DL ON (DL.nrDocumentoLegal = movto.nrDocumentoLegal                             ")
            SQL.Append("  	  				                                  AND DL.DtAnoDocumentoLegal = movto.DtAnoDocumentoLegal                    ")
            SQL.Append("						                              AND DL.CdTipoDocumentoLegal = movto.CdTipoDocumentoLegal)                 ")
            SQL.Append("   LEFT JOIN  " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXTxtJurDoctoLegal TJDL ON (TJDL.CdTipoDocumentoLegal = DL.CdTipoDocumentoLegal)               ")
            SQL.Append("   WHERE func.DtAdmissao between '" & Utils.BuscarStringDataSQL(periodo.DataInicio) & "' AND '" & Utils.BuscarStringDataSQL(periodo.DataFim) & "'                            ")
            SQL.Append("                 AND COALESCE(func.dtRescisao, '12/31/2999') >= '" & Utils.BuscarStringDataSQL(periodo.DataInicio) & "'  ")
            SQL.Append("       AND ((DL.DtVigencia BETWEEN '" & Utils.BuscarStringDataSQL(periodo.DataInicio) & "' And '" & Utils.BuscarStringDataSQL(periodo.DataFim) & "'")
            SQL.Append("       AND  DL.DtPublicacao <= '" & Utils.BuscarStringDataSQL(periodo.DataFim) & "')")
            SQL.Append("      )")
            SQL.Append(" )  AS QUERY ")
            SQL.Append(" GROUP BY cdTpTextoJuridico, NrDocumentoLegal, DtAnoDocumentoLegal, CAST(dsCaminhoArquivo As VARCHAR(5000)), NaturezadoArquivoTexto, cdNroAno, CdTipoDocumentoLegal ")

            ' Each period's query runs and is read to the end before the next period's SQL is
            ' built.
            Using DR As SqlClient.SqlDataReader = Find(SQL.ToString, "GPG")
                While DR.Read
                    Dim arq As New ArquivoFisico
                    Contador += 1
                    arq.idRetorno = Contador
                    arq.NrDocumentoLegal = DR.GetValue(Of String)("NrDocumentoLegal")
                    ' The year is read as text and padded to four digits: "98" becomes "0098" and
                    ' "2021" stays "2021". A non-numeric or negative value makes Convert.ToUInt64
                    ' throw.
                    arq.DtAnoDocumentoLegal = Convert.ToUInt64(DR.GetValue(Of String)("DtAnoDocumentoLegal")).ToString("0000")
                    arq.CdTipoDocumentoLegal = DR.GetValue(Of Integer)("CdTipoDocumentoLegal")
                    CaminhoArquivo = DR.GetValue(Of String)("dsCaminhoArquivo")
                    ' A blank path leaves the file fields at their defaults. A path to a missing
                    ' file sets name and bytes to Nothing and leaves CaminhoArquivo unset, so only
                    ' rows with an existing file carry a path.
                    If Not String.IsNullOrWhiteSpace(CaminhoArquivo) Then
                        If clsBO_ControleTexto.ArquivoExiste(CaminhoArquivo) Then
                            arq.CaminhoArquivo = CaminhoArquivo
                            arq.nomeArquivo = clsBO_ControleTexto.ObterNomeArquivo(CaminhoArquivo)

                            ' The whole file is read into memory and Base64-encoded, making the
                            ' text about four thirds of the file size. Read errors propagate out
                            ' of the method.
                            Dim bytes = File.ReadAllBytes(CaminhoArquivo)
                            arq.BytesArquivo = System.Convert.ToBase64String(bytes)
                        Else
                            arq.nomeArquivo = Nothing
                            arq.BytesArquivo = Nothing
                        End If
                    End If
                    ' Rows are added whether or not a file was found.
                    lista.Add(arq)
                End While
                DR.Close()
            End Using
        Next
        Return lista
    End Function

#End Region


End Class

''' <summary>
''' Property bag for a legal text entry: each property only reads and writes its own private backing
''' field, with no validation or conversion.
''' </summary>
Public Class ArquivoTexto
    Public Property idRetorno() As Integer
        Get
            Return _IdRetorno
        End Get
        Set(ByVal value As Integer)
            _IdRetorno = value
        End Set
    End Property
    Dim _IdRetorno As Integer
    Public Property CdTipoDocumentoLegal() As Integer
        Get
            Return _CdTipoDocumentoLegal
        End Get
        Set(ByVal value As Integer)
            _CdTipoDocumentoLegal = value
        End Set
    End Property
    Dim _CdTipoDocumentoLegal As Integer
    Public Property tipoTextoJuridico() As Integer
        Get
            Return _tipoTextoJuridico
        End Get
        Set(ByVal value As Integer)
            _tipoTextoJuridico = value
        End Set
    End Property
    Dim _tipoTextoJuridico As Integer

    Public Property numeroTextoJuridico() As String
        Get
            Return _numeroTextoJuridico
        End Get
        Set(ByVal value As String)
            _numeroTextoJuridico = value
        End Set
    End Property
    Dim _numeroTextoJuridico As String

    Public Property nomeArquivo() As String
        Get
            Return _nomeArquivo
        End Get
        Set(ByVal value As String)
            _nomeArquivo = value
        End Set
    End Property
    Dim _nomeArquivo As String

    Public Property naturezaArquivoTexto() As Integer
        Get
            Return _naturezaArquivoTexto
        End Get
        Set(ByVal value As Integer)
            _naturezaArquivoTexto = value
        End Set
    End Property
    Dim _naturezaArquivoTexto As Integer

    ''' <summary>
    ''' The brackets let Async, a contextual keyword, be used as a field name.
    ''' </summary>
    Private [Async] As Object
End Class
