' Validates and copies the answers from several Audesp sections of the process form into the
' shared glfProcessoAudesp object. The sections are resource declaration, LRF, opinion and public
' hearing, edital, dates, bidders, certificates, economic indices, technical visit and samples.
' Each validator checks one tab page of tab1 (pages 4 to 8) or tab2 (pages 0 to 3), skips it
' entirely when that page is hidden, and returns False at the first missing answer so the user is
' taken to that field. Grid-backed sections walk their child collection of glfProcessoAudesp from
' MoveFirst to EOF and point the grid at the offending row and column. The subMoveCampos routines
' write control values into glfProcessoAudesp and do no checking of their own.
Imports [AS].Comum.modEnuProcessoLC
Imports [AS].Comum.modLCLIB
Imports Newtonsoft.Json
Imports [AS].Comum.modAudespLIB
Imports SULibrary.modSULIB
Imports SULibrary.FuncoesGlobaisLib
Imports SUControls
Imports SULibrary
Imports LC.Resources
Imports [AS].Comum.modXLIB
Imports [AS].Comum

Partial Public Class frmProcessoAudesp
    Inherits SUForm

    ''' <summary>
    ''' Copies the four resource-declaration controls into glfProcessoAudesp. The yes/no combo goes
    ''' through fugRetornaValorComboSimNao, the money and date masks go through their readers, and
    ''' the free text is stored as typed. No validator for this section appears here.
    ''' </summary>
    Private Sub subMoveCampos_DeclaracaoExistenciaRecursos()

        ' Any runtime error jumps to TrataErro, which shows the translated error in a critical
        ' box. Fields assigned before the failing line stay written, so a failure can leave
        ' glfProcessoAudesp partly updated.
        On Error GoTo TrataErro

        glfProcessoAudesp.FL_RECURSOS_CONSTADECLARACAO = fugRetornaValorComboSimNao(cboPerguntaDeclaracaoExistencia.ListIndex)
        glfProcessoAudesp.VL_RECURSOS_VALOR = fugRetornaValorCampoMoeda(mskVlDeclaracaoExistencia)
        glfProcessoAudesp.DT_RECURSOS_EXISTENCIAREC = fugRetornaValorCampoData(mskDtDeclaracaoExistencia)
        glfProcessoAudesp.DS_RECURSOS_OUTRAS = mskOutrasFontesRecusos.Text

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

#Region " LRF "

    ''' <summary>
    ''' Returns True when tab1 page 4 is hidden or when all six combos pass funValidaCampoSimNao.
    ''' Checks stop at the first failure, so the array order decides which combo the user is sent
    ''' to.
    ''' </summary>
    Private Function funValidaLRF() As Boolean

        On Error GoTo TrataErro

        Dim itemObrig As SUComboBox() = New SUComboBox() {cboAtendimentoLRF, cboExisteEstimativaTrienal, _
                                        cboDeclaracaoOrdenador, cboMetasResultado, _
                                        cboMedidasCompensacao, cboPrevisaoPPALDO}

        ' A hidden LRF page means none of its answers are required.
        If (tab1.TabVisible(4)) Then

            For Each item As SUComboBox In itemObrig
                If Not funValidaCampoSimNao(tab1, item, 4) Then Return False
            Next
        End If

        ' Reached only after every combo passed; the error handler below returns False explicitly
        ' instead.
        funValidaLRF = True
        Exit Function
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Return False
    End Function


    Private Sub subMoveCampos_LRF()

        On Error GoTo TrataErro
        ' ListIndex -1 means nothing is selected. The guard avoids reading ItemData(-1), and
        ' FL_LRF_ATENDIMENTO then keeps whatever value it already had. Unlike the other combos,
        ' this one stores the selected item's ItemData as a string rather than a converted yes/no
        ' value.
        If cboAtendimentoLRF.ListIndex <> -1 Then
            glfProcessoAudesp.FL_LRF_ATENDIMENTO = CStr(cboAtendimentoLRF.ItemData(cboAtendimentoLRF.ListIndex))
        End If

        glfProcessoAudesp.FL_LRF_EXISTEESTIMATIVATRIENAL = fugRetornaValorComboSimNao(cboExisteEstimativaTrienal.ListIndex)
        glfProcessoAudesp.FL_LRF_DECLARACAOORDENADOR = fugRetornaValorComboSimNao(cboDeclaracaoOrdenador.ListIndex)
        glfProcessoAudesp.FL_LRF_METASDERESULTADO = fugRetornaValorComboSimNao(cboMetasResultado.ListIndex)
        glfProcessoAudesp.FL_LRF_MEDIDASCOMPENSACAO = fugRetornaValorComboSimNao(cboMedidasCompensacao.ListIndex)
        glfProcessoAudesp.FL_LRF_PREVISAOPPALDO = fugRetornaValorComboSimNao(cboPrevisaoPPALDO.ListIndex)

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

