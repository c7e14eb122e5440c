' Two data-access classes for procurement processes. ProcessoLicitatorioFiltroDAO sets a filter,
' builds one SQL query from it and reads each row into a ProcessoLicitatorioFiltro.
' ProcessoLicitatorioDAO takes the ProcessoLicitatorioFiltro items in an ArquivoTCE_Versao's
' ListaProcessos. It maps each item to a ProcessoLicitatorio2017 record, and only records that
' pass the Critica checks are kept. Both Open methods catch errors inside their Try blocks, show
' the message in a box and return Nothing instead of a list.
Imports System.Text
Imports Torravo.AdmDados.Common.DAO
Imports Torravo.AdmDados.Common.PetaPoco

Public Class ProcessoLicitatorioDAO
    Inherits AbstractDAO(Of ProcessoLicitatorio2017)

    ''' <summary>
    ''' Builds the 2017 records in the order of ListaProcessos. Each record is offered to
    ''' CriticasGerais, and only records for which it returns False are numbered and added. For
    ''' example, with three processes where the second fails, the kept records get idRetorno 1 and
    ''' 2. If nothing is kept, the empty-file critique is raised and an empty list is still
    ''' returned.
    ''' </summary>
    Private Function MontaLista2017(ByVal parametros As ArquivoTCE_Versao) As List(Of ProcessoLicitatorio2017)
        Try
            Dim lista_processos_licitatorio As New List(Of ProcessoLicitatorio2017)

            Dim sql As New StringBuilder
            Dim indice_arquivo As Long = 0

            For Each processo As ProcessoLicitatorioFiltro In parametros.ListaProcessos
                Dim PL As New ProcessoLicitatorio2017
                With PL
                    ' The edital number joins process number and year with a slash, so process 12
                    ' of year 2017 becomes "12/2017".
                    .numeroEdital = processo.NumeroProcesso & "/" & processo.AnoProcesso
                    .situacaoProcesso = processo.SituacaoProcesso
                    .codigoModalidade = processo.CodigoModalidadeTce
                    ' Process type 4 with modality 5 forces object type 4. Every other case
                    ' converts the TCE purpose code with CShort, and a value that is not numeric
                    ' or is out of range throws into the Catch below.
                    If processo.CodigoTipoProcesso = 4 And processo.CodigoTipoModalidade = 5 Then
                        .tipoObjeto = 4
                    Else
                        .tipoObjeto = CShort(processo.CodigoFinalidadeProcessoTce)
                    End If

                    ' The query coalesces a missing branch code to 0, so CShort sees "0" rather
                    ' than an empty value here.
                    .especificacaoRamoObraServicoEngenharia = CShort(processo.CodigoRamoTce)
                    .tipoLicitacao = CShort(processo.CodigoTipoLicitacaoTce)

                    ' For process type 4 with modality 4, tipoCotacao is not assigned and keeps
                    ' whatever the record starts with.
                    If Not (processo.CodigoTipoProcesso = 4 And processo.CodigoTipoModalidade = 4) Then
                        .tipoCotacao = processo.CodigoTipoCotacao
                    End If

                    .descricaoObjetoLicitacao = processo.DescricaoObjeto
                    .valorTotalPrevisto = processo.ValorCotacao

                    ' Situation 1 is the query's "homologated" case, which applies only when no
                    ' deserta, frustrada, annulment or revocation act exists. Only homologated
                    ' type-4 processes with a valid date get an opening date.
                    If processo.SituacaoProcesso = 1 And processo.CodigoTipoProcesso = 4 Then
                        If IsDate(processo.DataJulgamentoProposta) Then
                            .dataAberturaCertame = processo.DataJulgamentoProposta
                        End If
                    End If

                    ' The homologation date is copied only for homologated processes, and only
                    ' when it parses as a date.
                    If processo.SituacaoProcesso = 1 Then
                        If IsDate(processo.DataHomologacao) Then
                            .dataHomologacaoOuDataRatificacaoAutoridadeSuperior = processo.DataHomologacao
                        End If
                    End If

                    If processo.SituacaoProcesso = 1 Then
                        ' The price-registration flag is set only for modalities 1, 6, 8 and 9.
                        ' The international-scope flag is set for every homologated process, and
                        ' the query always delivers 'N' for it.
                        If processo.CodigoTipoModalidade = 1 Or processo.CodigoTipoModalidade = 6 Or processo.CodigoTipoModalidade = 8 Or processo.CodigoTipoModalidade = 9 Then
                            .indicativoRegistroPreco = processo.RegistroPreco
                        End If

                        .indicativoAmbitoInternacional = processo.AmbitoInternacional
                    End If

                    .codigoFinalidadeTCE = processo.CodigoFinalidadeTCE
                    .codigoRamoObraEngTCE = processo.CodigoRamoObraEngTCE

                End With

                ' A False result from CriticasGerais is what admits the record. The counter
                ' advances only for admitted records, so the numbering has no gaps.
                If parametros.Critica.CriticasGerais(PL, processo) = False Then
                    indice_arquivo += 1
                    PL.idRetorno = indice_arquivo

                    ' The list stores the record returned by RetornaFormatado, not PL itself.
                    lista_processos_licitatorio.Add(PL.RetornaFormatado)
                End If
            Next

            If lista_processos_licitatorio.Count = 0 Then
                parametros.Critica.CriticaArquivoSemRegristros()
            End If

            Return lista_processos_licitatorio

        Catch ex As Exception
            MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The parameters must be an ArquivoTCE_Versao. Nothing or another type throws here, because
    ''' this method has no Try block. Any version other than 2017 returns Nothing.
    ''' </summary>
    Public Overrides Function Open(Optional parameters As Object = Nothing) As List(Of ProcessoLicitatorio2017)

        Dim args As ArquivoTCE_Versao = CType(parameters, ArquivoTCE_Versao)
        If args.Versao = 2017 Then
            Return MontaLista2017(CType(parameters, ArquivoTCE_Versao))
        End If
        Return Nothing
    End Function
End Class

''' <summary>
''' Loads candidate processes for the filter held in _filtro, using one query built from that
''' filter.
''' </summary>
Public Class ProcessoLicitatorioFiltroDAO
    Inherits AbstractDAO(Of ProcessoLicitatorioFiltro)

    Private Enum enuTipoConsultaProcesso As Integer
        Normal = 0
        RP = 1
        Leilao = 2
    End Enum

    ''' <summary>
    ''' Open sets this filter from its parameters, and MontaSqlProcesso reads it afterwards.
    ''' Building the SQL before Open has set it would dereference Nothing.
    ''' </summary>
    Private _filtro As FiltroConsultaProcesso

    ''' <summary>
    ''' Wraps a DISTINCT inner query in the alias PROCESSOS. The outer level adds the optional
    ''' managing-unit restriction and sorts by year, then number.
    ''' </summary>
    Private Function MontaSqlProcesso() As String

        Dim sql As New StringBuilder
        Dim condDispensa As String = String.Empty

        sql.Clear()
        sql.Append(" SELECT PROCESSOS.* FROM")
        sql.Append(" (SELECT DISTINCT PL.dtAnoProcesso")
        sql.Append("       ,PL.cdTipoProcesso")
        sql.Append("       ,PL.nrProcesso")
        sql.Append("       ,PL.dtHomologacao")
        sql.Append("       ,PL.cdTipoModalidade")
        ' The nested CASE takes the first act found in this order: deserta 5, frustrada 4,
        ' annulment 3, revocation 2, homologation 1. For example, a homologated process that was
        ' later revoked yields 2. A process with none of these yields NULL.
        sql.Append(String.Format("       ,CASE WHEN  DE.dtAtoDeserta Is Not NULL THEN {0} ELSE ", 5))
        sql.Append(String.Format("           CASE WHEN F.dtAtoFrustrada Is Not NULL THEN {0} ELSE", 4))
        sql.Append(String.Format("           CASE WHEN A.dtAtoAnulacao Is Not NULL THEN {0} ELSE", 3))
        sql.Append(String.Format("           CASE WHEN R.dtAtoRevogacao Is Not NULL THEN {0} ELSE", 2))
        sql.Append(String.Format("           CASE WHEN PL.dtHomologacao Is Not NULL THEN {0} END END END END END AS situacaoProcesso", 1))
        sql.Append("       , MT.CD_MODALIDADE_TCE")
        ' A process without a mapped TCE purpose or branch gets 0 instead of NULL in these
        ' columns.
        sql.Append("       , COALESCE(FP_TCE.CD_FINALIDADE_PROCESSO_TCE,0) AS CD_FINALIDADE_PROCESSO_TCE")
        sql.Append("       , COALESCE(ROE_TCE.CD_RAMO_TCE,0) AS CD_RAMO_TCE")
        sql.Append("       , TL_TCE.cdTipoLicitacaoTCE")
        sql.Append("       , RC.cdTipoCotacao")
        ' The object description is cut to its first 255 characters.
        sql.Append("       , substring(PL.dsObjeto, 1, 255) As dsObjeto")
        sql.Append("       , PL.vlCotacao")
        sql.Append("       , PL.dtJulgamentoProposta")
        sql.Append("       , PL.dtExpedicao")
        ' A stored flag of 0 becomes 'N', and any other value becomes 'S'.
        sql.Append("       ,CASE WHEN PL.inRegistroPreco = 0 THEN")
        sql.Append("           'N'")
        sql.Append("        ELSE")
        sql.Append("         'S'")
        sql.Append("        END AS inRegistroPreco")
        sql.Append("        ,'N' AS inAmbitoInternacional")
        sql.Append("        ,COALESCE(PL.inLC123_06, '') AS inLC123_06")
        ' Gives -1 when at least one bidder with habilitation 'S' or 'N' has a company size other
        ' than 2 or 3, and 0 otherwise.
        sql.Append("        ,(CASE WHEN EXISTS(SELECT PR.nrProcesso")
        sql.Append("                           FROM PROPONENTE PR")
        sql.Append("                           WHERE PR.dtAnoProcesso = PL.dtAnoProcesso")
        sql.Append("                             AND PR.cdTipoProcesso = PL.cdTipoProcesso")
        sql.Append("                             AND PR.nrProcesso = PL.nrProcesso")
        sql.Append("                             AND PR.inHabilitacao in('S', 'N')")
        sql.Append("                             AND PR.cdPorteEmpresa NOT IN(2, 3)) THEN")
        sql.Append("             -1")
        sql.Append("          ELSE")
        sql.Append("             0")
        sql.Append("          End) AS PorteEmpresaMeEPP ")
        ' Gives -1 when the process has at least one opinion of type 3, and 0 otherwise.
        sql.Append("        ,(CASE WHEN EXISTS(SELECT PA.nrProcesso")
        sql.Append("                           FROM PARECER PA")
        sql.Append("                           WHERE PA.dtAnoProcesso = PL.dtAnoProcesso")
        sql.Append("                             AND PA.cdTipoProcesso = PL.cdTipoProcesso")
        sql.Append("                             AND PA.nrProcesso = PL.nrProcesso")
        sql.Append("                             AND PA.tpParecer = 3) THEN")
        sql.Append("             -1")
        sql.Append("          ELSE")
        sql.Append("             0")
        sql.Append("          End) AS ParecerJuridico ")
        sql.Append("          ,RC.cdRegime")
        sql.Append("          ,RC.dsRegime")
        sql.Append("          ,PL.inLancePorLote")
        sql.Append("          ,PL.PKID")
        sql.Append("          ,PL.cdUnidadeGestora as UG_PROCESSO")
        sql.Append("          ,FP_TCE.PKID as codigoFinalidadeTCE")
        sql.Append("          ,PC.ID_RAMO_OBRA_ENGENHARIA_TCE as codigoRamoObraEngTCE")
        sql.Append("          ,PL.inMaiorDescontoTabela")
        sql.Append("          ,PL.idConcessao")
        sql.Append("          ,PL.tpCompra as CodigoFinalidadeLC ")
        sql.Append(" FROM ProcessoLicitatorio PL")
        ' Keeps only processes of managing units on which this user has permission -1. The user
        ' code is concatenated straight into the SQL text.
        sql.Append(" INNER JOIN PERMISSAOUSUARIOxUG PU On PU.cdUnidadeGestora = PL.cdUnidadeGestora")
        sql.Append("                                  And PU.cdUsuario = " & _filtro.CodigoUsuario)
        sql.Append("                                  And PU.InPossuiPermissao = -1")
        ' The modality row must match all six flag columns exactly. A process whose flag
        ' combination has no MODALIDADE row is dropped by this inner join.
        sql.Append(" INNER JOIN MODALIDADE M On M.CD_TIPO_PROCESSO = PL.cdTipoProcesso")
        sql.Append("                        And M.CD_TIPO_MODALIDADE = PL.cdTipoModalidade")
        sql.Append("                        And M.FL_REGISTRO_PRECO = PL.inRegistroPreco")
        sql.Append("                        And M.FL_CREDENCIAMENTO = PL.inCredenciamento")
        sql.Append("                        And M.FL_PREGAO_ELETRONICO = PL.inPregaoEletronico")
        sql.Append("                        And M.FL_CONCESSAO = PL.idConcessao")
        sql.Append(" INNER JOIN MODALIDADE_TCE MT On MT.PKID = M.FK_MODALIDADE_TCE")
        sql.Append(" LEFT JOIN FINALIDADE_PROCESSO FP On FP.CD_FINALIDADE_PROCESSO = PL.tpCompra")
        ' Purpose codes are looked up only in the table rows for the state with acronym 'SC'. The
        ' branch and tender-type joins below do the same.
        sql.Append("                                  And FP.CD_UF = (Select UF.cdUF FROM UnidadeFederacao UF WHERE UF.sgUF = 'SC')")

        sql.Append(" LEFT JOIN FINALIDADE_PROCESSO_TCE FP_TCE ON FP_TCE.PKID = FP.FK_FINALIDADE_PROCESSO_TCE ")

        'pega os ramos de os com os novos ID do TCE
        sql.Append(" LEFT JOIN PROCESSOLICITATORIO_COMPLEMENTO PC ON PC.FK_PROCESSOLICITATORIO = PL.PKID")
        sql.Append(" LEFT JOIN RAMO_OBRA_ENGENHARIA_TCE ROE_TCE ON ROE_TCE.ID = PC.ID_RAMO_OBRA_ENGENHARIA_TCE")
        sql.Append("                                           AND ROE_TCE.CD_UF = (SELECT UF.cdUF FROM UnidadeFederacao UF WHERE UF.sgUF = 'SC')")

        ' These are inner joins, so a process whose tender type has no TCE mapping for 'SC' is
        ' left out of the result.
        sql.Append(" INNER JOIN TIPOLICITACAO TL ON TL.cdTipoLicitacao = PL.cdTipoLicitacao")
        sql.Append(" INNER JOIN TIPOLICITACAOTCE TL_TCE ON TL_TCE.cdTipoLicitacaoTCE = TL.CdTipoLicitacaoTCE")
        sql.Append("                                   AND TL_TCE.cdUf = (SELECT UF.cdUF FROM UnidadeFederacao UF WHERE UF.sgUF = 'SC')")
        sql.Append(" LEFT JOIN REGIMECONTRATACAO RC ON RC.cdRegime = PL.cdRegimeContratacao")
        ' Revocation, annulment, deserta and frustrada acts are left-joined by process key. When
        ' several act rows exist, DISTINCT removes only rows that are fully identical.
        sql.Append(" LEFT JOIN REVOGACAO R ON R.ID_PROCESSO_LICITATORIO = PL.PKID ")
        sql.Append(" LEFT JOIN ANULACAO A ON A.ID_PROCESSO_LICITATORIO = PL.PKID ")
        sql.Append(" LEFT JOIN DESERTA DE ON DE.ID_PROCESSO_LICITATORIO = PL.PKID ")
        sql.Append(" LEFT JOIN FRUSTRADA F ON F.FK_PROCESSOLICITATORIO = PL.PKID ")

        ' A process enters the result if it was homologated with status 1 or 7 inside the window,
        ' or if any of the four act dates falls inside it. The dates are formatted as yyyy-MM-dd,
        ' and BETWEEN includes both ends.
        sql.Append(String.Format(" WHERE(((PL.stProcesso = 1 Or PL.stProcesso = 7) And PL.dtHomologacao BETWEEN '{0}' AND '{1}')", _filtro.DataInicio.ToString("yyyy-MM-dd"), _filtro.DataFim.ToString("yyyy-MM-dd")))
        sql.Append(String.Format("     OR (R.dtAtoRevogacao Is Not NULL And R.dtAtoRevogacao BETWEEN '{0}' AND '{1}')", _filtro.DataInicio.ToString("yyyy-MM-dd"), _filtro.DataFim.ToString("yyyy-MM-dd")))
        sql.Append(String.Format("     OR (A.dtAtoAnulacao Is Not NULL And A.dtAtoAnulacao BETWEEN '{0}' AND '{1}')", _filtro.DataInicio.ToString("yyyy-MM-dd"), _filtro.DataFim.ToString("yyyy-MM-dd")))
        sql.Append(String.Format("     OR (DE.dtAtoDeserta Is Not NULL And DE.dtAtoDeserta BETWEEN '{0}' AND '{1}')", _filtro.DataInicio.ToString("yyyy-MM-dd"), _filtro.DataFim.ToString("yyyy-MM-dd")))
        sql.Append(String.Format("     OR (F.dtAtoFrustrada Is Not NULL And F.dtAtoFrustrada BETWEEN '{0}' AND '{1}'))", _filtro.DataInicio.ToString("yyyy-MM-dd"), _filtro.DataFim.ToString("yyyy-MM-dd")))

        ' The modality condition comes from LCLIB and is appended with AND only when it is not
        ' empty.
        condDispensa = LCLIB.MontaWhereModalidades("PL", _filtro.ListaModalidades, _filtro.GerarDispensaPorLimiteSemContrato)
        If Len(condDispensa) > 0 Then
            sql.Append(String.Format("   AND ({0})", condDispensa))
        End If

        sql.Append(") AS PROCESSOS ")
        ' Unit codes below 9990 restrict the result to units mapped to the TCE unit code, with
        ' single quotes doubled. Codes of 9990 and above apply no unit restriction.
        If _filtro.UnidadeGestora < 9990 Then
            sql.Append(String.Format(" WHERE PROCESSOS.UG_PROCESSO IN(SELECT UG_TCE.UNIDADE_GESTORA FROM DADOS_ESFINGE_WEBSERVICE UG_TCE WHERE UG_TCE.UNIDADE_GESTORA_TCE = '{0}')", Replace(CStr(_filtro.CodigoUnidadeGestoraTce), "'", "''")))
        End If
        sql.Append(" ORDER BY PROCESSOS.dtAnoProcesso, PROCESSOS.nrProcesso")

        Return sql.ToString

    End Function
    ''' <summary>
    ''' Reads rows until the reader is exhausted, adding one ProcessoLicitatorioFiltro per row.
    ''' Arguments are positional, so their order must follow the constructor's parameters. Every
    ''' column name must match an alias built in MontaSqlProcesso, so renaming one side requires the
    ''' other. The TCE tender type is read as Short and then turned into a string.
    ''' </summary>
    Private Sub AdicionaProcessosLista(ByRef pLista As List(Of ProcessoLicitatorioFiltro), ByVal pReader As SqlClient.SqlDataReader)
        Dim processo As ProcessoLicitatorioFiltro

        While pReader.Read
            processo = New ProcessoLicitatorioFiltro(pReader.GetValue(Of Short)("dtAnoProcesso"),
                                                     pReader.GetValue(Of Short)("cdTipoProcesso"),
                                                     pReader.GetValue(Of Integer)("nrProcesso"),
                                                     pReader.GetValue(Of DateTime?)("dtHomologacao"),
                                                     pReader.GetValue(Of Short)("cdTipoModalidade"),
                                                     pReader.GetValue(Of Short)("situacaoProcesso"),
                                                     pReader.GetValue(Of String)("CD_MODALIDADE_TCE"),
                                                     pReader.GetValue(Of String)("CD_FINALIDADE_PROCESSO_TCE"),
                                                     pReader.GetValue(Of String)("CD_RAMO_TCE"),
                                                     CStr(pReader.GetValue(Of Short)("cdTipoLicitacaoTCE")),
                                                     pReader.GetValue(Of Short)("cdTipoCotacao"),
                                                     pReader.GetValue(Of String)("dsObjeto"),
                                                     pReader.GetValue(Of Decimal)("vlCotacao"),
                                                     pReader.GetValue(Of DateTime)("dtJulgamentoProposta"),
                                                     pReader.GetValue(Of DateTime)("dtExpedicao"),
                                                     pReader.GetValue(Of String)("inRegistroPreco"),
                                                     pReader.GetValue(Of String)("inAmbitoInternacional"),
                                                     pReader.GetValue(Of String)("inLC123_06"),
                                                     pReader.GetValue(Of Short)("PorteEmpresaMeEPP"),
                                                     pReader.GetValue(Of Short)("ParecerJuridico"),
                                                     pReader.GetValue(Of Integer)("cdRegime"),
                                                     pReader.GetValue(Of String)("dsRegime"),
                                                     pReader.GetValue(Of Int32)("PKID"),
                                                     pReader.GetValue(Of Int32)("inLancePorLote"),
                                                     pReader.GetValue(Of Int32)("codigoFinalidadeTCE"),
                                                     pReader.GetValue(Of Int32)("codigoRamoObraEngTCE"),
                                                     pReader.GetValue(Of Int32)("UG_PROCESSO"),
                                                     pReader.GetValue(Of Int32)("inMaiorDescontoTabela"),
                                                     pReader.GetValue(Of Int32)("idConcessao"),
                                                     pReader.GetValue(Of Int32)("CodigoFinalidadeLc"))
            pLista.Add(processo)
        End While
    End Sub
    ''' <summary>
    ''' Sets _filtro from the parameters first, then builds and runs the query and fills a new list.
    ''' Any failure shows a message box and returns Nothing.
    ''' </summary>
    Public Overrides Function Open(Optional parameters As Object = Nothing) As List(Of ProcessoLicitatorioFiltro)
        Try
            Dim lista_processos_licitatorio As List(Of ProcessoLicitatorioFiltro)
            Dim data_reader As SqlClient.SqlDataReader
            _filtro = parameters

            lista_processos_licitatorio = New List(Of ProcessoLicitatorioFiltro)

            ' MontaSqlProcesso depends on _filtro having been assigned just above.
            data_reader = MyBase.Find(MontaSqlProcesso) 'SELECT PROCESSOS DO EXERCICIO
            AdicionaProcessosLista(lista_processos_licitatorio, data_reader)

            Return lista_processos_licitatorio
        Catch ex As Exception
            MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

End Class
