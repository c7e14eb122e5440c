' Looks up the file attached to one works measurement and either extracts it into the attachments
' folder or records an error occurrence. GerarAnexo builds its query with _retornaSql, reads the
' first row only, and passes the file to clsSrv_Extrair_Anexo under a name built by clsTceMg. When
' no row is found, it appends to the shared clsPC_BaseArquivo.glfListaOcorrencias list, and
' GerouOcorrencias reports which branch the last call took.
Imports System.Text
Imports [AS].Comum

Public Class clsRep_Anexo_Obra

    Private glfGerouOcorrencias As Boolean
    ''' <summary>
    ''' False after an extraction and True after an error occurrence. A call that returns early for
    ''' a cost measurement type keeps the earlier value.
    ''' </summary>
    Public ReadOnly Property GerouOcorrencias As Boolean
        Get
            Return glfGerouOcorrencias
        End Get
    End Property

    ''' <summary>
    ''' Joins the measurement attachment to its document, stored file, measurement, measurement type
    ''' and works, and keeps only documents whose FL_TCE flag is -1. Rows are sorted by measurement
    ''' date, so the earliest comes first.
    ''' </summary>
    Private Function _retornaSql(pSicomModuloObras As clsObj_Sicom_Modulo_Obras, pNumeroMedicao As String) As String
        Dim lvSql As StringBuilder

        lvSql = New StringBuilder(String.Empty)

        lvSql.AppendLine(" SELECT A.PKID, A.NM_ARQUIVO, A.DS_EXTENSAO, A.IN_COMPACTADO, O.CODIGO AS CodigoObra, TMO.CODIGO AS TipoMedicao, MO.CODIGO AS NumeroMedicao ")
        lvSql.AppendLine(" FROM ANEXO_OBRA_MEDICAO AOM ")
        lvSql.AppendLine(" INNER JOIN ANEXO_OBRA_DOC AOD ON(AOD.ID = AOM.ID_DOC) ")
        lvSql.AppendLine(" INNER JOIN ARQUIVO A ON(A.PKID = AOD.ID_ARQUIVO) ")
        lvSql.AppendLine(" INNER JOIN MEDICAO_OBRA MO ON(MO.ID = AOM.ID_MEDICAO) ")
        lvSql.AppendLine(" INNER JOIN TIPO_MEDICAO_OBRA TMO ON(TMO.ID = MO.ID_TIPO_MEDICAO_OBRA) ")
        lvSql.AppendLine(" INNER JOIN OBRA O ON(O.ID = MO.ID_OBRA) ")
        lvSql.AppendLine(String.Format(" WHERE O.CODIGO = {0} ", pSicomModuloObras.CodigoObra))
        lvSql.AppendLine(String.Format("   AND AOD.FL_TCE = {0} ", -1))
        ' CType throws InvalidCastException when pNumeroMedicao is not numeric text, and this
        ' happens before any query runs.
        lvSql.AppendLine(String.Format("   AND MO.CODIGO = {0} ", CType(pNumeroMedicao, Integer)))
        lvSql.AppendLine(" ORDER BY MO.DATA ")

        Return lvSql.ToString
    End Function

    Public Sub GerarAnexo(pOpcoesFiltro As clsObj_Sicom_Opcoes_Filtro, pSicomModuloObras As clsObj_Sicom_Modulo_Obras, pCodigoOrgao As String, pNumeroMedicao As String, pTipoMedicao As Int16)
        Dim lvNomeAnexo As String
        Dim lvMensagemPadraoOcorrencia As String
        Dim lvDescricaoOcorrencia As String

        ' Cost evaluation and cost survey measurements need no attachment, so the method returns
        ' before it opens a query or touches the flag.
        If pTipoMedicao = enuTipoMedicao.AVALIACAO_CUSTO Or pTipoMedicao = enuTipoMedicao.LEVANTAMENTO_CUSTO Then Return

        Using lvQryArquivo As New clsQuery(String.Empty, Nothing)
            lvQryArquivo.Open(_retornaSql(pSicomModuloObras, pNumeroMedicao), -1)
            ' Only the first row is used, even when several documents match.
            If Not lvQryArquivo.EOF Then
                lvNomeAnexo = String.Empty
                lvNomeAnexo &= clsTceMg.RetornaNomeAnexoModuloObras(pCodigoOrgao, pSicomModuloObras.CodigoObra, lvQryArquivo.Field("TipoMedicao").AsShort, lvQryArquivo.Field("NumeroMedicao").AsString)
                clsSrv_Extrair_Anexo.ExtrairAnexo(lvQryArquivo.Field("PKID").AsInteger, lvQryArquivo.Field("DS_EXTENSAO").AsString, lvQryArquivo.Field("NM_ARQUIVO").AsString,
                                                  lvQryArquivo.Field("IN_COMPACTADO").AsShort, lvNomeAnexo, pOpcoesFiltro.DiretorioAnexos)
                glfGerouOcorrencias = False
                Return
            End If

            lvMensagemPadraoOcorrencia = clsTceMg.RetornaMensagemPadraoOcorrenciaModuloObras(pSicomModuloObras.AnoProcesso, pSicomModuloObras.NumeroProcesso, pSicomModuloObras.CodigoUnidadeGestora, pSicomModuloObras.AnoContrato, pSicomModuloObras.NumeroContrato, pSicomModuloObras.CodigoObra)
            lvMensagemPadraoOcorrencia &= "Código da Medição: " & pNumeroMedicao & ". "

            lvDescricaoOcorrencia = "Não foi encontrado um documento, assinado eletronicamente, que contenha as Fotos da Medição da Obra. " &
                                    "Para anexar o documento, acesse a funcionalidade: Obra/Medição da Obra, no módulo processo do LC."

            clsPC_BaseArquivo.glfListaOcorrencias.Add(New clsArquivoOcorre(clsTceMg.enuTipoOcorrencia.Erro, lvMensagemPadraoOcorrencia, lvDescricaoOcorrencia))
            glfGerouOcorrencias = True
        End Using

    End Sub

End Class
