' Handles the execution data of a procurement process in this form: it loads the process fields,
' computes the measurement percentage and pre-fills a new execution from an earlier one.
' funSugestionaCamposExecucao reads a parameter, works out the adjustment type and supplier, and
' finds the last saved execution for that process. It then asks the user if the parameter says so,
' loads that execution and hands it to subPreencheCamposSugestionados to fill the controls.
' Responsible persons are copied into the shared glfRepresentanteRecebimento and
' glfRepresentanteMedicao collections, and the grid row counts are sized from them.
#Region "Imports"

Imports [AS].Comum
Imports SULibrary
Imports VBLibrary

#End Region

Partial Public Class frmExecucaoAudesp
    Inherits SUControls.SUForm

#Region "Objetos de Estrutura"

#End Region

#Region "Funções"

    ''' <summary>
    ''' Returns True only when the Audesp process initializes; on failure or exception it keeps the
    ''' Boolean default False, and an exception is also shown in a message box.
    ''' </summary>
    Private Function funCarregaCamposProcesso() As Boolean

        Try

            ' Defaults are applied first so that the process initialization can overwrite them
            ' with stored values.
            Call subCamposDefaultProcesso()

            If Not funInicializaProcessoAudesp() Then
                funCarregaCamposProcesso = False
                Exit Function
            End If

            funCarregaCamposProcesso = True

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

#End Region

#Region "Objetos de Grid"

    ''' <summary>
    ''' Column indices of the financial data grid, starting at 1 with the selection column.
    ''' </summary>
    Friend Enum GridDadosFinanceiros
        inSelecao = 1
        CdUG = 2
        dtAno = 3
        nrPedidoEmp = 4
        nrEmpenhoCP = 5
        sqLiquidacao = 6
        dtLiquidacao = 7
        vlEstorno = 8
        vlLiquidacao = 9
    End Enum

#End Region

#Region "Enumeradores"

    ''' <summary>
    ''' Zero-based indices of the main tab control's pages.
    ''' </summary>
    Friend Enum tabPrincipal
        DadosFinanceiros = 0
        DadosExecucao = 1
        Cronograma = 2
        Recebimento = 3
        INEXECUCAO = 4
        CorpoTecnico = 5
        ConferenciaMedicao = 6
    End Enum

    Friend Enum enuTipoTelaExecucaoAudesp
        Cadastro
        Alteracao
    End Enum

    Friend Enum tpConsulta
        Validacao = 1
        Pesquisa = 2
    End Enum

#End Region