#End Region


#Region " PARECER JURIDICO E TÉCNICO - AUDIÊNCIA PÚBLICA "

    ''' <summary>
    ''' Requires both combos on tab1 page 5, and requires the hearing date only when the hearing
    ''' combo sits at index 0. For example, with cboHouveAudienciaPublica at index 1 the date is
    ''' never inspected and the function returns True.
    ''' </summary>
    Private Function funValidaParecerTecnicoJuridicoAudiencia() As Boolean

        On Error GoTo TrataErro

        If (tab1.TabVisible(5)) Then

            If Not funValidaCampoSimNao(tab1, cboConstaProcedimento, 5) Then Return False

            If Not funValidaCampoSimNao(tab1, cboHouveAudienciaPublica, 5) Then Return False

            If cboHouveAudienciaPublica.ListIndex = 0 Then
                If Not funCampoPreenchido(tab1, mskdtAudienciaPublica, 5) Then Return False
            End If
        End If

        funValidaParecerTecnicoJuridicoAudiencia = True

        Exit Function
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        ' The error path reports the failure and returns False, so a crash during validation
        ' blocks the caller the same way a missing field does.
        funValidaParecerTecnicoJuridicoAudiencia = False
    End Function

    ''' <summary>
    ''' Copies the opinion and hearing answers. The hearing date is copied whatever the hearing
    ''' combo holds, so a date left in the mask is stored even when the combo is not at index 0.
    ''' </summary>
    Private Sub subMoveCampos_ParecerTecnicoJuridicoAudiencia()

        On Error GoTo TrataErro

        glfProcessoAudesp.FL_PARECER_CONSTAPARECER = fugRetornaValorComboSimNao(cboConstaProcedimento.ListIndex)
        glfProcessoAudesp.FL_PARECER_HOUVEAUDIENCIA = fugRetornaValorComboSimNao(cboHouveAudienciaPublica.ListIndex)
        glfProcessoAudesp.DT_PARECER_AUDIENCIA = fugRetornaValorCampoData(mskdtAudienciaPublica)

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

#End Region

#Region " EDITAL "

    ''' <summary>
    ''' Checks tab1 page 6 in a fixed order: edital number, the guarantee combo, the three guarantee
    ''' fields, then every publication-vehicle row. The first failure ends the check.
    ''' </summary>
    Private Function funValidaEdital() As Boolean

        On Error GoTo TrataErro

        If (tab1.TabVisible(6)) Then

            ' The edital number is required only while its mask is enabled; a disabled mask is
            ' skipped without regard to its contents.
            If mskNumeroEdital.Enabled Then
                If (Not funCampoPreenchido(tab1, mskNumeroEdital, 6)) Then Return False
            End If

            If (Not funValidaCampoSimNao(tab1, cboHaExigenciaGarantia, 6)) Then Return False

            ' Guarantee item, value and percentage become mandatory only when the guarantee combo
            ' is at index 0.
            If cboHaExigenciaGarantia.ListIndex = 0 Then

                If Not funCampoPreenchido(tab1, mskItemGarantia, 6) Then Return False
                If Not funCampoPreenchido(tab1, mskVlEdital, 6) Then Return False
                If Not funCampoPreenchido(tab1, mskPercentualGarantia, 6) Then Return False
            End If

            ' The loop starts at the first vehicle row and, on success, leaves the collection
            ' positioned at EOF. Code that relies on the current row afterwards must reposition
            ' it.
            glfProcessoAudesp.ProcessoAudesp_Veiculos.MoveFirst()
            Do While Not glfProcessoAudesp.ProcessoAudesp_Veiculos.EOF

                ' A blank or whitespace-only FL_ATOSOFICIAIS raises the generic required-field
                ' message and focuses column 4 of the failing row.
                If Trim(glfProcessoAudesp.ProcessoAudesp_Veiculos.FL_ATOSOFICIAIS) = vbNullString Then
                    subExibeMensagemCampoObrigatorio(tab1, 6)
                    sugVoltaCampoGrid(trgEdital, glfProcessoAudesp.ProcessoAudesp_Veiculos.Index, 4)
                    Return False
                End If

                ' A row with no supplier (CD_FORNECEDOR 0) fails only if FORNECEDOR_OBRIGATORIO is
                ' "S". It gets a specific message naming the row's Descricao and focuses column 1.
                If glfProcessoAudesp.ProcessoAudesp_Veiculos.CD_FORNECEDOR = 0 And glfProcessoAudesp.ProcessoAudesp_Veiculos.FORNECEDOR_OBRIGATORIO = "S" Then
                    supSMsgBox("Para correta prestação de contras é necessário informar o Veículo da publicação em '" & glfProcessoAudesp.ProcessoAudesp_Veiculos.Descricao & "' na funcionalidade 'Publicação'.", MsgBoxStyle.Exclamation)
                    sugVoltaCampoGrid(trgEdital, glfProcessoAudesp.ProcessoAudesp_Veiculos.Index, 1)
                    Return False
                End If

                ' Without this advance the Do While would never reach EOF.
                glfProcessoAudesp.ProcessoAudesp_Veiculos.MoveNext()

            Loop
        End If

        funValidaEdital = True
        Exit Function
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        funValidaEdital = False
    End Function

    ''' <summary>
    ''' Copies the edital answers. cboHouvePublicacaoEdital is stored here although funValidaEdital
    ''' never checks it. The percentage goes through the same currency reader as the guarantee
    ''' value.
    ''' </summary>
    Private Sub subMoveCampos_Edital()

        On Error GoTo TrataErro

        glfProcessoAudesp.NR_EDITAL = mskNumeroEdital.Text
        glfProcessoAudesp.FL_EDITAL_HOUVEPUBLICACAO = fugRetornaValorComboSimNao(cboHouvePublicacaoEdital.ListIndex)
        glfProcessoAudesp.FL_EDITAL_EXIGENCIAGARANTIA = fugRetornaValorComboSimNao(cboHaExigenciaGarantia.ListIndex)
        glfProcessoAudesp.DS_EDITAL_ITEMGARANTIA = mskItemGarantia.Text
        glfProcessoAudesp.VALOR_EDITAL_GARANTIA = fugRetornaValorCampoMoeda(mskVlEdital)
        glfProcessoAudesp.VL_EDITAL_PERCGARANTIA = fugRetornaValorCampoMoeda(mskPercentualGarantia)

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

