' Lets the user edit an Audesp adjustment held in glfAjusteAudesp through a tabbed form with grids
' for publications, pledge requests and environmental licences, plus a gestor field. Each grid's
' Fetch handler sets the Index of the matching child collection to the grid row and then reads
' that row's properties. Click and validation handlers write flags back the same way and set
' HouveAlteracao when data changes. Leave handlers move focus from tab to tab, and the validation
' helpers switch to the failing tab and refocus the field. Gestor codes are looked up and checked
' through clsIntegrante.
Imports [AS].Comum
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Class frmAjustesAudesp
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Starts at 1 so each member matches its grid column index: TipoAjuste=1 through Data=6.
    ''' </summary>
    Friend Enum enuColunasTrgAjustes
        TipoAjuste = 1
        ano
        Numero
        TermoAditivo
        fornecedor
        Data
    End Enum

    ''' <summary>
    ''' Grid columns 1 to 8. FLS has no case in the Fetch handler, so that column stays blank.
    ''' </summary>
    Friend Enum enuColunastrgPedidosEmpenho
        Selecionado = 1
        AnoPedido
        NumeroPedido
        TipoPedido
        Despesa
        VALOR
        NumeroEmpenhoCP
        FLS
    End Enum

    Friend Enum enuColunastrgPublicacoes
        Veiculo = 1
        DESCRICAO
        DataPublicacao
        VeiculoPublicacaoAtosOficiais
    End Enum

    Friend Enum enuColunastrgLicencaAmbiental
        Identificacao = 1
        NumeroLicenca
        DataLicenca
    End Enum

    ''' <summary>
    ''' Starts at 0, matching tabPrincipal's tab indexes: Ajuste=0, Publicacoes=1, PedidosEmpenho=2,
    ''' ExigenciaObras=3.
    ''' </summary>
    Friend Enum enuAbasTabPrincipal
        Ajuste
        Publicacoes
        PedidosEmpenho
        ExigenciaObras
    End Enum

