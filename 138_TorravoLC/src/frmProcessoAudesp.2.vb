' Holds the part of the Audesp process form that loads a tender process, validates its tabs and
' copies their values into the process objects. sugInicializa stores the process in glfProcesso
' and creates a fresh glfProcessoAudesp. Every SQL builder and every validation or copy routine
' below reads those two fields, so they must be set before any of them runs. The funValida*
' functions check only tabs that are visible and stop at the first gap, focusing the field that
' needs input. The subMoveCampos_* routines then write the on-screen values back into glfProcesso,
' its ProcessoComplemento and glfProcessoAudesp.
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports SUControls.Enumeracoes
Imports SUControls
Imports Newtonsoft.Json
Imports [AS].Comum.Enumeracoes
Imports [AS].Comum
Imports [AS].PainelProcesso
Imports Newtonsoft.Json.Serialization
Imports SULibrary.modSULIB
Imports SUControls.Interfaces
Imports [AS].Comum.modXLIB
Imports VBLibrary


Partial Public Class frmProcessoAudesp
    Inherits SUForm

    ''' <summary>
    ''' A checked value of 1 is stored as FL_ORCAMENTO_SIGILOSO = 1 by subMoveCampos_DadosIniciais;
    ''' any other state is stored as 0.
    ''' </summary>
    Public WithEvents chkFL_ORCAMENTO_SIGILOSO As SUCheckBox
    Public WithEvents lblForma As SULabel
    ''' <summary>
    ''' Read through clsFormaService only when the service reports that the field applies to the
    ''' process modality.
    ''' </summary>
    Public WithEvents cboForma As SUComboBox
    Private WithEvents btnInfo As SUFocuslessButton

    ''' <summary>
    ''' Refreshes the container of clsProcesso and then initializes the form with that same process
    ''' object.
    ''' </summary>
    Public Sub AmbienteIntegrado(parParametros As String, parRegistro As DAORecordset)
        Try
            clsProcesso.AtualizaContainer()
            sugInicializa(clsProcesso)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Order matters: glfProcesso must be assigned before the priority control and the panel are
    ''' initialized with it. The Audesp and guarantee objects are recreated, so data from an earlier
    ''' process never carries over.
    ''' </summary>
    Public Sub sugInicializa(parProcesso As clsProcessoLicitatorio)
        Try
            glfProcesso = parProcesso

            glfProcessoAudesp = New clsProcessoAudesp
            glfTipoGarantia = New clsTipoGarantia

            ucPrioridadeProc.Inicializa(glfProcesso)

            ' The priority control is initialized before the form is shown, while the process
            ' panel is initialized after it.
            Me.Show()
            asPainelProcesso.Inicializa(parProcesso)

            sbbButtonBar_Limpa()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the first row of MontaSQLAnulacaoRevogacao has a date later than
    ''' glfProcesso.dtClassificacaoProposta. For example, an annulment on 10/03 against a
    ''' classification on 05/03 gives True. A failed query, no rows or an exception all give False,
    ''' and an exception also shows the translated error.
    ''' </summary>
    Private Function funVerificaAnulacaoRevogacao() As Boolean
        Dim lfsqlRs As DAORecordset

        Try

            If clsSQL.ConsultaSqlPadrao(MontaSQLAnulacaoRevogacao(), lfsqlRs) Then
                ' No annulment or revocation phase exists for the process, so there is nothing
                ' that could come after the classification.
                If (lfsqlRs.EOF) Then Return False

                funVerificaAnulacaoRevogacao = lfsqlRs("dtFaseProcesso").Value > glfProcesso.dtClassificacaoProposta
            Else
                Return False
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Return False
        Finally
            ' The recordset is closed on every path, including the early returns inside the Try.
            If Not IsNothing(lfsqlRs) Then lfsqlRs.Close()
        End Try
    End Function

    ''' <summary>
    ''' Combines, with UNION ALL, at most one ANULACAO_DESCARTE phase date and at most one REVOGACAO
    ''' phase date for the process identified by year, type and number. The caller reads only the
    ''' first row returned.
    ''' </summary>
    Private Function MontaSQLAnulacaoRevogacao() As String
        MontaSQLAnulacaoRevogacao = " SELECT TOP 1 DTFASEPROCESSO " &
                                " FROM FASEPROCESSO" &
                                " WHERE DTANOPROCESSO = " & glfProcesso.DtAnoProcesso &
                                "    AND CDTIPOPROCESSO = " & glfProcesso.cdTipoProcesso &
                                "    AND NRPROCESSO = " & glfProcesso.NrProcesso &
                                "    AND CDFASEPROCESSO = " & enuFaseProcesso.ANULACAO_DESCARTE &
                                " UNION ALL" &
                                " SELECT TOP 1 DTFASEPROCESSO " &
                                " FROM FASEPROCESSO" &
                                " WHERE DTANOPROCESSO = " & glfProcesso.DtAnoProcesso &
                                "    AND CDTIPOPROCESSO = " & glfProcesso.cdTipoProcesso &
                                "    AND NRPROCESSO = " & glfProcesso.NrProcesso &
                                "    AND CDFASEPROCESSO = " & enuFaseProcesso.REVOGACAO
    End Function

    ''' <summary>
    ''' Returns 1900-01-01 when the query fails. Otherwise it starts from
    ''' glfProcesso.dtClassificacaoProposta and replaces it with the stored CLASSIFICACAO_PROPOSTA
    ''' phase date when the first row holds a valid, non-empty date.
    ''' </summary>
    Private Function funRetDtAnulacaoClassificacao() As Date
        Dim lfsqlRs As DAORecordset
        Dim lfDataDeReferencia As Date = New Date(1900, 1, 1)

        Try
            If Not clsSQL.ConsultaSqlPadrao(MontaSQLDataAnulacaoClassificacao(), lfsqlRs) Then
                Return lfDataDeReferencia
            End If

            lfDataDeReferencia = glfProcesso.dtClassificacaoProposta

            If Not lfsqlRs.EOF Then
                ' And evaluates both checks, so the field is read twice. A null or non-date value
                ' leaves the classification date taken from the process.
                If VB6Methods.IsDate6(lfsqlRs("dtFaseProcesso").Value) And Not VB6VariantMethods.IsEmpty6(lfsqlRs("dtFaseProcesso").Value) Then
                    lfDataDeReferencia = lfsqlRs("dtFaseProcesso").Value
                End If
            End If

            Return lfDataDeReferencia
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Finally
            If Not IsNothing(lfsqlRs) Then lfsqlRs.Close()
        End Try
    End Function

    ''' <summary>
    ''' Selects one CLASSIFICACAO_PROPOSTA phase date for the current process key.
    ''' </summary>
    Private Function MontaSQLDataAnulacaoClassificacao() As String
        MontaSQLDataAnulacaoClassificacao = " SELECT TOP 1 DTFASEPROCESSO " &
                                " FROM FASEPROCESSO" &
                                " WHERE DTANOPROCESSO = " & glfProcesso.DtAnoProcesso &
                                "    AND CDTIPOPROCESSO = " & glfProcesso.cdTipoProcesso &
                                "    AND NRPROCESSO = " & glfProcesso.NrProcesso &
                                "    AND CDFASEPROCESSO = " & enuFaseProcesso.CLASSIFICACAO_PROPOSTA
    End Function

    ''' <summary>
    ''' Gives the tender opening date as the first non-null date from MontaSQLDataAberturaLicitacao.
    ''' It falls back to 1900-01-01 when the query fails, returns no rows or throws. Callers can
    ''' compare against that sentinel instead of handling Nothing.
    ''' </summary>
    Private Function funRetornaDataAberturaLicitacao() As Date
        Dim lfsqlRs As DAORecordset
        Dim lfDataDeReferencia As Date = New Date(1900, 1, 1)

        Try
            If Not clsSQL.ConsultaSqlPadrao(MontaSQLDataAberturaLicitacao(), lfsqlRs) Then
                Return lfDataDeReferencia
            End If

            If lfsqlRs.EOF Then Return lfDataDeReferencia

            funRetornaDataAberturaLicitacao = lfsqlRs("DATA_ABERTURA_LICITACAO").Value

            Return funRetornaDataAberturaLicitacao
        Catch ex As Exception
            ' Sets the sentinel before showing the error, so the function returns 1900-01-01
            ' rather than an unset date.
            funRetornaDataAberturaLicitacao = New Date(1900, 1, 1)
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Finally
            If Not IsNothing(lfsqlRs) Then lfsqlRs.Close()
        End Try
    End Function

    ''' <summary>
    ''' The inner query joins PROPOSTA phase dates with at most one presence-list date. The outer
    ''' filter drops nulls and TOP 1 takes one of the remaining rows. A process with no proposal
    ''' phase still gets an opening date from its presence list.
    ''' </summary>
    Private Function MontaSQLDataAberturaLicitacao() As String
        Return " SELECT TOP 1 X.DATA AS DATA_ABERTURA_LICITACAO" &
                " FROM ( " &
                "    SELECT DTFASEPROCESSO AS DATA" &
                "    FROM FASEPROCESSO" &
                "    WHERE DTANOPROCESSO = " & glfProcesso.DtAnoProcesso &
                "       AND CDTIPOPROCESSO = " & glfProcesso.cdTipoProcesso &
                "       AND NRPROCESSO = " & glfProcesso.NrProcesso &
                "       AND CDFASEPROCESSO = " & enuFaseProcesso.PROPOSTA &
                "    UNION ALL" &
                "    SELECT TOP 1 DTLISTA AS DATA" &
                "    FROM LISTAPRESENCA" &
                "    WHERE DTANOPROCESSO = " & glfProcesso.DtAnoProcesso &
                "       AND CDTIPOPROCESSO = " & glfProcesso.cdTipoProcesso &
                "       AND NRPROCESSO = " & glfProcesso.NrProcesso &
                "       AND DTLISTA IS NOT NULL" &
                "      ) X " &
                " WHERE X.DATA IS NOT NULL "
    End Function

    ''' <summary>
    ''' Checks the summary tab only when it is visible; a hidden tab always passes. Each check runs
    ''' in order and returns False at the first empty field, after funCampoPreenchido or
    ''' supVoltaCampoComSSTab has moved the user to that tab and field.
    ''' </summary>
    Private Function funValidaDadosIniciais() As Boolean
        Try
            If tab1.TabVisible(TabResumo) Then

                If Not funCampoPreenchido(tab1, cboEnviarProcessoAudesp, TabResumo) Then Return False

                ' The adjustment type is mandatory only for processes whose situation is exactly
                ' "Aberta" or "Concluída". TipoAjusteEhValido is still checked for every
                ' situation.
                If {"Aberta", "Concluída"}.Contains(glfProcesso.dsSituacao) Then
                    If Not funCampoPreenchido(tab1, cboTipoAjusteAudesp, TabResumo) Then Return False
                End If

                If Not TipoAjusteEhValido() Then
                    Return False
                End If

                If Not funCampoPreenchido(tab1, mskcdRegimeContratacao, TabResumo) Then Return False

                If Not funCampoPreenchido(tab1, cboinLC12306, TabResumo) Then Return False
                If Not funCampoPreenchido(tab1, mskvlCotacao, TabResumo) Then Return False
                If Not funCampoPreenchido(tab1, cboObjetoLicitacao, TabResumo) Then Return False

                If Not funCampoPreenchido(tab1, cboFL_EXISTE_OUTROORGAO, TabResumo) Then Return False

                If Not ucFinalidadeObjPadrao.ValidaCampos() Then Return False

                ' Once a code exists, either typed or already stored in glfProcessoAudesp, the
                ' field must hold at least 13 characters. A stored code with a cleared field
                ' therefore fails here.
                If InformouCodigoLicitacao() Then
                    If VB6Methods.Len6(mskCodigoLicitacao.Text) < 13 Then
                        supVoltaCampoComSSTab(tab1, mskCodigoLicitacao, TabResumo)
                        Return False
                    End If

                    Dim lfAjustes_Sequencia As New clsAjusteAudesp_Sequencia
                    ' Loads the code sequence for the current Audesp record. If that fails,
                    ' validation stops without a message from this routine.
                    If Not lfAjustes_Sequencia.Inicializa(glfProcessoAudesp.NR_SEQUENCIA) Then Return False

                    ' A duplicate code is rejected outright, except for an originating
                    ' accreditation process with TP_ATUACAO "P". There it is rejected only when
                    ' fugVerificaLicitacaoOriginal returns False for the original year, number and
                    ' this process PKID.
                    If lfAjustes_Sequencia.fugVerificaCodigoExistente(Trim(mskCodigoLicitacao.Text)) Then
                        Dim lfMsgAviso = ""
                        If glfProcesso.cdTipoProcesso = enuTipoProcesso.CredenciamentoOriginario _
                            AndAlso glfProcesso.ProcessoComplemento.TP_ATUACAO.Equals("P") Then
                            If Not lfAjustes_Sequencia.fugVerificaLicitacaoOriginal(mskDT_ANO_LICITACAO_ORIGINAL.Text, mskNR_LICITACAO_ORIGINAL.Text, mskCodigoLicitacao.Text, glfProcesso.PKID) Then
                                lfMsgAviso = "O Código informado para a Licitação já está sendo utilizado por outro Processo de Origem." & vbNewLine &
                                "Informe outro código para a Licitação."
                            End If
                        Else
                            lfMsgAviso = "O Código informado para a Licitação já está sendo utilizado." & vbNewLine &
                            "Informe outro código para a Licitação."
                        End If

                        ' An empty message means the duplicate was accepted as belonging to the
                        ' same original tender.
                        If lfMsgAviso <> "" Then
                            supSMsgBox(lfMsgAviso, vbInformation)
                            supVoltaCampoComSSTab(tab1, mskCodigoLicitacao, TabResumo)
                            Return False
                        End If
                    End If
                End If
            End If

            Return True
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Or, not OrElse, so both sides are evaluated. The result is True when either the mask text or
    ''' the stored CODIGO_LICITACAO is non-empty.
    ''' </summary>
    Private Function InformouCodigoLicitacao() As Boolean
        Return Not String.IsNullOrEmpty(mskCodigoLicitacao.Text) Or Not String.IsNullOrEmpty(glfProcessoAudesp.CODIGO_LICITACAO)
    End Function

    ''' <summary>
    ''' Copies the summary-tab values into glfProcessoAudesp, glfProcesso and its
    ''' ProcessoComplemento. An exception shows the error and leaves the fields assigned before it
    ''' in place.
    ''' </summary>
    Private Sub subMoveCampos_DadosIniciais()
        Try
            glfProcessoAudesp.FL_INICIAIS_ENVIAR_AUDESP = modLCLIB.fugRetornaValorComboSimNao(cboEnviarProcessoAudesp.ListIndex)

            ' With no type selected, the previously stored adjustment type is kept.
            If cboTipoAjusteAudesp.ListIndex <> -1 Then glfProcessoAudesp.CD_TP_AJUSTE_PRESTACAOCONTAS = cboTipoAjusteAudesp.ItemData(cboTipoAjusteAudesp.ListIndex)

            ' An empty field does not clear the stored code; only a non-empty, trimmed value
            ' overwrites it.
            If Not String.IsNullOrEmpty(mskCodigoLicitacao.Text) Then
                glfProcessoAudesp.CODIGO_LICITACAO = Trim(mskCodigoLicitacao.Text)
            End If

            ' Maps the option ItemData to the flag: 0 gives "S", 1 and 3 give "N", 2 gives "T".
            ' Any other value leaves inLC123_06 unchanged.
            Select Case cboinLC12306.ItemData(cboinLC12306.ListIndex)
                Case 0
                    glfProcesso.inLC123_06 = "S"
                Case 1, 3
                    glfProcesso.inLC123_06 = "N"
                Case 2
                    glfProcesso.inLC123_06 = "T"
            End Select

            glfProcesso.vlCotacao = mskvlCotacao.Text

            ' A hidden regime field leaves cdRegimeContratacao as it was. Val turns non-numeric
            ' text into 0.
            If mskcdRegimeContratacao.Visible Then
                glfProcesso.cdRegimeContratacao = Val(mskcdRegimeContratacao.Text)
            End If

            ' No selection stores 0 as the TCE object key instead of keeping the old one.
            If cboObjetoLicitacao.ListIndex >= 0 Then
                glfProcesso.ProcessoComplemento.FK_OBJETO_LICITACAO_TCE = cboObjetoLicitacao.ItemData(cboObjetoLicitacao.ListIndex)
            Else
                glfProcesso.ProcessoComplemento.FK_OBJETO_LICITACAO_TCE = 0
            End If

            If cboPermiteSubContratacao.ListIndex >= 0 Then
                ' Index 1 is stored as 0. Any other selected index, such as 0, is stored as 1.
                glfProcesso.ProcessoComplemento.FL_PERMITE_SUBCONTRATACAO = If(cboPermiteSubContratacao.ListIndex = 1, 0, 1)
            End If

            If cboFL_EXISTE_OUTROORGAO.ListIndex >= 0 Then
                ' Index 1 gives "N" and any other selected index gives "S"; no selection keeps the
                ' stored flag.
                glfProcessoAudesp.FL_EXISTE_OUTROORGAO = If(cboFL_EXISTE_OUTROORGAO.ListIndex = 1, "N", "S")
            End If

            glfProcesso.ProcessoComplemento.DS_JUSTIFICATIVA_CONTRATACAO = mskJustificativaContratacao.Text

            glfProcesso.cdFinalidade = ucFinalidadeObjPadrao.cdFinalidade


            ' Form and lot bidding are updated only when the modality shows the Forma field.
            ' inLancePorLote becomes -1, the VB True value, for Lote and 0 otherwise.
            If clsFormaService.MostraCampo(glfProcesso.cdTipoModalidade) Then
                glfProcesso.idForma = clsFormaService.RetornaIdForma(cboForma, glfProcesso.IsMaiorDescontoTabela)
                glfProcesso.inLancePorLote = If(glfProcesso.idForma = enum_Id_Forma_Classificacao.Lote, -1, 0)
            End If

            glfProcesso.ProcessoComplemento.FK_TP_PRIORIDADE = ucPrioridadeProc.IdTipoPrioridade
            glfProcesso.ProcessoComplemento.FL_ORCAMENTO_SIGILOSO = If(chkFL_ORCAMENTO_SIGILOSO.Value = 1, 1, 0)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Each of the eight combos is checked in array order with funValidaCampoSimNao, and only while
    ''' the IT tab is visible. The first combo without a valid answer stops validation.
    ''' </summary>
    Private Function funValidaComprasServicosTI() As Boolean
        Dim cbos() = {cboFinalidadeEquipamento, cboCompatibilidadeCompSis, cboPedidoSubstituicaoEquipamentos, cboPedidoNomesMarcas, cboDescricaoTecnica,
                            cboSoftwarePropietario, cboManuaisPortugues, cboCertificadoAnatel}

        Try
            If tab1.TabVisible(TabComprasServicosTI) Then
                For Each cbo In cbos
                    If Not funValidaCampoSimNao(tab1, cbo, TabComprasServicosTI) Then Return False
                Next
            End If

            Return True
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Converts each IT combo ListIndex into its stored Sim/Não value through
    ''' fugRetornaValorComboSimNao, one flag per combo.
    ''' </summary>
    Private Sub subMoveCampos_ComprasServicosTI()
        Try
            glfProcessoAudesp.FL_TI_FINALIDADEEQUIPAMENTO = modLCLIB.fugRetornaValorComboSimNao(cboFinalidadeEquipamento.ListIndex)
            glfProcessoAudesp.FL_TI_COMPATIBILIDADEPCESISTEMAS = modLCLIB.fugRetornaValorComboSimNao(cboCompatibilidadeCompSis.ListIndex)
            glfProcessoAudesp.FL_TI_SUBSTITUICAOEQUIP = modLCLIB.fugRetornaValorComboSimNao(cboPedidoSubstituicaoEquipamentos.ListIndex)
            glfProcessoAudesp.FL_TI_PEDIDONOMESMARCAS = modLCLIB.fugRetornaValorComboSimNao(cboPedidoNomesMarcas.ListIndex)
            glfProcessoAudesp.FL_TI_DESCRICAOTECNICA = modLCLIB.fugRetornaValorComboSimNao(cboDescricaoTecnica.ListIndex)
            glfProcessoAudesp.FL_TI_SOFTWAREPROPRIETARIO = modLCLIB.fugRetornaValorComboSimNao(cboSoftwarePropietario.ListIndex)
            glfProcessoAudesp.FL_TI_MANUAISEMPORTUGUES = modLCLIB.fugRetornaValorComboSimNao(cboManuaisPortugues.ListIndex)
            glfProcessoAudesp.FL_TI_CERTIFICADOANATEL = modLCLIB.fugRetornaValorComboSimNao(cboCertificadoAnatel.ListIndex)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' After a Sim/Não answer, index 0 requires the publication date and index 1 requires the
    ''' process finalization date. With any other index no date is required.
    ''' </summary>
    Private Function funValidaRatificacao() As Boolean
        Dim lfmskData As SUMask = Nothing

        Try
            If tab1.TabVisible(TabRatificacao) Then
                If Not funValidaCampoSimNao(tab1, cboHouvePublicacaoRatificacao, TabRatificacao) Then Return False

                If cboHouvePublicacaoRatificacao.ListIndex = 0 Then
                    lfmskData = mskDtPublicacaoRatificacao

                ElseIf cboHouvePublicacaoRatificacao.ListIndex = 1 Then
                    lfmskData = mskDATA_FINALIZACAO_PROCESSO
                End If

                If lfmskData IsNot Nothing Then
                    If Not funCampoPreenchido(tab1, lfmskData, TabRatificacao) Then Return False
                End If
            End If

            Return True
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Both dates are copied whatever the ratification answer is. Whichever date the answer did not
    ''' require keeps what its field holds.
    ''' </summary>
    Private Sub subMoveCampos_Ratificacao()
        Try
            glfProcessoAudesp.FL_RATIFICACAO_HOUVEPUBLICACAO = modLCLIB.fugRetornaValorComboSimNao(cboHouvePublicacaoRatificacao.ListIndex)
            glfProcessoAudesp.DT_RATIFICACAO_DATAPUB = fugRetornaValorCampoData(mskDtPublicacaoRatificacao)

            glfProcessoAudesp.DATA_FINALIZACAO_PROCESSO = fugRetornaValorCampoData(mskDATA_FINALIZACAO_PROCESSO)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' When the tab is visible and the answer is Sim, requires value and date,
    ''' funValidaFonteRecurso and then a full scan of the resource rows. The scan starts at the
    ''' first record and stops at the first missing field. It shows the required-field message and
    ''' focuses that row and column in trgRecursos.
    ''' </summary>
    Private Function funValidaDeclaracaoExistenciaRecursos() As Boolean
        Dim lfRecurso As clsProcessoAudesp_Recursos
        ' Source codes listed here must carry the agreement year, agreement number and transfer
        ' value.
        Dim lfFonteRecursosColunas() = New Short() {1, 2, 4, 7}

        ' Taken before the Try, so the resource cursor shared with the grid is the one scanned.
        lfRecurso = glfProcessoAudesp.ProcessoAudesp_Recursos

        Try
            If tab1.TabVisible(TabDeclaracaoExistenciaRecursos) Then
                If Not funValidaCampoSimNao(tab1, cboPerguntaDeclaracaoExistencia, TabDeclaracaoExistenciaRecursos) Then
                    Return False
                End If

                If cboPerguntaDeclaracaoExistencia.ListIndex = 0 Then ' SIM

                    If Not funCampoPreenchido(tab1, mskVlDeclaracaoExistencia, TabDeclaracaoExistenciaRecursos) Then
                        Return False
                    End If

                    If Not funCampoPreenchido(tab1, mskDtDeclaracaoExistencia, TabDeclaracaoExistenciaRecursos) Then
                        Return False
                    End If

                    If Not funValidaFonteRecurso() Then
                        Return False
                    End If

                    ' The cursor is rewound first so every row is checked even if it was left
                    ' elsewhere. On failure it is left on the offending row.
                    lfRecurso.MoveFirst()
                    While Not lfRecurso.EOF
                        ' valida atributos da tela
                        If lfFonteRecursosColunas.Contains(lfRecurso.CD_FONTE_RECURSO) Then

                            If lfRecurso.DT_ANO_CONVENIO = 0 Then  ' Convenios
                                subExibeMensagemCampoObrigatorio(tab1, TabDeclaracaoExistenciaRecursos)
                                sugVoltaCampoGrid(trgRecursos, lfRecurso.Index,
                                                    enumAudesp_Recursos_Coluna.AnoDoConvenio)
                                Return False
                            End If

                            If lfRecurso.NR_CONVENIO = Nothing Then  ' Convenios
                                subExibeMensagemCampoObrigatorio(tab1, TabDeclaracaoExistenciaRecursos)
                                sugVoltaCampoGrid(trgRecursos, lfRecurso.Index,
                                                  enumAudesp_Recursos_Coluna.NumeroDoConvenio)
                                Return False
                            End If

                            If lfRecurso.VL_REPASSE = 0 Then  ' Convenios
                                subExibeMensagemCampoObrigatorio(tab1, TabDeclaracaoExistenciaRecursos)
                                sugVoltaCampoGrid(trgRecursos, lfRecurso.Index,
                                                  enumAudesp_Recursos_Coluna.ValorDoRepasseRecebidoDaUniao)
                                Return False
                            End If
                        End If

                        ' Credit operations and financing rows need an agent, contract year,
                        ' contract number and financial transfer value. A row can be checked by
                        ' both rule groups if its code is in both.
                        If {enuTipoRecurso_ProcessoAudesp.OperacoesCredito, enuTipoRecurso_ProcessoAudesp.Financiamento}.Contains(CType(lfRecurso.CD_FONTE_RECURSO, enuTipoRecurso_ProcessoAudesp)) Then
                            ' Trim of a blank agent gives an empty string, which equals Nothing
                            ' under VB comparison, so blank-only names are rejected.
                            If Trim(lfRecurso.DS_AGENTE_FINANCEIRO) = Nothing Then
                                subExibeMensagemCampoObrigatorio(tab1, TabDeclaracaoExistenciaRecursos)
                                sugVoltaCampoGrid(trgRecursos, lfRecurso.Index,
                                                    enumAudesp_Recursos_Coluna.IdentificacaoDoAgente)
                                Return False
                            End If

                            If lfRecurso.DT_ANO_CONTRATO = 0 Then
                                subExibeMensagemCampoObrigatorio(tab1, TabDeclaracaoExistenciaRecursos)
                                sugVoltaCampoGrid(trgRecursos, lfRecurso.Index,
                                                    enumAudesp_Recursos_Coluna.AnoDoContrato)
                                Return False
                            End If

                            If lfRecurso.NR_CONTRATO = 0 Then
                                subExibeMensagemCampoObrigatorio(tab1, TabDeclaracaoExistenciaRecursos)
                                sugVoltaCampoGrid(trgRecursos, lfRecurso.Index,
                                                    enumAudesp_Recursos_Coluna.NumeroDoContrato)
                                Return False
                            End If

                            If lfRecurso.VL_REPASSE_FINANCEIRO = 0 Then
                                subExibeMensagemCampoObrigatorio(tab1, TabDeclaracaoExistenciaRecursos)
                                sugVoltaCampoGrid(trgRecursos, lfRecurso.Index,
                                                    enumAudesp_Recursos_Coluna.ValorDoRepasseRecebidoDoFinanciamento)
                                Return False
                            End If
                        End If

                        lfRecurso.MoveNext()
                    End While
                End If
            End If

            Return True
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Return False
        End Try
    End Function
End Class
