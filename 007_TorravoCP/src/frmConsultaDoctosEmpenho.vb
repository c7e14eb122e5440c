' Looks up one stored document of a budget commitment (empenho) by type, creditor, document
' number, funding source and managing unit (UG), then shows the commitment it belongs to with its
' values, dotation and document data. The user fills the key fields. Their Leave and ButtonClick
' handlers validate codes and open lookup grids that hand results back through glbItemSelect. The
' Consulta button then runs a chain of queries from DoctosEmpenho to the commitment, its values
' and its expense or account tables. A pick in the document lookup also stores the commitment
' year, number and sequence in private fields, which narrow the next Consulta query and are
' cleared after it succeeds.
Imports GARMETIX.Financeira.Dominio
Imports SUControls
Imports SULibrary
Imports VBLibrary

Public Class frmConsultaDoctosEmpenho

    ' Declaracao de RecordSet
    Private snpConsulta As DAORecordset

    ' Declaracao de Variaveis Locais.
    Private locAnoEmpenho As Short   ' Ano de emissao do empenho
    ''' <summary>
    ''' Six-character holder for the commitment number picked in the document lookup; while
    ''' locAnoEmpenho is 0 Consulta adds no commitment filter at all.
    ''' </summary>
    Private locnrEmpenho As New VB6FixedString(6)   ' Numero do Empenho.
    Private locnrSubempenho As Short ' Numero de seq. do Subempenho
    ''' <summary>
    ''' Set to -1 right after a lookup pick so the next leave of the document field skips its
    ''' automatic lookup; that leave handler sets it back to 0 once it has run its checks.
    ''' </summary>
    Private locRetornoConsulta As Short 'Incluido devido a consulta de Documento de Empenho.

    Private locidFormaContabilizacao As Short

    'Parametro Movimento
    Private glfParametrosMovimento As clsParametrosPL
    ''' <summary>
    ''' Mask read from the movement parameters in Form_Load and applied to the funding-source field.
    ''' </summary>
    Private glfMascaraFonteRecurso As String = ""

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
        ' The UG field's Leave handler is attached here, after InitializeComponents has created
        ' the control, instead of through a Handles clause.
        AddHandler mskcdUG.Leave, AddressOf mskcdUG_Leave
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Prepares the form once: help ids, button permissions, centring, the date label wording, the
    ''' document-type combo and the funding-source mask; the field clearing itself is deferred to
    ''' the first Paint through the Tag marker.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        subPoeHelpContexIdObjetos(Me)

        Call supAtribuiPermissaoBotoes(Me)

        Call supCentralizaForm(Me)

        ' When document payment is configured as liquidation, the date label reads as a
        ' liquidation date instead of its designer text.
        If glbidUtilizaDoctoPagto = enuidUtilizaDoctoPagto.enuDoctoPagtoLiquidacao Then
            lblData.Caption = "Data de Liquidação:"
        End If

        'Chamada da Rotina de Preenchimento do TipoDocumento
        Call sugPreencheComboTipoDocumentodeEmpenho(cboTipoDocumento)

        glfParametrosMovimento = New clsParametrosPL
        ' Parameters are loaded for the vigência that opens the glbExercicio year, so the
        ' fund-source mask follows that exercise's format.
        glfParametrosMovimento.CarregaVigencia("01/01/" & glbExercicio)
        glfMascaraFonteRecurso = glfParametrosMovimento.MascaraFonteRecursos
        mskCdFonteRecurso.Mask = glfMascaraFonteRecurso

        ' Torna Transparente o Fundo dos labels.
        Call supTornaLabelTransparente(Me)

        ' Marks the form for a one-time clear that Form_Paint consumes.
        Me.Tag = "#LIMPAR#"

    End Sub

    ''' <summary>
    ''' Runs on every repaint but acts only once: the marker is blanked before supLimpaForm runs, so
    ''' later repaints do not wipe what the user has typed, and keyboard preview is switched on at
    ''' that same moment.
    ''' </summary>
    Private Sub Form_Paint() Handles MyBase.Paint

        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            Call supLimpaForm(Me)
            Me.KeyPreview = True
        End If
    End Sub

    ''' <summary>
    ''' Puts the form back to the state Consulta expects: result labels blank, UG back to the
    ''' creation UG, first document type selected and the Consulta button enabled. It also undoes
    ''' the layout changes Consulta makes for other commitment kinds, such as the "Conta:" caption,
    ''' the hidden órgão, unit and liquidated labels of an extra-budget commitment and the year
    ''' labels of a carried-over one. Finally it clears the lookup-held commitment keys so they no
    ''' longer narrow the next query.
    ''' </summary>
    Private Sub LimpaForm()

        ' Campos da Tela
        lblNrEmpenho.Caption = ""
        lblDtEmissaoEmpenho.Caption = ""
        lblTipoEmpenho.Caption = ""
        lblDsDotacao.Caption = ""
        lblDsOrgao.Caption = ""
        lblDsUnidade.Caption = ""
        txtNrDocumento.Text = ""
        mskCdFornecedor.Text = ""
        mskCdFornecedor.Description = ""
        mskCdFonteRecurso.Text = ""
        mskCdFonteRecurso.Description = ""
        lblDtEmissaoDocto.Caption = ""
        lblDtVenctoDocumento.Caption = ""
        lblDtPagtoDocumento.Caption = ""
        lblVlDocumento.Caption = ""
        lblNrProcCompra.Caption = ""
        lblVlEmpenhado.Caption = ""
        lblVlAnulado.Caption = ""
        lblVlLiquidado.Caption = ""
        lblVlPago.Caption = ""
        ' Every later query filters on Val(mskcdUG.Text), so this default decides which unit is
        ' searched until the user changes it.
        mskcdUG.Text = glbCdUgCriacao
        mskcdUG.Description = glbdsUGCriacao
        ' Index 0 stands for idTipoDocumento 1, since Consulta sends the index plus one.
        cboTipoDocumento.ListIndex = 0

        sbbButtonBar.ButtonEnabled("Consulta") = True

        ' Inicializa as Variaveis
        locAnoEmpenho = 0
        locnrEmpenho.Value = ""
        locnrSubempenho = 0

        ' Inicializacao do Document de Empenho.
        lblDotacao.Caption = "Dotação:"
        lblOrgao.Visible = True
        lblUnidade.Visible = True
        lblLiquidado.Visible = True
        lblVlLiquidado.Visible = True

        ' Inicializacao do Document de Empenho.
        lblAno.Visible = False
        lblAnoEmpenho.Visible = False

        ' Inicializacao do Document de Empenho.
        locRetornoConsulta = 0

    End Sub

    ''' <summary>
    ''' Opens the funding-source grid. A non-empty glbItemSelect means a row was picked: it is
    ''' copied into the field, the global is reset to Null6 so a later lookup cannot reuse it, and a
    ''' TAB moves focus out so the field's Leave handler validates the code.
    ''' </summary>
    Private Sub mskcdFonteRecurso_ButtonClick() Handles mskCdFonteRecurso.ButtonClick

        Dim lvarConteudo As String

        lvarConteudo = "FonteRecurso"
        Call funConsultaTabela(lvarConteudo, True)

        If glbItemSelect <> "" Then
            ' Carrega Fonte de Recurso
            mskCdFonteRecurso.Text = CStr(glbItemSelect)

            ' Limpa variavel global
            glbItemSelect = VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' An empty code is accepted without a lookup, while a code that gets no description from
    ''' funBuscaFonteRecurso sends focus back to the field, so the user cannot move on with an
    ''' unknown fund.
    ''' </summary>
    Private Sub mskcdFonteRecurso_Leave() Handles mskCdFonteRecurso.Leave

        ' Valida e caso tenha erro, volta o foco achado
        If supValidaCampo(mskCdFonteRecurso) Then

            ' Carrega Descricao de Fonte de Recurso.
            If mskCdFonteRecurso.Text <> "" Then
                mskCdFonteRecurso.Description = funBuscaFonteRecurso(mskCdFonteRecurso.Text, True, False, 0, "")
                If mskCdFonteRecurso.Description = "" Then
                    Call supVoltaCampo(mskCdFonteRecurso)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The lookup key carries the current UG text, e.g. "Fornecedor0012" for UG 0012, so the
    ''' creditor grid depends on the unit; the pick is handled with the same glbItemSelect pattern
    ''' as the funding-source button.
    ''' </summary>
    Private Sub mskCdFornecedor_ButtonClick() Handles mskCdFornecedor.ButtonClick

        Dim lvarConteudo As String

        lvarConteudo = "Fornecedor" & mskcdUG.Text

        Call funConsultaTabela(lvarConteudo, True)

        If glbItemSelect <> "" Then

            ' Carrega Fornecedor
            mskCdFornecedor.Text = CStr(glbItemSelect)
            ' Limpa variavel global
            glbItemSelect = VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Same validate-then-describe pattern as the fund field, but the creditor is searched within
    ''' the UG currently in mskcdUG, and an empty description sends focus back.
    ''' </summary>
    Private Sub mskCdFornecedor_Leave() Handles mskCdFornecedor.Leave

        mskCdFornecedor.Text = CStr(mskCdFornecedor.Text)
        ' Valida e caso tenha erro, volta o foco achado
        If supValidaCampo(mskCdFornecedor) Then

            ' Se o campo estiver preenchido, carrega a Descricao.
            If supCampoPreenchido(mskCdFornecedor) Then

                mskCdFornecedor.Description = funBuscaFornecedor(mskCdFornecedor.Text, mskcdUG.Text, True)

                ' Caso o codigo esta incorreto.
                If mskCdFornecedor.Description = "" Then
                    Call supVoltaCampo(mskCdFornecedor)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' glbWhere restricts the UG grid to codes below 9998. The field is cleared before the pick is
    ''' checked, so when nothing is picked the UG is left blank; a picked code is padded to four
    ''' digits, e.g. 12 becomes "0012".
    ''' </summary>
    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick

        Dim lvarConteudo As String

        glbWhere = " cdUnidadeGestora < 9998"
        lvarConteudo = "UnidadeGestora"
        Call funConsultaTabela(lvarConteudo, True)

        mskcdUG.Enabled = True
        mskcdUG.Text = ""

        If glbItemSelect <> "" Then
            ' Carrega Unidade Gestora
            mskcdUG.Text = CStr(glbItemSelect)
            mskcdUG.Text = VB6Methods.Format6(mskcdUG.Text, "0000", 0, 0)
            glbItemSelect = VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Runs only with a creditor and either a document number or a type at combo index 2 or above,
    ''' and queries nothing if writing the consultation log fails. The first DoctosEmpenho row
    ''' decides the path. idEmpenho 1 reads Empenho, or Subempenho joined to Empenho when the
    ''' sequence is non-zero. Any other idEmpenho reads EmpenhoExtra. The values table, kind label
    ''' and dotation or account follow from that same choice, and the document's own dates, value
    ''' and purchase process come from the DoctosEmpenho row.
    ''' </summary>
    Private Sub sbbButtonBar_Consulta() Handles sbbButtonBar.Consulta

        Dim rsConsultaEmpenho As DAORecordset
        Dim rsValores As DAORecordset
        Dim RcsOrgaoUnidade As DAORecordset
        Dim locEspecificacao As String
        Dim LocNatureza As String

        locEspecificacao = ""
        LocNatureza = ""

        If supCampoPreenchido(mskCdFornecedor) Then
            ' Types at index 2 and above (idTipoDocumento 3 and up) may be consulted with a blank
            ' number, in which case the query matches nrDocumento = ''.
            If cboTipoDocumento.ListIndex >= 2 OrElse supCampoPreenchido(txtNrDocumento) Then

                glbFuncao = Me.Caption
                ' The service text recording type, creditor and document becomes part of the log
                ' entry written by funIncluiLogConsulta.
                glbServico = "Consulta: Tipo " & cboTipoDocumento.Text & "   Credor " & mskCdFornecedor.Text & "   Docto " & txtNrDocumento.Text

                If funIncluiLogConsulta(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "G") Then

                    VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                    ' Posiciona a consulta no documento.
                    glbSQL = "Select * From DoctosEmpenho "
                    ' The combo index maps to the stored id by adding one, e.g. index 2 selects
                    ' idTipoDocumento 3; quotes in the number are doubled to keep the SQL literal
                    ' intact, and Val turns an empty fund field into 0.
                    glbSQL = glbSQL & "Where idTipoDocumento = " & cboTipoDocumento.ListIndex + 1
                    glbSQL = glbSQL & " And nrDocumento = '" & Replace(txtNrDocumento.Text, "'", "''") & "'"
                    glbSQL = glbSQL & " And cdFornecedor = " & Val(mskCdFornecedor.Text)
                    glbSQL = glbSQL & " And cdFonteRecurso = " & Val(mskCdFonteRecurso.Text)

                    ' Commitment keys are only set by a pick in the document lookup, and adding
                    ' them makes the query find again the exact row picked there even when other
                    ' rows share the visible keys.
                    If locAnoEmpenho > 0 Then
                        glbSQL = glbSQL & " And dtAnoEmissao = " & locAnoEmpenho
                        glbSQL = glbSQL & " And nrEmpenho = " & "'" & locnrEmpenho.Value & "'"
                        glbSQL = glbSQL & " And nrSequenciaSubempenho = " & locnrSubempenho
                    End If
                    glbSQL = glbSQL & " AND DoctosEmpenho.cdUnidadeGestora = " & Val(mskcdUG.Text)

                    ' Only the first row returned is used; every later read of snpConsulta fields
                    ' refers to that row.
                    If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpPadrao, glbPlataforma, snpConsulta) = True Then

                        ' Pula a rotina se nao tiver nenhum registro correspondente a pesquisa.
                        If snpConsulta.EOF Then

                            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            ' The pointer is reset before the message so the dialog is not shown
                            ' under the hourglass, and focus returns to the type combo for a new
                            ' search.
                            Call supSMsgBox("M2629 - Não existe este documento para este Credor.", 64)

                            snpConsulta.Close()
                            ' Volta o foco para o campo Tipo de Documento
                            Call supVoltaCampo(cboTipoDocumento)
                            Exit Sub
                        Else

                            ' Pesquisando Consulta de Empenho
                            If snpConsulta("idEmpenho").Value = 1 Then 'Empenho Normal.

                                ' Sequence 0 means a plain commitment; a non-zero sequence is a
                                ' subempenho, whose query takes its own emission date plus the
                                ' expense code, carried-over nature id and commitment date from
                                ' the parent Empenho row.
                                If snpConsulta("nrSequenciaSubEmpenho").Value = 0 Then
                                    glbSQL = "Select * From Empenho "
                                    glbSQL = glbSQL & "Where dtAnoEmissao = " & snpConsulta("dtAnoEmissao").Value & " And nrEmpenho = " & "'" & snpConsulta("nrEmpenho").Value & "'"
                                    glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = " & Val(mskcdUG.Text)

                                Else
                                    glbSQL = "Select Subempenho.DtAnoEmissao, Subempenho.NrEmpenho, Subempenho.nrSequenciaSubempenho, Subempenho.DtEmissaoSubempenho," & _
                                             " Subempenho.cdUnidadeGestora, Empenho.cdDespesa, Empenho.idNaturezaDespesaRestos, Empenho.dtEmissaoEmpenho "
                                    glbSQL = glbSQL & "From Subempenho, Empenho "
                                    glbSQL = glbSQL & "Where Subempenho.dtAnoEmissao = " & snpConsulta("dtAnoEmissao").Value
                                    glbSQL = glbSQL & " And Subempenho.nrEmpenho = " & "'" & snpConsulta("nrEmpenho").Value & "'"
                                    glbSQL = glbSQL & " And Subempenho.nrSequenciaSubempenho = " & snpConsulta("nrSequenciaSubEmpenho").Value
                                    glbSQL = glbSQL & " And Subempenho.dtAnoEmissao = Empenho.dtAnoEmissao"
                                    glbSQL = glbSQL & " And Subempenho.nrEmpenho = Empenho.nrEmpenho"
                                    glbSQL = glbSQL & " AND Subempenho.cdUnidadeGestora = " & Val(mskcdUG.Text)
                                End If

                            Else  'Empenho EXTRA
                                ' Any idEmpenho other than 1 is treated as extra-budget.
                                glbSQL = "Select * From EmpenhoExtra "
                                glbSQL = glbSQL & "Where dtAnoEmissao = " & snpConsulta("dtAnoEmissao").Value & " And nrEmpenho = " & "'" & snpConsulta("nrEmpenho").Value & "'"
                                glbSQL = glbSQL & " AND EmpenhoExtra.cdUnidadeGestora = " & Val(mskcdUG.Text)
                            End If

                            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpPadrao, glbPlataforma, rsConsultaEmpenho) = True Then

                                ' Pula a rotina se nao tiver nenhum registro correspondente a pesquisa.
                                If rsConsultaEmpenho.EOF Then

                                    ' A document whose commitment row is missing is reported with
                                    ' its year/number, and both open recordsets are closed before
                                    ' leaving.
                                    Call supSMsgBox("M2630 - Erro de Integridade, não existe o Empenho " & snpConsulta("dtAnoEmissao").Value & "/" & snpConsulta("nrEmpenho").Value & " cadastrado deste Credor! ", 48)
                                    snpConsulta.Close()
                                    rsConsultaEmpenho.Close()

                                    VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                                    Call supVoltaCampo(cboTipoDocumento)
                                    Exit Sub

                                Else

                                    lblNrEmpenho.Caption = rsConsultaEmpenho("nrEmpenho").Value

                                    ' The emission date shown comes from the subempenho itself
                                    ' when the sequence is non-zero; a null date shows a single
                                    ' space.
                                    If snpConsulta("nrSequenciaSubEmpenho").Value = 0 Then

                                        lblDtEmissaoEmpenho.Caption = If(IsNull(rsConsultaEmpenho("dtEmissaoEmpenho").Value), " ", VB6Methods.Format6(rsConsultaEmpenho("dtEmissaoEmpenho").Value, "dd/mm/yyyy", 0, 0))

                                    Else

                                        lblDtEmissaoEmpenho.Caption = If(IsNull(rsConsultaEmpenho("dtEmissaoSubempenho").Value), " ", VB6Methods.Format6(rsConsultaEmpenho("dtEmissaoSubempenho").Value, "dd/mm/yyyy", 0, 0))

                                    End If

                                    ' Pesquisando Consulta de Valores do Empenho.
                                    If snpConsulta("idEmpenho").Value = 1 Then 'Empenho Normal.

                                        ' ValoresEmpenho is keyed by sequence as well, so a plain
                                        ' commitment's amounts are read at sequence 0 and a
                                        ' subempenho's at its own sequence.
                                        If snpConsulta("nrSequenciaSubEmpenho").Value = 0 Then
                                            glbSQL = "Select * From ValoresEmpenho "
                                            glbSQL = glbSQL & "Where dtAnoEmissao = " & snpConsulta("dtAnoEmissao").Value & " And nrEmpenho = " & "'" & snpConsulta("nrEmpenho").Value & "'" & " And nrSequenciaSubempenho = 0"
                                        Else
                                            glbSQL = "Select * From ValoresEmpenho "
                                            glbSQL = glbSQL & "Where dtAnoEmissao = " & snpConsulta("dtAnoEmissao").Value
                                            glbSQL = glbSQL & " And nrEmpenho = " & "'" & snpConsulta("nrEmpenho").Value & "'"
                                            glbSQL = glbSQL & " And nrSequenciaSubempenho = " & snpConsulta("nrSequenciaSubEmpenho").Value

                                            ' For a subempenho the number label gains a four-digit
                                            ' suffix, e.g. number 123 with sequence 2 shows
                                            ' "123/0002".
                                            lblNrEmpenho.Caption &= "/" & VB6Methods.Format6(rsConsultaEmpenho("nrSequenciaSubEmpenho").Value, "0000", 0, 0)

                                        End If

                                        glbSQL = glbSQL & " AND ValoresEmpenho.cdUnidadeGestora = " & Val(mskcdUG.Text)

                                    Else  'Empenho EXTRA
                                        glbSQL = "Select * From ValoresEmpenhoExtra "
                                        glbSQL = glbSQL & "Where dtAnoEmissao = " & snpConsulta("dtAnoEmissao").Value & " And nrEmpenho = " & "'" & snpConsulta("nrEmpenho").Value & "'"
                                        glbSQL = glbSQL & " AND ValoresEmpenhoExtra.cdUnidadeGestora = " & Val(mskcdUG.Text)
                                    End If

                                    If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpPadrao, glbPlataforma, rsValores) = True Then

                                        ' With no values row every amount shows zero.
                                        If rsValores.EOF Then
                                            lblVlEmpenhado.Caption = "0,00"
                                            lblVlLiquidado.Caption = "0,00"
                                            lblVlAnulado.Caption = "0,00"
                                            lblVlPago.Caption = "0,00"
                                        Else
                                            ' Null amounts count as zero and are shown with two
                                            ' decimals and digit grouping.
                                            lblVlEmpenhado.Caption = VB6Methods.Format6(If(IsNull(rsValores("vlEmpenhado").Value), 0, rsValores("vlEmpenhado").Value), "#,###,###,##0.00", 0, 0)

                                            If snpConsulta("idEmpenho").Value = 1 Then 'Empenho Normal.
                                                If snpConsulta("nrSequenciaSubEmpenho").Value = 0 Then
                                                    ' An emission year equal to the movement date's year
                                                    ' marks a current-year commitment. An earlier year
                                                    ' marks it as carried over (Restos) and reveals the
                                                    ' year labels, which LimpaForm hides again.
                                                    If snpConsulta("dtAnoEmissao").Value = Year(VariaveisGlobais.glbDtMovimento) Then
                                                        lblTipoEmpenho.Caption = "Orçamentário"
                                                    Else
                                                        lblAno.Visible = True
                                                        lblAnoEmpenho.Visible = True
                                                        lblAnoEmpenho.Caption = snpConsulta("dtAnoEmissao").Value
                                                        lblTipoEmpenho.Caption = "Restos"
                                                    End If
                                                Else
                                                    If snpConsulta("dtAnoEmissao").Value = Year(VariaveisGlobais.glbDtMovimento) Then
                                                        lblTipoEmpenho.Caption = "Subempenho"
                                                    Else
                                                        lblAno.Visible = True
                                                        lblAnoEmpenho.Visible = True
                                                        lblAnoEmpenho.Caption = snpConsulta("dtAnoEmissao").Value
                                                        lblTipoEmpenho.Caption = "Subempenho de Restos"
                                                    End If
                                                End If
                                                ' Only normal commitments show a liquidated amount;
                                                ' extra-budget ones hide both liquidated labels
                                                ' instead.
                                                lblVlLiquidado.Caption = VB6Methods.Format6(If(IsNull(rsValores("vlLiquidado").Value), 0, rsValores("vlLiquidado").Value), "#,###,###,##0.00", 0, 0)
                                            Else 'Empenho Extra.
                                                lblTipoEmpenho.Caption = "Extra-Orçamentário"
                                                lblLiquidado.Visible = False
                                                lblVlLiquidado.Visible = False
                                            End If

                                            lblVlAnulado.Caption = VB6Methods.Format6(If(IsNull(rsValores("vlAnulado").Value), 0, rsValores("vlAnulado").Value), "#,###,###,##0.00", 0, 0)
                                            lblVlPago.Caption = VB6Methods.Format6(If(IsNull(rsValores("vlPago").Value), 0, rsValores("vlPago").Value), "#,###,###,##0.00", 0, 0)
                                        End If

                                        ' Verifica Despesa
                                        Dim rsTabelaDespesa As DAORecordset
                                        Dim strDsConta As String = ""
                                        Dim cNR_DE As New SULibrary.clsContainer

                                        ' The dotation branch is chosen from the kind caption set
                                        ' above, so that caption must be assigned before this
                                        ' test; for "Subempenho" the cdDespesa comes from the
                                        ' Empenho columns of the join.
                                        If lblTipoEmpenho.Caption = "Orçamentário" Or lblTipoEmpenho.Caption = "Subempenho" Then

                                            ' Procura Despesa
                                            glbSQL = "Select * From Despesa "
                                            ' The expense row supplies the órgão, unit, function,
                                            ' program and nature id used for the dotation line.
                                            glbSQL = glbSQL & "Where cdDespesa = " & rsConsultaEmpenho("cdDespesa").Value
                                            glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = " & Val(mskcdUG.Text)
                                            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpPadrao, glbPlataforma, rsTabelaDespesa) Then Exit Sub

                                            ' Procura Nome do Orgao
                                            If Not rsTabelaDespesa.EOF Then

                                                ' Two OrgaoUnidade reads: the row with cdUnidade 0
                                                ' holds the órgão name, and the row with the
                                                ' expense's unit holds the unit name. Each caption
                                                ' is a space, the two-digit code, three spaces and
                                                ' the name.
                                                glbSQL = "Select * From OrgaoUnidade "
                                                glbSQL = glbSQL & "Where cdOrgao = " & rsTabelaDespesa("cdOrgao").Value & " And cdUnidade = 0"
                                                glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
                                                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpPadrao, glbPlataforma, RcsOrgaoUnidade) Then Exit Sub
                                                If Not RcsOrgaoUnidade.EOF Then lblDsOrgao.Caption = Space(1) & VB6Methods.Format6(RcsOrgaoUnidade("cdOrgao").Value, "00", 0, 0) & Space(3) & RcsOrgaoUnidade("dsOrgaoUnidade").Value
                                                RcsOrgaoUnidade.Close()

                                                glbSQL = "Select * From OrgaoUnidade "
                                                glbSQL = glbSQL & "Where cdOrgao = " & rsTabelaDespesa("cdOrgao").Value & " And cdUnidade = " & rsTabelaDespesa("cdUnidade").Value
                                                glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
                                                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpPadrao, glbPlataforma, RcsOrgaoUnidade) Then Exit Sub
                                                If Not RcsOrgaoUnidade.EOF Then lblDsUnidade.Caption = Space(1) & VB6Methods.Format6(RcsOrgaoUnidade("cdUnidade").Value, "00", 0, 0) & Space(3) & RcsOrgaoUnidade("dsOrgaoUnidade").Value
                                                RcsOrgaoUnidade.Close()

                                                ' Pesquisando Natureza
                                                LocNatureza = fugRetornacdNaturezaDespesa(rsTabelaDespesa("idNaturezaDespesa").Value)
                                                ' Pesquisando ESPECIFICACAO
                                                locEspecificacao = fugRetornadsCatNaturezaDespesa(LocNatureza, "")

                                                ' When glbPortaria42 is 2, program and subprogram
                                                ' use three and four digits instead of two and
                                                ' three. Function 4, program 12 and subprogram 45
                                                ' give "040120045" rather than "0412045". That
                                                ' string is followed by cdDestino, a dot, project
                                                ' and subproject at three digits each, a dot, the
                                                ' nature code, three spaces and its description.
                                                If glbPortaria42 = 2 Then
                                                    lblDsDotacao.Caption = Space(3) & rsTabelaDespesa("cdDespesa").Value & Space(3) & VB6Methods.Format6(rsTabelaDespesa("cdFuncao").Value, "00", 0, 0) & VB6Methods.Format6(rsTabelaDespesa("cdPrograma").Value, "000", 0, 0) & VB6Methods.Format6(rsTabelaDespesa("cdSubprograma").Value, "0000", 0, 0) & rsTabelaDespesa("cdDestino").Value & "." & VB6Methods.Format6(rsTabelaDespesa("cdProjetoAtividade").Value, "000", 0, 0) & VB6Methods.Format6(rsTabelaDespesa("cdSubprojetoSubatividade").Value, "000", 0, 0) & "." & LocNatureza & Space(3) & locEspecificacao
                                                Else
                                                    lblDsDotacao.Caption = Space(3) & rsTabelaDespesa("cdDespesa").Value & Space(3) & VB6Methods.Format6(rsTabelaDespesa("cdFuncao").Value, "00", 0, 0) & VB6Methods.Format6(rsTabelaDespesa("cdPrograma").Value, "00", 0, 0) & VB6Methods.Format6(rsTabelaDespesa("cdSubprograma").Value, "000", 0, 0) & rsTabelaDespesa("cdDestino").Value & "." & VB6Methods.Format6(rsTabelaDespesa("cdProjetoAtividade").Value, "000", 0, 0) & VB6Methods.Format6(rsTabelaDespesa("cdSubprojetoSubatividade").Value, "000", 0, 0) & "." & LocNatureza & Space(3) & locEspecificacao
                                                End If
                                            End If
                                            rsTabelaDespesa.Close()

                                        ElseIf lblTipoEmpenho.Caption = "Extra-Orçamentário" Then

                                            ' Extra-budget commitments have no órgão or unit, so
                                            ' the dotation label is relabelled and shows the
                                            ' accounting account code with the description found
                                            ' by funBuscaContaContabil.
                                            lblOrgao.Visible = False
                                            lblUnidade.Visible = False
                                            lblDotacao.Caption = "Conta:"

                                            ' Procura Conta Contabil
                                            strDsConta = funBuscaContaContabil(rsConsultaEmpenho("cdContaContabil").Value, 9999, False, #12/30/1899#, False)
                                            lblDsDotacao.Caption = Space(3) & rsConsultaEmpenho("cdContaContabil").Value & Space(3) & strDsConta

                                        ElseIf lblTipoEmpenho.Caption = "Restos" Then

                                            ' Carried-over commitments take órgão, unit and nature
                                            ' from the restos columns of the Empenho row instead
                                            ' of from Despesa.
                                            glbSQL = "Select * From OrgaoUnidade "
                                            glbSQL = glbSQL & "Where cdOrgao = " & rsConsultaEmpenho("cdOrgaoRestos").Value & " And cdUnidade = 0 "
                                            glbSQL = glbSQL & " AND OrgaoUnidade.cdUnidadeGestora = " & Val(mskcdUG.Text) & " "
                                            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpPadrao, glbPlataforma, RcsOrgaoUnidade) Then Exit Sub
                                            If Not RcsOrgaoUnidade.EOF Then lblDsOrgao.Caption = Space(1) & VB6Methods.Format6(RcsOrgaoUnidade("cdOrgao").Value, "00", 0, 0) & Space(3) & RcsOrgaoUnidade("dsOrgaoUnidade").Value
                                            RcsOrgaoUnidade.Close()

                                            glbSQL = "Select * From OrgaoUnidade "
                                            glbSQL = glbSQL & "Where cdOrgao =" & rsConsultaEmpenho("cdOrgaoRestos").Value & " And cdUnidade = " & rsConsultaEmpenho("cdUnidadeRestos").Value & " "
                                            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpPadrao, glbPlataforma, RcsOrgaoUnidade) Then Exit Sub
                                            If Not RcsOrgaoUnidade.EOF Then lblDsUnidade.Caption = Space(1) & VB6Methods.Format6(RcsOrgaoUnidade("cdUnidade").Value, "00", 0, 0) & Space(3) & RcsOrgaoUnidade("dsOrgaoUnidade").Value
                                            RcsOrgaoUnidade.Close()

                                            ' Pesquisando Natureza
                                            cNR_DE = fugRetornaNaturezaReceitaDespesaID(enuTipoConsulta.NaturezaDespesa, rsConsultaEmpenho("idNaturezaDespesaRestos").Value, CDate(rsConsultaEmpenho("dtEmissaoEmpenho").Value), True, False)

                                            ' The restos nature is resolved as of the commitment's
                                            ' emission date; when a row comes back, the dotation
                                            ' shows its ValorUsuario code and description.
                                            If Not cNR_DE.EOF Then
                                                locEspecificacao = cNR_DE.FieldByName("Descricao").AsString
                                                lblDsDotacao.Caption = cNR_DE.FieldByName("ValorUsuario").AsString & Space(3) & locEspecificacao
                                            End If
                                            cNR_DE = Nothing
                                        End If

                                        ' The creditor description is refreshed for the creditor
                                        ' and UG just consulted.
                                        mskCdFornecedor.Description = funBuscaFornecedor(mskCdFornecedor.Text, mskcdUG.Text, False)

                                        ' Document fields come from the DoctosEmpenho row; null
                                        ' dates and a null process number show a single space, and
                                        ' a null value shows zero.
                                        lblDtEmissaoDocto.Caption = If(IsNull(snpConsulta("dtEmissao").Value), " ", VB6Methods.Format6(snpConsulta("dtEmissao").Value, "dd/mm/yyyy", 0, 0))
                                        lblDtVenctoDocumento.Caption = If(IsNull(snpConsulta("dtVencimento").Value), " ", VB6Methods.Format6(snpConsulta("dtVencimento").Value, "dd/mm/yyyy", 0, 0))
                                        lblDtPagtoDocumento.Caption = If(IsNull(snpConsulta("dtMovimento").Value), " ", VB6Methods.Format6(snpConsulta("dtMovimento").Value, "dd/mm/yyyy", 0, 0))
                                        lblVlDocumento.Caption = VB6Methods.Format6(If(IsNull(snpConsulta("VlDocumento").Value), 0, snpConsulta("VlDocumento").Value), "#,###,###,##0.00", 0, 0)
                                        lblNrProcCompra.Caption = If(IsNull(snpConsulta("nrProcessoCompra").Value), " ", snpConsulta("nrProcessoCompra").Value)

                                        ' Refresh paints all captions before the recordsets are
                                        ' closed and the pointer restored.
                                        Me.Refresh()

                                        snpConsulta.Close()
                                        rsValores.Close()
                                        rsConsultaEmpenho.Close()
                                        ' Clearing the lookup keys after success means the next
                                        ' Consulta without a new pick searches by the visible
                                        ' fields only.
                                        locAnoEmpenho = 0
                                        locnrEmpenho.Value = ""
                                        locnrSubempenho = 0

                                        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears through LimpaForm and then puts focus on the UG field, which scopes every search.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Call LimpaForm()
        Call supVoltaCampo(mskcdUG)
    End Sub

    ' Nesta rotina, criamos uma consulta de documentos por empenho.
    Private Sub txtNrDocumento_ButtonClick() Handles txtNrDocumento.ButtonClick

        'Inicializando as Variaveis Globais e Locais.
        locAnoEmpenho = 0   ' Ano de emissao do empenho
        locnrEmpenho.Value = ""   ' Numero do Empenho.
        locnrSubempenho = 0 ' Numero de seq. do Subempenho

        ' For platform 1 the grid opens the movement database by name; otherwise it uses the
        ' connection string of glbDatabaseMvtoODBC.
        If glbPlataforma <> 1 Then
            glbConnect = glbDatabaseMvtoODBC.Connect
            glbNomeDatabase = ""
        Else
            glbConnect = ""
            glbNomeDatabase = glbNomeDataBaseMvto
        End If

        'SQL para a tela de seleção
        glbTituloConsulta = "Documentos de Empenho"
        ' glbCampo, glbNomeColunas and glbTamanhoColunas each list nine columns in the same order,
        ' while glbRetorno lists the seven values handed back in the order they are read below.
        glbNomeTabela = "DoctosEmpenho"
        glbCampo = "dtAnoEmissao nrEmpenho SequenciaSubempenho cdFornecedor idTipoDocumento @nrDocumento cdFonteRecurso vlDocumento dtMovimento"
        glbNomeColunas = "[Ano] [Empenho] [Sub.] [Credor] [Tp.] [Número] [Fonte] [Valor] [Data]"
        glbTamanhoColunas = "5 8 6 7 4 14 5 18 14"

        glbRetorno = "idTipoDocumento cdFornecedor nrDocumento cdFonteRecurso dtAnoEmissao nrEmpenho SequenciaSubempenho"

        ' iif turns sequence 0 into null so plain commitments show an empty Sub. column. The list
        ' always filters on the current UG, and on the creditor only when its code is non-zero,
        ' since Val of a blank field is 0.
        glbSQL = "SELECT dtAnoEmissao, nrEmpenho, iif(NrSequenciaSubempenho = 0,null,NrSequenciaSubempenho) as SequenciaSubempenho, cdFornecedor, nrDocumento, idTipoDocumento, cdFonteRecurso, dtMovimento, vlDocumento FROM DoctosEmpenho"
        glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & Val(mskcdUG.Text)
        If Val(mskCdFornecedor.Text) <> 0 Then
            glbSQL = glbSQL & " AND cdFornecedor = " & Val(mskCdFornecedor.Text)
        End If
        glbSQL = glbSQL & " ORDER BY nrDocumento"
        Call supConsultaTabela2("SOMENTEPADRAO", glbSQL, 8000, Nothing)

        ' A pick fills the form in glbRetorno order. The stored type id minus one becomes the
        ' combo index (id 3 gives index 2). Creditor, number, fund, year and commitment number
        ' follow, and the subempenho sequence is taken from glbItemSelect itself.
        If glbItemSelect <> "" Then
            Call supVoltaCampo(cboTipoDocumento)
            cboTipoDocumento.ListIndex = Val(supRetiraRetorno) - 1
            mskCdFornecedor.Text = supRetiraRetorno
            txtNrDocumento.Text = supRetiraRetorno
            mskCdFonteRecurso.Text = supRetiraRetorno
            locAnoEmpenho = Val(supRetiraRetorno)
            locnrEmpenho.Value = supRetiraRetorno
            locnrSubempenho = Val(CStr(glbItemSelect))
            ' The -1 keeps the document field's Leave handler from opening this grid again while
            ' the TABs move focus.
            locRetornoConsulta = -1
            glbItemSelect = VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
            SendKeys("{TAB}", False)
            SendKeys("{TAB}", False)
        End If

        ' glbNomeDatabase was changed for the grid above, so it is set afterwards to the entry
        ' system's own MDB file under glbCaminhoDiretorio; other entry systems keep the value set
        ' for the grid.
        If SISTEMA_ENTRADA = "CPcetil" Then
            glbNomeDatabase = glbCaminhoDiretorio & "\CPC.MDB"
        ElseIf SISTEMA_ENTRADA = "STcetil" Then
            glbNomeDatabase = glbCaminhoDiretorio & "\CPT.MDB"
        ElseIf SISTEMA_ENTRADA = "ORcetil" Then
            glbNomeDatabase = glbCaminhoDiretorio & "\CPO.MDB"
        End If
    End Sub

    ' Quando o usuario "pula" o campo nrDocuemento, pode estar tentando fazer um consulta apartir do nro do Empenho.
    Private Sub txtnrDocumento_Leave() Handles txtNrDocumento.Leave

        ' Leaving the field with type index 2, a blank number and no fresh lookup pick counts the
        ' creditor's documents of that type in the UG. With more than one, the lookup grid opens
        ' so the user picks one; with zero or one the user goes on to Consulta.
        If supValidaCampo(txtNrDocumento) Then

            If cboTipoDocumento.ListIndex >= 2 OrElse supCampoPreenchido(txtNrDocumento) Then

                If cboTipoDocumento.ListIndex = 2 And txtNrDocumento.Text = "" And locRetornoConsulta = 0 Then

                    ' Posiciona a consulta no documento.
                    glbSQL = "Select * From DoctosEmpenho "
                    glbSQL = glbSQL & "Where idTipoDocumento = " & cboTipoDocumento.ListIndex + 1
                    glbSQL = glbSQL & " And cdFornecedor = " & Val(mskCdFornecedor.Text)
                    glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)

                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpPadrao, glbPlataforma, snpConsulta) Then Exit Sub

                    If Not snpConsulta.EOF Then
                        ' MoveLast then MoveFirst makes RecordCount cover all rows, since a DAO
                        ' recordset counts only the rows visited so far.
                        snpConsulta.MoveLast(0)
                        snpConsulta.MoveFirst()
                        If snpConsulta.RecordCount > 1 Then
                            snpConsulta.Close()
                            ' The recordset is closed before the grid opens because Consulta
                            ' reopens this same form-level recordset.
                            txtNrDocumento_ButtonClick()
                            Exit Sub
                        End If
                    End If
                    snpConsulta.Close()
                End If
                ' Resetting the flag ends the skip granted by a lookup pick.
                locRetornoConsulta = 0
            End If
        End If

    End Sub

End Class