#Region "PedidoEmpenho"

    ''' <summary>
    ''' Toggles whether the clicked pledge request is related to the adjustment. Row 0 is the header
    ''' and rows past Count have no data behind them, so both are ignored.
    ''' </summary>
    Private Sub trgPedidosEmpenho_ClickExt(ByVal Row As Integer, ByVal Col As Short, ByVal Botao As Short) Handles trgPedidosEmpenho.ClickExt
        Try
            If Row = 0 Then
                Exit Sub
            End If

            If Row > glfAjusteAudesp.AjusteAudesp_Empenhos.Count Then
                Exit Sub
            End If

            ' Moves the collection's shared cursor, so every property read below refers to the
            ' clicked row.
            glfAjusteAudesp.AjusteAudesp_Empenhos.Index = Row

            Select Case Col
                Case enuColunastrgPedidosEmpenho.Selecionado

                    'Valida se já existe número de CP no empenho, pois pode ser que existe cadastro parcial do empenho
                    If (glfAjusteAudesp.AjusteAudesp_Empenhos.nrEmpenhoCP <= 0) Then
                        Call supSMsgBox("O Pedido de Empenho " & glfAjusteAudesp.AjusteAudesp_Empenhos.NR_EMPENHO & "/" & glfAjusteAudesp.AjusteAudesp_Empenhos.DT_ANO_EMPENHO & ", não possui Empenho emitido no CP. Não é possível selecioná-lo.", vbExclamation + vbOKOnly)
                        Exit Sub
                    End If

                    ' When this check returns True the row is left untouched.
                    If glfAjusteAudesp.VerificaEmpenhoJaRelacionado(glfAjusteAudesp.AjusteAudesp_Empenhos.DT_ANO_EMPENHO, _
                                                                    glfAjusteAudesp.AjusteAudesp_Empenhos.NR_EMPENHO, _
                                                                    glfAjusteAudesp.PKID) Then
                        Exit Sub
                    End If

                    ' The contract-link check runs only when the row is about to be selected ("N"
                    ' to "S"). Deselecting skips it.
                    If glfAjusteAudesp.AjusteAudesp_Empenhos.FL_RELACIONA_AJUSTE = "N" Then
                        If Not glfAjusteAudesp.VerificaPedidoEmpenhoEstaVinculadoContrato(glfAjusteAudesp.AjusteAudesp_Empenhos.DT_ANO_EMPENHO, _
                                                                                          glfAjusteAudesp.AjusteAudesp_Empenhos.NR_EMPENHO, _
                                                                                          glfAjusteAudesp.DT_ANO_INSTRUMENTO_CONTRATUAL, _
                                                                                          glfAjusteAudesp.NR_INSTRUMENTO_CONTRATUAL, _
                                                                                          glfAjusteAudesp.CD_UNIDADE_GESTORA, _
                                                                                          glfAjusteAudesp.AjusteAudesp_Empenhos.idTipoEmpenho, _
                                                                                          glfProcesso.EhRegistroPreco, _
                                                                                          glfAjusteAudesp.CD_TP_AJUSTE) Then
                            Exit Sub
                        End If
                    End If

                    ' Any value other than "S" becomes "S". Refresh redraws the grid, so Fetch
                    ' shows the new flag.
                    glfAjusteAudesp.AjusteAudesp_Empenhos.FL_RELACIONA_AJUSTE = If(glfAjusteAudesp.AjusteAudesp_Empenhos.FL_RELACIONA_AJUSTE = "S", "N", "S")
                    HouveAlteracao = True
                    trgPedidosEmpenho.Refresh(0)
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Called for each cell the grid paints. For rows past Count, Value is left as received. Each
    ''' call moves the shared Index, so after a repaint the cursor points at the last row fetched.
    ''' </summary>
    Private Sub trgPedidosEmpenho_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgPedidosEmpenho.Fetch
        Try
            If Row > glfAjusteAudesp.AjusteAudesp_Empenhos.Count Then
                Exit Sub
            End If

            glfAjusteAudesp.AjusteAudesp_Empenhos.Index = Row

            Select Case Col
                Case enuColunastrgPedidosEmpenho.Selecionado
                    Value = glfAjusteAudesp.AjusteAudesp_Empenhos.FL_RELACIONA_AJUSTE
                Case enuColunastrgPedidosEmpenho.AnoPedido
                    Value = glfAjusteAudesp.AjusteAudesp_Empenhos.DT_ANO_EMPENHO
                Case enuColunastrgPedidosEmpenho.NumeroPedido
                    Value = glfAjusteAudesp.AjusteAudesp_Empenhos.NR_EMPENHO
                Case enuColunastrgPedidosEmpenho.TipoPedido
                    Value = glfAjusteAudesp.AjusteAudesp_Empenhos.idTipoEmpenho
                Case enuColunastrgPedidosEmpenho.Despesa
                    Value = glfAjusteAudesp.AjusteAudesp_Empenhos.cdDespesa
                Case enuColunastrgPedidosEmpenho.VALOR
                    ' The "0.00" pattern gives the value two decimal places.
                    Value = Format6(glfAjusteAudesp.AjusteAudesp_Empenhos.vlTotal, "0.00", 0, 0)
                Case enuColunastrgPedidosEmpenho.NumeroEmpenhoCP
                    ' A zero CP number means no pledge was issued in CP yet, so the cell is blank
                    ' instead of showing 0.
                    If IsZero(glfAjusteAudesp.AjusteAudesp_Empenhos.nrEmpenhoCP) Then
                        Value = vbNullString
                    Else
                        Value = glfAjusteAudesp.AjusteAudesp_Empenhos.nrEmpenhoCP
                    End If
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    Private Sub trgPedidosEmpenho_Leave() Handles trgPedidosEmpenho.Leave
        If tabPrincipal.TabVisible(enuAbasTabPrincipal.ExigenciaObras) Then
            supVoltaCampoComSSTab(tabPrincipal, cboObraConstaRelatorio, enuAbasTabPrincipal.ExigenciaObras)
        End If
    End Sub

#End Region

