' Extracts the digitally signed attachments of a bidding process for the edital module. GerarAnexo
' narrows the supplied attachment-type list by registration type, finality and process type, then
' calls _extrairAnexo once per remaining type. Each call runs the query built by _retornaSql. When
' a row is found, the file is copied into the attachments directory under a name built by
' clsTceMg; when none is found, a warning or error occurrence is added to the shared
' clsPC_BaseArquivo.glfListaOcorrencias.
Imports [AS].Comum
Imports SUControls.MensagemAviso
Imports LC.Resources

Public Class clsRep_Anexo_Processo
    ''' <summary>
    ''' Every _extrairAnexo call overwrites this flag, so after GerarAnexo it holds the outcome for
    ''' the last type in the filtered list only, not for the whole run. It is False until something
    ''' has been processed.
    ''' </summary>
    Private glfGerouOcorrencias As Boolean
    Public ReadOnly Property GerouOcorrencias As Boolean
        Get
            Return glfGerouOcorrencias
        End Get
    End Property

    ''' <summary>
    ''' Builds the query for one process's attachments that are flagged for sending (FL_ENVIAR_TCE =
    ''' 1) and have the given TCE document-type code. The MODALIDADE join must match every modality
    ''' flag of the process, and a missing complement row counts as IN_ELETRONICA 0 through
    ''' COALESCE. A process whose flags match no modality row therefore yields no rows.
    ''' </summary>
    Private Function _retornaSql(pSicomModuloEdital As clsObj_Sicom_Modulo_Edital, pTipoDocumentoAnexo As String) As String

        Dim lSql As New System.Text.StringBuilder(String.Empty)

        lSql.AppendLine(" SELECT A.PKID, A.NM_ARQUIVO, A.DS_EXTENSAO, A.IN_COMPACTADO, M_TCE.CD_MODALIDADE_TCE AS CodigoModalidadeTce, TDA_TCE.CD_TIPO_DOCUMENTO_ANEXO_TCE AS CodigoAnexoTce ")
        lSql.AppendLine(" FROM DOCUMENTO_ANEXO DA ")
        lSql.AppendLine(" INNER JOIN PROCESSOLICITATORIO PL ON(PL.dtAnoProcesso = DA.DT_ANO_PROCESSO ")
        lSql.AppendLine("                                  AND PL.nrProcesso = DA.NR_PROCESSO) ")
        lSql.AppendLine(" LEFT JOIN PROCESSOLICITATORIO_COMPLEMENTO PC ON(PC.FK_PROCESSOLICITATORIO = PL.PKID) ")
        lSql.AppendLine(" INNER JOIN TIPO_DOCUMENTO_ANEXO TDA ON(TDA.PKID = DA.FK_TIPO_DOCUMENTO) ")
        lSql.AppendLine(" INNER JOIN TIPO_DOCUMENTO_ANEXO_TCE TDA_TCE ON(TDA_TCE.PKID = TDA.FK_TIPO_DOCUMENTO_ANEXO_TCE) ")
        lSql.AppendLine(" INNER JOIN ARQUIVO A ON(A.PKID = DA.FK_ARQUIVO) ")
        lSql.AppendLine(" INNER JOIN MODALIDADE M ON M.CD_TIPO_PROCESSO = PL.cdTipoProcesso ")
        lSql.AppendLine("                        AND M.CD_TIPO_MODALIDADE = PL.cdTipoModalidade ")
        lSql.AppendLine("                        AND M.FL_REGISTRO_PRECO = PL.inRegistroPreco ")
        lSql.AppendLine("                        AND M.FL_CREDENCIAMENTO = PL.inCredenciamento ")
        lSql.AppendLine("                        AND M.FL_PREGAO_ELETRONICO = PL.inPregaoEletronico ")
        lSql.AppendLine("                        AND M.FL_CONCESSAO = PL.idConcessao ")
        lSql.AppendLine("                        AND M.FL_ELETRONICA = COALESCE(PC.IN_ELETRONICA, 0) ")
        lSql.AppendLine("                        AND M.ID_LEI_LICITACAO = PL.ID_LEI_LICITACAO ")
        lSql.AppendLine(" INNER JOIN MODALIDADE_TCE M_TCE ON M_TCE.PKID = M.FK_MODALIDADE_TCE ")
        ' Year and number come from pSicomModuloEdital, not from GerarAnexo's
        ' pAnoProcesso/pNumeroProcesso, and are formatted into the text as bare values.
        lSql.AppendLine(String.Format(" WHERE DA.DT_ANO_PROCESSO = {0} ", pSicomModuloEdital.AnoProcesso))
        lSql.AppendLine(String.Format("   AND DA.NR_PROCESSO = {0} ", pSicomModuloEdital.NumeroProcesso))
        lSql.AppendLine("   AND DA.FL_ENVIAR_TCE = 1 ")
        ' The type code is wrapped in quotes with embedded single quotes doubled, so O'X becomes
        ' 'O''X'.
        lSql.AppendLine(String.Format("   AND TDA_TCE.CD_TIPO_DOCUMENTO_ANEXO_TCE = '{0}' ", Replace(pTipoDocumentoAnexo, "'", "''")))

        Return lSql.ToString

    End Function

    ''' <summary>
    ''' Where/ToList builds new lists, so the caller's pListaTipoDocumentoAnexoTce is only read,
    ''' never changed.
    ''' </summary>
    Public Sub GerarAnexo(pOpcoesFiltro As clsObj_Sicom_Opcoes_Filtro, pSicomModuloEdital As clsObj_Sicom_Modulo_Edital, pListaTipoDocumentoAnexoTce As List(Of clsObj_Tipo_Documento_Anexo_Tce), pCodigoMunicipio As String, pCodigoOrgao As String, pCodigoUnidade As String, pAnoProcesso As Short, pNumeroProcesso As String, pCodigoTipoCadastroLicitacao As Short)
        Dim lListaTipoDocumentoAnexoTce As List(Of clsObj_Tipo_Documento_Anexo_Tce) = pListaTipoDocumentoAnexoTce

        ' With registration type 3, only code 10 (process type 4) or code 9 (other types) remains.
        ' Otherwise, finality 1 drops 8, 9 and 10, plus 2 for process type 4 or 1 for other types;
        ' for example, codes 1, 2, 7, 8 with process type 4 leave 1 and 7. Any other finality
        ' keeps only 1 (type 4) or 2.
        If pCodigoTipoCadastroLicitacao <> 3 Then
            If pSicomModuloEdital.CodigoFinalidadeTce = 1 Then
                If pSicomModuloEdital.CodigoTipoProcesso = 4 Then
                    lListaTipoDocumentoAnexoTce = pListaTipoDocumentoAnexoTce.Where(Function(x) x.Codigo <> CStr(2) And x.Codigo <> CStr(8) And x.Codigo <> CStr(9) And x.Codigo <> CStr(10)).ToList
                Else
                    lListaTipoDocumentoAnexoTce = pListaTipoDocumentoAnexoTce.Where(Function(x) x.Codigo <> CStr(1) And x.Codigo <> CStr(8) And x.Codigo <> CStr(9) And x.Codigo <> CStr(10)).ToList
                End If
            Else
                If pSicomModuloEdital.CodigoTipoProcesso = 4 Then
                    lListaTipoDocumentoAnexoTce = pListaTipoDocumentoAnexoTce.Where(Function(x) x.Codigo = CStr(1)).ToList
                Else
                    lListaTipoDocumentoAnexoTce = pListaTipoDocumentoAnexoTce.Where(Function(x) x.Codigo = CStr(2)).ToList
                End If
            End If
        Else
            If pSicomModuloEdital.CodigoTipoProcesso = 4 Then
                lListaTipoDocumentoAnexoTce = pListaTipoDocumentoAnexoTce.Where(Function(x) x.Codigo = CStr(10)).ToList
            Else
                lListaTipoDocumentoAnexoTce = pListaTipoDocumentoAnexoTce.Where(Function(x) x.Codigo = CStr(9)).ToList
            End If
        End If

        ' Each type is handled on its own, so a missing attachment for one type does not stop the
        ' rest.
        For Each ANEXO As clsObj_Tipo_Documento_Anexo_Tce In lListaTipoDocumentoAnexoTce
            _extrairAnexo(pOpcoesFiltro, pSicomModuloEdital, ANEXO, pCodigoMunicipio, pCodigoOrgao, pCodigoUnidade, pAnoProcesso, pNumeroProcesso)
        Next

    End Sub
    ''' <summary>
    ''' Only the current (first) row of the result is read, so when several attachments share a
    ''' type, just one file is extracted.
    ''' </summary>
    Private Sub _extrairAnexo(pOpcoesFiltro As clsObj_Sicom_Opcoes_Filtro, pSicomModuloEdital As clsObj_Sicom_Modulo_Edital, pTipoDocumentoAnexo As clsObj_Tipo_Documento_Anexo_Tce, pCodigoMunicipio As String, pCodigoOrgao As String, pCodigoUnidade As String, pAnoProcesso As Short, pNumeroProcesso As String)
        Dim lNomeArquivo As String

        Using lQuery As New clsQuery
            lQuery.Open(_retornaSql(pSicomModuloEdital, pTipoDocumentoAnexo.Codigo))

            If Not lQuery.EOF Then
                lNomeArquivo = String.Empty

                ' The target name is derived from the process type, the TCE attachment and
                ' modality codes read from the row, and the identification parameters. CInt throws
                ' if pNumeroProcesso is not numeric.
                lNomeArquivo &= clsTceMg.RetornaNomeAnexoModuloEdital(pSicomModuloEdital.CodigoTipoProcesso, lQuery.Field("CodigoAnexoTce").AsShort, lQuery.Field("CodigoModalidadeTce").AsShort, pCodigoMunicipio, pCodigoOrgao, pCodigoUnidade, pAnoProcesso, CInt(pNumeroProcesso))

                clsSrv_Extrair_Anexo.ExtrairAnexo(lQuery.Field("PKID").AsInteger, lQuery.Field("DS_EXTENSAO").AsString, lQuery.Field("NM_ARQUIVO").AsString, lQuery.Field("IN_COMPACTADO").AsShort, lNomeArquivo, pOpcoesFiltro.DiretorioAnexos)
                glfGerouOcorrencias = False
            Else
                ' With no row found, an occurrence is recorded instead of an extraction. Type code
                ' 7 is reported as Aviso and every other code as Erro, and both branches set the
                ' flag to True.
                Dim lNomeDocumento As String = clsTceMg.RetornaMensagemPadraoOcorrenciaModuloEdital(pSicomModuloEdital.CodigoUnidadeGestora, pSicomModuloEdital.AnoProcesso, pSicomModuloEdital.NumeroProcesso)

                If pTipoDocumentoAnexo.Codigo = CStr(7) Then
                    Dim lDescricao As String = "Não foi encontrado um documento do tipo: " & pTipoDocumentoAnexo.Descricao & ", da qual deverá estar assinado digitalmente. Para anexar o documento, acesse a funcionalidade: Menu Auxiliar/Anexos, disponível no módulo processo do LC."

                    clsPC_BaseArquivo.glfListaOcorrencias.Add(New clsArquivoOcorre(clsTceMg.enuTipoOcorrencia.Aviso,
                                                                                          lNomeDocumento,
                                                                                          lDescricao))
                Else
                    Dim lDescricao As String = "É obrigatório anexar um documento do tipo: " & pTipoDocumentoAnexo.Descricao & ", da qual deverá estar assinado digitalmente. Para anexar o documento, acesse a funcionalidade: Menu Auxiliar/Anexos, disponível no módulo processo do LC."

                    clsPC_BaseArquivo.glfListaOcorrencias.Add(New clsArquivoOcorre(clsTceMg.enuTipoOcorrencia.Erro,
                                                                                        lNomeDocumento,
                                                                                        lDescricao))
                End If

                glfGerouOcorrencias = True
            End If
        End Using
    End Sub


    ''' <summary>
    ''' Dir6 with vbDirectory returns an empty string when the path is absent, and only then is
    ''' MkDir called. An existing directory is left as it is, with its contents untouched.
    ''' </summary>
    Public Shared Sub CriaDiretorioVazio(pDiretorio As String)

        ' The trailing backslash is appended before the existence check and the MkDir call.
        pDiretorio &= "\"

        If VBLibrary.VB6Methods.Dir6(pDiretorio, vbDirectory) = "" Then
            MkDir(pDiretorio)
        End If

    End Sub

End Class
