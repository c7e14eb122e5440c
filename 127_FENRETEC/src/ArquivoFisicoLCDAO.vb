' Reads the documents flagged for sending to TCE that are attached to bidding processes, contracts
' and contract amendments, and turns each one into an ArquivoFisicoLC2017 entry with a generated
' file name and the file's content in Base64. Open is the entry point: it takes an
' ArquivoTCE_Versao, keeps its filters in _filtro and, for version 2017, hands it to
' MontaLista2017. That method runs one query per listed process, then one combined query over
' contract and amendment publications in the date range. Each row's stored blob goes through
' deserealiza, which unzips the first archive entry using temporary files in the current
' directory. Each entry is checked by parametros.Critica, and entries it does not reject are added
' in formatted form.
Imports Torravo.AdmDados.Common
Imports System.Text
Imports Torravo.AdmDados.Common.Extensions.SqlDataReaderExtensions
Imports JALTENOR.CP.Geral
Imports JALTENOR.AR.Repositorio
Imports System.IO

''' <summary>
''' Rows are read through Find from AbstractDAO, which takes the finished SQL text and returns a
''' SqlDataReader.
''' </summary>
Public Class ArquivoFisicoLCDAO
    Inherits DAO.AbstractDAO(Of ArquivoFisicoLC2017)
    ''' <summary>
    ''' Holds the filters from the most recent Open call; MontaLista2017 reads its filters from its
    ''' own parameter.
    ''' </summary>
    Dim _filtro As FiltroConsultaProcesso