#Region "Publicações"

    Private Sub trgPublicacoes_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgPublicacoes.Fetch
        Try
            If Row > glfAjusteAudesp.AjusteAudesp_Veiculos.Count Then
                Exit Sub
            End If

            glfAjusteAudesp.AjusteAudesp_Veiculos.Index = Row

            Select Case Col
                Case enuColunastrgPublicacoes.Veiculo
                    ' A supplier code of zero or less shows as an empty cell.
                    Value = If(glfAjusteAudesp.AjusteAudesp_Veiculos.CD_FORNECEDOR > 0, _
                                CObj(glfAjusteAudesp.AjusteAudesp_Veiculos.CD_FORNECEDOR), _
                                Nothing)
                Case enuColunastrgPublicacoes.DESCRICAO
                    Value = glfAjusteAudesp.AjusteAudesp_Veiculos.Descricao
                Case enuColunastrgPublicacoes.DataPublicacao
                    Value = glfAjusteAudesp.AjusteAudesp_Veiculos.DT_PUBLICACAO
                Case enuColunastrgPublicacoes.VeiculoPublicacaoAtosOficiais
                    ' Maps the flag to a combo position: "S" gives 0, "N" gives 1, anything else
                    ' gives -1 (no choice). CellValidate does the reverse mapping.
                    Value = If(glfAjusteAudesp.AjusteAudesp_Veiculos.FL_ATOSOFICIAIS = "S", 0, _
                         If(glfAjusteAudesp.AjusteAudesp_Veiculos.FL_ATOSOFICIAIS = "N", 1, _
                    -1))
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Leaving the publications grid sends focus to the pledge grid and shows its tab.
    ''' </summary>
    Private Sub trgPublicacoes_Leave() Handles trgPublicacoes.Leave
        supVoltaCampoComSSTab(tabPrincipal, trgPedidosEmpenho, enuAbasTabPrincipal.PedidosEmpenho)
    End Sub

    ''' <summary>
    ''' Writes the official-acts choice back to the current publication row once the cell's value is
    ''' confirmed.
    ''' </summary>
    Private Sub trgPublicacoes_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgPublicacoes.CellValidate
        Dim lngValor As String

        Try
            If Row > glfAjusteAudesp.AjusteAudesp_Veiculos.Count Then
                Exit Sub
            End If

            glfAjusteAudesp.AjusteAudesp_Veiculos.Index = Row

            Select Case Col
                Case enuColunastrgPublicacoes.VeiculoPublicacaoAtosOficiais
                    ' -1 means nothing was chosen. Cancel=True keeps the cell in edit after the
                    ' mandatory-field warning switches to the Publications tab.
                    If Val(Value) = -1 Then
                        Call subExibeMensagemCampoObrigatorio(enuAbasTabPrincipal.Publicacoes) : Cancel = True : Exit Sub
                    End If

                    ' Val("0") gives "S", Val("1") gives "N", and any other number gives Nothing.
                    ' Despite its name, lngValor holds a string.
                    lngValor = If(Val(Value) = 0, "S", If(Val(Value) = 1, "N", Nothing))
                    ' The change flag is raised only when the stored flag actually differs. The
                    ' value is written back either way.
                    If StrComp(glfAjusteAudesp.AjusteAudesp_Veiculos.FL_ATOSOFICIAIS, lngValor) <> 0 Then
                        HouveAlteracao = True
                    End If

                    glfAjusteAudesp.AjusteAudesp_Veiculos.FL_ATOSOFICIAIS = lngValor
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub
#End Region

#Region "Exigência Obra"

    ''' <summary>
    ''' Hides or shows a tab together with the controls on it, so hidden controls cannot take focus.
    ''' Ajuste only toggles the tab itself.
    ''' </summary>
    Private Sub subExibeOcultaAba(ByVal parAba As Short, ByVal parExibir As Boolean)
        Try
            tabPrincipal.TabVisible(parAba) = parExibir

            Select Case parAba
                Case enuAbasTabPrincipal.Publicacoes
                    trgPublicacoes.Visible = parExibir
                Case enuAbasTabPrincipal.PedidosEmpenho
                    trgPedidosEmpenho.Visible = parExibir
                Case enuAbasTabPrincipal.ExigenciaObras
                    cboObraConstaRelatorio.Visible = parExibir
                    cboObraArtigo11_14.Visible = parExibir
                    cboObraConstaAlvara.Visible = parExibir
                    cboObraRodoviariaSaneamento.Visible = parExibir
                    cboObraCondicoesFisicas.Visible = parExibir
                    cboObraArtigo6_IX.Visible = parExibir
                    cboObraPadronizacaoTipo.Visible = parExibir
                    cboObraART_CREA.Visible = parExibir
                    cboObraLicencaAmbiental.Visible = parExibir
                    trgLicencaAmbiental.Visible = parExibir
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Fails when the licence grid has no rows, and then moves focus to that grid on the works tab.
    ''' </summary>
    Private Function funValidaLicencaAmbiental() As Boolean
        funValidaLicencaAmbiental = False

        If trgLicencaAmbiental.Rows = 0 Then
            Call supSMsgBox("É necessário informar pelo menos uma licença ambiental.", vbExclamation + vbOKOnly)
            Call supVoltaCampoComSSTab(tabPrincipal, trgLicencaAmbiental, enuAbasTabPrincipal.ExigenciaObras)
        Else
            funValidaLicencaAmbiental = True
        End If
    End Function

#End Region

