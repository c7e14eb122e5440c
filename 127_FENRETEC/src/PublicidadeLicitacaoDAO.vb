' Builds the Publicidade2017 records for the 2017 layout from two database passes: one query per
' process in the parameters' ListaProcessos, then a single query over the filter's date range,
' unit and modalities for rows tied to contract instruments. Open stores the filter and calls
' MontaLista2017 only when Versao is 2017. Each row gets a sequence number and is checked through
' parametros.Critica. Only rows that pass are given the next idRetorno and added in their
' RetornaFormatado form. idRetorno is shared by both passes, so ids continue from the first pass
' into the second instead of restarting.
Imports FENRETEC.ArquivoTCE_Campos

Public Class PublicidadeLicitacaoDAO : Inherits Torravo.AdmDados.Common.DAO.AbstractDAO(Of Publicidade2017)

    ''' <summary>
    ''' Set by Open from the parameters' FiltrosConsulta, while MontaLista2017 reads the filter
    ''' straight from its parameters.
    ''' </summary>
    Private _filtro As FENRETEC.FiltroConsultaProcesso

#Region "Layout 2017"

    ''' <summary>
    ''' Returns the accepted, formatted records in query order, or Nothing after a message box if
    ''' any step throws, so callers must handle Nothing.
    ''' </summary>
    Private Function MontaLista2017(parametros As ArquivoTCE_Versao) As List(Of Publicidade2017)

        Try

            Dim listaPublicidades_2017 As New List(Of Publicidade2017)

            Dim sql As New System.Text.StringBuilder
            ' Counters persist across rows: numeroSequencial restarts per process in the first
            ' pass and per instrument in the second, and numeroSequencialTA restarts whenever
            ' numeroTA changes.
            Dim numeroSequencial As Int16 = 0
            Dim numeroSequencialTA As Int16 = 0
            Dim numeroTA As String = String.Empty
            Dim numeroIC As String = String.Empty
            Dim numeroTermoAditivo As String = String.Empty
            ' Starts at 0 and grows only for accepted records, so the first record added gets 1.
            Dim idRetorno As Int64

            For Each item As FENRETEC.ProcessoLicitatorioFiltro In parametros.ListaProcessos
                ' The checker is given the current process before any of its rows are checked.
                parametros.Critica.Processo = item

                'Processo Licitatório
                numeroSequencial = 0
                sql.Clear()
                sql.Append(" SELECT PO.DATA_PUBLICACAO, ")
                sql.Append("       OOP.DTVIGENCIA, ")
                sql.Append("       OOP.CDFORNECEDOR, ")
                sql.Append("       CASE")
                ' Uses the identifier description when the supplier's fantasy name is empty. With
                ' no matching supplier, LEN of NULL is NULL, the WHEN fails, and the ELSE yields
                ' NULL.
                sql.Append("           WHEN LEN(F.NMFANTASIA) <= 0 ")
                sql.Append("           THEN TOOP.DSIDENTIFICADOR ")
                sql.Append("           ELSE F.NMFANTASIA ")
                sql.Append("       END AS NOMEVEICULOCOMUNICACAO, ")
                sql.Append("       TOOP.CDIDENTIFICADOR, ")
                sql.Append("       'N' AS INDICATIVOREABERTURAPRAZO, ")
                sql.Append("       TOOP.dsIdentificador, ")
                sql.Append("       PL.cdUnidadeGestora ")
                sql.Append(" FROM PUBLICACAO_ORGAO AS PO ")
                ' Type 1 only, while the second pass takes every other type (<> 1), so a
                ' publication can appear in at most one pass.
                sql.Append("     INNER JOIN PUBLICACAO AS P ON P.ID = PO.ID_PUBLICACAO  AND P.ID_TIPO_PUBLICACAO = 1 ")
                sql.Append("     INNER JOIN PROCESSOLICITATORIO AS PL ON PL.PKID = P.ID_PROCESSO_LICITATORIO ")
                sql.Append("     INNER JOIN ORGAOOFICIALPUBLICACAO AS OOP ON OOP.ID = PO.ID_ORGAOOFICIALPUBLICACAO ")
                sql.Append("     INNER JOIN TIPOORGAOOFICIALPUBLICACAO AS TOOP ON TOOP.PKID = PO.ID_TIPOORGAOOFICIALPUBLICACAO ")
                sql.Append("     LEFT JOIN FORNECEDOR AS F ON F.CDFORNECEDOR = OOP.CDFORNECEDOR ")
                ' Selects the single process by year, type and number taken from the current list
                ' item.
                sql.Append(String.Format(" WHERE DTANOPROCESSO = {0} ", item.AnoProcesso))
                sql.Append(String.Format("   AND CDTIPOPROCESSO = {0} ", item.CodigoTipoProcesso))
                sql.Append(String.Format("   AND NRPROCESSO = {0} ", item.NumeroProcesso))
                sql.Append(" ORDER BY DTANOPROCESSO, NRPROCESSO, TOOP.CDIDENTIFICADOR ")

                Dim dr = MyBase.Find(sql.ToString)
                While dr.Read

                    ' The number is taken before the check, so rejected rows still use one: three
                    ' rows with the second rejected give records numbered 1 and 3.
                    numeroSequencial += 1

                    Dim publicidadeProcesso As New Publicidade2017
                    Dim dadosComp As New DadosCompPublicidade

                    ' Process publications use text type 4 and the number
                    ' "NumeroProcesso/AnoProcesso", for example 12/2017.
                    publicidadeProcesso.tipoTextoJuridico = 4
                    publicidadeProcesso.numeroTextoJuridico = item.NumeroProcesso & "/" & item.AnoProcesso
                    publicidadeProcesso.dataPublicacao = dr.GetValue(Of Nullable(Of Date))("DATA_PUBLICACAO")
                    publicidadeProcesso.numeroSequencial = numeroSequencial
                    ' The stored identifier is translated through RetornaCodigoOrgaoTCE, so an
                    ' unmapped identifier becomes 0.
                    publicidadeProcesso.tipoMeioComunicacao = RetornaCodigoOrgaoTCE(Int(dr.GetValue(Of Int32)("cdIdentificador")))
                    publicidadeProcesso.nomeVeiculoComunicacao = dr.GetValue(Of String)("NOMEVEICULOCOMUNICACAO")
                    publicidadeProcesso.indicativoReaberturaPrazo = dr.GetValue(Of String)("indicativoReaberturaPrazo")
                    With publicidadeProcesso
                        'Dados complementares

                        dadosComp.cdIdentificador = dr.GetValue(Of Int32)("cdIdentificador")
                        dadosComp.dsIdentificador = dr.GetValue(Of String)("dsIdentificador")
                        ' Every record carries the filter's end date, not its own publication
                        ' date.
                        dadosComp.dtFinalGeracao = parametros.FiltrosConsulta.DataFim
                        dadosComp.cdFornecedor = dr.GetValue(Of Int32)("CDFORNECEDOR")

                        .dadosComplementares = dadosComp
                        .anoProcesso = item.AnoProcesso
                        .numeroProcesso = item.NumeroProcesso

                        ' A True result keeps the record out of the list and leaves idRetorno
                        ' unchanged.
                        If Not parametros.Critica.CriticaRegistros(publicidadeProcesso) Then
                            idRetorno += 1
                            .idRetorno = idRetorno
                            listaPublicidades_2017.Add(.RetornaFormatado)
                        End If

                    End With

                End While
                ' Closed before the next process's Find, so only one reader is open at a time in
                ' this loop.
                dr.Close()

                'Verifica critica
                parametros.Critica.CriticaRegistroProcesso(numeroSequencial, item)
            Next


            'Contratos e Termos 

            'Processo Licitatório
            sql.Clear()
            ' Runs once for all processes, collecting non-type-1 publications with their
            ' instrument, optional TERMOADITIVO and process columns.
            sql.AppendLine(" SELECT P.NUMERO_ATA, ")
            sql.AppendLine("     P.ANO_ATA, ")
            sql.AppendLine("     PO.DATA_PUBLICACAO, ")
            sql.AppendLine("     OOP.CDFORNECEDOR, ")
            sql.AppendLine("     CASE ")
            sql.AppendLine("        WHEN LEN(F.NMFANTASIA) <= 0 ")
            sql.AppendLine("        THEN TOOP.DSIDENTIFICADOR ")
            sql.AppendLine("        ELSE F.NMFANTASIA ")
            sql.AppendLine("     END AS NOMEVEICULOCOMUNICACAO, ")
            sql.AppendLine("     TOOP.CDIDENTIFICADOR, ")
            sql.AppendLine("     IC.NRINSTRUMENTOCONTRATUAL, ")
            sql.AppendLine("     IC.DTANOINSTRUMENTOCONTRATUAL, ")
            sql.AppendLine("     TA.NRTERMOADITIVO, ")
            sql.AppendLine("     TA.DTTERMOADITIVO, ")
            sql.AppendLine("     'N' AS INDICATIVOREABERTURAPRAZO, ")
            sql.AppendLine("       PROCESSOLICITATORIO.DTANOPROCESSO, ")
            sql.AppendLine("       PROCESSOLICITATORIO.NRPROCESSO, ")
            sql.AppendLine("       PROCESSOLICITATORIO.cdUnidadeGestora as cdUnidadeGestoraProcesso, ")
            sql.AppendLine("     IC.cdUnidadeGestora ")
            sql.AppendLine(" FROM PUBLICACAO_ORGAO AS PO ")
            sql.AppendLine("     INNER JOIN PUBLICACAO AS P ON P.ID = PO.ID_PUBLICACAO AND P.ID_TIPO_PUBLICACAO <> 1 ")
            sql.AppendLine("     INNER JOIN PROCESSOLICITATORIO ON PROCESSOLICITATORIO.PKID = P.ID_PROCESSO_LICITATORIO ")
            ' Because CONTRATO is then inner-joined on the instrument's columns, rows without an
            ' instrument drop out despite this LEFT JOIN.
            sql.AppendLine("     LEFT JOIN INSTRUMENTOCONTRATUAL AS IC ON IC.ID = P.ID_INSTRUMENTO_CONTRATUAL ")
            sql.AppendLine("     INNER JOIN CONTRATO C ON C.dtAnoInstrumentoContratual = IC.dtAnoInstrumentoContratual")
            sql.AppendLine("       And C.nrInstrumentoContratual = IC.nrInstrumentoContratual")
            sql.AppendLine("       And C.cdUnidadeGestora = IC.cdUnidadeGestora ")
            sql.AppendLine("     LEFT JOIN TERMOADITIVO AS TA ON TA.PKID = P.ID_TERMO_ADITIVO ")
            sql.AppendLine("     INNER JOIN ORGAOOFICIALPUBLICACAO AS OOP ON OOP.ID = PO.ID_ORGAOOFICIALPUBLICACAO ")
            sql.AppendLine("     INNER JOIN TIPOORGAOOFICIALPUBLICACAO AS TOOP ON TOOP.PKID = PO.ID_TIPOORGAOOFICIALPUBLICACAO ")
            sql.AppendLine("     LEFT JOIN FORNECEDOR AS F ON F.CDFORNECEDOR = OOP.CDFORNECEDOR ")
            ' A row qualifies if published between DataInicio and DataFim inclusive, or, when
            ' unpublished, if the year of C.dtAssinaturaContratada (no nrTermoAditivo) or of
            ' TA.dtTermoAditivo equals DataInicio's year. With DataInicio 2017-01-01, an
            ' unpublished contract signed in 2017 is kept.
            sql.AppendLine(String.Format(" WHERE (PO.DATA_PUBLICACAO BETWEEN '{0}' ", parametros.FiltrosConsulta.DataInicio.ToString("yyyy-MM-dd")))
            sql.AppendLine(String.Format("                               AND '{0}' ", parametros.FiltrosConsulta.DataFim.ToString("yyyy-MM-dd")))
            sql.AppendLine(String.Format("        OR (PO.DATA_PUBLICACAO IS NULL AND "))
            sql.AppendLine(String.Format("          ((TA.nrTermoAditivo IS NULL AND YEAR(C.dtAssinaturaContratada) = {0}) or ", Year(parametros.FiltrosConsulta.DataInicio.ToString("yyyy-MM-dd"))))
            sql.AppendLine(String.Format("           (TA.nrTermoAditivo IS NOT NULL And YEAR(TA.dtTermoAditivo) = {0}))))", Year(parametros.FiltrosConsulta.DataInicio.ToString("yyyy-MM-dd"))))

            ' 9999 skips the unit filter. Otherwise only instruments whose unit maps to
            ' CodigoUnidadeGestoraTce in DADOS_ESFINGE_WEBSERVICE are kept, with single quotes
            ' doubled inside the literal.
            If parametros.FiltrosConsulta.UnidadeGestora <> 9999 Then
                sql.Append(String.Format("  AND IC.CDUNIDADEGESTORA IN(SELECT UG_TCE.UNIDADE_GESTORA FROM DADOS_ESFINGE_WEBSERVICE UG_TCE WHERE UG_TCE.UNIDADE_GESTORA_TCE = '{0}')", Replace(CStr(parametros.FiltrosConsulta.CodigoUnidadeGestoraTce), "'", "''")))
            End If

            'Filtro por modalidade
            sql.Append(String.Format(" And ({0}) ", LCLIB.MontaWhereModalidades("PROCESSOLICITATORIO", parametros.FiltrosConsulta.ListaModalidades, parametros.FiltrosConsulta.GerarDispensaPorLimiteSemContrato)))

            ' Rows of the same instrument arrive together, which the numeroIC comparison below
            ' depends on to restart numbering once per instrument.
            sql.Append(" ORDER BY IC.DTANOINSTRUMENTOCONTRATUAL, IC.NRINSTRUMENTOCONTRATUAL ")

            Dim dr1 = MyBase.Find(sql.ToString)

            ' numeroIC and numeroTA keep their empty initial values, so the first row always
            ' counts as a change.
            numeroSequencial = 0
            numeroSequencialTA = 0

            While dr1.Read

                Dim publicidadeProcessoContratoTermoAditivo As New Publicidade2017
                Dim dadosComp As New DadosCompPublicidade

                ' The key is "number/year" of the instrument. Moving from 5/2017 to 6/2017
                ' restarts numeroSequencial before it is incremented to 1.
                If numeroIC <> dr1.GetValue(Of Integer)("NRINSTRUMENTOCONTRATUAL") & "/" & dr1.GetValue(Of Integer)("DTANOINSTRUMENTOCONTRATUAL") Then
                    numeroSequencial = 0
                    numeroIC = dr1.GetValue(Of Integer)("NRINSTRUMENTOCONTRATUAL") & "/" & dr1.GetValue(Of Integer)("DTANOINSTRUMENTOCONTRATUAL")
                End If


                numeroSequencial += 1

                With publicidadeProcessoContratoTermoAditivo

                    .tipoTextoJuridico = 8

                    ' Number text precedence: a positive nrTermoAditivo uses
                    ' FormataCampoNumeroTermoAditivo, else a positive NUMERO_ATA gives
                    ' "NUMERO_ATA/ANO_ATA", else the instrument's "number/year".
                    ' numeroSequencialTA restarts only when the formatted value changes.
                    If dr1.GetValue(Of Integer)("nrTermoAditivo") > 0 Then
                        numeroTermoAditivo = FormataCampoNumeroTermoAditivo(dr1.GetValue(Of Integer)("DTANOINSTRUMENTOCONTRATUAL"), dr1.GetValue(Of Integer)("NRINSTRUMENTOCONTRATUAL"), dr1.GetValue(Of Integer)("NRTERMOADITIVO"))
                        If numeroTA <> numeroTermoAditivo Then
                            numeroTA = numeroTermoAditivo
                            numeroSequencialTA = 0
                        End If
                    ElseIf dr1.GetValue(Of Integer)("NUMERO_ATA") > 0 Then
                        numeroTermoAditivo = dr1.GetValue(Of Integer)("NUMERO_ATA") & "/" & dr1.GetValue(Of Integer)("ANO_ATA")
                    Else
                        numeroTermoAditivo = dr1.GetValue(Of Integer)("NRINSTRUMENTOCONTRATUAL") & "/" & dr1.GetValue(Of Integer)("DTANOINSTRUMENTOCONTRATUAL")
                    End If

                    .numeroTextoJuridico = numeroTermoAditivo
                    .dataPublicacao = dr1.GetValue(Of Nullable(Of Date))("DATA_PUBLICACAO")


                    ' Rows with nrTermoAditivo count on numeroSequencialTA and zero
                    ' numeroSequencial, and other rows do the reverse. For one instrument read as
                    ' contract, TA1, TA1, contract, the sequences are 1, 1, 2, 1.
                    If dr1.GetValue(Of Integer)("nrTermoAditivo") > 0 Then
                        numeroSequencialTA += 1
                        numeroSequencial = 0
                        .numeroSequencial = numeroSequencialTA
                    Else
                        .numeroSequencial = numeroSequencial
                        numeroSequencialTA = 0
                    End If

                    .tipoMeioComunicacao = RetornaCodigoOrgaoTCE(Int(dr1.GetValue(Of Int32)("cdIdentificador")))
                    .nomeVeiculoComunicacao = dr1.GetValue(Of String)("NOMEVEICULOCOMUNICACAO")
                    .indicativoReaberturaPrazo = dr1.GetValue(Of String)("INDICATIVOREABERTURAPRAZO")
                    ' Process year, number and unit come from the row, since this pass is not
                    ' driven by ListaProcessos.
                    .anoProcesso = dr1.GetValue(Of Integer)("dtAnoProcesso")
                    .numeroProcesso = dr1.GetValue(Of String)("nrProcesso")
                    .unidadeGestoraProcesso = dr1.GetValue(Of Integer)("cdUnidadeGestoraProcesso")

                    dadosComp.cdIdentificador = dr1.GetValue(Of Int32)("cdIdentificador")
                    ' Here the description is filled from the computed vehicle name, whereas the
                    ' first pass uses TOOP.dsIdentificador.
                    dadosComp.dsIdentificador = dr1.GetValue(Of String)("NOMEVEICULOCOMUNICACAO")
                    dadosComp.dtFinalGeracao = parametros.FiltrosConsulta.DataFim
                    dadosComp.cdFornecedor = dr1.GetValue(Of Int32)("CDFORNECEDOR")
                    dadosComp.nrInstrumentoContratual = dr1.GetValue(Of Integer)("NRINSTRUMENTOCONTRATUAL")
                    dadosComp.AnoInstrumentoContratual = dr1.GetValue(Of Integer)("DTANOINSTRUMENTOCONTRATUAL")
                    ' Read as Int16, unlike the other integer columns.
                    dadosComp.cdUnidadeGestora = dr1.GetValue(Of Int16)("cdUnidadeGestora")

                    .dadosComplementares = dadosComp

                    ' Same rule as the first pass: only records the checker does not flag get an
                    ' idRetorno and are added.
                    If Not parametros.Critica.CriticaRegistros(publicidadeProcessoContratoTermoAditivo) Then
                        idRetorno += 1
                        .idRetorno = idRetorno
                        listaPublicidades_2017.Add(.RetornaFormatado)
                    End If

                End With

            End While

            ' An empty result after both passes is reported to the checker, and the empty list is
            ' still returned.
            If listaPublicidades_2017.Count = 0 Then
                parametros.Critica.CriticaArquivoSemRegristros()
            End If

            dr1.Close()

            Return listaPublicidades_2017

        Catch ex As Exception
            ' Every exception ends the build here, and the caller receives Nothing instead of a
            ' partial list.
            MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try

    End Function