#End Region

#Region " DATAS "

    ''' <summary>
    ''' Checks three combo/date pairs on tab1 page 7: proposal, opening and judgement. Each combo
    ''' must be answered, and its date is required only when the combo is at index 0. For example,
    ''' proposal at index 1 skips the delivery date and moves on to the opening combo.
    ''' </summary>
    Private Function funValidaDatas() As Boolean

        On Error GoTo TrataErro

        If (tab1.TabVisible(7)) Then

            If (Not funValidaCampoSimNao(tab1, cboFL_DATAS_HOUVEPROPOSTA, 7)) Then Return False

            If cboFL_DATAS_HOUVEPROPOSTA.ListIndex = 0 Then
                If (Not funCampoPreenchido(tab1, mskDT_DATAS_ENTREGAPROP, 7)) Then Return False
            End If

            If (Not funValidaCampoSimNao(tab1, cboHouveAberturaLicitacao, 7)) Then Return False
            If (cboHouveAberturaLicitacao.ListIndex = 0) Then
                If Not funCampoPreenchido(tab1, mskDtAberturaLicitacao, 7) Then Return False
            End If

            If Not funValidaCampoSimNao(tab1, cboHouveJulgamento, 7) Then Return False
            If (cboHouveJulgamento.ListIndex = 0) Then
                If Not funCampoPreenchido(tab1, mskDtJulgamento, 7) Then Return False
            End If
        End If

        funValidaDatas = True

        Exit Function
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        funValidaDatas = False
    End Function

    ''' <summary>
    ''' Copies all three combos and all three dates unconditionally, including dates whose combo is
    ''' not at index 0.
    ''' </summary>
    Private Sub subMoveCampos_Datas()

        On Error GoTo TrataErro

        glfProcessoAudesp.FL_DATAS_HOUVEPROPOSTA = fugRetornaValorComboSimNao(cboFL_DATAS_HOUVEPROPOSTA.ListIndex)
        glfProcessoAudesp.DT_DATAS_ENTREGAPROP = fugRetornaValorCampoData(mskDT_DATAS_ENTREGAPROP)
        glfProcessoAudesp.FL_DATAS_HOUVEABERTURA = fugRetornaValorComboSimNao(cboHouveAberturaLicitacao.ListIndex)
        glfProcessoAudesp.DT_DATAS_ABERTURALIC = fugRetornaValorCampoData(mskDtAberturaLicitacao)
        glfProcessoAudesp.FL_DATAS_HOUVEJULGAMENTO = fugRetornaValorComboSimNao(cboHouveJulgamento.ListIndex)
        glfProcessoAudesp.DT_DATAS_DTJULGAMEN = fugRetornaValorCampoData(mskDtJulgamento)

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

#End Region

#Region " LICITANTES "

    ''' <summary>
    ''' Walks the bidder rows on tab1 page 8. A missing CD_CONDICAO blocks saving only when the
    ''' process is of type Credenciamento and its modality is also Credenciamento; in any other case
    ''' every row passes.
    ''' </summary>
    Private Function funValidaLicitantes() As Boolean

        On Error GoTo TrataErro

        If (tab1.TabVisible(8)) Then

            glfProcessoAudesp.ProcessoAudesp_Licitantes.MoveFirst()
            Do While Not glfProcessoAudesp.ProcessoAudesp_Licitantes.EOF

                ' The condition depends only on glfProcesso, so it gives the same answer for every
                ' row. Using And evaluates both comparisons.
                If (glfProcesso.cdTipoProcesso = enuTipoProcesso.Credenciamento And glfProcesso.cdTipoModalidade = enuTipoModalidade.Credenciamento) Then
                    If glfProcessoAudesp.ProcessoAudesp_Licitantes.CD_CONDICAO = 0 Then
                        subExibeMensagemCampoObrigatorio(tab1, 8)
                        sugVoltaCampoGrid(trgLicitantes, glfProcessoAudesp.ProcessoAudesp_Licitantes.Index, 4)
                        Return False
                    End If
                End If

                glfProcessoAudesp.ProcessoAudesp_Licitantes.MoveNext()
            Loop

        End If

        funValidaLicitantes = True
        Exit Function
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        funValidaLicitantes = False
    End Function