#Region "Funções validação"

    ''' <summary>
    ''' Fails only when the tab is visible, the combo is visible and enabled, and nothing is
    ''' selected. Hidden or disabled combos always pass.
    ''' </summary>
    Private Function funValidaCampoSimNao(ByVal parCampo As VBLibrary.VB6ComboBox, ByVal parAba As Short) As Boolean
        'Obs.: Esta função valida os compos referentes a aba "Exigência Obra".
        'Estes têm conteúdo habilitado somente quando o processo é registro de preço.
        funValidaCampoSimNao = False

        ' And does not short-circuit, so every operand is evaluated even when an earlier one is
        ' False.
        If tabPrincipal.TabVisible(parAba) And _
           parCampo.Visible And parCampo.Enabled And parCampo.ListIndex = -1 Then

            Call subExibeMensagemCampoObrigatorio(parAba)
            Call supVoltaCampoComSSTab(tabPrincipal, parCampo, parAba)
        Else
            funValidaCampoSimNao = True
        End If
    End Function

    Private Sub subExibeMensagemCampoObrigatorio(ByVal parAba As Short)
        Call subExibeMensagemAdvertencia("Este campo tem conteúdo obrigatório.", parAba)
    End Sub

    ''' <summary>
    ''' Switches to the given tab after the message, so the user sees the field the warning refers
    ''' to.
    ''' </summary>
    Private Sub subExibeMensagemAdvertencia(ByVal parMensagem As String, ByVal parAba As Short)
        Call supSMsgBox(parMensagem, vbExclamation + vbOKOnly)
        tabPrincipal.Tab = parAba
    End Sub

#End Region

#Region "Representante"

    ''' <summary>
    ''' The representative form opens only when fugInicializaFuncionalidade allows the feature.
    ''' clsFormModalMdi shows it with this form as owner.
    ''' </summary>
    Private Sub subExibeCadastroRepresentante()
        If fugInicializaFuncionalidade("mmnuRepresentante", "&Representante Legal/Comercial") Then
            Dim objFrmPrincipal = New frmCadastroRepresentante
            Dim objFormModalMdi = New clsFormModalMdi
            objFormModalMdi.ExibeFormulario(Me, objFrmPrincipal, Nothing, Nothing, Nothing)
        End If
    End Sub

#End Region

    Private Sub mskGestor_ButtonClick() Handles mskGestor.ButtonClick
        Try
            ConsultaIntegrante(mskGestor)

        Catch
            ExibeException(Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the integrante lookup, titled with the field caption minus its colons. A non-empty
    ''' glbItemSelect afterwards means an item was picked.
    ''' </summary>
    Private Sub ConsultaIntegrante(campo As ISUMask)
        Dim f2 As New clsIntegrante
        f2.ConsultaF2(campo.Caption.Replace(":", String.Empty))
        supVoltaCampo(campo)

        If glbItemSelect <> "" Then
            ' Copies the picked code into the field and clears glbItemSelect so a later lookup
            ' starts empty. The TAB keystroke moves focus onward, which fires the field's Leave
            ' validation.
            campo.Text = supRetiraRetorno()
            glbItemSelect = VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' Returns True and puts the integrante's name in the field's Description when the typed code
    ''' is found, otherwise returns False.
    ''' </summary>
    Private Function PreencherDadosIntegrante(campo As ISUMask) As Boolean
        With New clsIntegrante
            If Not .InicializaPorCodigo(campo.Text) Then
                PreencherDadosIntegrante = False
            Else
                campo.Description = .nmIntegrante
                PreencherDadosIntegrante = True
            End If
        End With
    End Function

    ''' <summary>
    ''' Blank text or a failed supValidaCampo skips the check. The change flag compares the typed
    ''' code with glfContrato.cdIntegrante, whether or not the lookup found the code.
    ''' </summary>
    Private Sub mskGestor_Leave(sender As Object, e As System.EventArgs) Handles mskGestor.Leave
        Try
            If Not supValidaCampo(mskGestor) Then Exit Sub
            If mskGestor.Text = "" Then Exit Sub
            ValidaIntegrante(mskGestor)

            If glfContrato.cdIntegrante <> CDbl(mskGestor.Text) Then
                HouveAlteracao = True
            End If

        Catch
            ExibeException(Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' On an unknown code, warns and puts focus back on the field.
    ''' </summary>
    Private Sub ValidaIntegrante(campo As ISUMask)
        If Not PreencherDadosIntegrante(campo) Then
            supSMsgBox("Código não encontrado", vbExclamation)
            supVoltaCampo(campo)
        End If
    End Sub

    ''' <summary>
    ''' Shows the integrante form non-modally and brings it to the front, but only when the feature
    ''' is allowed.
    ''' </summary>
    Private Sub subChamaTelaIntegrante()
        If fugInicializaFuncionalidade("mnuTABRSPResponsavel", "&Integrante") Then
            frmIntegrante.Show(0, Nothing)
            frmIntegrante.ZOrder(0)
        End If
    End Sub

    Private Sub btnCadGestor_Click() Handles btnCadGestor.Click
        Try
            subChamaTelaIntegrante()

        Catch
            ExibeException(Nothing)
        End Try
    End Sub

End Class
