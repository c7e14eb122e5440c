''' <summary>
''' Writes REDISPI.csv for remittance items whose CodigoTipoProcesso is 2 or 3, after resetting the
''' shared occurrence list. Each item's record 10 enters the file only when validation records no
''' occurrence, while attachments are generated from its fields regardless. Records 11 and 12 are
''' produced only for items with CodigoFinalidadeTce 1 that are not price registrations. Each
''' accepted record 11 brings its records 12, and a rejected one drops them. When nothing was
''' accepted, one record 99 keeps the file from being empty before Ocorre_REDISPI.txt and
''' REDISPI.csv are written.
''' </summary>
Public Class clsSrv_Arquivo_REDISPI
    Inherits clsSrv_Arquivo(Of clsObj_Sicom_Modulo_Edital)

    Public Overrides Sub GerarArquivo(ByVal pOpcoesFiltro As clsObj_Sicom_Opcoes_Filtro, _
                                      ByVal pListaRemessa As List(Of clsObj_Sicom_Modulo_Edital), _
                                      ByVal pListaTipoDocumentoAnexoTce As List(Of clsObj_Tipo_Documento_Anexo_Tce))
        Dim objArquivo As New clsObj_Arquivo_REDISPI

        clsPC_BaseArquivo.glfListaOcorrencias = New List(Of clsArquivoOcorre)

        'Apresenta somente contratos das finalidade de cadastro -> 2 - Dispensa de Licitação e 3 - Inexigibilidade de Licitação 
        pListaRemessa = pListaRemessa.Where(Function(x) x.CodigoTipoProcesso = 2 _
                                                        Or x.CodigoTipoProcesso = 3).ToList

        For Each mdl As clsObj_Sicom_Modulo_Edital In pListaRemessa

            'Detalhamento 10
            Dim objRep_Arquivo_REDISPI As New clsRep_Arquivo_REDISPI.Detalhamento10
            Dim objDetalhe10 As clsObj_Arquivo_REDISPI.Detalhamento_10 = objRep_Arquivo_REDISPI.GerarDetalhamento(pOpcoesFiltro, mdl)

            'Verifica ocorrência
            If Not clsPC_BaseArquivo.GerouOcorrencias(objDetalhe10, pOpcoesFiltro) Then

                objArquivo.glfListaRegistros.Add(objDetalhe10)

            End If

            Dim objRep_Anexo_Processo As New clsRep_Anexo_Processo
            objRep_Anexo_Processo.GerarAnexo(pOpcoesFiltro, mdl, pListaTipoDocumentoAnexoTce, pOpcoesFiltro.CodigoMunicipioTce.ToString(), objDetalhe10.codOrgaoResp, objDetalhe10.codUnidadeSubResp, objDetalhe10.exercicioProcesso, objDetalhe10.nroProcesso, objDetalhe10.tipoCadastradoDispensaInexigibilidade)

            'Apresenta somente contratos das finalidades de registro:   1 - Registro Inicial
            If mdl.CodigoFinalidadeTce = 1 And mdl.EhRegistroPreco = False Then

                'Detalhamento 11
                Dim objRep_Arquivo_REDISPI_11 As New clsRep_Arquivo_REDISPI.Detalhamento11
                Dim lstDetalhamento11 As List(Of clsObj_Arquivo_REDISPI.Detalhamento_11) = objRep_Arquivo_REDISPI_11.GerarDetalhamento(mdl, objDetalhe10)

                For Each objDetalhamento11 As clsObj_Arquivo_REDISPI.Detalhamento_11 In lstDetalhamento11

                    'Verifica ocorrência
                    If Not clsPC_BaseArquivo.GerouOcorrencias(objDetalhamento11, pOpcoesFiltro) Then

                        objArquivo.glfListaRegistros.Add(objDetalhamento11)

                        'Detalhamento 12
                        Dim objRep_Arquivo_REDISPI_12 As New clsRep_Arquivo_REDISPI.Detalhamento12
                        Dim lstDetalhamento12 As List(Of clsObj_Arquivo_REDISPI.Detalhamento_12) = objRep_Arquivo_REDISPI_12.GerarDetalhamento(mdl, objDetalhe10, objDetalhamento11)

                        For Each objDetalhamento12 As clsObj_Arquivo_REDISPI.Detalhamento_12 In lstDetalhamento12

                            'Verifica ocorrência
                            If Not clsPC_BaseArquivo.GerouOcorrencias(objDetalhamento12, pOpcoesFiltro) Then

                                objArquivo.glfListaRegistros.Add(objDetalhamento12)

                            End If

                        Next

                    End If

                Next

            End If

        Next

        'Verifica se não foi gerado nenhum detalhamento e nenhuma ocorrencia
        If objArquivo.glfListaRegistros.Count = 0 Then

            Dim objRep_Arquivo_REDISPI_99 As New clsRep_Arquivo_REDISPI.Detalhamento99
            objArquivo.glfListaRegistros.Add(objRep_Arquivo_REDISPI_99.GerarDetalhamento)

        End If

        objArquivo.GerarOcorrencia(pOpcoesFiltro.DiretorioPastaPadrao, "\Ocorre_REDISPI.txt")
        objArquivo.GerarArquivo(pOpcoesFiltro, "REDISPI.csv")

    End Sub

End Class