#End Region

#Region " ATESTADOS "

    ''' <summary>
    ''' Validates tab2 page 0. The combo must be answered, and index 0 additionally requires
    ''' funValidaAtestadoDesempenho to pass. Every certificate row is then checked whatever the
    ''' combo answer.
    ''' </summary>
    Private Function funValidaAtestadosDesempenho() As Boolean

        On Error GoTo TrataErro

        If (tab2.TabVisible(0)) Then

            If Not funValidaCampoSimNao(tab2, cboAtestadoDesempenhoAnterior, 0) Then Return False
            If cboAtestadoDesempenhoAnterior.ListIndex = 0 Then
                If Not funValidaAtestadoDesempenho() Then Return False
            End If

            glfProcessoAudesp.ProcessoAudesp_Atestado.MoveFirst()
            Do While Not glfProcessoAudesp.ProcessoAudesp_Atestado.EOF

                ' The row checks run in grid-column order 2 to 6: item number, edital item text,
                ' certificate text, percentage, quantity. The first empty or zero value decides
                ' which cell is focused.
                If glfProcessoAudesp.ProcessoAudesp_Atestado.NR_ITEM = 0 Then
                    subExibeMensagemCampoObrigatorio(tab2, 0)
                    sugVoltaCampoGrid(trgAtestadoDesempenho, glfProcessoAudesp.ProcessoAudesp_Atestado.Index, 2)
                    Return False
                End If

                If Trim(glfProcessoAudesp.ProcessoAudesp_Atestado.DS_ITEM_EDITAL) = vbNullString Then
                    subExibeMensagemCampoObrigatorio(tab2, 0)
                    sugVoltaCampoGrid(trgAtestadoDesempenho, glfProcessoAudesp.ProcessoAudesp_Atestado.Index, 3)
                    Return False
                End If

                If Trim(glfProcessoAudesp.ProcessoAudesp_Atestado.DS_ATESTADO) = vbNullString Then
                    subExibeMensagemCampoObrigatorio(tab2, 0)
                    sugVoltaCampoGrid(trgAtestadoDesempenho, glfProcessoAudesp.ProcessoAudesp_Atestado.Index, 4)
                    Return False
                End If

                ' A zero percentage or a zero quantity below counts as not filled in, so 0 can
                ' never be saved as a real value.
                If glfProcessoAudesp.ProcessoAudesp_Atestado.VL_PERC_ATESTADO = 0 Then
                    subExibeMensagemCampoObrigatorio(tab2, 0)
                    sugVoltaCampoGrid(trgAtestadoDesempenho, glfProcessoAudesp.ProcessoAudesp_Atestado.Index, 5)
                    Return False
                End If

                If glfProcessoAudesp.ProcessoAudesp_Atestado.QT_ATESTADO = 0 Then
                    subExibeMensagemCampoObrigatorio(tab2, 0)
                    sugVoltaCampoGrid(trgAtestadoDesempenho, glfProcessoAudesp.ProcessoAudesp_Atestado.Index, 6)
                    Return False
                End If

                glfProcessoAudesp.ProcessoAudesp_Atestado.MoveNext()

            Loop
        End If

        funValidaAtestadosDesempenho = True

        Exit Function
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        funValidaAtestadosDesempenho = False
    End Function

    ''' <summary>
    ''' Only the combo answer is stored here.
    ''' </summary>
    Private Sub subMoveCampos_AtestadosDesempenho()

        On Error GoTo TrataErro
        glfProcessoAudesp.FL_ATESTADO_EXIGEATESTADO = fugRetornaValorComboSimNao(cboAtestadoDesempenhoAnterior.ListIndex)

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

