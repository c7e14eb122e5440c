' Builds the list of legal-text file records for the 2017 layout. Open casts its argument, keeps
' its query filter and hands it to MontaLista2017 only when the version is 2017. MontaLista2017
' works in two phases. First it runs one query per process in ListaProcessos for that process's
' edital attachments. Then it runs a single UNION ALL query for contract and amendment
' publications in the date range. Each row becomes an ArquivoTextoLC2017 with its
' DadosCompArquivoTexto, is checked by parametros.Critica, gets the next value of one running id
' shared by both phases, and is stored in its formatted form.
Imports JALTENOR.AR.Aplicacao
Imports JALTENOR.AR.Transmissao
Imports LCLIB
Imports JALTENOR.AR.Dominio
Imports Torravo.AdmDados.Common.DAO

Public Class ArquivoTextoLCDAO : Inherits AbstractDAO(Of ArquivoTextoLC2017)

    ''' <summary>
    ''' Assigned by Open on every call, so it holds the filter of the most recent call.
    ''' </summary>
    Dim _filtro As FiltroConsultaProcesso

    ''' <summary>
    ''' Builds the 2017 list. Any exception is shown in a message box and the method returns Nothing
    ''' instead of a list.
    ''' </summary>
    Private Function MontaLista2017(ByVal parametros As ArquivoTCE_Versao) As List(Of ArquivoTextoLC2017)

        Try

            Dim retorno As New List(Of ArquivoTextoLC2017)

            Dim arquivosPorProcesso As New List(Of ArquivoTextoLC2017)

            Dim sqlArquivo As New Text.StringBuilder

            ' Running id shared by both phases. It starts at 0 and only accepted records advance
            ' it, so the first accepted record gets 1 whether it is an edital or a contract.
            Dim id As Int64

            ' Receives nrTermoAditivo for each contract-phase row: 0 for the contract itself,
            ' above 0 for an amendment.
            Dim qtdeAditamentos As Int32

            ' Counts every edital row read across all processes, because it is never reset inside
            ' the loop. The value handed to CriticaRegistroProcesso is therefore a running total,
            ' not a per-process count.
            Dim qtdeArquivosTexto As Short = 0

            For Each _processo As ProcessoLicitatorioFiltro In parametros.ListaProcessos

                ' Emptied for each process so that the group check below sees only this process's
                ' accepted records.
                arquivosPorProcesso.Clear()

                ' Critica is given the current process before any record of that process is
                ' validated.
                parametros.Critica.Processo = _processo

                sqlArquivo.Clear()

                ' Selects attachments of this process that are flagged for sending and have
                ' TP_INSTRUMENTO_CONTRATUAL 0. Year and number are written straight into the SQL
                ' text. TD and TDT are left joins, so their columns may be null when an attachment
                ' has no type.
                sqlArquivo.Append("SELECT COALESCE(D.PKID,0) as PKID,  A.DS_EXTENSAO, TD.CD_TIPO_DOCUMENTO, TD.DS_TIPO_DOCUMENTO , TDT.CD_TIPO_DOCUMENTO_ANEXO_TCE, A.NM_ARQUIVO ")
                sqlArquivo.Append("  FROM DOCUMENTO_ANEXO D ")
                sqlArquivo.Append("    INNER JOIN ARQUIVO A ON A.PKID = D.FK_ARQUIVO ")
                sqlArquivo.Append("    LEFT JOIN TIPO_DOCUMENTO_ANEXO TD ON TD.PKID = D.FK_TIPO_DOCUMENTO ")
                sqlArquivo.Append("    LEFT JOIN TIPO_DOCUMENTO_ANEXO_TCE TDT ON TDT.PKID = TD.FK_TIPO_DOCUMENTO_ANEXO_TCE ")
                sqlArquivo.Append(String.Format(" WHERE D.DT_ANO_PROCESSO = {0}", _processo.AnoProcesso))
                sqlArquivo.Append(String.Format("   And D.NR_PROCESSO = {0}", _processo.NumeroProcesso))
                sqlArquivo.Append("    And D.TP_INSTRUMENTO_CONTRATUAL = 0 ") 'Somente Edital 14 8 - Esses documentos vao ser baixado em outro arquivo.
                sqlArquivo.Append("    And D.FL_ENVIAR_TCE = 1 ")

                Dim readerEditais As SqlClient.SqlDataReader = Me.Find(sqlArquivo.ToString)

                Do While readerEditais.Read()

                    qtdeArquivosTexto = qtdeArquivosTexto + 1

                    Dim novoArquivo As New ArquivoTextoLC2017

                    Dim dadosComplementares As New DadosCompArquivoTexto

                    With novoArquivo

                        .tipoTextoJuridico = TipoTextoJuridico.Editais 'Tag 14 8

                        ' Process number, a slash, then the year converted to Integer, e.g. number
                        ' 15 becomes "15/" followed by the year.
                        .numeroTextoJuridico = _processo.NumeroProcesso & "/" & CInt(_processo.AnoProcesso)

                        .naturezaArquivoTexto = readerEditais.GetValue(Of Integer)("CD_TIPO_DOCUMENTO_ANEXO_TCE")

                        ' The name is built only for a real attachment id; otherwise the name
                        ' stays empty.
                        If readerEditais.GetValue(Of Integer)("PKID") <> 0 Then
                            ' Name example: process 15, attachment PKID 342 and extension pdf give
                            ' "EDIT", the year, "000015", "00000342" and ".pdf" in that order.
                            .nomeArquivo = "EDIT" + CType(CInt(_processo.AnoProcesso), String) + Format(_processo.NumeroProcesso, "000000") + Format(readerEditais.GetValue(Of Integer)("PKID"), "00000000") + "." + readerEditais.GetValue(Of String)("DS_EXTENSAO")
                        Else
                            .nomeArquivo = ""
                        End If

                        dadosComplementares.tipoDocumento = readerEditais.GetValue(Of Short)("CD_TIPO_DOCUMENTO")
                        dadosComplementares.descricaoTipoDocumento = readerEditais.GetValue(Of String)("DS_TIPO_DOCUMENTO")
                        dadosComplementares.numeroProcesso = _processo.NumeroProcesso
                        dadosComplementares.anoProcesso = _processo.AnoProcesso
                        dadosComplementares.nomeArquivoAnexo = readerEditais.GetValue(Of String)("NM_ARQUIVO")
                        ' Zero contract number and zero amendment mark the record as belonging to
                        ' a process rather than to a contract.
                        dadosComplementares.NumeroInstrumentoContratual = 0
                        dadosComplementares.TermoAditivo = 0

                        .dadosComplementares = dadosComplementares

                    End With

                    ' A record is kept only when CriticaRegistros returns False for it. Only kept
                    ' records consume an id, so ids stay consecutive within this loop.
                    If Not parametros.Critica.CriticaRegistros(novoArquivo) Then

                        id = id + 1

                        novoArquivo.idRetorno = id

                        ' The list stores what RetornaFormatado returns, not novoArquivo itself.
                        arquivosPorProcesso.Add(novoArquivo.RetornaFormatado)

                    End If

                Loop

                ' The list overload judges the process's records as a group. When it returns True,
                ' none of them reach retorno, and the ids already given to them are not reused.
                If Not parametros.Critica.CriticaRegistros(arquivosPorProcesso) Then

                    retorno.AddRange(arquivosPorProcesso)

                End If

                'critica de processo
                parametros.Critica.CriticaRegistroProcesso(qtdeArquivosTexto, _processo)

            Next

            ' The second phase does not depend on ListaProcessos. It is driven only by the date
            ' range, the modalities and the managing unit in FiltrosConsulta.
            sqlArquivo.Clear()

            ' First branch: contract publications (ID_TIPO_PUBLICACAO 2), with nrTermoAditivo
            ' fixed at 0 and TIPO 'CONTRATO'. The attachment side is left joined, so a contract
            ' with no flagged attachment still yields one row with PKID 0 and null file columns.
            sqlArquivo.Append(" Select IC.nrInstrumentoContratual ")
            sqlArquivo.Append(" , IC.dtAnoInstrumentoContratual ")
            sqlArquivo.Append(" , IC.cdUnidadeGestora AS cdUnidadeGestoraContrato ")
            sqlArquivo.Append(" , IC.nrProcesso ")
            sqlArquivo.Append(" , IC.dtAnoProcesso ")
            sqlArquivo.Append(", 0 As nrTermoAditivo ")
            sqlArquivo.Append(" , TIPO = 'CONTRATO' ")
            sqlArquivo.Append(" , A.DS_EXTENSAO ")
            sqlArquivo.Append(" ,CAST(A.NM_ARQUIVO AS VARCHAR) AS NM_ARQUIVO ")
            sqlArquivo.Append(" , COALESCE(D.PKID,0) as PKID  ")
            sqlArquivo.Append(" , PROCESSOLICITATORIO.cdUnidadeGestora ")
            sqlArquivo.Append(" , TD.CD_TIPO_DOCUMENTO ")
            sqlArquivo.Append(" , TD.DS_TIPO_DOCUMENTO ")
            sqlArquivo.Append(" , TDT.CD_TIPO_DOCUMENTO_ANEXO_TCE ")
            sqlArquivo.Append(" From PUBLICACAO_ORGAO As PO ")
            sqlArquivo.Append("      INNER Join PUBLICACAO AS P ON P.ID = PO.ID_PUBLICACAO ")
            sqlArquivo.Append("                           And P.ID_TIPO_PUBLICACAO = 2 ")
            sqlArquivo.Append("      INNER Join PROCESSOLICITATORIO ON PROCESSOLICITATORIO.PKID = P.ID_PROCESSO_LICITATORIO ")
            sqlArquivo.Append("      INNER Join INSTRUMENTOCONTRATUAL AS IC ON IC.ID = P.ID_INSTRUMENTO_CONTRATUAL ")
            ' Attachments are matched to the contract by year, number and managing unit,
            ' restricted to amendment number 0 so that amendment documents stay out of this
            ' branch.
            sqlArquivo.Append("      LEFT JOIN DOCUMENTO_ANEXO AS D ON D.DT_ANO_INSTRUMENTO_CONTRATUAL = IC.DTANOINSTRUMENTOCONTRATUAL  ")
            sqlArquivo.Append("                                     AND D.NR_INSTRUMENTO_CONTRATUAL = IC.nrInstrumentoContratual ")
            sqlArquivo.Append("                                     AND D.CD_UG_INSTRUMENTO_CONTRATUAL = IC.cdUnidadeGestora  ")
            sqlArquivo.Append("                                     AND D.NR_TERMO_ADITIVO = 0 ")
            sqlArquivo.Append("                                     AND D.FL_ENVIAR_TCE = 1 ")
            sqlArquivo.Append("      LEFT JOIN ARQUIVO A ON A.PKID = D.FK_ARQUIVO ")
            sqlArquivo.Append("      LEFT JOIN TIPO_DOCUMENTO_ANEXO TD ON TD.PKID = D.FK_TIPO_DOCUMENTO ")
            sqlArquivo.Append("      LEFT JOIN TIPO_DOCUMENTO_ANEXO_TCE TDT ON TDT.PKID = TD.FK_TIPO_DOCUMENTO_ANEXO_TCE ")
            ' Both bounds are inclusive and formatted as yyyy-MM-dd, so only the date part of
            ' DataInicio and DataFim is used.
            sqlArquivo.Append(String.Format(" WHERE PO.DATA_PUBLICACAO >= '{0}' ", parametros.FiltrosConsulta.DataInicio.ToString("yyyy-MM-dd")))
            sqlArquivo.Append(String.Format("   AND PO.DATA_PUBLICACAO <= '{0}' ", parametros.FiltrosConsulta.DataFim.ToString("yyyy-MM-dd")))
            ' The modality condition is wrapped in parentheses so that any OR inside it cannot
            ' escape the surrounding AND chain.
            sqlArquivo.Append(String.Format("   AND ({0}) ", MontaWhereModalidades("PROCESSOLICITATORIO", parametros.FiltrosConsulta.ListaModalidades, parametros.FiltrosConsulta.GerarDispensaPorLimiteSemContrato))) 'pelomenos para alguma modalidade
            ' A UnidadeGestora of 9999 skips the unit restriction. Otherwise only contracts whose
            ' unit maps to CodigoUnidadeGestoraTce are kept, with quotes doubled before the value
            ' is embedded.
            If parametros.FiltrosConsulta.UnidadeGestora <> 9999 Then
                sqlArquivo.Append(String.Format(" AND IC.CDUNIDADEGESTORA IN(SELECT UG_TCE.UNIDADE_GESTORA FROM DADOS_ESFINGE_WEBSERVICE UG_TCE WHERE UG_TCE.UNIDADE_GESTORA_TCE = '{0}')", Replace(CStr(parametros.FiltrosConsulta.CodigoUnidadeGestoraTce), "'", "''")))
            End If
            ' Grouping by every selected column collapses identical rows. For example, a contract
            ' published by several organs, and so joined to several PUBLICACAO_ORGAO rows, yields
            ' one row per attachment.
            sqlArquivo.Append(" GROUP BY IC.nrInstrumentoContratual ")
            sqlArquivo.Append("         ,IC.dtAnoInstrumentoContratual ")
            sqlArquivo.Append("         ,IC.cdUnidadeGestora ")
            sqlArquivo.Append("         ,IC.nrProcesso ")
            sqlArquivo.Append("         ,IC.dtAnoProcesso ")
            sqlArquivo.Append("         , A.DS_EXTENSAO ")
            sqlArquivo.Append("         ,CAST(A.NM_ARQUIVO AS VARCHAR) ")
            sqlArquivo.Append("         , D.PKID  ")
            sqlArquivo.Append("         , ProcessoLicitatorio.cdUnidadeGestora ")
            sqlArquivo.Append("         ,TD.CD_TIPO_DOCUMENTO ")
            sqlArquivo.Append("         ,TD.DS_TIPO_DOCUMENTO ")
            sqlArquivo.Append("         ,TDT.CD_TIPO_DOCUMENTO_ANEXO_TCE ")
            ' UNION ALL appends the amendment branch without removing duplicates. Both branches
            ' must keep the same column order and types.
            sqlArquivo.Append(" UNION ALL ")
            sqlArquivo.Append(" Select  IC.NRINSTRUMENTOCONTRATUAL")
            sqlArquivo.Append("        , IC.DTANOINSTRUMENTOCONTRATUAL ")
            sqlArquivo.Append("        , IC.cdUnidadeGestora AS cdUnidadeGestoraContrato ")
            sqlArquivo.Append("        , IC.nrProcesso ")
            sqlArquivo.Append("        , IC.dtAnoProcesso ")
            sqlArquivo.Append("        , TA.nrTermoAditivo ")
            sqlArquivo.Append("        , TIPO = 'ADITIVO' ")
            sqlArquivo.Append("        ,A.DS_EXTENSAO ")
            sqlArquivo.Append("        ,CAST(A.NM_ARQUIVO AS VARCHAR) AS NM_ARQUIVO ")
            sqlArquivo.Append("        ,COALESCE(D.PKID,0) as PKID  ")
            sqlArquivo.Append("        ,PROCESSOLICITATORIO.cdUnidadeGestora ")
            sqlArquivo.Append("        ,TD.CD_TIPO_DOCUMENTO ")
            sqlArquivo.Append("        ,TD.DS_TIPO_DOCUMENTO ")
            sqlArquivo.Append("        ,TDT.CD_TIPO_DOCUMENTO_ANEXO_TCE ")
            sqlArquivo.Append("   From PUBLICACAO_ORGAO As PO ")
            sqlArquivo.Append("  INNER Join PUBLICACAO AS P ON P.ID = PO.ID_PUBLICACAO ")
            ' Second branch: amendment publications (type 4), with attachments matched on the
            ' amendment's own number.
            sqlArquivo.Append("                       And P.ID_TIPO_PUBLICACAO = 4 ")
            sqlArquivo.Append("  INNER Join INSTRUMENTOCONTRATUAL AS IC ON IC.ID = P.ID_INSTRUMENTO_CONTRATUAL ")
            sqlArquivo.Append("  INNER Join TERMOADITIVO AS TA ON TA.PKID = P.ID_TERMO_ADITIVO ")
            sqlArquivo.Append("  INNER Join PROCESSOLICITATORIO ON PROCESSOLICITATORIO.PKID = P.ID_PROCESSO_LICITATORIO ")
            sqlArquivo.Append("  LEFT JOIN DOCUMENTO_ANEXO AS D ON D.DT_ANO_INSTRUMENTO_CONTRATUAL = IC.DTANOINSTRUMENTOCONTRATUAL  ")
            sqlArquivo.Append("                                     AND D.NR_INSTRUMENTO_CONTRATUAL = IC.nrInstrumentoContratual ")
            sqlArquivo.Append("                                     AND D.CD_UG_INSTRUMENTO_CONTRATUAL = IC.cdUnidadeGestora  ")
            sqlArquivo.Append("                                     AND D.NR_TERMO_ADITIVO = TA.nrTermoAditivo ")
            sqlArquivo.Append("                                     AND D.FL_ENVIAR_TCE = 1 ")
            sqlArquivo.Append("  LEFT JOIN ARQUIVO A ON A.PKID = D.FK_ARQUIVO ")
            sqlArquivo.Append("  LEFT JOIN TIPO_DOCUMENTO_ANEXO TD ON TD.PKID = D.FK_TIPO_DOCUMENTO ")
            sqlArquivo.Append("  LEFT JOIN TIPO_DOCUMENTO_ANEXO_TCE TDT ON TDT.PKID = TD.FK_TIPO_DOCUMENTO_ANEXO_TCE ")
            sqlArquivo.Append(String.Format(" WHERE PO.DATA_PUBLICACAO >= '{0}' ", parametros.FiltrosConsulta.DataInicio.ToString("yyyy-MM-dd")))
            sqlArquivo.Append(String.Format("   AND PO.DATA_PUBLICACAO <= '{0}' ", parametros.FiltrosConsulta.DataFim.ToString("yyyy-MM-dd")))
            If parametros.FiltrosConsulta.UnidadeGestora <> 9999 Then
                sqlArquivo.Append(String.Format("  AND IC.CDUNIDADEGESTORA IN(SELECT UG_TCE.UNIDADE_GESTORA FROM DADOS_ESFINGE_WEBSERVICE UG_TCE WHERE UG_TCE.UNIDADE_GESTORA_TCE = '{0}')", Replace(CStr(parametros.FiltrosConsulta.CodigoUnidadeGestoraTce), "'", "''")))
            End If
            ' Same modality condition as in the first branch; only its position among the AND
            ' terms differs.
            sqlArquivo.Append(String.Format(" AND ({0}) ", MontaWhereModalidades("PROCESSOLICITATORIO", parametros.FiltrosConsulta.ListaModalidades, parametros.FiltrosConsulta.GerarDispensaPorLimiteSemContrato)))
            sqlArquivo.Append(" GROUP BY IC.nrInstrumentoContratual ")
            sqlArquivo.Append("         ,IC.dtAnoInstrumentoContratual ")
            sqlArquivo.Append("         ,IC.cdUnidadeGestora ")
            sqlArquivo.Append("         ,IC.nrProcesso ")
            sqlArquivo.Append("         ,IC.dtAnoProcesso ")
            sqlArquivo.Append("         ,TA.nrTermoAditivo ")
            sqlArquivo.Append("         ,A.DS_EXTENSAO ")
            sqlArquivo.Append("         ,CAST(A.NM_ARQUIVO AS VARCHAR) ")
            sqlArquivo.Append("         ,D.PKID ")
            sqlArquivo.Append("         ,PROCESSOLICITATORIO.cdUnidadeGestora")
            sqlArquivo.Append("         ,TD.CD_TIPO_DOCUMENTO ")
            sqlArquivo.Append("         ,TD.DS_TIPO_DOCUMENTO ")
            sqlArquivo.Append("         ,TDT.CD_TIPO_DOCUMENTO_ANEXO_TCE ")

            Dim readerAditivos As SqlClient.SqlDataReader = Me.Find(sqlArquivo.ToString)

            Do While readerAditivos.Read()

                Dim objArquivo As New ArquivoTextoLC2017

                Dim dadosComplementares As New DadosCompArquivoTexto

                ' The amendment number decides both the text number format and the three-digit
                ' part of the file name.
                qtdeAditamentos = readerAditivos.GetValue(Of Integer)("nrTermoAditivo")

                'Nr Arquivo 14 10
                If qtdeAditamentos > 0 Then
                    ' Amendments use FormataCampoNumeroTermoAditivo with year, contract number and
                    ' amendment number. Contracts fall through to "number/year".
                    objArquivo.numeroTextoJuridico = ArquivoTCE_Campos.FormataCampoNumeroTermoAditivo(readerAditivos.GetValue(Of Integer)("DTANOINSTRUMENTOCONTRATUAL"), readerAditivos.GetValue(Of Integer)("NRINSTRUMENTOCONTRATUAL"), qtdeAditamentos)
                Else
                    objArquivo.numeroTextoJuridico = CType(readerAditivos.GetValue(Of Integer)("NRINSTRUMENTOCONTRATUAL"), String) + "/" + CType(readerAditivos.GetValue(Of Integer)("DTANOINSTRUMENTOCONTRATUAL"), String)
                End If

                With objArquivo

                    .tipoTextoJuridico = TipoTextoJuridico.Contratos

                    .naturezaArquivoTexto = readerAditivos.GetValue(Of Integer)("CD_TIPO_DOCUMENTO_ANEXO_TCE")

                    If readerAditivos.GetValue(Of Integer)("PKID") <> 0 Then
                        ' TIPO picks the prefix CONT or ADIT. The rest of the name is identical:
                        ' year, unit padded to 4, contract number padded to 7, amendment padded to
                        ' 3, PKID padded to 8, then the extension. Example: unit 12, contract 345,
                        ' amendment 2, PKID 9, pdf gives "ADIT", the year, "0012", "0000345",
                        ' "002", "00000009" and ".pdf".
                        If UCase(readerAditivos.GetValue(Of String)("Tipo")) = "CONTRATO" Then
                            .nomeArquivo = "CONT" + CType(readerAditivos.GetValue(Of Integer)("dtAnoInstrumentoContratual"), String) + _
                                                              Format(readerAditivos.GetValue(Of Integer)("cdUnidadeGestoraContrato"), "0000") + _
                                                              Format(readerAditivos.GetValue(Of Integer)("nrInstrumentoContratual"), "0000000") + _
                                                              Format(qtdeAditamentos, "000") + _
                                                              Format(readerAditivos.GetValue(Of Integer)("PKID"), "00000000") + _
                                                              "." + readerAditivos.GetValue(Of String)("DS_EXTENSAO")
                        Else
                            .nomeArquivo = "ADIT" + CType(readerAditivos.GetValue(Of Integer)("dtAnoInstrumentoContratual"), String) + _
                                                              Format(readerAditivos.GetValue(Of Integer)("cdUnidadeGestoraContrato"), "0000") + _
                                                              Format(readerAditivos.GetValue(Of Integer)("nrInstrumentoContratual"), "0000000") + _
                                                              Format(qtdeAditamentos, "000") + _
                                                              Format(readerAditivos.GetValue(Of Integer)("PKID"), "00000000") + _
                                                              "." + readerAditivos.GetValue(Of String)("DS_EXTENSAO")
                        End If
                    Else
                        .nomeArquivo = ""
                    End If

                    ' Unlike edital records, these carry the contract's unit, year, number and
                    ' amendment, plus the process unit read from PROCESSOLICITATORIO.
                    dadosComplementares.UGInstrumentoContratual = readerAditivos.GetValue(Of Short)("cdUnidadeGestoraContrato")
                    dadosComplementares.AnoInstrumentoContratual = readerAditivos.GetValue(Of Integer)("dtAnoInstrumentoContratual")
                    dadosComplementares.NumeroInstrumentoContratual = readerAditivos.GetValue(Of Integer)("nrInstrumentoContratual")
                    dadosComplementares.TermoAditivo = readerAditivos.GetValue(Of Integer)("nrTermoAditivo")
                    dadosComplementares.tipoDocumento = readerAditivos.GetValue(Of Short)("CD_TIPO_DOCUMENTO")
                    dadosComplementares.descricaoTipoDocumento = readerAditivos.GetValue(Of String)("DS_TIPO_DOCUMENTO")
                    dadosComplementares.numeroProcesso = readerAditivos.GetValue(Of Integer)("nrProcesso")
                    dadosComplementares.anoProcesso = readerAditivos.GetValue(Of Integer)("dtAnoProcesso")
                    dadosComplementares.nomeArquivoAnexo = readerAditivos.GetValue(Of String)("NM_ARQUIVO")
                    dadosComplementares.UGProcesso = readerAditivos.GetValue(Of Short)("cdUnidadeGestora")

                    .dadosComplementares = dadosComplementares

                End With

                ' Same acceptance rule as for editais, but accepted contract records go straight
                ' into retorno with no group check. They continue the id sequence left by the
                ' first phase.
                If Not parametros.Critica.CriticaRegistros(objArquivo) Then

                    id = id + 1

                    objArquivo.idRetorno = id

                    retorno.Add(objArquivo.RetornaFormatado)

                End If

            Loop

            ' Critica is notified only when neither phase accepted any record. The empty list is
            ' still returned.
            If retorno.Count = 0 Then

                parametros.Critica.CriticaArquivoSemRegristros()

            End If

            Return retorno

        Catch ex As Exception

            ' Callers can receive Nothing here, on top of the Nothing that Open returns for other
            ' versions.
            MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Return Nothing

        End Try

    End Function

    ''' <summary>
    ''' Entry point. It dispatches by parametrosArquivo.Versao and returns Nothing for any version
    ''' other than 2017.
    ''' </summary>
    Public Overloads Overrides Function Open(Optional parameters As Object = Nothing) As List(Of ArquivoTextoLC2017)

        ' Assigning the Object to a typed variable performs a runtime cast, so an argument of
        ' another type throws here. A missing argument leaves the variable Nothing, and the next
        ' line then fails.
        Dim parametrosArquivo As ArquivoTCE_Versao = parameters 'Gambi

        _filtro = parametrosArquivo.FiltrosConsulta

        ' Only version 2017 has a builder; every other version reaches the final Return Nothing.
        If parametrosArquivo.Versao = 2017 Then
            Return MontaLista2017(parametrosArquivo)
        End If

        Return Nothing

    End Function

End Class