#Region "Funções / Sub Rotinas"

    ''' <summary>
    ''' Percentage = (vlLiquidado - VL_ESTORNO) / base * 100, rounded to 2 places. Example: 1500
    ''' liquidated, 300 reversed, base 4000 gives 30.00. Errors leave the default 0.
    ''' </summary>
    Private Function CalculaPercentualMedicao() As Double
        Try

            ' For NotaEmpenho the base is the computed contract value. If the measurement combo is
            ' "N", nothing is assigned and the function returns 0.
            If glfProcessoAudesp.CD_TP_AJUSTE_PRESTACAOCONTAS = enuTipoAjuste_Audesp.NotaEmpenho Then
                If funRetonaValorComboSimNao(cboFL_MEDICAO_EXISTEMEDICAO) <> "N" Then
                    Dim valContrato As Double = 0
                    valContrato = funCalculaValorContrato()
                    If valContrato > 0 Then
                        CalculaPercentualMedicao = VB6Methods.Round6((CDbl(glfDadosFinanceiros.FieldByName("vlLiquidado").AsCurrency - glfDadosFinanceiros.FieldByName("VL_ESTORNO").AsCurrency) / valContrato) * 100, 2)
                    Else
                        CalculaPercentualMedicao = 0
                    End If
                End If
            Else
                ' In other cases the base is the original commitment value; requiring it to be
                ' above 0 avoids dividing by zero.
                If funRetonaValorComboSimNao(cboFL_MEDICAO_EXISTEMEDICAO) <> "N" And glfDadosFinanceiros.FieldByName("VALOR_EMPENHO_ORIGINAL").AsCurrency > 0 Then
                    CalculaPercentualMedicao = CDbl(VB6Methods.Round6(((glfDadosFinanceiros.FieldByName("vlLiquidado").AsCurrency - glfDadosFinanceiros.FieldByName("VL_ESTORNO").AsCurrency) / glfDadosFinanceiros.FieldByName("VALOR_EMPENHO_ORIGINAL").AsCurrency) * 100, 2))
                Else
                    CalculaPercentualMedicao = 0
                End If
            End If

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Pre-fills execution fields from the last execution saved for the same process, supplier and
    ''' adjustment year/number, as the parameter inSugereExecucaoAudesp allows.
    ''' </summary>
    Private Sub funSugestionaCamposExecucao()

        Dim objExecucao As New clsExecucao_Audesp

        Try

            Dim tipoEvento As enuSugereCamposAudesp
            tipoEvento = funLeParametro("inSugereExecucaoAudesp")
            Dim plCodigoExecucao As Long
            Dim plTpAjuste As enuTipoAjuste_Audesp
            Dim plCodigoFornecedor As Long

            If tipoEvento = enuSugereCamposAudesp.Nao Then Exit Sub

            ' ItemData 1 in the adjustment combo means Contrato; any other value is treated as
            ' NotaEmpenho.
            plTpAjuste = IIf(cboTipoAjuste.ItemData(cboTipoAjuste.ListIndex) = 1, enuTipoAjuste_Audesp.Contrato, enuTipoAjuste_Audesp.NotaEmpenho)

            ' IIf evaluates both branches, so funRetornaFornecedorEmpenhos runs even for
            ' contracts, where the form's supplier code is the one used.
            plCodigoFornecedor = IIf(cboTipoAjuste.ItemData(cboTipoAjuste.ListIndex) = 1, glfCD_FORNECEDOR, funRetornaFornecedorEmpenhos(mskDT_ANO_AJUSTE.Text, mskNR_AJUSTE.Text, glfProcesso.EhRegistroPreco, False))

            plCodigoExecucao = objExecucao.RetornarPKIDUltimaExecucaoGravada(plTpAjuste, glfProcesso.PKID, plCodigoFornecedor, mskDT_ANO_AJUSTE.Text, mskNR_AJUSTE.Text)

            ' Zero means no earlier execution was found, so there is nothing to suggest.
            If plCodigoExecucao = 0 Then Exit Sub

            ' Only Confirmar asks the user; any other value except Nao fills the fields without
            ' asking.
            If tipoEvento = enuSugereCamposAudesp.Confirmar Then
                If supFMsgBox("Deseja sugestionar os campos da execução conforme a última execução cadastrada para o mesmo processo e fornecedor?", vbYesNo + vbQuestion, 0) = vbNo Then Exit Sub
            End If

            If Not objExecucao.Inicializa(plCodigoExecucao) Then Exit Sub

            subPreencheCamposSugestionados(objExecucao)

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(ex, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Copies the stored execution's values into the combos and text boxes; Sim/Não flags go
    ''' through subAjustaValorBancoComboSimNao.
    ''' </summary>
    Private Sub subPreencheCamposSugestionados(ByVal parExecucao As clsExecucao_Audesp)

        fugSelecionaValorComboBox(cboCD_SITUACAO, parExecucao.CD_SITUACAO)

        fugSelecionaValorComboBox(cboCD_TIPO_FORNECIMENTO, parExecucao.CD_TIPO_FORNECIMENTO)

        subAjustaValorBancoComboSimNao(cboFL_DECORRENTE_IMPORTACAO, parExecucao.FL_DECORRENTE_IMPORTACAO)

        subAjustaValorBancoComboSimNao(cboFL_CRONOGRAMA_FISICOFINAN, parExecucao.FL_CRONOGRAMA_FISICOFINAN)

        mskDS_CRONOGRAMA_MOTIVO.Text = parExecucao.DS_CRONOGRAMA_MOTIVO

        subAjustaValorBancoComboSimNao(cboFL_CRONOGRAMA_MOTIVO_ACEITO, parExecucao.FL_CRONOGRAMA_MOTIVO_ACEITO)

        subAjustaValorBancoComboSimNao(cboFL_CRONOGRAMA_OBRA_PARALISADA, parExecucao.FL_CRONOGRAMA_OBRA_PARALISADA)

        mskDS_CRONOGRAMA_MOTIVO_PARALISADA.Text = parExecucao.DS_CRONOGRAMA_MOTIVO_PARALISADA

        fugSelecionaValorComboBox(cboCD_RECEBIMENTO_FORMA, parExecucao.CD_RECEBIMENTO_FORMA)

        subAjustaValorBancoComboSimNao(cboFL_RECEBIMENTO_TERMO, parExecucao.FL_RECEBIMENTO_TERMO)

        subAjustaValorBancoComboSimNao(cboFL_RECEBIMENTO_EXISTE_VISTORIA, parExecucao.FL_RECEBIMENTO_EXISTE_VISTORIA)

        ' Responsible persons are loaded into the shared collection only when the execution has
        ' any. The grid row count then comes from whatever that collection holds.
        If parExecucao.ExecucaoAudesp_Responsavel.count > 0 Then parExecucao.ExecucaoAudesp_Responsavel.RetornaResponsaveisRecebimento(parExecucao.PKID, glfRepresentanteRecebimento)

        trgResponsavelRecebimento.Rows = glfRepresentanteRecebimento.Count

        subAjustaValorBancoComboSimNao(cboFL_INEXECUCAO_EXISTE, parExecucao.FL_INEXECUCAO_EXISTE)

        mskDATA_ABERTURA_PROCEDIMENTO_ADM.Text = fugRetornaTextoData(parExecucao.DATA_ABERTURA_PROCEDIMENTO_ADM)

        mskDS_INEXECUCAO_MOTIVO.Text = parExecucao.DS_INEXECUCAO_MOTIVO

        subAjustaValorBancoComboSimNao(cboFL_INEXECUCAO_SANSOES, parExecucao.FL_INEXECUCAO_SANSOES)

        ' Only one set of technical-staff flags applies: the general service flags, or the
        ' works/engineering flags when the purchase type is works or engineering.
        If Not clsFinalidadeProcessoService.EhObraOuServicoEngenharia(glfProcesso.tpCompra) Then
            subAjustaValorBancoComboSimNao(cboFL_CORPOTEC_OBJETOSERV, parExecucao.FL_CORPOTEC_OBJETOSERV)

            subAjustaValorBancoComboSimNao(cboFL_CORPOTEC_CONTRATADA, parExecucao.FL_CORPOTEC_CONTRATADA)

            subAjustaValorBancoComboSimNao(cboFL_CORPOTEC_CESSAOMO, parExecucao.FL_CORPOTEC_CESSAOMO)

            subAjustaValorBancoComboSimNao(cboFL_CORPOTEC_CONTROLESERV, parExecucao.FL_CORPOTEC_CONTROLESERV)
        Else
            subAjustaValorBancoComboSimNao(cboFL_CORPOTEC_OBRARESPONSAVEIS, parExecucao.FL_CORPOTEC_OBRARESPONSAVEIS)

            subAjustaValorBancoComboSimNao(cboFL_CORPOTEC_OBRAPREPOSTO, parExecucao.FL_CORPOTEC_OBRAPREPOSTO)

            subAjustaValorBancoComboSimNao(cboFL_CORPOTEC_OBRACREA, parExecucao.FL_CORPOTEC_OBRACREA)
        End If

        subAjustaValorBancoComboSimNao(cboFL_MEDICAO_EXISTEMEDICAO, parExecucao.FL_MEDICAO_EXISTEMEDICAO)

        ' Enabling of the measurement fields is refreshed from the flag just set, before the
        ' dependent measurement fields are filled.
        subVerificaHabilitacaoCamposMedicao()

        ' Compares the displayed combo text with "Não", so the measurement data is copied when the
        ' flag is Sim or unset.
        If cboFL_MEDICAO_EXISTEMEDICAO.List(cboFL_MEDICAO_EXISTEMEDICAO.ListIndex) <> "Não" Then
            subAjustaValorBancoComboSimNao(cboFL_MEDICAO_SUPRESSAOOBRA, parExecucao.FL_MEDICAO_SUPRESSAOOBRA)

            If parExecucao.ExecucaoAudesp_Responsavel.count > 0 Then parExecucao.ExecucaoAudesp_Responsavel.RetornaResponsaveisMedicao(parExecucao.PKID, glfRepresentanteMedicao)

            trgResponsavelMedicao.Rows = glfRepresentanteMedicao.Count
        End If

    End Sub

#End Region

End Class