#End Region

#Region " INDICE ECONOMICO "

    ''' <summary>
    ''' Validates tab2 page 1. The combo must be answered, and index 0 also requires
    ''' funValidaIndicesEconomicos to pass. Every index row must then have edital item text, a
    ''' non-zero index code and a non-zero value.
    ''' </summary>
    Private Function funValidaIndiceEconomico() As Boolean

        On Error GoTo TrataErro

        If (tab2.TabVisible(1)) Then

            If Not funValidaCampoSimNao(tab2, cboIndicesEconomicosMinimos, 1) Then Return False
            If cboIndicesEconomicosMinimos.ListIndex = 0 Then
                If Not funValidaIndicesEconomicos() Then Return False
            End If


            glfProcessoAudesp.ProcessoAudesp_IndicesEcon.MoveFirst()
            Do While Not glfProcessoAudesp.ProcessoAudesp_IndicesEcon.EOF

                If Trim(glfProcessoAudesp.ProcessoAudesp_IndicesEcon.DS_ITEM_EDITAL) = vbNullString Then
                    subExibeMensagemCampoObrigatorio(tab2, 1)
                    sugVoltaCampoGrid(trgIndicesEconomicos, glfProcessoAudesp.ProcessoAudesp_IndicesEcon.Index, 1)
                    Return False
                End If

                If glfProcessoAudesp.ProcessoAudesp_IndicesEcon.CD_INDICE_ECONOM = 0 Then
                    subExibeMensagemCampoObrigatorio(tab2, 1)
                    sugVoltaCampoGrid(trgIndicesEconomicos, glfProcessoAudesp.ProcessoAudesp_IndicesEcon.Index, 2)
                    Return False
                End If

                If glfProcessoAudesp.ProcessoAudesp_IndicesEcon.VL_INDICE = 0 Then
                    subExibeMensagemCampoObrigatorio(tab2, 1)
                    sugVoltaCampoGrid(trgIndicesEconomicos, glfProcessoAudesp.ProcessoAudesp_IndicesEcon.Index, 3)
                    Return False
                End If

                ' Index code 8 additionally needs DS_OUTROS. For example, a row with
                ' CD_INDICE_ECONOM 8, VL_INDICE 1.5 and DS_OUTROS "  " trims to empty, fails, and
                ' focuses column 4.
                If glfProcessoAudesp.ProcessoAudesp_IndicesEcon.CD_INDICE_ECONOM = 8 And Trim(glfProcessoAudesp.ProcessoAudesp_IndicesEcon.DS_OUTROS) = vbNullString Then
                    subExibeMensagemCampoObrigatorio(tab2, 1)
                    sugVoltaCampoGrid(trgIndicesEconomicos, glfProcessoAudesp.ProcessoAudesp_IndicesEcon.Index, 4)
                    Return False
                End If

                glfProcessoAudesp.ProcessoAudesp_IndicesEcon.MoveNext()

            Loop
        End If

        funValidaIndiceEconomico = True

        Exit Function
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        funValidaIndiceEconomico = False
    End Function

    ''' <summary>
    ''' Only the combo answer is stored; the index rows live in their own collection.
    ''' </summary>
    Private Sub subMoveCampos_IndiceEconomico()

        On Error GoTo TrataErro

        glfProcessoAudesp.FL_INDICES_EXIGEINDICES = fugRetornaValorComboSimNao(cboIndicesEconomicosMinimos.ListIndex)

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

