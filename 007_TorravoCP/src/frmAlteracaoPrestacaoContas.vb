' Lets a user reopen a prestação de contas already recorded for an empenho and change only its
' process number and deadline in ValoresEmpenho. The user picks one of four entry kinds in
' cboIdEmpenho, then fills the UG, the empenho number and, depending on the kind, the year and the
' subempenho. Each field's Leave handler checks its value against the database and loads the
' stored dates and process number. Whichever handler finishes that load locks the key fields and
' enables Grava. sbbButtonBar_Grava then writes the two editable values and a log entry in one
' transaction and resets the form through limpa_form. SQL text, lookup settings and lookup results
' all pass through shared globals such as glbSQL and glbItemSelect, so each step overwrites what
' the previous step left there.
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class frmAlteracaoPrestacaoContas
    Inherits SUControls.SUForm
    ''' <summary>
    ''' Empenho row opened by whichever Leave handler looks up the empenho. It stays open while the
    ''' category and supplier queries that follow read cdCatEmpenho and cdFornecedor from it, and it
    ''' is closed once those reads are done.
    ''' </summary>
    Private snpEmpenho As DAORecordset
    ''' <summary>
    ''' Scratch recordset reused for every secondary query: subempenho existence, ValoresEmpenho
    ''' dates, category and supplier. Each handler closes it between queries before the next
    ''' supCreateRecordset call reassigns it.
    ''' </summary>
    Private snpConsulta As DAORecordset
    ''' <summary>
    ''' Set to True in Form_Load and cleared by the first Form_Paint, so supLimpaForm runs once
    ''' after the form is shown and not on every repaint.
    ''' </summary>
    Private locPrimeiraVez As Boolean

    ''' <summary>
    ''' Runs the base form setup and then InitializeComponents, which sets ObjectIsInitializing on
    ''' the base form for the whole of the designer's InitializeComponent call.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'UPGRADE_WARNING: Evento cboIdEmpenho.Click pode ser acionado quando o formulário é inicializado Clique para obter mais informações
    Private Sub cboIdEmpenho_Click() Handles cboIdEmpenho.Click
        ' trata a exibição do subempenho
        If cboIdEmpenho.ListIndex = 0 Then
            ' First kind: there is no subempenho and no visible year. The subempenho is forced to
            ' "0" and the year to the movement year, and these are the values the ValoresEmpenho
            ' queries and the Grava update later use for this kind.
            msknrSubempenho.Text = "0"
            msknrSubempenho.Enabled = False
            msknrSubempenho.Visible = False
            mskdtAno.Text = CStr(Year(glbDtMovimento))
            mskdtAno.Visible = False
        ElseIf cboIdEmpenho.ListIndex = 1 Then
            ' Second kind: the subempenho is asked for and the year stays hidden at the movement
            ' year. msknrSubempenho_Leave and Grava therefore both work on the current year.
            msknrSubempenho.Enabled = True
            msknrSubempenho.Visible = True
            mskdtAno.Visible = False
            mskdtAno.Text = CStr(Year(glbDtMovimento))
            msknrSubempenho.Caption = "Subempenho:"
        ElseIf cboIdEmpenho.ListIndex = 2 Then
            ' Third kind: the year is asked for and the subempenho is fixed at 0. The year text is
            ' cleared just before the Val test, so the test is always met and the field is
            ' prefilled with the movement year minus one; with movement year N it shows N-1.
            msknrSubempenho.Text = "0"
            msknrSubempenho.Enabled = False
            msknrSubempenho.Visible = False
            mskdtAno.Text = ""
            mskdtAno.Visible = True
            mskdtAno.Enabled = True
            If Val(mskdtAno.Text) = 0 Then
                mskdtAno.Text = CStr(Year(glbDtMovimento) - 1)
            End If
        ElseIf cboIdEmpenho.ListIndex = 3 Then
            ' Fourth kind: both the year and the subempenho are asked for. The year gets the same
            ' previous-year default as the third kind.
            msknrSubempenho.Enabled = True
            msknrSubempenho.Visible = True
            mskdtAno.Text = ""
            mskdtAno.Visible = True
            mskdtAno.Enabled = True
            If Val(mskdtAno.Text) = 0 Then
                mskdtAno.Text = CStr(Year(glbDtMovimento) - 1)
            End If
        End If
    End Sub

    'UPGRADE_WARNING: Evento cboIdEmpenho.DropDown pode ser acionado quando o formulário é inicializado Clique para obter mais informações
    Private Sub cboIdEmpenho_DropDown() Handles cboIdEmpenho.DropDown
        'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto cboIdEmpenho.Tag. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        Me.cboIdEmpenho.Tag = "Drop Down"
    End Sub

    ''' <summary>
    ''' Runs the shared field validation on the kind selector when focus leaves it. The Boolean
    ''' result is not used here.
    ''' </summary>
    Private Sub cboIdEmpenho_Leave() Handles cboIdEmpenho.Leave
        Call supValidaCampo((cboIdEmpenho))
    End Sub
    ''' <summary>
    ''' Prepares help ids, button permissions, centring and transparent labels, then fills the
    ''' selector. Every handler in this form branches on ListIndex 0 to 3, not on the ItemData
    ''' values 1 to 4 stored here, so the order of the AddItem calls fixes what each index means.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        subPoeHelpContexIdObjetos(Me)
        '  Define a primeira página de consulta de Registros
        locPrimeiraVez = True
        '  Determina o acesso através do SEGSUITE
        Call supAtribuiPermissaoBotoes(Me)
        '  Centraliza o Form
        Call supCentralizaForm(Me)
        Call supTornaLabelTransparente(Me)
        ' -----------------------------------------
        ' Define para as caixinhas de combinação os itens  e valores das caixinhas
        ' Sequenciais  (Liquidado e Restos a Pagar)
        cboIdEmpenho.AddItem("1 - Orçamentário        ", -1)
        cboIdEmpenho.ItemData(cboIdEmpenho.NewIndex) = 1
        cboIdEmpenho.AddItem("2 - Subempenho          ", -1)
        cboIdEmpenho.ItemData(cboIdEmpenho.NewIndex) = 2
        cboIdEmpenho.AddItem("3 - Restos a Pagar      ", -1)
        cboIdEmpenho.ItemData(cboIdEmpenho.NewIndex) = 3
        cboIdEmpenho.AddItem("4 - Subempenho de Restos", -1)
        cboIdEmpenho.ItemData(cboIdEmpenho.NewIndex) = 4
    End Sub

    ''' <summary>
    ''' Clears the form on the first paint only. locPrimeiraVez is True from Form_Load until then.
    ''' </summary>
    Private Sub Form_Paint() Handles MyBase.Paint
        If locPrimeiraVez Then
            Call supLimpaForm(Me)
            locPrimeiraVez = False
        End If
    End Sub

    ''' <summary>
    ''' Returns the form to its starting state, both after a successful save and from the Limpa
    ''' button. It unlocks the key fields, restores the default UG code and name, blanks the loaded
    ''' labels and editable fields, disables Grava and selects the first kind.
    ''' </summary>
    Private Sub limpa_form()
        cboIdEmpenho.Enabled = True
        txtnrEmpenho.Enabled = True
        mskcdUG.Enabled = True
        ' When glbPermissaoUG is 9999 the creation UG becomes the default; otherwise the permitted
        ' UG is shown. mskcdUG_Leave accepts any code for 9999 but only the permitted code
        ' otherwise. Both values are padded to four digits, so 7 becomes "0007".
        If glbPermissaoUG = 9999 Then
            mskcdUG.Text = VB6Methods.Format6(glbCdUgCriacao, "0000", 0, 0)
            lbldsUnidadeGestora.Caption = glbdsUGCriacao
        Else
            mskcdUG.Text = VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
            lbldsUnidadeGestora.Caption = glbdsPermissaoUG
        End If
        lbldtPagamento.Caption = ""
        lblDtPrestacaoContas.Caption = ""
        lbldsCategoria.Caption = ""
        lblCredor.Caption = ""
        txtnrEmpenho.Text = ""
        msknrSubempenho.Text = "0"
        msknrSubempenho.Visible = False
        mskdtAno.Visible = False
        ' Grava stays off until a Leave handler has loaded a row that has a dtPrestacaoContas.
        sbbButtonBar.ButtonEnabled("Grava") = False
        ' Limpa os controles
        cboIdEmpenho.ListIndex = 0
        txtnrProcessoPrestacaoContas.Text = ""
        mskDtPrazoPrestacaoContas.Text = ""
        ' The two editable fields are re-enabled last because the glbUsaAudesp checks in the Leave
        ' handlers may have disabled them for the previous record.
        Call supVoltaCampo(cboIdEmpenho)
        mskDtPrazoPrestacaoContas.Enabled = True
        txtnrProcessoPrestacaoContas.Enabled = True
    End Sub

    ''' <summary>
    ''' Opens the UG lookup with a filter placed in glbWhere. With permission 9999 the list drops
    ''' codes from 9998 up. When glbTipoInstituicao is also 1, it keeps only codes with
    ''' idFormaContabilizacao 1, plus code 0. Otherwise only the permitted UG is listed.
    ''' </summary>
    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
        If glbPermissaoUG = 9999 Then
            If glbTipoInstituicao = 1 Then
                glbWhere = "(cdUnidadeGestora < 9998 And cdUnidadeGestora <> 0 And idFormaContabilizacao = 1) or cdUnidadeGestora = 0 "
            Else
                glbWhere = "cdUnidadeGestora < 9998"
            End If
        Else
            glbWhere = " cdUnidadeGestora = " & glbPermissaoUG
        End If
        funConsultaTabela("UnidadeGestora", True)
        ' On a selection the code is padded to four digits and glbItemSelect is reset, so a later
        ' lookup does not reuse it. The TAB then moves focus on, which runs mskcdUG_Leave to
        ' validate the chosen code.
        If glbItemSelect <> "" Then
            mskcdUG.Text = glbItemSelect
            mskcdUG.Text = VB6Methods.Format6(mskcdUG.Text, "0000", 0, 0)
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' Validates the typed UG. If it is accepted, the handler shows the UG name and locks the
    ''' field, so every empenho lookup that follows uses the same UG.
    ''' </summary>
    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
        Dim snpUnidadeGestora As DAORecordset
        ' ----------------------------------------------------------------
        ' Verifica se o código da Unidade Gestora é válido
        If supValidaCampo(mskcdUG) Then
            ' An empty field falls back to the creation UG, and the value is then normalised to
            ' four digits; for example "25" becomes "0025".
            If Trim(mskcdUG.Text) = "" Then
                mskcdUG.Text = glbCdUgCriacao
            End If
            mskcdUG.Text = VB6Methods.Format6(Val(mskcdUG.Text), "0000", 0, 0)
            ' Codes above 9990 are refused before any query is made.
            If Val(mskcdUG.Text) > 9990 Then
                Call supSMsgBox("M1200 - Unidade Gestora Inválida!", vbExclamation)
                supVoltaCampo(mskcdUG)
            Else
                ' ----------------------------------------------------
                ' Busca no BD a Unidade Gestora
                glbSQL = "SELECT * FROM UnidadeGestora "
                glbSQL = glbSQL & "WHERE cdUnidadeGestora = " & Val(mskcdUG.Text)
                ' If the recordset cannot be opened, nothing more happens: the field keeps its
                ' value and stays enabled.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpUnidadeGestora) Then
                Else
                    If snpUnidadeGestora.EOF Then
                        Call supSMsgBox("M1210 - Unidade Gestora não cadastrada!", vbExclamation)
                        snpUnidadeGestora.Close()
                        supVoltaCampo(mskcdUG)
                    Else
                        lbldsUnidadeGestora.Caption = snpUnidadeGestora("dsUnidadeGestora").Value
                        ' When glbTipoInstituicao is 1, a UG whose idFormaContabilizacao is not 1
                        ' is refused. This matches the filter the lookup button applies in the
                        ' same case.
                        If (glbTipoInstituicao = 1) And (snpUnidadeGestora("idFormaContabilizacao").Value <> 1) Then
                            Call supSMsgBox("M1204 - Unidade Gestora com processamento descentralizado ou autônomo, não poderá ser usada!", vbExclamation)
                            snpUnidadeGestora.Close()
                            supVoltaCampo(mskcdUG)
                            Exit Sub
                        End If
                        snpUnidadeGestora.Close()
                        ' A user tied to one UG, meaning any permission other than 9999, may only
                        ' enter that code. For example, permission 12 refuses "0013".
                        If glbPermissaoUG <> 9999 Then
                            If Val(mskcdUG.Text) <> glbPermissaoUG Then
                                Call supSMsgBox("M1205 - Unidade Gestora não Autorizada para este Usuário!", vbExclamation)
                                supVoltaCampo(mskcdUG)
                                Exit Sub
                            End If
                        End If

                        mskcdUG.Enabled = False
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Handles the year field, which is shown only for the third and fourth kinds. It requires a
    ''' year earlier than the movement year and finds the empenho for that year. For the third kind
    ''' it also loads the prestação de contas data. For both kinds it shows the category and credor,
    ''' locks the key fields and enables Grava. For the fourth kind, loading the dates is left to
    ''' msknrSubempenho_Leave.
    ''' </summary>
    Private Sub mskdtAno_Leave() Handles mskdtAno.Leave
        If supValidaCampo(mskdtAno) AndAlso supCampoPreenchido(mskdtAno) Then
            'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto mskdtAno.Text. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mskdtAno.Text = mskdtAno.Text
            If cboIdEmpenho.ListIndex > 1 Then
                ' The year must be strictly earlier than the movement year. With movement year N,
                ' both N and N+1 are refused and N-1 passes.
                If (Val(mskdtAno.Text) = Year(glbDtMovimento)) Or (Val(mskdtAno.Text) > Year(glbDtMovimento)) Then
                    Call supSMsgBox("Ano de Emissão Inválido.", vbInformation)
                    supVoltaCampo(mskdtAno)
                    Exit Sub
                End If
            End If
            ' procura o empenho
            If cboIdEmpenho.ListIndex > 1 Then
                ' The empenho number is left-padded with zeros to six characters, as in every
                ' query of this form, so "123" becomes "000123". It is then quoted by
                ' funSQLAjustaString.
                glbSQL = "Select cdCatEmpenho, cdFornecedor From Empenho Where dtAnoEmissao = " & Val(mskdtAno.Text) & " And nrEmpenho = " & funSQLAjustaString(VB6Methods.String6(6 - VB6Methods.Len6(Trim(txtnrEmpenho.Text)), "0") & Trim(txtnrEmpenho.Text))
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpEmpenho) Then
                    Exit Sub
                Else
                    'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpEmpenho().EOF. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    If snpEmpenho.EOF Then
                        Call supSMsgBox("Empenho não Cadastrado!", vbInformation)
                        supVoltaCampo(mskdtAno)
                        snpEmpenho.Close()
                        Exit Sub
                    Else
                        'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpEmpenho().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If snpEmpenho("cdCatEmpenho").Value = 0 Or snpEmpenho("cdCatEmpenho").Value = 1S Then
                            ' Reached for categories 0 and 1; every other category goes on to the
                            ' next checks.
                            Call supSMsgBox("Empenho não é de Recursos Antecipados.", vbInformation)
                            supVoltaCampo(mskdtAno)
                            snpEmpenho.Close()
                            Exit Sub
                        ElseIf cboIdEmpenho.ListIndex = 2 Then
                            ' verifica se não existe subempenhos para este empenho
                            glbSQL = "Select dtAnoEmissao From Subempenho Where dtAnoEmissao = " & Val(mskdtAno.Text)
                            ' For the third kind, an empenho that has any Subempenho row for that
                            ' year and UG is refused. Such cases must be entered through the
                            ' fourth kind instead.
                            glbSQL = glbSQL & " And nrEmpenho = " & funSQLAjustaString(VB6Methods.String6(6 - VB6Methods.Len6(Trim(txtnrEmpenho.Text)), "0") & Trim(txtnrEmpenho.Text))
                            glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
                            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpConsulta) Then
                                Exit Sub
                            Else
                                If Not snpConsulta.EOF Then
                                    Call supSMsgBox("Existe Subempenho para este empenho, a alteração da prestação de contas deverá ser pelo Subempenho!", vbInformation)
                                    supVoltaCampo(mskdtAno)
                                    snpConsulta.Close()
                                    snpEmpenho.Close()
                                    Exit Sub
                                Else
                                    snpConsulta.Close()
                                    ' Reads the stored row for sequence Val(msknrSubempenho.Text),
                                    ' which the Click handler fixed at 0 for this kind.
                                    glbSQL = "Select dtPrestacaoContas, dtConcessao, dtLimitePrestacaoContas, nrProcessoPrestacaoContas, dtConcessao"
                                    glbSQL = glbSQL & "  From ValoresEmpenho "
                                    glbSQL = glbSQL & " Where dtAnoEmissao = " & Val(mskdtAno.Text)
                                    glbSQL = glbSQL & "   AND nrEmpenho = " & funSQLAjustaString(VB6Methods.String6(6 - VB6Methods.Len6(Trim(txtnrEmpenho.Text)), "0") & Trim(txtnrEmpenho.Text))
                                    glbSQL = glbSQL & "   AND cdUnidadeGestora = " & Val(mskcdUG.Text)
                                    glbSQL = glbSQL & "   AND nrSequenciaSubEmpenho = " & Val(msknrSubempenho.Text)
                                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpConsulta) Then
                                        Exit Sub
                                    Else
                                        'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpConsulta().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                        If IsNull(snpConsulta("dtPrestacaoContas").Value) Then
                                            ' Without a stored dtPrestacaoContas there is nothing
                                            ' to alter. Both recordsets are closed and the year
                                            ' field is handed to supVoltaCampo.
                                            Call supSMsgBox("Não foi efetuada a prestação de contas deste empenho.", vbInformation)
                                            supVoltaCampo(mskdtAno)
                                            snpConsulta.Close()
                                            snpEmpenho.Close()
                                            Exit Sub
                                        Else
                                            'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpConsulta().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                            lbldtPagamento.Caption = VB6Methods.Format6(snpConsulta("dtConcessao").Value, "dd/mm/yyyy", 0, 0)
                                            'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpConsulta().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                            lblDtPrestacaoContas.Caption = VB6Methods.Format6(snpConsulta("dtPrestacaoContas").Value, "dd/mm/yyyy", 0, 0)
                                            'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpConsulta().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                            mskDtPrazoPrestacaoContas.Text = If(IsNull(snpConsulta("dtLimitePrestacaoContas").Value), "", VB6Methods.Format6(snpConsulta("dtLimitePrestacaoContas").Value, "dd/mm/yyyy", 0, 0))
                                            'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpConsulta().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                            txtnrProcessoPrestacaoContas.Text = If(IsNull(snpConsulta("nrProcessoPrestacaoContas").Value), "", snpConsulta("nrProcessoPrestacaoContas").Value)
                                            ' The deadline and process number filled above are the
                                            ' only editable values. Null columns become empty
                                            ' text, dates use dd/mm/yyyy, and Grava writes back
                                            ' whatever these fields hold to the same row.
                                            snpConsulta.Close()
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                    ' Reached for both the third and fourth kinds. The category description comes
                    ' from the CP database (glbDatabaseCP), not the movement database, keyed by
                    ' the category still held in the open snpEmpenho.
                    glbSQL = "Select dsCatEmpenho From CategoriaEmpenho Where cdCatEmpenho = " & snpEmpenho("cdCatEmpenho").Value
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpConsulta) Then
                        snpEmpenho.Close()
                        Exit Sub
                    ElseIf Not snpConsulta.EOF Then
                        lbldsCategoria.Caption = snpConsulta("dsCatEmpenho").Value
                    End If

                    snpConsulta.Close()

                    ' procura a descrição do fornecedor
                    glbSQL = "Select nmFornecedor From Fornecedor Where cdFornecedor = " & snpEmpenho("cdFornecedor").Value
                    ' The credor label joins code and name; for example, code 45 with name X shows
                    ' "45 - X". If no Fornecedor row exists, the label keeps the empty text set by
                    ' limpa_form.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpConsulta) Then
                        snpEmpenho.Close()
                        Exit Sub
                    ElseIf Not snpConsulta.EOF Then
                        'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpEmpenho().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' e 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        lblCredor.Caption = snpEmpenho("cdFornecedor").Value & " - " & snpConsulta("nmFornecedor").Value
                    End If

                    snpConsulta.Close()
                    ' Key fields are locked and Grava is enabled here for both kinds. For the
                    ' fourth kind, msknrSubempenho_Leave later loads the dates and also locks the
                    ' year and subempenho.
                    cboIdEmpenho.Enabled = False
                    txtnrEmpenho.Enabled = False
                    mskcdUG.Enabled = False
                    sbbButtonBar.ButtonEnabled("Grava") = True
                    snpEmpenho.Close()
                End If
            End If
            'AUDESP
            If glbUsaAudesp = True Then
                ' With glbUsaAudesp set, the third kind always loses the deadline field. If
                ' funVerificaMesBloqueado returns False for the UG and for the month and date of
                ' the loaded prestação de contas, the process number and Grava are disabled as
                ' well.
                If cboIdEmpenho.ListIndex = 2 Then
                    mskDtPrazoPrestacaoContas.Enabled = False
                    If Not funVerificaMesBloqueado(CShort(Val(mskcdUG.Text)), CShort(Month(CDate(lblDtPrestacaoContas.Caption))), CDate(lblDtPrestacaoContas.Caption), True, "#NULL#", True, CType(0, GARMETIX.Financeira.Dominio.enumEngrenagem)) Then
                        txtnrProcessoPrestacaoContas.Enabled = False
                        sbbButtonBar.ButtonEnabled("Grava") = False
                        Exit Sub
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks a new deadline only once an empenho number is present; with no number there is no
    ''' payment date to compare against.
    ''' </summary>
    Private Sub mskDtPrazoPrestacaoContas_Leave() Handles mskDtPrazoPrestacaoContas.Leave
        Dim locdata As String = ""
        If txtnrEmpenho.Text = "" Then
            Exit Sub
        End If
        If supValidaCampo(mskDtPrazoPrestacaoContas) Then
            If supCampoPreenchido(mskDtPrazoPrestacaoContas) Then
                'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto mskDtPrazoPrestacaoContas.Text. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If mskDtPrazoPrestacaoContas.Text <> "" Then
                    If supValidaData(mskDtPrazoPrestacaoContas, locdata) Then
                        ' DateDiff counts days from the payment date in lbldtPagamento to the date
                        ' returned in locdata. A negative count means the deadline falls before
                        ' payment and is refused: payment on day 10 and a deadline on day 5 of the
                        ' same month gives -5. A deadline on the payment date gives 0 and is
                        ' accepted.
                        If VB6VariantMethods.DateDiff6("d", lbldtPagamento.Caption, locdata, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                            Call supSMsgBox("Data limite da prestação de contas não pode ser menor que a data do pagamento.", vbInformation)
                            supVoltaCampo(mskDtPrazoPrestacaoContas)
                            Exit Sub
                        Else
                            'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto mskDtPrazoPrestacaoContas.Text. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            mskDtPrazoPrestacaoContas.Text = mskDtPrazoPrestacaoContas.Text
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Validates the subempenho for the second and fourth kinds and loads its prestação de contas
    ''' data. The year comes from mskdtAno. For the second kind that field holds the movement year
    ''' set by the Click handler; for the fourth kind, an empty year makes the handler return
    ''' without checking.
    ''' </summary>
    Private Sub msknrSubempenho_Leave() Handles msknrSubempenho.Leave
        ' verifica se o subempenho está cadastrado
        If supValidaCampo(msknrSubempenho) Then
            If supCampoPreenchido(txtnrEmpenho) Then
                If cboIdEmpenho.ListIndex <= 1 Then
                    'se preencheu não executa a obrigatoriedade do subempenho
                Else
                    If Not supCampoPreenchido(mskdtAno) Then
                        Exit Sub
                    End If
                End If
                If supCampoPreenchido(msknrSubempenho) Then
                    'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto msknrSubempenho.Text. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    msknrSubempenho.Text = msknrSubempenho.Text
                    ' First a bare existence test on ValoresEmpenho for year, sequence, six-digit
                    ' number and UG. A missing row hands the empenho number field, not the
                    ' subempenho field, to supVoltaCampo.
                    glbSQL = "Select 1 From ValoresEmpenho Where dtAnoEmissao = " & Val(mskdtAno.Text)
                    glbSQL = glbSQL & " And nrSequenciaSubempenho = " & Val(msknrSubempenho.Text)
                    glbSQL = glbSQL & " And nrEmpenho =" & funSQLAjustaString(VB6Methods.String6(6 - VB6Methods.Len6(Trim(txtnrEmpenho.Text)), "0") & Trim(txtnrEmpenho.Text))
                    glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpConsulta) Then
                        Exit Sub
                    ElseIf snpConsulta.EOF Then
                        Call supSMsgBox("Subempenho inexistente!", vbInformation)
                        snpConsulta.Close()
                        'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto txtnrEmpenho.Text. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        supVoltaCampo(txtnrEmpenho)
                    Else
                        ' Reads the same row again for the values to show. As in the other
                        ' handlers, a null dtPrestacaoContas refuses the record.
                        glbSQL = "Select nrProcessoPrestacaoContas, dtLimitePrestacaoContas, dtPrestacaoContas, dtConcessao"
                        glbSQL = glbSQL & "  From ValoresEmpenho "
                        glbSQL = glbSQL & " Where dtAnoEmissao = " & Val(mskdtAno.Text)
                        glbSQL = glbSQL & "   And nrSequenciaSubempenho = " & Val(msknrSubempenho.Text)
                        glbSQL = glbSQL & "   And nrEmpenho =" & funSQLAjustaString(VB6Methods.String6(6 - VB6Methods.Len6(Trim(txtnrEmpenho.Text)), "0") & Trim(txtnrEmpenho.Text))
                        glbSQL = glbSQL & "   AND cdUnidadeGestora = " & Val(mskcdUG.Text)
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpConsulta) Then
                            Exit Sub
                        Else
                            'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpConsulta().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            If IsNull(snpConsulta("dtPrestacaoContas").Value) Then
                                Call supSMsgBox("Não foi efetuada a prestação de contas deste empenho ou ela foi realizada em exercício anterior.", vbInformation)
                                supVoltaCampo(msknrSubempenho)
                                snpConsulta.Close()
                                Exit Sub
                            Else
                                'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpConsulta().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                lbldtPagamento.Caption = VB6Methods.Format6(snpConsulta("dtConcessao").Value, "dd/mm/yyyy", 0, 0)
                                'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpConsulta().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                lblDtPrestacaoContas.Caption = VB6Methods.Format6(snpConsulta("dtPrestacaoContas").Value, "dd/mm/yyyy", 0, 0)
                                'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpConsulta().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                mskDtPrazoPrestacaoContas.Text = If(IsNull(snpConsulta("dtLimitePrestacaoContas").Value), "", VB6Methods.Format6(snpConsulta("dtLimitePrestacaoContas").Value, "dd/mm/yyyy", 0, 0))
                                'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpConsulta().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                txtnrProcessoPrestacaoContas.Text = If(IsNull(snpConsulta("nrProcessoPrestacaoContas").Value), "", snpConsulta("nrProcessoPrestacaoContas").Value)
                                snpConsulta.Close()
                                ' Every key field, including year and subempenho, is locked, so
                                ' the UPDATE in Grava targets exactly the row just loaded.
                                cboIdEmpenho.Enabled = False
                                txtnrEmpenho.Enabled = False
                                mskdtAno.Enabled = False
                                msknrSubempenho.Enabled = False
                                mskcdUG.Enabled = False
                                sbbButtonBar.ButtonEnabled("Grava") = True
                                ' For the second and fourth kinds with glbUsaAudesp set, the
                                ' deadline is always locked. A False result from
                                ' funVerificaMesBloqueado for the prestação de contas month also
                                ' disables Grava and the process number.
                                If glbUsaAudesp = True Then
                                    If cboIdEmpenho.ListIndex = 1 OrElse cboIdEmpenho.ListIndex = 3 Then
                                        mskDtPrazoPrestacaoContas.Enabled = False
                                        If Not funVerificaMesBloqueado(CShort(Val(mskcdUG.Text)), CShort(Month(CDate(lblDtPrestacaoContas.Caption))), CDate(lblDtPrestacaoContas.Caption), True, "#NULL#", True, CType(0, GARMETIX.Financeira.Dominio.enumEngrenagem)) Then
                                            Me.sbbButtonBar.ButtonEnabled("Grava") = False
                                            Me.txtnrProcessoPrestacaoContas.Enabled = False
                                        End If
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
    ''' Fills the global lookup settings (table, title, columns, widths, returned fields and SQL)
    ''' and calls sugConsultaTabela. The list shows subempenhos of the typed empenho that already
    ''' have a prestação de contas. glbConnect and glbNomeDatabase point the lookup at the movement
    ''' database: its ODBC connect string when glbPlataforma is not 1, otherwise its file name.
    ''' </summary>
    Private Sub msknrSubempenho_ButtonClick() Handles msknrSubempenho.ButtonClick
        If glbPlataforma <> 1 Then
            glbConnect = glbDatabaseMvtoODBC.Connect
            glbNomeDatabase = ""
        Else
            glbConnect = ""
            glbNomeDatabase = glbNomeDataBaseMvto
        End If
        glbNomeTabela = "ValoresEmpenho"
        glbTituloConsulta = "Subempenhos Pagos"
        glbCampo = "@ValoresEmpenho.nrEmpenho nrSequenciaSubempenho valorPago"
        glbNomeColunas = "[Empenho] [Sub] [Valor Pago]"
        glbTamanhoColunas = "9 5 17"
        glbRetorno = "nrEmpenho nrSequenciaSubempenho"
        ' valorPago shows vlPago when it is positive and vlRestosAPrestar otherwise; for example,
        ' vlPago 0 with vlRestosAPrestar 150 lists 150.
        glbSQL = "SELECT ValoresEmpenho.nrEmpenho, nrSequenciaSubempenho, iif(vlPago > 0, vlPago,vlRestosAPrestar) as valorPago"
        glbSQL = glbSQL & " FROM ValoresEmpenho, Empenho"
        glbSQL = glbSQL & " WHERE ValoresEmpenho.cdUnidadeGestora = " & Val(mskcdUG.Text)
        ' The second kind searches the movement year; other kinds search the typed year.
        If cboIdEmpenho.ListIndex = 1 Then
            glbSQL = glbSQL & " AND ValoresEmpenho.dtAnoEmissao = " & Year(glbDtMovimento)
        Else
            'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto mskdtAno.Text. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            glbSQL = glbSQL & " AND ValoresEmpenho.dtAnoEmissao = " & Val(mskdtAno.Text)
        End If
        glbSQL = glbSQL & " AND ValoresEmpenho.nrEmpenho =  " & funSQLAjustaString(VB6Methods.String6(6 - VB6Methods.Len6(Trim(txtnrEmpenho.Text)), "0") & Trim(txtnrEmpenho.Text))
        glbSQL = glbSQL & " AND ValoresEmpenho.cdUnidadeGestora = Empenho.cdUnidadeGestora"
        glbSQL = glbSQL & " AND ValoresEmpenho.dtAnoEmissao = Empenho.dtAnoEmissao"
        glbSQL = glbSQL & " AND ValoresEmpenho.nrEmpenho = Empenho.nrEmpenho"
        ' A typed nonzero subempenho narrows the list to that sequence; 0 or empty lists all
        ' sequences.
        If Val(msknrSubempenho.Text) <> 0 Then
            glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & Val(msknrSubempenho.Text)
        End If
        ' Rows with category 1, rows without dtPrestacaoContas and rows with sequence 0 are left
        ' out.
        glbSQL = glbSQL & " AND cdCatEmpenho <> " & 1
        glbSQL = glbSQL & " AND dtPrestacaoContas is not NULL"
        glbSQL = glbSQL & " AND nrSequenciaSubempenho > 0"
        glbSQL = glbSQL & " ORDER BY ValoresEmpenho.nrEmpenho, nrSequenciaSubempenho"
        sugConsultaTabela(glbSQL)
        ' After the lookup, glbNomeDatabase is set back to a .MDB path under glbCaminhoDiretorio
        ' chosen by SISTEMA_ENTRADA. For any other value it keeps the movement setting made above.
        If SISTEMA_ENTRADA = "CPcetil" Then
            glbNomeDatabase = glbCaminhoDiretorio & "\CPC.MDB"
        ElseIf SISTEMA_ENTRADA = "STcetil" Then
            glbNomeDatabase = glbCaminhoDiretorio & "\CPT.MDB"
        ElseIf SISTEMA_ENTRADA = "ORcetil" Then
            glbNomeDatabase = glbCaminhoDiretorio & "\CPO.MDB"
        End If
        ' supRetiraRetorno is called once per value in glbRetorno order: empenho first, then
        ' subempenho. Each TAB moves focus one field on so the Leave handlers validate the choice,
        ' and the fourth kind sends a third TAB.
        If glbItemSelect <> "" Then
            txtnrEmpenho.Text = supRetiraRetorno()
            modRotinas.SendKeys("{TAB}", False)
            msknrSubempenho.Text = supRetiraRetorno()
            modRotinas.SendKeys("{TAB}", False)
            If cboIdEmpenho.ListIndex = 3 Then
                modRotinas.SendKeys("{TAB}", False)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Saves the edited process number and deadline. Required fields depend on the kind: subempenho
    ''' for the second and fourth kinds, year for the third and fourth. If a required field is
    ''' missing, the method returns before anything is written.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        If Not supPermiteGravacao(Me, False, True) Then Exit Sub
        If Not supCampoPreenchido(txtnrEmpenho) Then Exit Sub
        If cboIdEmpenho.ListIndex = 1 Or cboIdEmpenho.ListIndex = 3 Then
            If Not supCampoPreenchido(msknrSubempenho) Then Exit Sub
        End If
        If cboIdEmpenho.ListIndex = 2 Or cboIdEmpenho.ListIndex = 3 Then
            If Not supCampoPreenchido(mskdtAno) Then Exit Sub
        End If
        ' An empty subempenho becomes 0, so the Val calls below select sequence 0.
        msknrSubempenho.Text = If(msknrSubempenho.Text = "", 0, msknrSubempenho.Text)

        Try
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            ' Grava is disabled for the whole save. If supVerificaAutorizacao refuses, the method
            ' returns with Grava still off, and the Finally block only restores the mouse pointer.
            sbbButtonBar.ButtonEnabled("Grava") = False
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                Exit Sub
            End If
            ' Inicia uma transação para que a inclusão seja atômica
            sugBeginTrans()

            Call SugBloqueiaAcessoMultiUsuario()

            ' Only nrProcessoPrestacaoContas and dtLimitePrestacaoContas change. The row is picked
            ' by year, six-digit empenho number, subempenho sequence and UG, which is the same key
            ' the Leave handlers read from. For the first and third kinds the sequence is 0.
            glbSQL = "UPDATE ValoresEmpenho "
            glbSQL = glbSQL & "   SET nrProcessoPrestacaoContas = " & funSQLAjustaString(txtnrProcessoPrestacaoContas.Text)
            glbSQL = glbSQL & "     , dtLimitePrestacaoContas = " & funSQLAjustaData(mskDtPrazoPrestacaoContas.Text)
            glbSQL = glbSQL & " WHERE dtAnoEmissao = " & Val(mskdtAno.Text)
            glbSQL = glbSQL & " AND nrEmpenho = " & funSQLAjustaString(VB6Methods.String6(6 - VB6Methods.Len6(Trim(txtnrEmpenho.Text)), "0") & Trim(txtnrEmpenho.Text))
            glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & Val(msknrSubempenho.Text)
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
            If Not supCreateRecordset(glbSQL, 2048, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            Else
                glbFuncao = Me.Caption
                ' The log text joins the year, the typed empenho number, the sequence (only when
                ' above 0) and the credor label. Sequence 2 appends "-2" after the number;
                ' sequence 0 appends nothing.
                glbServico = "Empenho: nº " & Val(mskdtAno.Text) & "/" & txtnrEmpenho.Text & If(Val(msknrSubempenho.Text) > 0, "-" & Val(msknrSubempenho.Text), "") & " Credor:" & lblCredor.Caption

                ' The update and the log entry are committed together, and if funIncluiLog fails
                ' the update is rolled back with it. After a commit, the method resets the form
                ' with limpa_form and returns early. The Limpa call below is therefore reached
                ' only when the update or the log did not succeed.
                If Not funIncluiLog(glbDtMovimento, glbFuncao, glbServico, "A") Then
                    Call sugRollback()
                Else
                    Call sugCommitTrans()
                    Me.SetFocus()
                    VB6Methods.DoEvents6()
                    limpa_form()
                    VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If
            End If

            sbbButtonBar.ButtonExecute("Limpa")
            Exit Sub

        Catch ex As Exception
            ' Trata erros gerais
            Call sugRollback()

            ' ----------------------------------------------------------------------------------
            ' Trata os demais erros possíveis.
            Call sugTrataMensagensSistema(ex)
            ' ----------------------------------------------------------------------------------
        Finally
            ' Finally runs on every exit, including the early returns, so the hourglass is reset
            ' however the save ends.
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' The Limpa button applies the same reset that follows a successful save.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        limpa_form()
    End Sub

    ''' <summary>
    ''' Opens the empenho lookup with settings that depend on the kind. Every variant is limited to
    ''' the typed UG, to categories 2 to 7, 9 and 10, and to rows that have a dtPrestacaoContas. A
    ''' typed empenho number, padded to six digits, narrows the list to that number.
    ''' </summary>
    Private Sub txtNrEmpenho_ButtonClick() Handles txtnrEmpenho.ButtonClick
        If glbPlataforma <> 1 Then
            glbConnect = glbDatabaseMvtoODBC.Connect
            glbNomeDatabase = ""
        Else
            glbConnect = ""
            glbNomeDatabase = glbNomeDataBaseMvto
        End If
        glbNomeTabela = "ValoresEmpenho"

        ' First kind: current-year rows with subempenho sequence 0, listing number and vlPago.
        If cboIdEmpenho.ListIndex = 0 Then
            glbTituloConsulta = "Empenhos Pagos"
            glbCampo = "@ValoresEmpenho.nrEmpenho vlPago"
            glbNomeColunas = "[Empenho] [Valor Pago]"
            glbTamanhoColunas = "9 17"
            glbRetorno = "nrEmpenho vlPago"
            glbSQL = "SELECT ValoresEmpenho.nrEmpenho, vlPago"
            glbSQL = glbSQL & " FROM ValoresEmpenho, Empenho"
            glbSQL = glbSQL & " WHERE ValoresEmpenho.cdUnidadeGestora = " & Val(mskcdUG.Text)
            glbSQL = glbSQL & " AND ValoresEmpenho.dtAnoEmissao = " & Year(glbDtMovimento)
            If Trim(txtnrEmpenho.Text) <> "" Then
                glbSQL = glbSQL & " AND ValoresEmpenho.nrEmpenho =  " & funSQLAjustaString(VB6Methods.String6(6 - VB6Methods.Len6(Trim(txtnrEmpenho.Text)), "0") & Trim(txtnrEmpenho.Text))
            End If
            glbSQL = glbSQL & " AND ValoresEmpenho.cdUnidadeGestora = Empenho.cdUnidadeGestora"
            glbSQL = glbSQL & " AND ValoresEmpenho.dtAnoEmissao = Empenho.dtAnoEmissao"
            glbSQL = glbSQL & " AND ValoresEmpenho.nrEmpenho = Empenho.nrEmpenho"

            glbSQL = glbSQL & " AND nrSequenciaSubempenho = 0"
            glbSQL = glbSQL & " AND (cdCatEmpenho Between 2 And 7 Or cdCatEmpenho = 9 or cdCatEmpenho = 10)"
            glbSQL = glbSQL & " AND dtPrestacaoContas is not null"
            glbSQL = glbSQL & " ORDER BY ValoresEmpenho.nrEmpenho"
        ElseIf cboIdEmpenho.ListIndex = 1 Then
            glbTituloConsulta = "Subempenhos Pagos"
            glbCampo = "@ValoresEmpenho.nrEmpenho nrSequenciaSubempenho vlPago"
            glbNomeColunas = "[Empenho] [Sub] [Valor Pago]"
            glbTamanhoColunas = "9 5 17"
            glbRetorno = "nrEmpenho nrSequenciaSubempenho vlPago"
            glbSQL = "SELECT ValoresEmpenho.nrEmpenho, nrSequenciaSubempenho, vlPago"
            glbSQL = glbSQL & " FROM ValoresEmpenho, Empenho"
            glbSQL = glbSQL & " WHERE ValoresEmpenho.cdUnidadeGestora = " & Val(mskcdUG.Text)
            glbSQL = glbSQL & " AND ValoresEmpenho.dtAnoEmissao = " & Year(glbDtMovimento)
            If Trim(txtnrEmpenho.Text) <> "" Then
                glbSQL = glbSQL & " AND ValoresEmpenho.nrEmpenho =  " & funSQLAjustaString(VB6Methods.String6(6 - VB6Methods.Len6(Trim(txtnrEmpenho.Text)), "0") & Trim(txtnrEmpenho.Text))
            End If
            glbSQL = glbSQL & " AND ValoresEmpenho.cdUnidadeGestora = Empenho.cdUnidadeGestora"
            glbSQL = glbSQL & " AND ValoresEmpenho.dtAnoEmissao = Empenho.dtAnoEmissao"
            glbSQL = glbSQL & " AND ValoresEmpenho.nrEmpenho = Empenho.nrEmpenho"
            If Val(msknrSubempenho.Text) <> 0 Then
                glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & Val(msknrSubempenho.Text)
            End If
            glbSQL = glbSQL & " AND (cdCatEmpenho Between 2 And 7 Or cdCatEmpenho = 9 or cdCatEmpenho = 10)"
            glbSQL = glbSQL & " AND dtPrestacaoContas is not null"
            glbSQL = glbSQL & " ORDER BY ValoresEmpenho.nrEmpenho, nrSequenciaSubempenho"
        ElseIf cboIdEmpenho.ListIndex = 2 Then
            glbTituloConsulta = "Empenhos de Restos Pagos"
            glbCampo = "ValoresEmpenho.dtAnoEmissao @ValoresEmpenho.nrEmpenho valorPago"
            glbNomeColunas = "[Ano] [Empenho] [Valor Pago]"
            glbTamanhoColunas = "5 9 17"
            glbRetorno = "dtAnoEmissao nrEmpenho valorPago"
            glbSQL = "SELECT ValoresEmpenho.dtAnoEmissao, ValoresEmpenho.nrEmpenho, iif(vlPago > 0, vlPago,vlRestosAPrestar) as ValorPago"
            glbSQL = glbSQL & " FROM ValoresEmpenho, Empenho"
            glbSQL = glbSQL & " WHERE ValoresEmpenho.cdUnidadeGestora = " & Val(mskcdUG.Text)
            glbSQL = glbSQL & " AND ValoresEmpenho.dtAnoEmissao < " & Year(glbDtMovimento)
            If Trim(txtnrEmpenho.Text) <> "" Then
                glbSQL = glbSQL & " AND ValoresEmpenho.nrEmpenho =  " & funSQLAjustaString(VB6Methods.String6(6 - VB6Methods.Len6(Trim(txtnrEmpenho.Text)), "0") & Trim(txtnrEmpenho.Text))
            End If
            glbSQL = glbSQL & " AND ValoresEmpenho.cdUnidadeGestora = Empenho.cdUnidadeGestora"
            glbSQL = glbSQL & " AND ValoresEmpenho.dtAnoEmissao = Empenho.dtAnoEmissao"
            glbSQL = glbSQL & " AND ValoresEmpenho.nrEmpenho = Empenho.nrEmpenho"
            glbSQL = glbSQL & " AND nrSequenciaSubempenho = 0"
            glbSQL = glbSQL & " AND (cdCatEmpenho Between 2 And 7 Or cdCatEmpenho = 9 or cdCatEmpenho = 10)"
            glbSQL = glbSQL & " AND dtPrestacaoContas is not NULL"
            glbSQL = glbSQL & " ORDER BY ValoresEmpenho.dtAnoEmissao, ValoresEmpenho.nrEmpenho, nrSequenciaSubempenho"

        Else
            ' Fourth kind: earlier years with sequence above 0. glbRetorno here holds year, number
            ' and valorPago.
            glbTituloConsulta = "Subempenhos de Restos Pagos"
            glbCampo = "ValoresEmpenho.dtAnoEmissao @ValoresEmpenho.nrEmpenho ValoresEmpenho.nrSequenciaSubempenho valorPago"
            glbNomeColunas = "[Ano] [Empenho] [Sub] [Valor Pago]"
            glbTamanhoColunas = "5 9 5 17"
            glbRetorno = "dtAnoEmissao nrEmpenho valorPago"
            glbSQL = "SELECT ValoresEmpenho.dtAnoEmissao, ValoresEmpenho.nrEmpenho, ValoresEmpenho.nrSequenciaSubempenho, iif(vlPago > 0, vlPago,vlRestosAPrestar) as ValorPago"
            glbSQL = glbSQL & " FROM ValoresEmpenho, Empenho"
            glbSQL = glbSQL & " WHERE ValoresEmpenho.cdUnidadeGestora = " & Val(mskcdUG.Text)
            glbSQL = glbSQL & " AND ValoresEmpenho.dtAnoEmissao < " & Year(glbDtMovimento)
            If Trim(txtnrEmpenho.Text) <> "" Then
                glbSQL = glbSQL & " AND ValoresEmpenho.nrEmpenho =  " & funSQLAjustaString(VB6Methods.String6(6 - VB6Methods.Len6(Trim(txtnrEmpenho.Text)), "0") & Trim(txtnrEmpenho.Text))
            End If
            glbSQL = glbSQL & " AND ValoresEmpenho.cdUnidadeGestora = Empenho.cdUnidadeGestora"
            glbSQL = glbSQL & " AND ValoresEmpenho.dtAnoEmissao = Empenho.dtAnoEmissao"
            glbSQL = glbSQL & " AND ValoresEmpenho.nrEmpenho = Empenho.nrEmpenho"
            glbSQL = glbSQL & " AND nrSequenciaSubempenho > 0"
            glbSQL = glbSQL & " AND (cdCatEmpenho Between 2 And 7 Or cdCatEmpenho = 9 or cdCatEmpenho = 10)"
            glbSQL = glbSQL & " AND dtPrestacaoContas is not NULL"
            glbSQL = glbSQL & " ORDER BY ValoresEmpenho.dtAnoEmissao, ValoresEmpenho.nrEmpenho, nrSequenciaSubempenho"
        End If
        sugConsultaTabela(glbSQL)
        If SISTEMA_ENTRADA = "CPcetil" Then
            glbNomeDatabase = glbCaminhoDiretorio & "\CPC.MDB"
        ElseIf SISTEMA_ENTRADA = "STcetil" Then
            glbNomeDatabase = glbCaminhoDiretorio & "\CPT.MDB"
        ElseIf SISTEMA_ENTRADA = "ORcetil" Then
            glbNomeDatabase = glbCaminhoDiretorio & "\CPO.MDB"
        End If
        ' Before the selection is read, the next field the kind needs is handed to supVoltaCampo,
        ' but only when an empenho number is already typed.
        If cboIdEmpenho.ListIndex = 1 Then
            If Trim(txtnrEmpenho.Text) <> "" Then
                Call supVoltaCampo(msknrSubempenho)
            End If
        ElseIf cboIdEmpenho.ListIndex = 2 Then

            If Trim(txtnrEmpenho.Text) <> "" Then
                Call supVoltaCampo(mskdtAno)
            End If
        ElseIf cboIdEmpenho.ListIndex = 3 Then
            If Trim(txtnrEmpenho.Text) <> "" Then
                Call supVoltaCampo(msknrSubempenho)
            End If
        End If
        ' Returned values are taken in glbRetorno order: the year first for the third and fourth
        ' kinds, then the empenho number, then the subempenho for the second kind only. The TAB
        ' then moves focus on so the following Leave handler validates the choice.
        If glbItemSelect <> "" Then
            If cboIdEmpenho.ListIndex > 1 Then
                mskdtAno.Text = supRetiraRetorno()
            End If
            txtnrEmpenho.Text = supRetiraRetorno()
            If cboIdEmpenho.ListIndex = 1 Then
                msknrSubempenho.Text = supRetiraRetorno()
            End If
            modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' Only digits and backspace get through. Any other key code outside 48 to 57 becomes 0, so "a"
    ''' (97) and "-" (45) are dropped. The range test also covers the two quote checks above it.
    ''' </summary>
    Private Sub txtnrEmpenho_KeyPress(ByRef KeyAscii As Short) Handles txtnrEmpenho.KeyPress
        If VB6VariantMethods.Chr6(KeyAscii) = """" Then
            KeyAscii = 0
        End If
        If VB6VariantMethods.Chr6(KeyAscii) = "'" Then
            KeyAscii = 0
        End If
        If (KeyAscii < 48 Or KeyAscii > 57) And Not (KeyAscii = 8) Then
            KeyAscii = 0
        End If
    End Sub

    ''' <summary>
    ''' Validates the empenho number. For the first kind it does the whole load: empenho, subempenho
    ''' check, category, credor and ValoresEmpenho dates, then locks the keys and enables Grava. For
    ''' the second kind it only pads the number, leaving the load to msknrSubempenho_Leave. For the
    ''' third and fourth kinds the load happens in mskdtAno_Leave.
    ''' </summary>
    Private Sub txtNrEmpenho_Leave() Handles txtnrEmpenho.Leave
        ' ID_Ordem = 0 -> Orçamentário
        ' ID_Ordem = 1 -> SubEmpenho
        ' ID_Ordem = 2 -> RestosAPagar
        ' ID_Ordem = 3 -> Sub-Empenho de Restos a Pagar
        Dim ID_ordem As Short

        If supValidaCampo(txtnrEmpenho) Then
            If supCampoPreenchido(txtnrEmpenho) Then
                ' verifica se o empenho já está cadastrado
                'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto txtnrEmpenho.Text. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                txtnrEmpenho.Text = txtnrEmpenho.Text
                ' Pads to six digits, so "42" becomes "000042". Every later query and the Grava
                ' UPDATE compare against this form.
                txtnrEmpenho.Text = VB6Methods.String6(6 - VB6Methods.Len6(Trim(txtnrEmpenho.Text)), "0") & Trim(txtnrEmpenho.Text)
                ' The current kind is saved so the selector can be set back to it after a
                ' not-found message.
                ID_ordem = cboIdEmpenho.ListIndex
                If cboIdEmpenho.ListIndex <= 1 Then
                    If cboIdEmpenho.ListIndex = 0 Then
                        ' For this kind only the movement year is searched.
                        glbSQL = "Select * From Empenho Where dtAnoEmissao = " & Year(glbDtMovimento)
                        glbSQL = glbSQL & " And nrEmpenho = " & funSQLAjustaString(VB6Methods.String6(6 - VB6Methods.Len6(Trim(txtnrEmpenho.Text)), "0") & Trim(txtnrEmpenho.Text))
                        glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpEmpenho) Then
                            Exit Sub
                        Else
                            'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpEmpenho().EOF. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            If snpEmpenho.EOF Then
                                Call supSMsgBox("Empenho não Cadastrado!", vbInformation)
                                'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto txtnrEmpenho.Text. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                supVoltaCampo(txtnrEmpenho)
                                cboIdEmpenho.ListIndex = ID_ordem
                                snpEmpenho.Close()
                                Exit Sub
                            Else
                                'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpEmpenho().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                If snpEmpenho("cdCatEmpenho").Value = 0 Or snpEmpenho("cdCatEmpenho").Value = 1S Then
                                    ' Categories 0 and 1 are refused here with the M1396 message.
                                    Call supSMsgBox("M1396 - Empenho não é de Recursos Antecipados.", vbInformation)
                                    supVoltaCampo(txtnrEmpenho)
                                    snpEmpenho.Close()
                                    Exit Sub
                                End If
                            End If
                            ' An empenho with Subempenho rows in the current year is refused. Its
                            ' prestação de contas has to be handled through the second kind.
                            If cboIdEmpenho.ListIndex = 0 Then
                                ' verifica se existem subempenhos para este empenho
                                glbSQL = "Select dtAnoEmissao From Subempenho Where dtAnoEmissao = " & Year(glbDtMovimento)
                                glbSQL = glbSQL & " And nrEmpenho = " & funSQLAjustaString(VB6Methods.String6(6 - VB6Methods.Len6(Trim(txtnrEmpenho.Text)), "0") & Trim(txtnrEmpenho.Text))
                                glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
                                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpConsulta) Then
                                    Exit Sub
                                Else
                                    If Not snpConsulta.EOF Then
                                        Call supSMsgBox("Existe Subempenho para este empenho, a prestação de contas deverá ser pelo Subempenho!", vbInformation)
                                        supVoltaCampo(txtnrEmpenho)
                                        snpConsulta.Close()
                                        snpEmpenho.Close()
                                        Exit Sub
                                    End If
                                    snpConsulta.Close()
                                End If
                            End If
                            ' The empenho's own year fills mskdtAno, so Grava's WHERE clause uses
                            ' it for this kind.
                            mskdtAno.Text = snpEmpenho("dtAnoEmissao").Value
                            ' procura a descrição da categoria do empenho
                            glbSQL = "Select dsCatEmpenho From CategoriaEmpenho Where cdCatEmpenho = " & snpEmpenho("cdCatEmpenho").Value
                            ' Category and credor labels come from the CP database, keyed by
                            ' values still held in snpEmpenho. snpEmpenho is closed once both have
                            ' been read.
                            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpConsulta) Then
                                snpEmpenho.Close()
                                Exit Sub
                            Else
                                'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpConsulta().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                lbldsCategoria.Caption = snpConsulta("dsCatEmpenho").Value
                            End If
                            snpConsulta.Close()
                            ' procura a descrição do fornecedor
                            glbSQL = "Select nmFornecedor From Fornecedor Where cdFornecedor = " & snpEmpenho("cdFornecedor").Value
                            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpConsulta) Then
                                snpEmpenho.Close()
                                Exit Sub
                            Else
                                ' Preenche o controle com a descrição
                                If Not snpConsulta.EOF Then
                                    'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpEmpenho().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' e 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                    lblCredor.Caption = snpEmpenho("cdFornecedor").Value & " - " & snpConsulta("nmFornecedor").Value
                                End If

                                snpConsulta.Close()
                            End If
                            snpEmpenho.Close()

                            ' ----------------------------------------------------
                            ' Procura os dados da prestação de contas
                            glbSQL = "Select nrProcessoPrestacaoContas, dtLimitePrestacaoContas, dtPrestacaoContas, dtConcessao"
                            glbSQL = glbSQL & "  From ValoresEmpenho "
                            ' Reads the dates for sequence Val(msknrSubempenho.Text), which the
                            ' Click handler set to 0 for this kind.
                            glbSQL = glbSQL & " Where dtAnoEmissao = " & Year(glbDtMovimento)
                            glbSQL = glbSQL & "   And nrSequenciaSubempenho = " & Val(msknrSubempenho.Text)
                            glbSQL = glbSQL & "   And nrEmpenho =" & funSQLAjustaString(VB6Methods.String6(6 - VB6Methods.Len6(Trim(txtnrEmpenho.Text)), "0") & Trim(txtnrEmpenho.Text))
                            glbSQL = glbSQL & "   AND cdUnidadeGestora = " & Val(mskcdUG.Text)
                            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpConsulta) Then
                                Exit Sub
                            Else
                                'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpConsulta().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                If IsNull(snpConsulta("dtPrestacaoContas").Value) Then
                                    ' With no dtPrestacaoContas there is nothing to alter, so the
                                    ' number is cleared and supLimpaForm resets the form.
                                    Call supSMsgBox("Não foi efetuada a prestação de contas deste empenho.", vbInformation)
                                    txtnrEmpenho.Text = ""
                                    snpConsulta.Close()
                                    Call supLimpaForm(Me)
                                    Exit Sub
                                Else
                                    'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpConsulta().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                    lbldtPagamento.Caption = VB6Methods.Format6(snpConsulta("dtConcessao").Value, "dd/mm/yyyy", 0, 0)
                                    'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpConsulta().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                    lblDtPrestacaoContas.Caption = VB6Methods.Format6(snpConsulta("dtPrestacaoContas").Value, "dd/mm/yyyy", 0, 0)
                                    'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpConsulta().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                    mskDtPrazoPrestacaoContas.Text = If(IsNull(snpConsulta("dtLimitePrestacaoContas").Value), "", VB6Methods.Format6(snpConsulta("dtLimitePrestacaoContas").Value, "dd/mm/yyyy", 0, 0))
                                    'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto snpConsulta().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                    txtnrProcessoPrestacaoContas.Text = If(IsNull(snpConsulta("nrProcessoPrestacaoContas").Value), "", snpConsulta("nrProcessoPrestacaoContas").Value)
                                    snpConsulta.Close()
                                End If
                            End If
                        End If
                    End If
                    ' Locking and enabling happen here only for the first kind; the second kind
                    ' does this in msknrSubempenho_Leave.
                    If cboIdEmpenho.ListIndex = 0 Then
                        cboIdEmpenho.Enabled = False
                        txtnrEmpenho.Enabled = False
                        mskcdUG.Enabled = False
                        sbbButtonBar.ButtonEnabled("Grava") = True
                    End If
                    'AUDESP
                    If glbUsaAudesp = True Then
                        ' The same glbUsaAudesp rule as the other kinds applies. The deadline is
                        ' locked, and when funVerificaMesBloqueado returns False for the prestação
                        ' de contas month, the process number and Grava are disabled too.
                        If cboIdEmpenho.ListIndex = 0 Then
                            mskDtPrazoPrestacaoContas.Enabled = False
                            If Not funVerificaMesBloqueado(CShort(Val(mskcdUG.Text)), CShort(Month(CDate(lblDtPrestacaoContas.Caption))), CDate(lblDtPrestacaoContas.Caption), True, "#NULL#", True, CType(0, GARMETIX.Financeira.Dominio.enumEngrenagem)) Then
                                txtnrProcessoPrestacaoContas.Enabled = False
                                sbbButtonBar.ButtonEnabled("Grava") = False
                                Exit Sub
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Sub
End Class