#End Region

    Public Overrides Function Open(Optional parameters As Object = Nothing) As List(Of Publicidade2017)

        ' The untyped parameter is assigned straight to ArquivoTCE_Versao, so callers must pass
        ' that type.
        Dim versoArquivo As ArquivoTCE_Versao = parameters

        _filtro = versoArquivo.FiltrosConsulta

        If versoArquivo.Versao = 2017 Then
            ' Versions other than 2017 return Nothing without querying.
            Return MontaLista2017(versoArquivo)
        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Translates stored identifier values to output codes through a fixed table. An input of 10,
    ''' or anything outside 1 to 13, matches no Case and returns the initial 0.
    ''' </summary>
    Private Function RetornaCodigoOrgaoTCE(ByVal parcdIdentificador As Integer) As Int16

        RetornaCodigoOrgaoTCE = 0

        Select Case parcdIdentificador
            Case 1
                RetornaCodigoOrgaoTCE = 5

            Case 2
                RetornaCodigoOrgaoTCE = 6

            Case 3
                RetornaCodigoOrgaoTCE = 11

            Case 4
                RetornaCodigoOrgaoTCE = 9

            Case 5
                RetornaCodigoOrgaoTCE = 1

            Case 6
                RetornaCodigoOrgaoTCE = 2

            Case 7
                RetornaCodigoOrgaoTCE = 3

            Case 8
                RetornaCodigoOrgaoTCE = 4

            Case 9
                RetornaCodigoOrgaoTCE = 8

            Case 11
                RetornaCodigoOrgaoTCE = 7

            Case 12
                RetornaCodigoOrgaoTCE = 10

            Case 13
                RetornaCodigoOrgaoTCE = 12
        End Select

    End Function

End Class