#End Region

#Region " VISITA TECNICA "

    ''' <summary>
    ''' Validates tab2 page 2. When the visit combo is at index 0, five further answers become
    ''' mandatory, checked in order: company count, edital item, deadline in days, the CV combo and
    ''' the CREA-SP combo.
    ''' </summary>
    Private Function funValidaVisitaTecnica() As Boolean

        On Error GoTo TrataErro

        If (tab2.TabVisible(2)) Then

            If Not funValidaCampoSimNao(tab2, cboExigenciaVisitaTecnica, 2) Then Return False

            If cboExigenciaVisitaTecnica.ListIndex = 0 Then

                If Not funCampoPreenchido(tab2, mskQntEmpresasRealizaramVisitaTec, 2) Then Return False
                If Not funCampoPreenchido(tab2, mskItemVisitaTecnica, 2) Then Return False
                If Not funCampoPreenchido(tab2, mskPrazoDiasVisitaTecnica, 2) Then Return False
                If Not funValidaCampoSimNao(tab2, cboApresentacaoCurriculosVisitaTecnica, 2) Then Return False
                If Not funValidaCampoSimNao(tab2, cboVistoCreaSPVisitaTecnica, 2) Then Return False

            End If
        End If

        funValidaVisitaTecnica = True

        Exit Function
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        funValidaVisitaTecnica = False
    End Function

    ''' <summary>
    ''' The company count and day count are read through the currency-mask reader. Like the other
    ''' routines, all values are copied even when the visit combo is not at index 0.
    ''' </summary>
    Private Sub subMoveCampos_VisitaTecnica()

        On Error GoTo TrataErro

        glfProcessoAudesp.FL_VISITA_EXIGEVISITA = fugRetornaValorComboSimNao(cboExigenciaVisitaTecnica.ListIndex)
        glfProcessoAudesp.VL_VISITA_QTDEMPRESAS = fugRetornaValorCampoMoeda(mskQntEmpresasRealizaramVisitaTec)
        glfProcessoAudesp.DS_VISITA_ITEM = mskItemVisitaTecnica.Text
        glfProcessoAudesp.VL_VISITA_DIAS = fugRetornaValorCampoMoeda(mskPrazoDiasVisitaTecnica)
        glfProcessoAudesp.FL_VISITA_CURRICULO = fugRetornaValorComboSimNao(cboApresentacaoCurriculosVisitaTecnica.ListIndex)
        glfProcessoAudesp.FL_VISITA_CREASP = fugRetornaValorComboSimNao(cboVistoCreaSPVisitaTecnica.ListIndex)

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

#End Region

#Region " AMOSTRAS "


    ''' <summary>
    ''' Validates tab2 page 3. The samples combo is mandatory, and the edital item is required only
    ''' when the combo is at index 0.
    ''' </summary>
    Private Function funValidaAmostras() As Boolean

        On Error GoTo TrataErro

        If (tab2.TabVisible(3)) Then

            If Not funValidaCampoSimNao(tab2, cboExigeAmostras, 3) Then Return False

            If cboExigeAmostras.ListIndex = 0 Then
                If Not funCampoPreenchido(tab2, mskItemEditalAmostras, 3) Then Return False
            End If
        End If

        funValidaAmostras = True

        Exit Function
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        funValidaAmostras = False
    End Function


    ''' <summary>
    ''' Stores the samples answer and the item text as typed, with no dependence on the combo's
    ''' value.
    ''' </summary>
    Private Sub subMoveCampos_Amostras()

        On Error GoTo TrataErro

        glfProcessoAudesp.FL_AMOSTRA_EXIGEAMOSTRA = fugRetornaValorComboSimNao(cboExigeAmostras.ListIndex)
        glfProcessoAudesp.DS_AMOSTRA_ITEM = mskItemEditalAmostras.Text

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

#End Region

End Class
