' Saves, validates, clears and displays the adjustment records of three kinds: nota de empenho,
' contrato and termo aditivo. Saving runs in a fixed order. Permission, field validation and
' authorization checks come first, before any transaction opens. Inside the transaction, the code
' checks that the linked document still exists and updates CONTRATO or TERMOADITIVO where the type
' requires it. It then points glfAjusteAudesp at the selected grid row, copies the fields, calls
' Grava and commits. glfAjusteAudesp is a shared collection with a movable Index cursor, and the
' grid's Fetch and FetchToolTip handlers also move that cursor.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VBLibrary.VB6
Imports VisualBasic6_Support
Imports [AS].Comum.modXLIB


Partial Public Class frmAjustesAudesp
    Inherits SUControls.SUForm

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        ' Until the transaction opens, errors jump to L1, which only shows the message; there is
        ' nothing to roll back yet.
        On Error GoTo L1

        If Not supPermiteGravacao(Me, False, True) Then
            Exit Sub
        End If

        If Not funValidaCampos() Then Exit Sub

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        ' From here on, every exit path must call supRollback or supCommitTrans and restore the
        ' default mouse pointer, or the transaction and hourglass are left open.
        supBeginTrans()

        ' After the transaction starts, errors go to L0, which rolls back and then falls through
        ' into L1 to report the error.
        On Error GoTo L0
        ' The linked empenho, contract or term is checked again inside the transaction, because it
        ' may have been deleted after this screen was opened.
        Select Case glfAjusteAudesp.CD_TP_AJUSTE
            Case enuTipoAjuste.NotaEmpenho
                If Not glfAjusteAudesp.VerificaExistenciaEmpenho(glfPedidoEmpenho.nrEmpenho, glfPedidoEmpenho.dtAnoEmpenho, glfPedidoEmpenho.cdFornecedor, glfPedidoEmpenho.cdUnidadeGestora) Then
                    supSMsgBox("Após a abertura da tela de Manutenção de Ajuste, o Empenho " & glfPedidoEmpenho.nrEmpenho & "/" & glfPedidoEmpenho.dtAnoEmpenho & " foi excluído. A gravação deste ajuste não será permitida.", vbExclamation)
                    supRollback()
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub
                End If
            Case enuTipoAjuste.Contrato
                If Not glfAjusteAudesp.VerificaExistenciaContrato(glfContrato.nrInstrumentoContratual, glfContrato.dtAnoInstrumentoContratual, glfContrato.cdUnidadeGestora) Then
                    supSMsgBox("Após a abertura da tela de Manutenção de Ajuste, o Contrato " & glfContrato.nrInstrumentoContratual & "/" & glfContrato.dtAnoInstrumentoContratual & " foi excluído. A gravação deste ajuste não será permitida.", vbExclamation)
                    supRollback()
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub
                End If

                ' The responsible person is looked up by the code typed in mskContratoResponsavel,
                ' and its PKID is written to ID_RESPONSAVEL; if the lookup fails the save is
                ' abandoned with a rollback.
                Dim lfIntegrante As New clsIntegrante
                If Not lfIntegrante.InicializaPorCodigo(mskContratoResponsavel.Text) Then
                    supRollback()
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub
                End If

                ' The signed flags are written as CInt(ListIndex = 0). The first list item gives
                ' CInt(True) = -1; any other index, including -1 for no selection, gives 0.
                ' nrCNPJCPF is the CPF text with its formatting removed.
                If Not supExecutaSQL("UPDATE CONTRATO" & _
                          " SET cdIntegrante = " & fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(mskGestor.Text), SULibrary.enuContainerDataType.Numero, False) & _
                          "   , ID_RESPONSAVEL = " & lfIntegrante.PKID & _
                          "   , FL_RESPONSAVEL_ASSINOU = " & CInt(cboContratoResponsavelAssinou.ListIndex = 0) & _
                          "   , nrCNPJCPF = " & funRetiraFormatacaoCPF(mskContratoCPFRepresentante.Text) & _
                          "   , FL_REPRESENTANTE_ASSINOU = " & fugAjustaCampoSQL(CInt(cboContratoRepresentanteAssinou.ListIndex = 0), SULibrary.enuContainerDataType.Numero, False) & _
                          "   , dtOrdemServico = " & fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(mskContratodtOrdemServico.Text), SULibrary.enuContainerDataType.Data, False) & _
                          "     WHERE dtAnoInstrumentoContratual = " & fugAjustaCampoSQL(glfContrato.dtAnoInstrumentoContratual, SULibrary.enuContainerDataType.Numero, False) & _
                          "       AND nrInstrumentoContratual = " & fugAjustaCampoSQL(glfContrato.nrInstrumentoContratual, SULibrary.enuContainerDataType.Numero, False), 0, Nothing) Then
                    supRollback()
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub
                End If
            Case enuTipoAjuste.TermoAditivo
                If Not glfAjusteAudesp.VerificaExistenciaTermoAditivo(glfTermoAditivo.nrInstrumentoContratual, glfTermoAditivo.dtAnoInstrumentoContratual, glfTermoAditivo.cdUnidadeGestora, glfTermoAditivo.nrTermoAditivo) Then
                    supSMsgBox("Após a abertura da tela de Manutenção de Ajuste, o Termo Aditivo " & glfTermoAditivo.nrTermoAditivo & " do Contrato " & glfTermoAditivo.nrInstrumentoContratual & "/" & glfTermoAditivo.dtAnoInstrumentoContratual & " foi excluído. A gravação deste ajuste não será permitida.", vbExclamation)
                    supRollback()
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub
                End If
                ' The term branch resolves its own responsible person from
                ' mskTermoAditivoResponsavel, just as the contract branch does.
                Dim lfIntegrante As New clsIntegrante
                If Not lfIntegrante.InicializaPorCodigo(mskTermoAditivoResponsavel.Text) Then
                    supRollback()
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub
                End If

                ' The term update targets the one row matching year, contract number and term
                ' number. Unlike the contract update, it does not write cdIntegrante or
                ' dtOrdemServico.
                If Not supExecutaSQL("UPDATE TERMOADITIVO" & _
                          " SET ID_RESPONSAVEL = " & lfIntegrante.PKID & _
                          "   , FL_RESPONSAVEL_ASSINOU = " & fugAjustaCampoSQL(CInt(cboTermoAditivoResponsavelAssinou.ListIndex = 0), SULibrary.enuContainerDataType.Numero, False) & _
                          "   , nrCNPJCPF = " & funRetiraFormatacaoCPF(mskTermoAditivoRepresentante.Text) & _
                          "   , FL_REPRESENTANTE_ASSINOU = " & fugAjustaCampoSQL(CInt(cboTermoAditivoRepresentanteAssinou.ListIndex = 0), SULibrary.enuContainerDataType.Numero, False) & _
                          "     WHERE dtAnoInstrumentoContratual = " & fugAjustaCampoSQL(glfTermoAditivo.dtAnoInstrumentoContratual, SULibrary.enuContainerDataType.Numero, False) & _
                          "       AND nrInstrumentoContratual = " & fugAjustaCampoSQL(glfTermoAditivo.nrInstrumentoContratual, SULibrary.enuContainerDataType.Numero, False) & _
                          "       AND nrTermoAditivo = " & fugAjustaCampoSQL(glfTermoAditivo.nrTermoAditivo, SULibrary.enuContainerDataType.Numero, False), 0, Nothing) Then
                    supRollback()
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub
                End If
        End Select

        ' Fetch and FetchToolTip move the collection cursor while the grid repaints, so the cursor
        ' is reset to the selected grid row before fields are copied and saved.
        glfAjusteAudesp.Index = trgAjustes.RowIndex

        subMoveCamposAjustesAudesp()

        ' A false return from Grava rolls back the CONTRATO/TERMOADITIVO update above, so both
        ' writes succeed or fail together.
        If Not glfAjusteAudesp.Grava(sbbButtonBar.Menu) Then
            supRollback()
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' The form is cleared only after a successful commit; on any failure the user's entries
        ' stay on screen.
        supCommitTrans()
        supLimpaForm(Me)
        Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub
' L0 has no Exit, so after rolling back it deliberately continues into L1 to show the translated
' error.
L0:
        supRollback()
L1:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Screen6.MousePointer = MousePointerConstants.vbDefault
    End Sub


    ''' <summary>
    ''' Returns True only if every check passes. Otherwise it stops at the first failing check,
    ''' which focuses the offending control, and leaves the False set below. A runtime error is
    ''' reported and also returns False.
    ''' </summary>
    Private Function funValidaCampos() As Boolean
        On Error GoTo L0
        funValidaCampos = False

        ' Once a code has been typed or is already stored on the record, it must have at least 13
        ' characters. For example, stored code present and text "12345" gives length 5 < 13, so
        ' the field is unlocked and focused; both empty skips the check.
        If mskCodigoAjuste.Text <> String.Empty Or glfAjusteAudesp.CODIGO_AJUSTE <> String.Empty Then
            If VB6Methods.Len6(mskCodigoAjuste.Text) < 13 Then
                mskCodigoAjuste.Enabled = True
                mskCodigoAjuste.Locked = False
                supVoltaCampoComSSTab(tabPrincipal, mskCodigoAjuste, 0)
                Exit Function
            End If
        End If

        Select Case glfAjusteAudesp.CD_TP_AJUSTE
            Case enuTipoAjuste.Contrato
                If Not supCampoPreenchido(mskContratoResponsavel) Then Exit Function
                If Not supCampoPreenchidoTab(mskContratoCPFRepresentante, tabPrincipal, 0) Then Exit Function
                ' Dots, dashes and slashes are stripped and the rest is converted to a number.
                ' "000.000.000-00" becomes 0 and is rejected. The earlier filled-field check keeps
                ' empty text away from CDbl; other non-numeric text raises an error handled at L0.
                If CDbl(Replace(Replace(Replace(mskContratoCPFRepresentante.Text, ".", ""), "-", ""), "/", "")) = 0 Then
                    supSMsgBox("O CPF do Representante não pode ser zerado.", vbExclamation)
                    supVoltaCampoComSSTab(tabPrincipal, mskContratoCPFRepresentante, 0)
                    Exit Function
                End If
            Case enuTipoAjuste.TermoAditivo
                ' The term code follows the same 13-character rule as the adjustment code.
                If mskCodigoTermoAditivo.Text <> String.Empty Or glfAjusteAudesp.CODIGO_TERMO_ADITIVO <> String.Empty Then
                    If VB6Methods.Len6(mskCodigoTermoAditivo.Text) < 13 Then
                        mskCodigoTermoAditivo.Enabled = True
                        mskCodigoTermoAditivo.Locked = False
                        supVoltaCampoComSSTab(tabPrincipal, mskCodigoTermoAditivo, 0)
                        Exit Function
                    End If
                End If
                If Not supCampoPreenchido(mskTermoAditivoResponsavel) Then Exit Function
                If Not supCampoPreenchidoTab(mskTermoAditivoRepresentante, tabPrincipal, 0) Then Exit Function
                ' The reinforcement-of-guarantee yes/no choice on tab 0 is required only for term
                ' adjustments.
                If Not funValidaCampoSimNao(cboTermoAditivoExigenciaReforcoGarantia, 0) Then Exit Function
                If CDbl(Replace(Replace(Replace(mskTermoAditivoRepresentante.Text, ".", ""), "-", ""), "/", "")) = 0 Then
                    supSMsgBox("O CPF do Representante não pode ser zerado.", vbExclamation)
                    supVoltaCampoComSSTab(tabPrincipal, mskTermoAditivoRepresentante, 0)
                    Exit Function
                End If

            Case enuTipoAjuste.NotaEmpenho
                If Not supCampoPreenchidoTab(mskNotaEmpenhoOrdenador, tabPrincipal, 0) Then Exit Function
                If Not supCampoPreenchido(mskNotaEmpenhoCPFRepresentante) Then Exit Function
                If CDbl(Replace(Replace(Replace(mskNotaEmpenhoCPFRepresentante.Text, ".", ""), "-", ""), "/", "")) = 0 Then
                    supSMsgBox("O CPF do Representante não pode ser zerado.", vbExclamation)
                    supVoltaCampoComSSTab(tabPrincipal, mskNotaEmpenhoCPFRepresentante, 0)
                    Exit Function
                End If
        End Select

        ' The checks on tab 3 apply only when that tab is visible, which the clear routine hides
        ' by default.
        If tabPrincipal.TabVisible(3) Then
            ' When the first option is chosen in the road/sanitation combo, the two dependent
            ' yes/no combos on tab 3 become mandatory.
            If cboObraRodoviariaSaneamento.ListIndex = 0 Then
                If Not funValidaCampoSimNao(cboObraCondicoesFisicas, 3) Then Exit Function
                If Not funValidaCampoSimNao(cboObraArtigo6_IX, 3) Then Exit Function
            End If
            If cboObraLicencaAmbiental.ListIndex = 0 Then
                funValidaLicencaAmbiental()
            End If
            ' Walks every license row from the start. The first row missing a type (0), a
            ' description (blank after trimming) or a date fails, and that grid cell is focused.
            ' The collection cursor is left on the failing row or at EOF.
            glfAjusteAudesp.AjusteAudesp_Licenca.MoveFirst()
            Do While Not glfAjusteAudesp.AjusteAudesp_Licenca.EOF
                If glfAjusteAudesp.AjusteAudesp_Licenca.CD_TIPO_LICENCA = 0 Then
                    subExibeMensagemCampoObrigatorio(3)
                    sugVoltaCampoGrid(trgLicencaAmbiental, glfAjusteAudesp.AjusteAudesp_Licenca.Index, enuLicencaColuna.Tipo)
                    Exit Function
                End If
                ' StrComp treats Nothing as an empty string, so a description that is empty or
                ' only spaces compares equal and is rejected.
                If StrComp(Trim(glfAjusteAudesp.AjusteAudesp_Licenca.DS_LICENCA), Nothing) = 0 Then
                    subExibeMensagemCampoObrigatorio(3)
                    sugVoltaCampoGrid(trgLicencaAmbiental, glfAjusteAudesp.AjusteAudesp_Licenca.Index, enuLicencaColuna.Numero)
                    Exit Function
                End If
                If glfAjusteAudesp.AjusteAudesp_Licenca.DT_LICENCA = VB6VariantMethods.Empty6 Then
                    subExibeMensagemCampoObrigatorio(3)
                    sugVoltaCampoGrid(trgLicencaAmbiental, glfAjusteAudesp.AjusteAudesp_Licenca.Index, enuLicencaColuna.Data)
                    Exit Function
                End If
                glfAjusteAudesp.AjusteAudesp_Licenca.MoveNext()
            Loop
        End If

        funValidaCampos = True

        Exit Function
L0:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Screen6.MousePointer = MousePointerConstants.vbDefault
    End Function

    ''' <summary>
    ''' Resets the screen to its initial state: change tracking, the adjustment grid, every tab's
    ''' controls, tab visibility and the optional-files parameter. It then reloads through
    ''' subCarregaProcesso.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        On Error GoTo L0
        ' Focus moves to the button bar and DoEvents runs before fields are cleared, so pending
        ' control events are processed first.
        supVoltaCampo(sbbButtonBar)
        VB6Methods.DoEvents6()

        HouveAlteracao = False
        ' Last-row tracking goes back to -1 and row-change handling for trgAjustes is re-enabled,
        ' so the next row selection is treated as new.
        glfUltimaLinha = -1
        glfExecutarRowChangeTrgAjustes = True
        tabPrincipal.Enabled = False

        ' Setting Rows to 0 empties the grid without touching glfAjusteAudesp.
        trgAjustes.Rows = 0

        mskCodigoAjuste.Clear()
        ' The code fields start locked and disabled, with their buttons hidden; validation reopens
        ' a code field only when it is incomplete.
        mskCodigoAjuste.Locked = True
        fbnCodigoAjuste.Visible = False
        mskCodigoAjuste.Enabled = False

        mskCodigoTermoAditivo.Clear()
        fbnCodigoTermoAditivo.Visible = False
        mskCodigoTermoAditivo.Locked = True
        mskCodigoTermoAditivo.Enabled = False

        mskGestor.Clear()
        mskContratoResponsavel.Clear()
        cboContratoResponsavelAssinou.ListIndex = -1

        mskContratoCPFRepresentante.Clear()
        cboContratoRepresentanteAssinou.ListIndex = -1

        mskContratodtOrdemServico.Clear()
        mskNotaEmpenhoOrdenador.Clear()
        cboNotaEmpenhoOrdenadorAssinou.ListIndex = -1
        mskNotaEmpenhoCPFRepresentante.Clear()
        cboNotaEmpenhoRepresentanteAssinou.ListIndex = -1
        mskNotaEmpenhodtOrdemServico.Clear()

        mskTermoAditivoDataAutorizacao.Clear()
        mskTermoAditivoDataAutorizacao.Enabled = False
        cboTermoAditivoExigenciaReforcoGarantia.ListIndex = -1


        mskTermoAditivoResponsavel.Clear()
        cboTermoAditivoResponsavelAssinou.ListIndex = -1
        mskTermoAditivoRepresentante.Clear()
        cboTermoAditivoRepresentanteAssinou.ListIndex = -1

        mskTermoAditivoResponsavel.Clear()
        cboTermoAditivoResponsavelAssinou.ListIndex = -1
        mskTermoAditivoRepresentante.Clear()
        cboTermoAditivoRepresentanteAssinou.ListIndex = -1

        trgPublicacoes.Rows = 0
        trgPedidosEmpenho.Rows = 0

        cboObraConstaRelatorio.ListIndex = -1
        cboObraArtigo11_14.ListIndex = -1
        cboObraConstaAlvara.ListIndex = -1
        cboObraRodoviariaSaneamento.ListIndex = -1
        cboObraCondicoesFisicas.ListIndex = -1
        ' The two dependent combos start disabled; the validation above requires them only when
        ' the road/sanitation combo is on its first option.
        cboObraCondicoesFisicas.Enabled = False
        cboObraArtigo6_IX.ListIndex = -1
        cboObraArtigo6_IX.Enabled = False
        cboObraPadronizacaoTipo.ListIndex = -1
        cboObraART_CREA.ListIndex = -1
        cboObraLicencaAmbiental.ListIndex = -1
        trgLicencaAmbiental.Enabled = False
        trgLicencaAmbiental.Rows = 0

        ' Tabs 1 to 3 start hidden, so the tab 3 checks in validation are skipped until that tab
        ' is shown.
        subExibeOcultaAba(1, False)
        subExibeOcultaAba(2, False)
        subExibeOcultaAba(3, False)

        ' The parameter value goes through CBool; a value that cannot be converted raises an error
        ' handled at L0.
        EnviaArquivosFacultativos = CBool(glbParametrosGerais.RetornaValorParametro("inEnviaArquivoFacultativo"))

        subCarregaProcesso()
        Screen6.MousePointer = MousePointerConstants.vbDefault

        Exit Sub
L0:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    ''' <summary>
    ''' Supplies cell text on demand. Rows beyond the collection count leave Value unchanged. The
    ''' cursor is moved to Row and never restored, which is why the save handler resets Index before
    ''' saving. Year and number come from the contract fields for contracts and terms, and from the
    ''' empenho fields for notas de empenho.
    ''' </summary>
    Private Sub trgAjustes_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgAjustes.Fetch

        On Error GoTo L0

        If Row > glfAjusteAudesp.count Then Exit Sub

        glfAjusteAudesp.Index = Row

        Select Case Col
            Case enuAjusteAudespColuna.Tipo
                ' The type column receives the numeric type code itself.
                Value = glfAjusteAudesp.CD_TP_AJUSTE
            Case enuAjusteAudespColuna.Ano
                Select Case glfAjusteAudesp.CD_TP_AJUSTE
                    Case enuTipoAjuste.TermoAditivo, enuTipoAjuste.Contrato
                        Value = glfAjusteAudesp.DT_ANO_INSTRUMENTO_CONTRATUAL
                    Case enuTipoAjuste.NotaEmpenho
                        Value = glfAjusteAudesp.DT_ANO_EMPENHO
                End Select
            Case enuAjusteAudespColuna.Numero
                Select Case glfAjusteAudesp.CD_TP_AJUSTE
                    Case enuTipoAjuste.TermoAditivo, enuTipoAjuste.Contrato
                        Value = glfAjusteAudesp.NR_INSTRUMENTO_CONTRATUAL
                    Case enuTipoAjuste.NotaEmpenho
                        Value = glfAjusteAudesp.NR_EMPENHO
                End Select
            Case enuAjusteAudespColuna.NumeroTermoAditivo
                Value = glfAjusteAudesp.NR_TERMO_ADITIVO
            Case enuAjusteAudespColuna.Fornecedor
                Value = glfAjusteAudesp.nmFornecedor
            Case enuAjusteAudespColuna.DTAjuste
                Value = glfAjusteAudesp.dtAjuste
        End Select

        Exit Sub

L0:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    ''' <summary>
    ''' Builds the hover text for a cell. Unlike Fetch, it wraps the cursor move in
    ''' SaveIndex/LoadIndex so the current record is kept on the normal path. Columns without a case
    ''' here leave Value unchanged.
    ''' </summary>
    Private Sub trgAjustes_FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnText As String, ByRef Value As String) Handles trgAjustes.FetchToolTip
        Dim lsDocumento As String = ""

        On Error GoTo L0

        If Row > glfAjusteAudesp.count Then Exit Sub

        glfAjusteAudesp.SaveIndex()
        glfAjusteAudesp.Index = Row

        Select Case Col
            Case enuAjusteAudespColuna.Numero
                If glfAjusteAudesp.CD_TP_AJUSTE = enuTipoAjuste.NotaEmpenho Then
                    ' For notas de empenho, idTipoEmpenho 1 shows "Normal" and any other value
                    ' shows "Complementar". A positive nrEmpenhoCP adds a second line, for example
                    ' year value then "/15" for CP number 15.
                    Value = "Tipo: " & If(glfAjusteAudesp.idTipoEmpenho = 1, "Normal", "Complementar")
                    If glfAjusteAudesp.nrEmpenhoCP > 0 Then
                        Value = Value & vbNewLine & "Empenho CP: " & glfAjusteAudesp.dtAnoEmpenhoCP & "/" & glfAjusteAudesp.nrEmpenhoCP
                    End If
                End If
            Case enuAjusteAudespColuna.NumeroTermoAditivo
                If glfAjusteAudesp.NR_TERMO_ADITIVO > 0 Then
                    ' The term value is formatted with two decimals, so 1234.5 shows as "1234.50".
                    ' Rows with term number 0 get no tooltip.
                    Value = "Tipo de Termo Aditivo: " & glfAjusteAudesp.TipoTermoAditivo & " Valor: " & VB6Methods.Format6(glfAjusteAudesp.vlTermoAditivo, "#0.00", 0, 0)
                End If
            Case enuAjusteAudespColuna.Fornecedor
                ' The supplier document is formatted for its document type, then given a label;
                ' both foreign document types share one label.
                lsDocumento = fugFormataDocumento(glfAjusteAudesp.nrDocumentoFornecedor, glfAjusteAudesp.tpDocumentoFornecedor)
                Select Case glfAjusteAudesp.tpDocumentoFornecedor
                    Case enuTipoDocumento.CPF
                        Value = "CPF: " & lsDocumento
                    Case enuTipoDocumento.CNPJ
                        Value = "CNPJ: " & lsDocumento
                    Case enuTipoDocumento.DocEstrangeiroCPF, enuTipoDocumento.DocEstrangeiroCNPJ
                        Value = "Documento Estrangeiro: " & lsDocumento
                End Select
            Case enuAjusteAudespColuna.DTAjuste
                ' The date column tooltip only names which date is shown; it is the signing date
                ' for contracts and terms and the order issue date for notas de empenho.
                Select Case glfAjusteAudesp.CD_TP_AJUSTE
                    Case enuTipoAjuste.Contrato, enuTipoAjuste.TermoAditivo
                        Value = "Data de assinatura"
                    Case enuTipoAjuste.NotaEmpenho
                        Value = "Data de Emissão do Pedido"
                End Select
        End Select

        ' Puts the cursor back where it was before the tooltip was built, so hovering does not
        ' change the current record.
        glfAjusteAudesp.LoadIndex()

        Exit Sub
L0:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

End Class
