' Builds and runs queries for liquidation documents tied to a commitment, sets up a lookup of
' liquidation movements, decides whether the document series combo is enabled, and manages the
' liquidation's attached file. The attachment methods share the global path glfArquivoSelecionado.
' subSelecionaAnexo sets it and funGravarArquivoAnexado stores it. Viewing and deleting resolve
' the stored file through ObterID_ArquivoAnexado. ConsultarLiquidacoes only assigns global lookup
' settings, which supConsultaTabelaContainer then reads, so they must be in place before that
' call.
Imports SUControls
Imports SULibrary
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.REINF.Aplicacao
Imports GARMETIX.Financeira.REINF.Dominio
Imports GARMETIX.Financeira.Utils

Partial Public Class clsDoctoLiquidacao


#Region "Documentoliquidação"

    ''' <summary>
    ''' Obtém os documentos de liquidação vinculados ao movimento informado.
    ''' </summary>
    Public Function ObterPorMovimento(parCdUg As Integer, parDtAnoEmissao As Integer, parNrEmpenho As String, _
                                        parNrSubEmpenho As String, parEnuOpLiquidacao As Boolean, _
                                        parEnuOpEstornoAnulacao As Boolean, parTipoLiquidacao As TipoLiquidacaoEnum, parExistAjuste As Boolean, _
                                        parNrliquidacao As String, parBancoDados As String, _
                                        parRestosAnosAnt As Boolean, parDatabaseMvto As VBLibrary.DAODatabase) As SULibrary.clsContainer


        ' The query returns one row per document, keyed by unit, year, commitment, responsible
        ' person, sub-commitment, sequence, movement date and document type, with VlDocumento
        ' summed into vlComprovado.
        Dim rstDemLiqui As New SULibrary.clsContainer
        Dim glbsqlStr As VBLibrary.AutoStringBuilder

        glbsqlStr = "SELECT DL.cdUnidadeGestora"
        glbsqlStr &= "    , DL.dtAnoEmissao"
        glbsqlStr &= "    , DL.nrEmpenho"
        glbsqlStr &= "    , DL.cdPessoaResponsavel"
        glbsqlStr &= "    , DL.nrSequenciaSubempenho"
        glbsqlStr &= "    , DL.nrSequencia"
        glbsqlStr &= "    , M.dtMovimento"
        glbsqlStr &= "    , SUM(DL.VlDocumento) AS vlComprovado"
        glbsqlStr &= "    , DL.tpDocumento"
        glbsqlStr &= "   FROM DOCUMENTO_LIQUIDACAO DL"
        ' Movimento is read from the database named in parBancoDados and joined on unit and
        ' sequence, so each row carries its movement date.
        glbsqlStr &= " INNER JOIN " + parBancoDados + ".dbo.Movimento M ON "
        glbsqlStr &= "        (M.cdUnidadeGestora = DL.cdUnidadeGestora AND M.nrSequencia = DL.nrSequencia)"
        glbsqlStr &= "  WHERE DL.cdUnidadeGestora = " & parCdUg
        glbsqlStr &= "    AND DL.dtAnoEmissao = " & parDtAnoEmissao
        ' Single quotes are doubled so the commitment number stays inside its SQL string literal.
        glbsqlStr &= "    AND DL.nrEmpenho = '" & Replace(parNrEmpenho, "'", "''") & "'"
        ' Extra-budget liquidations are not filtered by sub-commitment. Val turns non-numeric text
        ' into 0.
        If Not parTipoLiquidacao = TipoLiquidacaoEnum.ExtraOrcamentaria Then glbsqlStr &= " AND DL.nrSequenciaSubempenho = " & Val(parNrSubEmpenho)

        ' Remaining-years or liquidation operations filter on idEstorno = 1. Reversals use 1 for
        ' budget and extra-budget types without an adjustment, and 2 otherwise. With no flag set,
        ' every sequence of the commitment is returned. Example: reversal, Orcamentaria,
        ' parExistAjuste True, parNrliquidacao "15" gives nrSequencia = 15 AND idEstorno = 2.
        If parRestosAnosAnt OrElse parEnuOpLiquidacao Then
            glbsqlStr &= " AND DL.nrSequencia = " & Val(parNrliquidacao)
            glbsqlStr &= " AND DL.idEstorno = 1"
        ElseIf parEnuOpEstornoAnulacao Then
            If parTipoLiquidacao = TipoLiquidacaoEnum.Orcamentaria OrElse parTipoLiquidacao = TipoLiquidacaoEnum.ExtraOrcamentaria Then
                If Not parExistAjuste Then
                    glbsqlStr &= " AND DL.nrSequencia = " & Val(parNrliquidacao)
                    glbsqlStr &= " AND DL.idEstorno = 1"
                Else
                    glbsqlStr &= " AND DL.nrSequencia = " & Val(parNrliquidacao)
                    glbsqlStr &= " AND DL.idEstorno = 2"
                End If
            Else
                glbsqlStr &= " AND DL.nrSequencia = " & Val(parNrliquidacao)
                glbsqlStr &= " AND DL.idEstorno = 2"
            End If
        End If
        ' Every non-aggregated column in the SELECT must appear here, or the SUM query is
        ' rejected.
        glbsqlStr &= " GROUP BY DL.cdUnidadeGestora"
        glbsqlStr &= "        , DL.dtAnoEmissao"
        glbsqlStr &= "        , DL.nrEmpenho"
        glbsqlStr &= "        , DL.cdPessoaResponsavel"
        glbsqlStr &= "        , DL.nrSequenciaSubempenho"
        glbsqlStr &= "        , DL.nrSequencia"
        glbsqlStr &= "        , M.dtMovimento"
        glbsqlStr &= "        , DL.tpDocumento"
        ' A failed load returns Nothing rather than an empty container, so callers must test for
        ' Nothing.
        If Not rstDemLiqui.LoadFromSQL(glbsqlStr, parDatabaseMvto) Then
            Return Nothing
        End If

        Return rstDemLiqui
    End Function


    ''' <summary>
    ''' Consulta de liquidações referente estorno de empenho
    ''' </summary>
    Public Sub ConsultarLiquidacoes(ByVal parTipoLiquidacao As Integer, parDataBaseMovto As VBLibrary.DAODatabase, parLiquidacoes As SULibrary.clsContainer,
                                    ByVal parSubempenho As Boolean, ByVal parComplementoTitulo As String, ByVal parEnuTipoDoctoLiqOrcam As Integer,
                                    ByVal parEnuTipoDoctoLiqExtraOrcam As Integer)
        ' These globals configure the shared lookup screen. glbCampo lists the displayed fields
        ' and glbRetorno lists the fields returned to the caller.
        glbNomeDatabase = ""
        SULibrary.modSUSQL.glbConnect = parDataBaseMovto.Connect
        glbTituloConsulta = "Liquidações de Empenho" & parComplementoTitulo
        glbNomeTabela = "Movimento"
        glbCampo = "@nrSequencia nrSequenciaSistema dtMovimento vlMovimento idEstorno"
        glbRetorno = "nrSequencia nrSequenciaSistema dtMovimento vlMovimento inMovtoRestos RestosAnosAnteriores idEstorno"
        ' Budget and extra-budget types return inExisteDoctoAjuste. Other types return the
        ' commitment year and emission data instead.
        If parTipoLiquidacao = parEnuTipoDoctoLiqOrcam OrElse parTipoLiquidacao = parEnuTipoDoctoLiqExtraOrcam Then
            glbRetorno += " inExisteDoctoAjuste"
        Else
            glbRetorno += " dtAnoEmissao LiquidadoMvto dtEmissaoEmpenho"
        End If
        glbNomeColunas = "[Sequência][Seq.Sistema][Data][Valor]"
        ' Sub-commitment lookups label the last column as annulment, and others label it as
        ' reversal.
        If parSubempenho Then
            glbNomeColunas += "[Anulação]"
        Else
            glbNomeColunas += "[Estorno]"
        End If
        glbTamanhoColunas = "10 10 12 17"
        ' Reads the globals set above and fills parLiquidacoes with the chosen rows.
        supConsultaTabelaContainer(parLiquidacoes)
    End Sub

    ''' <summary>
    ''' Define se o combo Dis.Série está habilitado
    ''' </summary>
    ''' <returns>
    ''' Habilita o Combo Dis.Série.</returns>
    Public Function HabilitaDsSerie(parcboTipoDocumento As SUControls.SUComboBox, parOperacaoSet As TipoOperacaoLiquidacao, parOperacao As TipoOperacaoLiquidacao, parTpDocumento As Short) As [Boolean]

        ' In PR the combo is enabled as soon as an entry past index 0 is chosen. In PE from 2017
        ' it is enabled for document type 1.
        If glbUFPrefeitura = "PR" AndAlso parcboTipoDocumento.ListIndex > 0 Then Return True
        ' Otherwise it needs both operations to be non-adjustment outside PR, plus either type 1
        ' from 2016 outside SC, or types 1, 2, 3 or 8 in SC from 2016. Example: SC, 2016, type 8
        ' gives True, while another state with type 8 gives False.
        If glbExercicio >= 2017 AndAlso glbUFPrefeitura = "PE" AndAlso parTpDocumento = 1 Then Return True

        'Obrigatoriedades:
        '   Caso o Tipo de Documento seja: NF, FE, FS e Fatura e (não seja Ajuste), 
        '     então será obrigatório informar a Dis.Série, independente do município
        '   Caso seja Prestação de Contas com Recebimentos, então:
        '        para Paraná, é obrigatório, 
        '        e para os demais municípios é Opcional.
        '================================================================================

        Return ((parOperacaoSet <> TipoOperacaoLiquidacao.Ajuste AndAlso _
                parOperacao <> TipoOperacaoLiquidacao.Ajuste AndAlso Not glbUFPrefeitura = "PR") AndAlso _
                (Not (parTpDocumento <> 1 OrElse glbUFPrefeitura = "SC" OrElse glbExercicio < 2016) OrElse _
                ((parTpDocumento = 1 OrElse parTpDocumento = 2 OrElse parTpDocumento = 3 OrElse parTpDocumento = 8) AndAlso _
                glbUFPrefeitura = "SC" AndAlso glbExercicio >= 2016)))
    End Function

#End Region


#Region "Anexos"

    ''' <summary>
    ''' parID_Arquivo_Anexado is always set first, even when no file is chosen. A blank path returns
    ''' True without inserting, and an insert failure returns False.
    ''' </summary>
    Public Function funGravarArquivoAnexado(ByVal parCdUnidadeGestora As Short, ByRef parID_Arquivo_Anexado As Integer) As Boolean
        'O id do arquivo foi obtido a partir do insert da liquidacao
        parID_Arquivo_Anexado = ObterID_ArquivoAnexado()

        If Trim(glfArquivoSelecionado) = "" Then
            Return True
        Else
            Dim objAnexaDocumento As New AnexaDocumentoSRV
            If Not objAnexaDocumento.InsereArquivo(parCdUnidadeGestora, Trim(glfArquivoSelecionado), enuFormulario.Liquidacao, parID_Arquivo_Anexado) Then Return False
        End If
        Return True
    End Function

    Public Sub subSelecionaAnexo()
        Dim objAnexaDocumento As New AnexaDocumentoSRV
        Dim strArquivo As String = glfArquivoSelecionado
        ' The global path changes only when selection succeeds, so cancelling keeps the earlier
        ' file.
        If objAnexaDocumento.SelecionaAnexo(strArquivo) Then
            glfArquivoSelecionado = strArquivo
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End If
    End Sub

    Public Sub subVisualizaAnexo()
        Try
            Dim intID_Arquivo As Integer = ObterID_ArquivoAnexado()
            ' An id of 0 means nothing is attached, so there is nothing to open.
            If intID_Arquivo = 0 Then Exit Sub

            Dim objAnexaDocumentSRV As New AnexaDocumentoSRV()
            objAnexaDocumentSRV.VisualizaArquivo(glfFormulario, intID_Arquivo)

        Catch ex As Exception
            ' Errors go to the system message handler instead of reaching the caller.
            sugTrataMensagensSistema(ex)
        End Try
    End Sub

    Public Function ExcluirAnexoPR() As Boolean
        Dim objAnexaDocumento As New AnexaDocumentoSRV, intID_Arquivo As Integer = ObterID_ArquivoAnexado()
        ' With no attachment, the method returns True and deletes nothing.
        If intID_Arquivo > 0 Then
            If Not objAnexaDocumento.ExcluiArquivo(intID_Arquivo) Then Return False
        End If
        Return True
    End Function


#End Region

End Class