#Region "Acesso a dados Layout 2017"

    ''' <summary>
    ''' Builds the result in two passes that both append to listaMontada: per-process documents
    ''' first, then contract and amendment documents from publications. Any exception shows a
    ''' message box and returns Nothing, so the caller gets Nothing instead of a partial list. An
    ''' empty result is reported to Critica but is still returned as an empty list.
    ''' </summary>
    Private Function MontaLista2017(parametros As ArquivoTCE_Versao) As List(Of ArquivoFisicoLC2017)
        Try
            Dim listaMontada As List(Of ArquivoFisicoLC2017)
            listaMontada = New List(Of ArquivoFisicoLC2017)
            Dim strComandoSql = New StringBuilder
            Dim quantidadeTomador As Short = 0
            Dim nomeArquivo As String = ""
            For Each processo As ProcessoLicitatorioFiltro In parametros.ListaProcessos
                quantidadeTomador = quantidadeTomador + 1
                ' Set before this process's rows are checked, so CriticaRegistros sees the process
                ' the current rows belong to.
                parametros.Critica.Processo = processo
                strComandoSql.Clear()
                ' The LEFT JOIN with COALESCE gives a CD_TIPO_DOCUMENTO_ANEXO_TCE of 0 for
                ' document types that have no TCE type, instead of dropping those documents.
                strComandoSql.Append("SELECT COALESCE(TDT.CD_TIPO_DOCUMENTO_ANEXO_TCE, 0) as CD_TIPO_DOCUMENTO_ANEXO_TCE, D.CD_UG_INSTRUMENTO_CONTRATUAL, A.NM_ARQUIVO, A.SB_ARQUIVO, D.PKID, A.DS_EXTENSAO, D.TP_INSTRUMENTO_CONTRATUAL , D.NR_TERMO_ADITIVO, D.NR_INSTRUMENTO_CONTRATUAL, D.DT_ANO_INSTRUMENTO_CONTRATUAL   ")
                strComandoSql.Append("FROM DOCUMENTO_ANEXO D ")
                strComandoSql.Append("INNER JOIN ARQUIVO A ON A.PKID = D.FK_ARQUIVO ")
                strComandoSql.Append("INNER JOIN TIPO_DOCUMENTO_ANEXO TD ON TD.PKID = D.FK_TIPO_DOCUMENTO ")
                strComandoSql.Append("LEFT JOIN TIPO_DOCUMENTO_ANEXO_TCE TDT ON TDT.PKID = TD.FK_TIPO_DOCUMENTO_ANEXO_TCE ")
                ' Year and number are inserted as bare numeric text. Only documents with
                ' FL_ENVIAR_TCE = 1 and TP_INSTRUMENTO_CONTRATUAL = 0 are kept.
                strComandoSql.Append(String.Format("WHERE D.DT_ANO_PROCESSO = {0}", processo.AnoProcesso))
                strComandoSql.Append(String.Format("   AND D.NR_PROCESSO = {0}", processo.NumeroProcesso))
                strComandoSql.Append("    AND D.FL_ENVIAR_TCE = 1 ")
                strComandoSql.Append("    AND D.TP_INSTRUMENTO_CONTRATUAL = 0")
                Dim dr0 As SqlClient.SqlDataReader
                dr0 = Find(strComandoSql.ToString)
                Do While dr0.Read
                    Dim itemLista As New ArquivoFisicoLC2017
                    Dim dadosComplementares As New DadosCompArquivoFisico
                    nomeArquivo = "EDIT" & CType(processo.AnoProcesso, String) & Format(processo.NumeroProcesso, "000000") & Format(dr0.GetValue(Of Integer)("PKID"), "00000000")
                    With itemLista
                        .nomeArquivo = nomeArquivo & "." & dr0.GetValue(Of String)("DS_EXTENSAO")
                        ' deserealiza returns Base64 text, or an empty string if anything fails,
                        ' so a blob that cannot be unzipped still yields an entry with empty
                        ' content unless Critica rejects it.
                        .arquivo = deserealiza(dr0.GetValue(Of Object)("SB_ARQUIVO"), .nomeArquivo)
                        dadosComplementares.CD_TIPO_DOCUMENTO_ANEXO_TCE = dr0.GetValue(Of String)("CD_TIPO_DOCUMENTO_ANEXO_TCE")
                        dadosComplementares.AnoProcesso = processo.AnoProcesso
                        dadosComplementares.NumeroProcesso = processo.NumeroProcesso
                        dadosComplementares.AnoContrato = dr0.GetValue(Of Short)("DT_ANO_INSTRUMENTO_CONTRATUAL")
                        dadosComplementares.NumeroContrato = dr0.GetValue(Of Integer)("NR_INSTRUMENTO_CONTRATUAL")
                        dadosComplementares.NumeroAditivo = dr0.GetValue(Of Integer)("NR_TERMO_ADITIVO")
                        dadosComplementares.UnidadeGestoraContrato = dr0.GetValue(Of Short)("CD_UG_INSTRUMENTO_CONTRATUAL")
                        dadosComplementares.NomeArquivoAnexado = dr0.GetValue(Of String)("NM_ARQUIVO")
                        .dadosComplementares = dadosComplementares
                    End With
                    ' An entry is added only when CriticaRegistros returns False. What is stored
                    ' is the object returned by RetornaFormatado, not itemLista itself.
                    If Not parametros.Critica.CriticaRegistros(itemLista) Then
                        listaMontada.Add(itemLista.RetornaFormatado)
                    End If
                Loop
            Next processo

            ' The second query does not depend on ListaProcessos. It selects documents through
            ' publications whose date falls in the filter range, covering contracts and amendments
            ' in one UNION.
            strComandoSql.Clear()
            strComandoSql.Append(" SELECT y.CD_TIPO_DOCUMENTO_ANEXO_TCE ")
            strComandoSql.Append(" 	, y.CD_UG_INSTRUMENTO_CONTRATUAL ")
            strComandoSql.Append(" 	, y.PKID ")
            strComandoSql.Append(" 	, y.TP_INSTRUMENTO_CONTRATUAL ")
            strComandoSql.Append(" 	, y.NR_TERMO_ADITIVO ")
            strComandoSql.Append(" 	, y.NR_INSTRUMENTO_CONTRATUAL ")
            strComandoSql.Append(" 	, y.DT_ANO_INSTRUMENTO_CONTRATUAL ")
            strComandoSql.Append(" 	, y.DTANOPROCESSO ")
            strComandoSql.Append(" 	, y.NRPROCESSO ")
            strComandoSql.Append(" 	, y.FK_ARQUIVO ")
            strComandoSql.Append(" 	, A.NM_ARQUIVO  ")
            strComandoSql.Append(" 	, A.SB_ARQUIVO  ")
            strComandoSql.Append(" 	, A.DS_EXTENSAO  ")
            strComandoSql.Append(" FROM ( ")
            strComandoSql.Append(" 	   Select X.* ")
            strComandoSql.Append(" 	   FROM ( ")
            strComandoSql.Append("                 Select COALESCE(TDT.CD_TIPO_DOCUMENTO_ANEXO_TCE, 0) As CD_TIPO_DOCUMENTO_ANEXO_TCE")
            strComandoSql.Append("                      , D.CD_UG_INSTRUMENTO_CONTRATUAL")
            strComandoSql.Append("                      , D.FK_ARQUIVO ")
            strComandoSql.Append("                      , D.PKID")
            strComandoSql.Append("                      , D.TP_INSTRUMENTO_CONTRATUAL")
            strComandoSql.Append("                      , D.NR_TERMO_ADITIVO")
            strComandoSql.Append("                      , D.NR_INSTRUMENTO_CONTRATUAL")
            strComandoSql.Append("                      , D.DT_ANO_INSTRUMENTO_CONTRATUAL")
            strComandoSql.Append("                     	, PL.DTANOPROCESSO ")
            strComandoSql.Append("                      , PL.NRPROCESSO ")
            strComandoSql.Append("                 FROM PUBLICACAO_ORGAO PO ")
            ' Contract branch: publication type 2, instrument type 1, and only documents whose
            ' amendment number is 0 or NULL.
            strComandoSql.Append("                 INNER JOIN PUBLICACAO P On P.ID = PO.ID_PUBLICACAO And P.ID_TIPO_PUBLICACAO = 2 ")
            strComandoSql.Append("                 INNER JOIN PROCESSOLICITATORIO PL On PL.PKID = P.ID_PROCESSO_LICITATORIO ")
            strComandoSql.Append("                 INNER JOIN INSTRUMENTOCONTRATUAL IC On IC.ID = P.ID_INSTRUMENTO_CONTRATUAL And IC.TPINSTRUMENTOCONTRATUAL = 1 ")
            strComandoSql.Append("                 INNER JOIN DOCUMENTO_ANEXO D On D.DT_ANO_INSTRUMENTO_CONTRATUAL = IC.DTANOINSTRUMENTOCONTRATUAL ")
            strComandoSql.Append("                  And D.NR_INSTRUMENTO_CONTRATUAL = IC.NRINSTRUMENTOCONTRATUAL ")
            strComandoSql.Append("                 	And D.CD_UG_INSTRUMENTO_CONTRATUAL = IC.CDUNIDADEGESTORA ")
            strComandoSql.Append("                  And (D.NR_TERMO_ADITIVO = 0	Or D.NR_TERMO_ADITIVO Is NULL) ")
            strComandoSql.Append("                 INNER JOIN TIPO_DOCUMENTO_ANEXO TD On TD.PKID = D.FK_TIPO_DOCUMENTO ")
            strComandoSql.Append("                 INNER JOIN TIPO_DOCUMENTO_ANEXO_TCE TDT On TDT.PKID = TD.FK_TIPO_DOCUMENTO_ANEXO_TCE ")
            ' Both date bounds are inclusive and are written as quoted yyyy-MM-dd text. The
            ' modality condition is built by LCLIB.MontaWhereModalidades against alias PL.
            strComandoSql.Append($"                  WHERE PO.DATA_PUBLICACAO >= '{parametros.FiltrosConsulta.DataInicio.ToString("yyyy-MM-dd")}' ")
            strComandoSql.Append($"                     AND PO.DATA_PUBLICACAO <= '{parametros.FiltrosConsulta.DataFim.ToString("yyyy-MM-dd")}' ")
            strComandoSql.Append($"                     AND ({LCLIB.MontaWhereModalidades("PL", parametros.FiltrosConsulta.ListaModalidades, parametros.FiltrosConsulta.GerarDispensaPorLimiteSemContrato)}) ")
            strComandoSql.Append("                      AND D.FL_ENVIAR_TCE = 1 ")
            ' When UnidadeGestora is anything other than 9999, documents are limited to the units
            ' mapped to CodigoUnidadeGestoraTce. The code is passed through TextoLiteralSql so a
            ' quote inside it stays within the literal.
            If parametros.FiltrosConsulta.UnidadeGestora <> 9999 Then
                strComandoSql.Append($"                  AND D.CD_UG_INSTRUMENTO_CONTRATUAL IN(SELECT UG_TCE.UNIDADE_GESTORA FROM DADOS_ESFINGE_WEBSERVICE UG_TCE WHERE UG_TCE.UNIDADE_GESTORA_TCE = '{TextoLiteralSql(parametros.FiltrosConsulta.CodigoUnidadeGestoraTce)}')")
            End If
            ' UNION ALL keeps repeated rows from both branches; the GROUP BY below collapses them.
            strComandoSql.Append("                  UNION ALL ")
            ' Termo Aditivo
            strComandoSql.Append("                 SELECT COALESCE(TDT.CD_TIPO_DOCUMENTO_ANEXO_TCE, 0) AS CD_TIPO_DOCUMENTO_ANEXO_TCE ")
            strComandoSql.Append("                      , D.CD_UG_INSTRUMENTO_CONTRATUAL ")
            strComandoSql.Append("                      , D.FK_ARQUIVO ")
            strComandoSql.Append("                      , D.PKID ")
            strComandoSql.Append("                      , D.TP_INSTRUMENTO_CONTRATUAL ")
            strComandoSql.Append("                      , D.NR_TERMO_ADITIVO ")
            strComandoSql.Append("                      , D.NR_INSTRUMENTO_CONTRATUAL ")
            strComandoSql.Append("                      , D.DT_ANO_INSTRUMENTO_CONTRATUAL ")
            strComandoSql.Append("                     	, PL.DTANOPROCESSO ")
            strComandoSql.Append("                      , PL.NRPROCESSO ")
            strComandoSql.Append("                 FROM PUBLICACAO_ORGAO PO ")
            ' Amendment branch: publication type 4, matching documents to the published amendment
            ' through TERMOADITIVO's number.
            strComandoSql.Append("                 INNER JOIN PUBLICACAO P ON P.ID = PO.ID_PUBLICACAO And P.ID_TIPO_PUBLICACAO = 4 ")
            strComandoSql.Append("                 INNER JOIN PROCESSOLICITATORIO PL ON PL.PKID = P.ID_PROCESSO_LICITATORIO ")
            strComandoSql.Append("                 INNER JOIN INSTRUMENTOCONTRATUAL IC ON IC.ID = P.ID_INSTRUMENTO_CONTRATUAL ")
            strComandoSql.Append("                 INNER JOIN TERMOADITIVO TA ON TA.PKID = P.ID_TERMO_ADITIVO ")
            strComandoSql.Append("                 INNER JOIN DOCUMENTO_ANEXO D ON D.DT_ANO_INSTRUMENTO_CONTRATUAL = IC.DTANOINSTRUMENTOCONTRATUAL ")
            strComandoSql.Append("	                 AND D.NR_INSTRUMENTO_CONTRATUAL = IC.NRINSTRUMENTOCONTRATUAL ")
            strComandoSql.Append("                  AND D.CD_UG_INSTRUMENTO_CONTRATUAL = IC.CDUNIDADEGESTORA ")
            strComandoSql.Append("	                 AND D.NR_TERMO_ADITIVO = TA.nrTermoAditivo ")
            strComandoSql.Append("                 INNER JOIN TIPO_DOCUMENTO_ANEXO TD ON TD.PKID = D.FK_TIPO_DOCUMENTO ")
            strComandoSql.Append("                 INNER JOIN TIPO_DOCUMENTO_ANEXO_TCE TDT ON TDT.PKID = TD.FK_TIPO_DOCUMENTO_ANEXO_TCE ")
            strComandoSql.Append($"                  WHERE PO.DATA_PUBLICACAO >= '{parametros.FiltrosConsulta.DataInicio.ToString("yyyy-MM-dd")}' ")
            strComandoSql.Append($"                     AND PO.DATA_PUBLICACAO <= '{parametros.FiltrosConsulta.DataFim.ToString("yyyy-MM-dd")}' ")
            strComandoSql.Append($"                     AND ({LCLIB.MontaWhereModalidades("PL", parametros.FiltrosConsulta.ListaModalidades, parametros.FiltrosConsulta.GerarDispensaPorLimiteSemContrato)}) ")
            strComandoSql.Append("                      AND D.FL_ENVIAR_TCE = 1")
            If parametros.FiltrosConsulta.UnidadeGestora <> 9999 Then
                strComandoSql.Append($"                  AND D.CD_UG_INSTRUMENTO_CONTRATUAL IN(SELECT UG_TCE.UNIDADE_GESTORA FROM DADOS_ESFINGE_WEBSERVICE UG_TCE WHERE UG_TCE.UNIDADE_GESTORA_TCE = '{TextoLiteralSql(parametros.FiltrosConsulta.CodigoUnidadeGestoraTce)}')")
            End If
            strComandoSql.Append(" 	   ) X")
            ' Grouping on every column of X leaves one row per distinct document. For example, one
            ' document published through two PUBLICACAO_ORGAO rows in the range gives two X rows
            ' but one y row. ARQUIVO's name, blob and extension are joined only after grouping.
            strComandoSql.Append("      	GROUP BY X.CD_TIPO_DOCUMENTO_ANEXO_TCE ")
            strComandoSql.Append(" 	 	    	,X.CD_UG_INSTRUMENTO_CONTRATUAL ")
            strComandoSql.Append(" 		        ,X.PKID ")
            strComandoSql.Append(" 		        ,X.TP_INSTRUMENTO_CONTRATUAL ")
            strComandoSql.Append(" 		        ,X.NR_TERMO_ADITIVO ")
            strComandoSql.Append(" 	        	,X.NR_INSTRUMENTO_CONTRATUAL ")
            strComandoSql.Append(" 	        	,X.DT_ANO_INSTRUMENTO_CONTRATUAL ")
            strComandoSql.Append(" 	        	,X.DTANOPROCESSO ")
            strComandoSql.Append(" 	        	,X.NRPROCESSO ")
            strComandoSql.Append(" 	        	,x.FK_ARQUIVO ")
            strComandoSql.Append(" 	) y ")
            strComandoSql.Append(" INNER JOIN ARQUIVO A ON A.PKID = y.FK_ARQUIVO ")


            Dim drDadosComp As SqlClient.SqlDataReader
            drDadosComp = Find(strComandoSql.ToString)

            Do While drDadosComp.Read

                Dim itemLista As New ArquivoFisicoLC2017
                Dim dadosComplementares As New DadosCompArquivoFisico

                ' An amendment number above 0 chooses the "ADIT" prefix; otherwise "CONT". The
                ' name continues with contract year, UG padded to 4, contract number padded to 7,
                ' amendment padded to 3 and PKID padded to 8. For example, 2018, UG 12, contract
                ' 345, amendment 2 and PKID 9876 give "ADIT2018001200003450020000009876".
                If drDadosComp.GetValue(Of Integer)("NR_TERMO_ADITIVO") > 0 Then
                    nomeArquivo = "ADIT" & CType(drDadosComp.GetValue(Of Integer)("DT_ANO_INSTRUMENTO_CONTRATUAL"), String) & Format(drDadosComp.GetValue(Of Integer)("CD_UG_INSTRUMENTO_CONTRATUAL"), "0000") & Format(drDadosComp.GetValue(Of Integer)("NR_INSTRUMENTO_CONTRATUAL"), "0000000") & Format(drDadosComp.GetValue(Of Integer)("NR_TERMO_ADITIVO"), "000") & Format(drDadosComp.GetValue(Of Integer)("PKID"), "00000000")
                Else
                    nomeArquivo = "CONT" & CType(drDadosComp.GetValue(Of Integer)("DT_ANO_INSTRUMENTO_CONTRATUAL"), String) & Format(drDadosComp.GetValue(Of Integer)("CD_UG_INSTRUMENTO_CONTRATUAL"), "0000") & Format(drDadosComp.GetValue(Of Integer)("NR_INSTRUMENTO_CONTRATUAL"), "0000000") & Format(drDadosComp.GetValue(Of Integer)("NR_TERMO_ADITIVO"), "000") & Format(drDadosComp.GetValue(Of Integer)("PKID"), "00000000")
                End If


                With itemLista
                    .nomeArquivo = nomeArquivo & "." & drDadosComp.GetValue(Of String)("DS_EXTENSAO")
                    .arquivo = deserealiza(drDadosComp.GetValue(Of Object)("SB_ARQUIVO"), .nomeArquivo)
                    dadosComplementares.CD_TIPO_DOCUMENTO_ANEXO_TCE = drDadosComp.GetValue(Of String)("CD_TIPO_DOCUMENTO_ANEXO_TCE")
                    ' Process year and number come from the query's PL columns here.
                    ' UnidadeGestoraContrato and NomeArquivoAnexado are not filled in this pass.
                    dadosComplementares.AnoProcesso = drDadosComp.GetValue(Of Integer)("DTANOPROCESSO")
                    dadosComplementares.NumeroProcesso = drDadosComp.GetValue(Of Integer)("NRPROCESSO")
                    dadosComplementares.AnoContrato = drDadosComp.GetValue(Of Integer)("DT_ANO_INSTRUMENTO_CONTRATUAL")
                    dadosComplementares.NumeroContrato = drDadosComp.GetValue(Of Integer)("NR_INSTRUMENTO_CONTRATUAL")
                    dadosComplementares.NumeroAditivo = drDadosComp.GetValue(Of Integer)("NR_TERMO_ADITIVO")
                    .dadosComplementares = dadosComplementares
                End With
                If Not parametros.Critica.CriticaRegistros(itemLista) Then
                    listaMontada.Add(itemLista.RetornaFormatado)
                End If
            Loop

            ' Tells Critica that no entry survived either pass; the empty list is still returned.
            If listaMontada.Count = 0 Then
                parametros.Critica.CriticaArquivoSemRegristros()
            End If

            Return listaMontada
        Catch ex As Exception
            ' Errors are reported to the user here rather than passed up to Open's caller.
            MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted SQL literal; for example, a'b
    ''' becomes a''b. Convert.ToString turns Nothing into an empty string.
    ''' </summary>
    Private Function TextoLiteralSql(valor As Object) As String
        Return Convert.ToString(valor).Replace("'", "''")
    End Function

    ''' <summary>
    ''' Turns a zipped blob into the Base64 text of the first file in the archive. It writes the
    ''' blob to LCTEMP.zip, extracts the first entry under parNomeArquivo, encodes it, and deletes
    ''' both files. If the value is not a Byte array, is Nothing or is not a readable archive, the
    ''' exception is caught and String.Empty is returned.
    ''' </summary>
    Function deserealiza(parArquivo As Object, parNomeArquivo As String) As String
        Try
            Dim blob As Byte() = parArquivo
            ' FileMode.Create overwrites any earlier LCTEMP.zip. Because the name is fixed and
            ' relative to the current directory, calls must run one after another, never at the
            ' same time.
            Dim vStream As New FileStream("LCTEMP.zip", FileMode.Create, FileAccess.Write)
            Dim arquivoEncodado As String = String.Empty
            vStream.Write(blob, 0, blob.Length)
            vStream.Close()
            vStream.Dispose()
            If File.Exists("LCTEMP.zip") Then
                ' GetFiles with the exact file name matches the LCTEMP.zip just written in the
                ' current directory.
                Dim dirInfo As New IO.DirectoryInfo(CurDir())
                Dim files() As IO.FileInfo = dirInfo.GetFiles("LCTEMP.zip")
                For intFile As Integer = 0 To files.Length - 1
                    Using zip = clsZipArchive.OpenOnFile(files(intFile).FullName, FileMode.Open, FileAccess.Read, FileShare.Read, False)
                        ' Only the first archive entry is used. An archive with no entries makes
                        ' First throw, which ends in the catch and returns String.Empty.
                        Dim zfi = zip.GetFile(zip.FileNames.First())
                        ' The entry is extracted under parNomeArquivo in the current directory, so
                        ' the generated name must be a valid file name; an existing file of that
                        ' name is overwritten.
                        Using outStream = System.IO.File.Create(CurDir() & "\" & parNomeArquivo)
                            zfi.GetStream(FileMode.Open, IO.FileAccess.Read).CopyTo(outStream)
                        End Using
                        ' Reading happens after the Using block has closed outStream, so every
                        ' extracted byte is on disk before encoding.
                        arquivoEncodado = Convert.ToBase64String(System.IO.File.ReadAllBytes(CurDir() & "\" & parNomeArquivo))
                        System.IO.File.Delete(CurDir() & "\" & parNomeArquivo)
                    End Using
                Next
                ' Deleted only after the Using blocks have released the archive, since the file is
                ' still open while zip is in use.
                System.IO.File.Delete("LCTEMP.zip")
            End If
            Return arquivoEncodado
        Catch ex As Exception
            ' Any failure while writing, unzipping or reading is shown to the user, and the empty
            ' string stands in for the content.
            MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return String.Empty
        End Try
    End Function

#End Region

    ''' <summary>
    ''' parameters must be an ArquivoTCE_Versao. Passing Nothing makes the FiltrosConsulta access
    ''' throw here, outside any Try.
    ''' </summary>
    Public Overrides Function Open(Optional parameters As Object = Nothing) As List(Of ArquivoFisicoLC2017)
        Dim param As ArquivoTCE_Versao
        param = parameters
        _filtro = param.FiltrosConsulta
        ' Only version 2017 is built; any other version returns Nothing without querying.
        If param.Versao = 2017 Then
            Return MontaLista2017(param)
        End If
        Return Nothing
    End Function

End Class
