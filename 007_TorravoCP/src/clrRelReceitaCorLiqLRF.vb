' Keeps and prints the monthly data behind the current net revenue statement, with realized and
' target amounts per entity, year and month. Revenue natures are stored in
' RelLRFBalancoOrcamentario and deduction accounts in RelLRFRCLDeducao. Form_Load reads the
' institution type and sets up the combos. The Leave handlers for year, month, entity, account and
' nature validate each key, load any existing row and lock the keys. Grava and Exclui then insert,
' update or delete that row inside a transaction, and Limpa_Form reopens the keys. The print
' button runs the options form and then ImprimirModal; all handlers share locInstituicao,
' glfDtVigencia, snpRelTabela and the global glbSnapShot.
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6SpecialMethods
Imports VBLibrary.VB6VariantMethods
Imports VisualBasic6_Support

''' <summary>
''' Controller for the net revenue table form, built on SUControlador; its public control fields are
''' assigned from outside and its handlers follow the control_Event naming used by the rest of the
''' form code.
''' </summary>
Public Class clrRelReceitaCorLiqLRF
    Inherits SUControlador

    ''' <summary>
    ''' Main cursor shared between handlers: ImprimirModal walks it row by row (and CabecalhoModal
    ''' reads cdEntidade from its current row), while Grava uses it to test whether the key being
    ''' saved already exists before choosing INSERT or UPDATE.
    ''' </summary>
    Dim snpRelTabela As DAORecordset
    ''' <summary>
    ''' Passed to every supTiraMascara call in this class; no other code here reads it.
    ''' </summary>
    Dim locNivelRetorno As Integer
    ''' <summary>
    ''' idTipoInstituicao from the Parametros table, loaded in Form_Load. Value 1 shows the power
    ''' and entity fields and adds the deductions table; any other value (including 0 when
    ''' Parametros is empty) hides them and keeps the form on revenues with entity 0.
    ''' </summary>
    Dim locInstituicao As Short
    ''' <summary>
    ''' 132-character print buffer; supMontaLinha places text into it and supImprimeLinha prints it,
    ''' and CabecalhoModal writes into the same buffer.
    ''' </summary>
    Dim locLinha As String
    ''' <summary>
    ''' Entity code of the group currently being printed; compared with each row's cdEntidade to
    ''' detect an entity break.
    ''' </summary>
    Dim locEntidade As Short
    ''' <summary>
    ''' Report section selector read by CabecalhoModal: 1 prints the revenue title and puts the
    ''' nature heading at column 28, 2 prints the deductions title at column 43. Grava also uses
    ''' this field as its month counter, so after a full 12-month loop it holds 13 until
    ''' ImprimirModal resets it.
    ''' </summary>
    Dim locContador As Short

    ''' <summary>
    ''' Validity date used to pick the revenue nature version in every nature lookup; mskdtAno_Leave
    ''' and sbbButtonBar_Limpa set it to January 1 of a year.
    ''' </summary>
    Dim glfDtVigencia As Date

    ''' <summary>
    ''' Set by the caller before the form loads; when not empty Form_Load runs ConfiguraCmbidPoder,
    ''' which compares it with "TCESP" and "LRF".
    ''' </summary>
    Public glbTipoOpcao As String

    ''' <summary>
    ''' Power combo; its ListIndex (0, 1 or 2) decides entity visibility, which table a save writes
    ''' to and which entity types are accepted.
    ''' </summary>
    Public WithEvents cmbidPoder As ISUComboBox
    Public WithEvents mskcdEntidade As ISUMask
    Public WithEvents cmbTabela As ISUComboBox
    Public WithEvents fraReceita As ISUFrame
    Public WithEvents fraDeducao As ISUFrame
    Public WithEvents mskdtAno As ISUMask
    Public WithEvents lblPoder As ISULabel
    Public WithEvents txtVlDeducao As ISUMask
    Public WithEvents txtvlMetaDeducao As ISUMask
    Public WithEvents txtVlReceita As ISUMask
    Public WithEvents txtvlMeta As ISUMask
    Public WithEvents lblSinalReceita As ISULabel
    Public WithEvents lblSinalMeta As ISULabel
    Public WithEvents lblSinalDeducao As ISULabel
    Public WithEvents lblSinalMetaDeducao As ISULabel
    Public WithEvents mskdtMes As ISUMask
    ''' <summary>
    ''' Month spinner; its Up and Down handlers keep mskdtMes within 1 to 12.
    ''' </summary>
    Friend WithEvents SpndtMes As VB6UpDown
    Public WithEvents lbldsMesExtenso As ISULabel
    Public WithEvents mskcdCategoriaReceita As ISUMask
    Public WithEvents mskcdConta As ISUMask
    Public WithEvents mskcdCategoriaDeducao As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents lbldsConta As ISULabel

    ''' <summary>
    ''' Prints the section header: a title chosen by locContador, an entity line and the column
    ''' headings. It is called at the start of the deductions section, after every page break
    ''' flagged by glbSaltouPagina and after a forced form feed, and it expects snpRelTabela to be
    ''' positioned on a row. If the entity name query fails it returns before printing the headings.
    ''' </summary>
    Private Sub CabecalhoModal()
        'Imprime Cabecalho do Relatório

        If locContador = 1 Then
            ' The nature heading offset below follows the section, because the body prints the
            ' nature code at column 28 for revenues and 43 for deductions.
            supMontaLinha(locLinha, "Receitas Correntes", 30, "E", 40)
        ElseIf locContador = 2 Then
            supMontaLinha(locLinha, "Deduções da Receita Corrente", 30, "E", 40)
        End If
        supImprimeLinha(locLinha, "")
        supMontaLinha(locLinha, "Entidade :", 10, "E", 1)
        ' Entity 0 is printed as direct administration without a database lookup; any other code
        ' is looked up in EntidadeLRF.
        If snpRelTabela.Item("cdEntidade").Value = 0 Then
            supMontaLinha(locLinha, "Administração Direta", 40, "E", 12)
        Else
            ' The name query uses locEntidade as it stands on entry; the field is only moved to
            ' the current row's entity after the lookup.
            If Not supCreateRecordset("SELECT nmEntidade FROM EntidadeLRF WHERE cdEntidade = " & locEntidade, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Consulta, glbPlataforma) Then
                Exit Sub
            End If
            ' An entity missing from EntidadeLRF leaves the name blank instead of stopping the
            ' header.
            If Not glbSnapShot.EOF Then
                supMontaLinha(locLinha, glbSnapShot.Item("nmEntidade").Value, 42, "E", 12)
            End If
            glbSnapShot.Close()
        End If
        ' Keeps locEntidade in step with the row that triggered the header so the caller's
        ' entity-break test does not fire again for the same row.
        locEntidade = snpRelTabela.Item("cdEntidade").Value
        supImprimeLinha(locLinha, "")

        ' Column positions must match those used by ImprimirModal for the nature code in each
        ' section, so change both together.
        If locContador = 1 Then
            supMontaLinha(locLinha, "Natureza da Receita", 20, "E", 28)
        Else
            supMontaLinha(locLinha, "Natureza da Receita", 20, "E", 43)
        End If
        ' Headings share the layout of the detail lines: year right-aligned at 84, month at 90 and
        ' the two amounts in 19-wide fields at 93 and 113.
        supMontaLinha(locLinha, "Ano  Mes", 8, "E", 84)
        supMontaLinha(locLinha, "Valor Realizado", 15, "E", 97)
        supMontaLinha(locLinha, "Valor Meta", 10, "E", 122)
        supImprimeLinha(locLinha, "")
        supImprimeLinha(locLinha, "")
    End Sub

    ''' <summary>
    ''' Reacts to a power choice. Index 1 shows the entity code and, when the institution type is
    ''' not 1, enables the table combo; index 2 only shows the entity code; index 0 or no selection
    ''' hides and clears it, so later saves send entity 0 because Val of an empty text is 0.
    ''' </summary>
    Public Sub cmbidPoder_Click()
        If cmbidPoder.ListIndex = 1 Then
            mskcdEntidade.Visible = True
            If locInstituicao <> 1 Then
                cmbTabela.Enabled = True
            End If
        ElseIf cmbidPoder.ListIndex = 2 Then
            mskcdEntidade.Visible = True
        Else
            mskcdEntidade.Visible = False
            mskcdEntidade.Description = ""
            mskcdEntidade.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Same rules as cmbidPoder_Click, but an empty selection (-1) is first forced to index 0 so
    ''' the form never leaves this field with no power chosen; keep both handlers in step.
    ''' </summary>
    Sub cmbidPoder_Leave()
        If cmbidPoder.ListIndex = -1 Then
            cmbidPoder.ListIndex = 0
        End If
        If cmbidPoder.ListIndex = 1 Then
            mskcdEntidade.Visible = True
            If locInstituicao <> 1 Then
                cmbTabela.Enabled = True
            End If
        ElseIf cmbidPoder.ListIndex = 2 Then
            mskcdEntidade.Visible = True
        Else
            mskcdEntidade.Visible = False
            mskcdEntidade.Description = ""
            mskcdEntidade.Clear()
        End If

    End Sub

    ''' <summary>
    ''' Picks which frame is visible after a table choice. The global institution type 1 forces
    ''' deductions first, the Select then shows the frame for the current index, and the power and
    ''' entity rules below can override that. Because of this order the final state is the one set
    ''' last.
    ''' </summary>
    Sub cmbTabela_Click()

        If glbTipoInstituicao = 1 Then
            cmbTabela.ListIndex = 1
            fraReceita.Visible = False
            fraDeducao.Visible = True
        End If
        ' ListIndex is zero-based, so adding 1 maps index 0 to case 1 (revenue frame) and index 1
        ' to case 2 (deduction frame).
        Select Case cmbTabela.ListIndex + 1
            Case 1
                fraReceita.Visible = True
                fraDeducao.Visible = False
            Case 2
                fraReceita.Visible = False
                fraDeducao.Visible = True
                ' The deduction frame is moved to a fixed place only when running on the desktop
                ' platform.
                If supAmbienteDesktop() Then
                    CObj(fraDeducao).Top = 2190
                    CObj(fraDeducao).Left = 120

                End If
        End Select

        If cmbidPoder.ListIndex = 2 Then        'adminisracao indireta nao tem dedução da receita corrente
            cmbTabela.ListIndex = 0
            fraReceita.Visible = True
            fraDeducao.Visible = False
        Else
            ' Example: institution type 1, entity blank, year equal to the movement year and the
            ' user picks revenues; the index is set back to 1 and the deduction frame is shown
            ' again, so the current year of direct administration can only be entered as
            ' deductions.
            If Val(mskcdEntidade.Text) = 0 And cmbTabela.ListIndex = 0 And locInstituicao = 1 Then
                If Val(mskdtAno.Text) = Year(glbDtMovimento) Then
                    cmbTabela.ListIndex = 1
                    fraReceita.Visible = False
                    fraDeducao.Visible = True
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Leave version of cmbTabela_Click with the same rules; an empty selection is first forced to
    ''' revenues (index 0) so the rules below always see a valid index.
    ''' </summary>
    Sub cmbTabela_Leave()

        If cmbTabela.ListIndex = -1 Then
            cmbTabela.ListIndex = 0
        End If

        If glbTipoInstituicao = 1 Then
            cmbTabela.ListIndex = 1
            fraReceita.Visible = False
            fraDeducao.Visible = True
        End If
        Select Case cmbTabela.ListIndex + 1
            Case 1
                fraReceita.Visible = True
                fraDeducao.Visible = False
            Case 2
                fraReceita.Visible = False
                fraDeducao.Visible = True
                If supAmbienteDesktop() Then
                    CObj(fraDeducao).Top = 2190
                    CObj(fraDeducao).Left = 120

                End If
        End Select

        If cmbidPoder.ListIndex = 2 Then        'adminisracao indireta nao tem dedução da receita corrente
            cmbTabela.ListIndex = 0
            fraReceita.Visible = True
            fraDeducao.Visible = False
        Else
            If Val(mskcdEntidade.Text) = 0 And cmbTabela.ListIndex = 0 And locInstituicao = 1 Then
                If Val(mskdtAno.Text) = Year(glbDtMovimento) Then
                    cmbTabela.ListIndex = 1
                    fraReceita.Visible = False
                    fraDeducao.Visible = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prepares the form: applies help context ids and button permissions, reads the institution
    ''' type, fills the combos, seeds the deduction account table if needed and sizes and centres
    ''' the form. An early Exit Sub when a query fails leaves the combos unfilled.
    ''' </summary>
    Sub Form_Load()

        ' Holds the caller's help context id while this form's objects get their own.
        Dim locContextIDFuncao As Object

        locContextIDFuncao = 0
        If Not String.IsNullOrEmpty(glbTipoOpcao) Then
            ConfiguraCmbidPoder()
        End If
        ' locContextIDFuncao was just set to 0, so this always saves the current global value
        ' before it is overwritten.
        If locContextIDFuncao = 0 Then
            locContextIDFuncao = glbContextIDFuncao
        End If
        ' The global is changed only around subPoeHelpContexIdObjetos so the form's objects take
        ' this help context, and is then restored so the caller's context is not lost.
        glbContextIDFuncao = 3987
        Call subPoeHelpContexIdObjetos(Me.Form)
        glbContextIDFuncao = locContextIDFuncao
        Call supAtribuiPermissaoBotoes(Me.Form)
        ' Parametros is opened as a whole table; only idTipoInstituicao of its first row is used.
        If Not supCreateRecordset("Parametros", 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Consulta, glbPlataforma) Then
            Exit Sub
        End If
        If Not glbSnapShot.EOF Then
            locInstituicao = glbSnapShot.Item("idTipoInstituicao").Value
        End If
        glbSnapShot.Close()

        ' Institutions other than type 1 work only with entity 0, so the power combo is hidden and
        ' the entity is fixed at "0".
        If locInstituicao <> 1 Then
            lblPoder.Visible = False
            cmbidPoder.Visible = False
            mskcdEntidade.Text = "0"
            mskcdEntidade.Visible = False
        End If

        ' These items are appended after any added by ConfiguraCmbidPoder, so the positions that
        ' ListIndex refers to depend on glbTipoOpcao.
        cmbidPoder.AddItem("1-Direta", -1)
        cmbidPoder.AddItem("2-Adm.Indireta", -1)
        ' The third power item is offered only when glbcdRelatorio is 351 and the municipality's
        ' state is SP.
        If glbcdRelatorio = 351 And glbUFPrefeitura = "SP" Then
            cmbidPoder.AddItem("3-Legislativo", -1)
        End If

        ' Only type 1 institutions get the deductions entry, and for them the table combo is
        ' locked on it (index 1).
        cmbTabela.AddItem("1-Receitas", -1)
        If locInstituicao = 1 Then
            cmbTabela.AddItem("2-Deduções", -1)
        End If
        If locInstituicao = 1 Then
            cmbTabela.Enabled = False
            cmbTabela.ListIndex = 1
        End If

        ' Seeds the deduction account table. If account 7 is missing, all accounts below 10 are
        ' deleted and codes 1 to 7 are inserted again, so the low codes are always rebuilt as a
        ' full set; codes 10 and above are not touched.
        If locInstituicao = 1 Then
            If Not supCreateRecordset("SELECT * FROM RelLRFContaDeducao" & " WHERE cdContaDeducao = 7", 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Consulta, glbPlataforma) Then
                Exit Sub
            End If
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                If Not supCreateRecordset("DELETE FROM RelLRFContaDeducao" & " WHERE cdContaDeducao < 10 ", 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Execucao, glbPlataforma) Then
                    Exit Sub
                End If
                IncluiContaDeducao471()
            Else
                glbSnapShot.Close()
            End If
        End If

        ' Height is set only on the desktop platform.
        If supAmbienteDesktop() Then
            CObj(Form).Height = 4515
        End If
        supCentralizaForm(Me.Form)
        supTornaLabelTransparente(Me.Form)
        ' Marks the form so the first Form_Paint clears it once.
        Form.Tag = "#LIMPAR#"
    End Sub

    ''' <summary>
    ''' Clears the form only on the first paint after Form_Load: the tag is emptied before
    ''' supLimpaForm runs, so later paints return at once.
    ''' </summary>
    Sub Form_Paint()
        If Not Form.Tag = "#LIMPAR#" Then
            Exit Sub
        End If

        Form.Tag = ""
        Call supLimpaForm(Me.Form)
        If supAmbienteDesktop() Then
            CObj(Form).KeyPreview = True
        End If
    End Sub

    ''' <summary>
    ''' Prints the statement using the choices left in globals by the options form:
    ''' glbOpcaoTabelasLRF 99 prints nothing, 3 limits to entity 0, 4 to entities above 0 or to
    ''' glbOpcaoTabelasLRFEntidade when it is not 0. Section 1 lists revenues from
    ''' RelLRFBalancoOrcamentario (only when locInstituicao is not 1), and section 2 lists
    ''' deductions from RelLRFRCLDeducao. Both use group breaks driven by the ORDER BY of their
    ''' queries.
    ''' </summary>
    Private Sub ImprimirModal()
        Dim locTituloRelatorio As String = "Tabela Demonstrativo de Receita Corrente Líquida"
        Dim locDtAno As Short = 0
        Dim locAtualLinha As String
        Dim locAno As Short = 0
        Dim locVlRealizado As Decimal = 0
        Dim locVlEmpenhado As Decimal = 0
        Dim locCdCategoriaEconomica As Decimal = 0
        ' Flag that is -1 once a detail line has been printed since the last total, so a total is
        ' printed only for groups that had lines.
        Dim locLinhaIniciada As Short = 0
        locEntidade = 0
        locContador = 1

        If glbOpcaoTabelasLRF <> 99 Then
            If locInstituicao <> 1 Then
                ' Revenue rows: natures whose first digit is 1, with function, program and
                ' subprogram all zero, a nonzero realized or reduction value and no source
                ' complement. The ORDER BY on entity, category, year and month is what the break
                ' logic below relies on.
                locAtualLinha = "Select * From RelLRFBalancoOrcamentario "
                locAtualLinha = locAtualLinha & " WHERE "
                locAtualLinha = locAtualLinha & " val(mid(cdCategoriaEconomica,1,1)) = 1 "
                locAtualLinha = locAtualLinha & " AND cdFuncao = 0 AND cdPrograma = 0 AND cdSubprograma = 0 "

                If glbOpcaoTabelasLRF = 3 Then                     'relatorio consolidado - administração direta
                    locAtualLinha = locAtualLinha & " And cdEntidade = 0 "
                ElseIf glbOpcaoTabelasLRF = 4 Then                 'relatorio consolidado - entidade
                    locAtualLinha = locAtualLinha & " And cdEntidade > 0 "
                    If glbOpcaoTabelasLRFEntidade <> 0 Then
                        locAtualLinha = locAtualLinha & " And cdEntidade = " & glbOpcaoTabelasLRFEntidade & " "
                    End If
                End If
                locAtualLinha = locAtualLinha & " AND (vlRealizado <> 0 Or vlReducao <> 0)"
                locAtualLinha = locAtualLinha & " AND ID_COMPLEMENTO_FONTE = 0"
                locAtualLinha = locAtualLinha & "ORDER BY cdEntidade, cdCategoriaEconomica, dtAno, dtMes"
                If Not supCreateRecordset(locAtualLinha, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Consulta, glbPlataforma, snpRelTabela) Then
                    Exit Sub
                End If
            End If

            ' This deductions query is used here only to check whether there is anything to print;
            ' the same query is run again for section 2.
            locAtualLinha = "Select * From RelLRFRCLDeducao WHERE (cdConta IN(2,3,4,5) OR cdConta > 10) "
            If glbOpcaoTabelasLRF = 3 Then                     'relatorio consolidado - administração direta
                locAtualLinha = locAtualLinha & " And cdEntidade = 0 "
            ElseIf glbOpcaoTabelasLRF = 4 Then                 'relatorio consolidado - entidade
                locAtualLinha = locAtualLinha & " And cdEntidade > 0 "
                If glbOpcaoTabelasLRFEntidade <> 0 Then
                    locAtualLinha = locAtualLinha & " And cdEntidade = " & glbOpcaoTabelasLRFEntidade & " "
                End If
            End If
            locAtualLinha = locAtualLinha & "ORDER BY cdEntidade, cdConta, cdCategoriaEconomica, dtAno, dtMes"
            If Not supCreateRecordset(locAtualLinha, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Consulta, glbPlataforma) Then
                Exit Sub
            End If

            If locInstituicao <> 1 Then
                ' Non-type-1 institutions report "not found" only when both revenues and
                ' deductions are empty; type 1 institutions print only deductions, so only that
                ' set is checked.
                If snpRelTabela.EOF And glbSnapShot.EOF Then
                    snpRelTabela.Close()
                    glbSnapShot.Close()
                    MsgBox6("Tabela Demonstrativo de Receita Corrente Líquida não encontrado! ", MsgBoxStyle.Information, Nothing)
                    Exit Sub
                End If
            Else
                If glbSnapShot.EOF Then
                    glbSnapShot.Close()
                    MsgBox6("Tabela Demonstrativo de Receita Corrente Líquida não encontrado! ", MsgBoxStyle.Information, Nothing)
                    Exit Sub
                End If
            End If
            glbSnapShot.Close()
            ' Opens the report with state, title and municipality in the header string; if it
            ' returns False nothing is printed.
            If supInicializaRelatorio(296, "<@ " & glbnmEstado & "@><@ " & locTituloRelatorio & "@><@ " & glbnmPrefeitura & "@><1/6>", Nothing) Then

                Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                locVlRealizado = 0
                locVlEmpenhado = 0
                locCdCategoriaEconomica = 0
                locDtAno = 0
                If locInstituicao <> 1 Then
                    ' Primes locEntidade with the first row so that row does not trigger an entity
                    ' break.
                    locEntidade = snpRelTabela.Item("cdEntidade").Value
                    Do While Not snpRelTabela.EOF
                        ' The cancel flag is checked before each row, so a cancelled report still
                        ' prints the final total and footer.
                        If glbRelatorioCancelado Then
                            Exit Do
                        End If
                        ' Each detail starts from a blank 132-character line; break totals and the
                        ' entity line reuse it before the detail is built.
                        locLinha = String6(132, " ")
                        If glbSaltouPagina Then
                            CabecalhoModal()
                        End If

                        ' Entity break. If fewer than 4 lines are left on the page, a form feed
                        ' (character 12) and a new header are printed so a new entity block does
                        ' not start at the page bottom. The previous group's total and the new
                        ' entity line follow, and the group accumulators are reset.
                        If locEntidade <> snpRelTabela.Item("cdEntidade").Value Then
                            If glbLinhasRestantes < 4 Then
                                locAtualLinha = Chr6(12S)
                                supImprimeLinha(locAtualLinha, "")
                                CabecalhoModal()
                            End If
                            ' A VB Short used as a condition is true when not zero, so -1 means
                            ' lines are pending a total.
                            If locLinhaIniciada Then
                                supMontaLinha(locLinha, "Total", 5, "E", 70)
                                supMontaLinha(locLinha, Format6(locVlRealizado, "####,###,###,##0.00", 0, 0), 19, "D", 93)
                                supMontaLinha(locLinha, Format6(locVlEmpenhado, "####,###,###,##0.00", 0, 0), 19, "D", 113)
                                supImprimeLinha(locLinha, "")
                                locLinhaIniciada = 0
                                supImprimeLinha(locLinha, "")
                                locEntidade = snpRelTabela.Item("cdEntidade").Value
                            End If
                            supMontaLinha(locLinha, "Entidade :", 10, "E", 1)

                            If snpRelTabela.Item("cdEntidade").Value = 0 Then
                                supMontaLinha(locLinha, "Administração Direta", 40, "E", 12)
                            Else
                                locAtualLinha = "SELECT nmEntidade FROM EntidadeLRF WHERE cdEntidade = " & snpRelTabela.Item("cdEntidade").Value
                                If Not supCreateRecordset(locAtualLinha, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Consulta, glbPlataforma) Then
                                    Exit Sub
                                End If
                                If Not glbSnapShot.EOF Then
                                    supMontaLinha(locLinha, glbSnapShot.Item("nmEntidade").Value, 42, "E", 12)
                                End If
                                glbSnapShot.Close()
                            End If

                            supImprimeLinha(locLinha, "")

                            If glbSaltouPagina Then
                                CabecalhoModal()
                            End If
                            locVlRealizado = 0
                            locVlEmpenhado = 0
                            locCdCategoriaEconomica = 0
                            locDtAno = 0
                            locEntidade = snpRelTabela.Item("cdEntidade").Value
                        End If

                        ' Year break: closes the previous group with its total, resets the sums
                        ' and writes the new year at column 84 of the line being built.
                        If locDtAno <> snpRelTabela.Item("dtAno").Value Then
                            If locLinhaIniciada Then
                                supMontaLinha(locLinha, "Total", 5, "E", 70)
                                supMontaLinha(locLinha, Format6(locVlRealizado, "####,###,###,##0.00", 0, 0), 19, "D", 93)
                                supMontaLinha(locLinha, Format6(locVlEmpenhado, "####,###,###,##0.00", 0, 0), 19, "D", 113)
                                supImprimeLinha(locLinha, "")
                                locLinhaIniciada = 0
                                If glbSaltouPagina Then
                                    CabecalhoModal()
                                Else
                                    supImprimeLinha(locLinha, "")
                                End If
                            End If
                            locVlRealizado = 0
                            locVlEmpenhado = 0
                            locCdCategoriaEconomica = 0
                            locDtAno = snpRelTabela.Item("dtAno").Value
                            supMontaLinha(locLinha, snpRelTabela.Item("dtAno").Value, 4, "D", 84)
                        End If

                        ' Category break: prints the pending total, then the year again, the
                        ' nature code with the mask "&&&&.&&.&&.&&" at column 28 and its
                        ' description at column 43.
                        If locCdCategoriaEconomica <> snpRelTabela.Item("cdCategoriaEconomica").Value Then
                            If locLinhaIniciada Then
                                supMontaLinha(locLinha, "Total", 5, "E", 70)
                                supMontaLinha(locLinha, Format6(locVlRealizado, "####,###,###,##0.00", 0, 0), 19, "D", 93)
                                supMontaLinha(locLinha, Format6(locVlEmpenhado, "####,###,###,##0.00", 0, 0), 19, "D", 113)
                                supImprimeLinha(locLinha, "")
                                locLinhaIniciada = 0
                                If glbSaltouPagina Then
                                    CabecalhoModal()
                                Else
                                    supImprimeLinha(locLinha, "")
                                End If
                            End If
                            locVlRealizado = 0
                            locVlEmpenhado = 0
                            supMontaLinha(locLinha, snpRelTabela.Item("dtAno").Value, 4, "D", 84)
                            supMontaLinha(locLinha, Format6(snpRelTabela.Item("cdCategoriaEconomica").Value, "&&&&.&&.&&.&&", 0, 0), 15, "E", 28)
                            locCdCategoriaEconomica = snpRelTabela.Item("cdCategoriaEconomica").Value
                            ' The description is found by splitting the code's digits into
                            ' 1,1,1,1,2,2,2 pieces; for example 1718010100 becomes 1, 7, 1, 8, 01,
                            ' 01, 00, each passed through Val.
                            supMontaLinha(locLinha, funBuscaCatEconomica(Val(Mid$(locCdCategoriaEconomica, 1, 1)), Val(Mid$(locCdCategoriaEconomica, 2, 1)), Val(Mid$(locCdCategoriaEconomica, 3, 1)), Val(Mid$(locCdCategoriaEconomica, 4, 1)), Val(Mid$(locCdCategoriaEconomica, 5, 2)), Val(Mid$(locCdCategoriaEconomica, 7, 2)), Val(Mid$(locCdCategoriaEconomica, 9, 2)), 0, False, #1/1/1900#, 0, False), 40, "E", 43)
                        End If

                        ' Detail line: month at column 90, realized amount and empenhado amount in
                        ' the two amount columns, then both amounts are added to the group sums.
                        supMontaLinha(locLinha, snpRelTabela.Item("dtMes").Value, 2, "D", 90)
                        supMontaLinha(locLinha, Format6(snpRelTabela.Item("vlRealizado").Value, "####,###,###,##0.00", 0, 0), 19, "D", 93)
                        supMontaLinha(locLinha, Format6(snpRelTabela.Item("vlEmpenhado").Value, "####,###,###,##0.00", 0, 0), 19, "D", 113)

                        supImprimeLinha(locLinha, "")
                        locLinhaIniciada = -1
                        locVlRealizado += snpRelTabela.Item("vlRealizado").Value
                        locVlEmpenhado += snpRelTabela.Item("vlEmpenhado").Value
                        snpRelTabela.MoveNext()
                    Loop
                    snpRelTabela.Close()

                    locLinha = String6(132, " ")
                    ' Unlike the totals inside the loop, the last total depends on the sums, not
                    ' on locLinhaIniciada; a group whose rows add to zero (for example +100 and
                    ' -100) gets no closing total.
                    If locVlRealizado <> 0 Or locVlEmpenhado <> 0 Then
                        supMontaLinha(locLinha, "Total", 5, "E", 70)
                        supMontaLinha(locLinha, Format6(locVlRealizado, "####,###,###,##0.00", 0, 0), 19, "D", 93)
                        supMontaLinha(locLinha, Format6(locVlEmpenhado, "####,###,###,##0.00", 0, 0), 19, "D", 113)
                        supImprimeLinha(locLinha, "")
                    End If
                End If

                locVlRealizado = 0
                locVlEmpenhado = 0
                locDtAno = 0
                locCdCategoriaEconomica = 0
                locAno = 0

                ' Switches CabecalhoModal to the deductions title and layout, and clears the
                ' entity so the first row is a new group.
                locContador = 2
                locEntidade = 0


                '*******************************************************************************************
                '*******************************************************************************************
                '***********************Inicio da dedução do FUNDEB*****************************************
                '*******************************************************************************************
                '*******************************************************************************************

                locAtualLinha = "Select * From RelLRFRCLDeducao WHERE (cdConta IN(2,3,4,5) OR cdConta > 10)"
                ' Same entity filter as section 1; rows are ordered by entity, account, category,
                ' year and month, which sets the order of the breaks below.
                If glbOpcaoTabelasLRF = 3 Then                     'relatorio consolidado - administração direta
                    locAtualLinha = locAtualLinha & " And cdEntidade = 0 "
                ElseIf glbOpcaoTabelasLRF = 4 Then                 'relatorio consolidado - entidade
                    locAtualLinha = locAtualLinha & " And cdEntidade > 0 "
                    If glbOpcaoTabelasLRFEntidade <> 0 Then
                        locAtualLinha = locAtualLinha & " And cdEntidade = " & glbOpcaoTabelasLRFEntidade & " "
                    End If
                End If
                locAtualLinha = locAtualLinha & "ORDER BY cdEntidade, cdConta, cdCategoriaEconomica, dtAno, dtMes"
                If Not supCreateRecordset(locAtualLinha, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Consulta, glbPlataforma, snpRelTabela) Then
                    Exit Sub
                End If

                ' An empty deductions set still goes to Pula so the footer is printed and the
                ' report is finished.
                If snpRelTabela.EOF Then
                    snpRelTabela.Close()
                    GoTo Pula
                End If

                supImprimeLinha(locLinha, "")
                locLinhaIniciada = 0
                locEntidade = snpRelTabela.Item("cdEntidade").Value

                ' The deductions section always starts with its own header.
                Call CabecalhoModal()

                Do While Not snpRelTabela.EOF
                    If glbRelatorioCancelado Then
                        Exit Do
                    End If
                    locLinha = String6(132, " ")
                    If glbSaltouPagina Then
                        CabecalhoModal()
                    End If

                    ' Entity break for deductions, following the same page-space rule as section
                    ' 1; it also resets the year, account and category trackers so the next row
                    ' prints all of them again.
                    If locEntidade <> snpRelTabela.Item("cdEntidade").Value Then
                        If glbLinhasRestantes < 4 Then
                            locAtualLinha = Chr6(12S)
                            supImprimeLinha(locAtualLinha, "")
                            CabecalhoModal()
                        End If

                        If locLinhaIniciada Then
                            supMontaLinha(locLinha, "Total", 5, "E", 70)
                            supMontaLinha(locLinha, Format6(locVlRealizado, "####,###,###,##0.00", 0, 0), 19, "D", 93)
                            supMontaLinha(locLinha, Format6(locVlEmpenhado, "####,###,###,##0.00", 0, 0), 19, "D", 113)
                            supImprimeLinha(locLinha, "")
                            supImprimeLinha(locLinha, "")
                            locVlRealizado = 0
                            locVlEmpenhado = 0
                            locEntidade = snpRelTabela.Item("cdEntidade").Value
                        End If

                        supMontaLinha(locLinha, "Entidade :", 10, "E", 1)

                        If snpRelTabela.Item("cdEntidade").Value = 0 Then
                            supMontaLinha(locLinha, "Administração Direta", 40, "E", 12)
                        Else
                            locAtualLinha = "SELECT nmEntidade FROM EntidadeLRF WHERE cdEntidade = " & snpRelTabela.Item("cdEntidade").Value
                            If Not supCreateRecordset(locAtualLinha, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Consulta, glbPlataforma) Then
                                Exit Sub
                            End If
                            If Not glbSnapShot.EOF Then
                                supMontaLinha(locLinha, glbSnapShot.Item("nmEntidade").Value, 42, "E", 12)
                            End If
                            glbSnapShot.Close()
                        End If

                        supImprimeLinha(locLinha, "")

                        If glbSaltouPagina Then
                            CabecalhoModal()
                        End If

                        locEntidade = snpRelTabela.Item("cdEntidade").Value
                        locCdCategoriaEconomica = 0
                        locDtAno = 0
                        locAno = 0
                        locLinhaIniciada = 0

                    End If


                    ' Year break within an entity. Because rows are sorted by account before year,
                    ' a new account with the same year is handled by the account break below.
                    If locDtAno <> snpRelTabela.Item("dtAno").Value Then
                        If locLinhaIniciada Then
                            supMontaLinha(locLinha, "Total", 5, "E", 70)
                            supMontaLinha(locLinha, Format6(locVlRealizado, "####,###,###,##0.00", 0, 0), 19, "D", 93)
                            supMontaLinha(locLinha, Format6(locVlEmpenhado, "####,###,###,##0.00", 0, 0), 19, "D", 113)
                            supImprimeLinha(locLinha, "")
                            If glbSaltouPagina Then
                                CabecalhoModal()
                            Else
                                supImprimeLinha(locLinha, "")
                            End If
                        End If
                        locVlRealizado = 0
                        locVlEmpenhado = 0
                        locAno = 0
                        locLinhaIniciada = 0
                        locDtAno = snpRelTabela.Item("dtAno").Value
                        supMontaLinha(locLinha, snpRelTabela.Item("dtAno").Value, 4, "D", 84)
                    End If

                    ' locAno here holds the current cdConta, not a year. On an account change, the
                    ' pending total is printed and the account description is written at column 1.
                    ' Account 5 uses a fixed text instead of a lookup, and the category tracker is
                    ' reset so the next code is printed.
                    If locAno <> snpRelTabela.Item("cdConta").Value Then
                        If locLinhaIniciada <> 0 Then
                            supMontaLinha(locLinha, "Total", 5, "E", 70)
                            supMontaLinha(locLinha, Format6(locVlRealizado, "####,###,###,##0.00", 0, 0), 19, "D", 93)
                            supMontaLinha(locLinha, Format6(locVlEmpenhado, "####,###,###,##0.00", 0, 0), 19, "D", 113)
                            supImprimeLinha(locLinha, "")
                            If glbSaltouPagina Then
                                CabecalhoModal()
                            Else
                                supImprimeLinha(locLinha, "")
                            End If
                        End If
                        If snpRelTabela.Item("cdConta").Value <> 5 Then
                            locAtualLinha = "SELECT dsContaDeducao FROM RelLRFContaDeducao WHERE cdContaDeducao = " & snpRelTabela.Item("cdConta").Value
                            If Not supCreateRecordset(locAtualLinha, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Consulta, glbPlataforma) Then
                                Exit Sub
                            End If
                            If Not glbSnapShot.EOF Then
                                supMontaLinha(locLinha, glbSnapShot.Item("dsContaDeducao").Value, 40, "E", 1)
                            End If
                            glbSnapShot.Close()
                        Else
                            supMontaLinha(locLinha, "Dedução de Receita p/Formação do FUNDEB", 40, "E", 1)
                        End If
                        locAno = snpRelTabela.Item("cdConta").Value
                        locVlRealizado = 0
                        locVlEmpenhado = 0
                        locCdCategoriaEconomica = 0
                        locLinhaIniciada = 0
                    End If

                    ' The nature code is printed only when it changes. Codes shorter than 14
                    ' digits use the 10-digit mask in a 15-wide field, and longer ones use the
                    ' 14-digit mask "&&&&.&&.&&.&&.&&.&&" in a 19-wide field.
                    If locCdCategoriaEconomica <> snpRelTabela.Item("cdCategoriaEconomica").Value Then
                        locCdCategoriaEconomica = snpRelTabela.Item("cdCategoriaEconomica").Value
                        If Len6(snpRelTabela.Item("cdCategoriaEconomica").Value) < 14 Then
                            supMontaLinha(locLinha, Format6(snpRelTabela.Item("cdCategoriaEconomica").Value, "&&&&.&&.&&.&&", 0, 0), 15, "E", 43)
                        Else
                            supMontaLinha(locLinha, Format6(snpRelTabela.Item("cdCategoriaEconomica").Value, "&&&&.&&.&&.&&.&&.&&", 0, 0), 19, "E", 43)
                        End If
                    End If

                    ' In this section the second amount column shows vlMeta, and locVlEmpenhado
                    ' accumulates vlMeta instead of an empenhado value.
                    supMontaLinha(locLinha, snpRelTabela.Item("dtMes").Value, 2, "D", 90)
                    supMontaLinha(locLinha, Format6(snpRelTabela.Item("vlRealizado").Value, "####,###,###,##0.00", 0, 0), 19, "D", 93)
                    supMontaLinha(locLinha, Format6(snpRelTabela.Item("vlMeta").Value, "####,###,###,##0.00", 0, 0), 19, "D", 113)

                    supImprimeLinha(locLinha, "")
                    locLinhaIniciada = -1
                    locVlRealizado += snpRelTabela.Item("vlRealizado").Value
                    locVlEmpenhado += snpRelTabela.Item("vlMeta").Value
                    snpRelTabela.MoveNext()
                Loop
                snpRelTabela.Close()

                ' The closing total of the deductions section is printed unconditionally, even
                ' when the last group's sums are zero.
                supMontaLinha(locLinha, "Total", 5, "E", 70)
                supMontaLinha(locLinha, Format6(locVlRealizado, "####,###,###,##0.00", 0, 0), 19, "D", 93)
                supMontaLinha(locLinha, Format6(locVlEmpenhado, "####,###,###,##0.00", 0, 0), 19, "D", 113)
                supImprimeLinha(locLinha, "")

' Both the normal end and the empty-deductions case finish here with the footer, the report close
' and the default mouse pointer.
Pula:
                ImprimeRodapeRelatorioRel()
                supFinalizaRelatorio(Nothing)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            End If
        End If

    End Sub

    ''' <summary>
    ''' Inserts deduction accounts 1 to 7 with fixed descriptions, each quoted with double quotes
    ''' after supDuplicaAspas. It stops at the first failed INSERT, leaving the rows already
    ''' inserted. Its local locContador hides the module field, so the report section state is not
    ''' touched. The text for code 5 matches the literal that ImprimirModal prints for account 5.
    ''' </summary>
    Private Sub IncluiContaDeducao471()
        Dim locContador As Short
        Dim glbSQL As String

        For locContador = 1 To 7
            glbSQL = "INSERT INTO RelLRFContaDeducao ("
            glbSQL = glbSQL & "cdContaDeducao, "
            glbSQL = glbSQL & "dsContaDeducao) "
            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & locContador
            Select Case locContador
                Case 1
                    glbSQL = glbSQL & ", " & """" & supDuplicaAspas("Contrib.Empregadores e Trab.p/Seg.Social") & """"
                Case 2
                    glbSQL = glbSQL & ", " & """" & supDuplicaAspas("Servidor") & """"
                Case 3
                    glbSQL = glbSQL & ", " & """" & supDuplicaAspas("Patronal") & """"
                Case 4
                    glbSQL = glbSQL & ", " & """" & supDuplicaAspas("Compensação Financ.entre Regimes Previd.") & """"
                Case 5
                    glbSQL = glbSQL & ", " & """" & supDuplicaAspas("Dedução de Receita p/Formação do FUNDEB") & """"
                Case 6
                    glbSQL = glbSQL & ", " & """" & supDuplicaAspas("PIS") & """"
                Case 7
                    glbSQL = glbSQL & ", " & """" & supDuplicaAspas("PASEP") & """"
            End Select
            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Execucao, glbPlataforma) Then
                Exit For
            End If
        Next locContador
    End Sub

    ''' <summary>
    ''' Resets the form after a save, delete or print. Values, sign labels and the month are cleared
    ''' and the key fields are enabled again. Grava and Exclui stay disabled until a key Leave
    ''' handler finds or prepares a row. Focus goes to the power combo for type 1 institutions and
    ''' to the year otherwise.
    ''' </summary>
    Private Sub Limpa_Form()
        txtVlDeducao.Clear()
        txtvlMetaDeducao.Clear()
        txtVlReceita.Clear()
        txtvlMeta.Clear()
        lblSinalReceita.Caption = ""
        lblSinalMeta.Caption = ""
        lblSinalDeducao.Caption = ""
        lblSinalMetaDeducao.Caption = ""
        mskdtMes.Enabled = True
        SpndtMes.Enabled = True
        mskdtMes.Clear()
        lbldsMesExtenso.Caption = ""
        mskcdCategoriaReceita.Enabled = True
        mskcdConta.Enabled = True
        mskcdCategoriaDeducao.Enabled = True
        mskdtAno.Enabled = True
        sbbButtonBar.Buttons.Item("Grava").Enabled = False
        sbbButtonBar.Buttons.Item("Exclui").Enabled = False

        ' Non-type-1 institutions only have revenues, so the table combo goes back to index 0.
        If locInstituicao <> 1 Then
            cmbTabela.Enabled = True
            cmbTabela.ListIndex = 0
        End If

        If locInstituicao = 1 Then
            cmbidPoder.Enabled = True
            mskcdEntidade.Enabled = True
            supVoltaCampo(cmbidPoder)
        Else
            supVoltaCampo(mskdtAno)
        End If
    End Sub

    ''' <summary>
    ''' Opens the account lookup by filling the lookup globals. When glbPlataforma is 1 the database
    ''' name is used, otherwise the ODBC connect string. The account list follows the same rules as
    ''' mskcdConta_Leave. A chosen code is put in the field and a TAB is sent so the Leave
    ''' validation runs on it.
    ''' </summary>
    Sub mskcdConta_ButtonClick()
        Dim glbSQL As String

        If glbPlataforma <> 1 Then
            glbConnect = glbDatabaseMvtoODBC.Connect
            glbNomeDatabase = ""
        Else
            glbConnect = ""
            glbNomeDatabase = glbNomeDataBaseMvto
        End If
        glbTituloConsulta = "Contas Dedução"
        glbNomeTabela = "RelLRFContaDeducao"
        glbNomeColunas = "[Código] [Descrição]"
        glbCampo = "[cdContaDeducao] [dsContaDeducao]"
        glbRetorno = "cdContaDeducao"
        glbTamanhoColunas = "7 40"
        ' With glbcdRelatorio 351 only accounts above 10 are listed. Otherwise a past year lists
        ' accounts 2 to 5 and those above 10, while the movement year lists only 5 and those above
        ' 10.
        If glbcdRelatorio = 351 Then
            glbSQL = "SELECT * FROM RelLRFContaDeducao WHERE cdContaDeducao > 10 ORDER BY cdContaDeducao"
        Else
            glbSQL = "SELECT * FROM RelLRFContaDeducao WHERE "
            If Val(mskdtAno.Text) < Year(glbDtMovimento) Then
                glbSQL = glbSQL & " (cdContaDeducao IN(2,3,4,5) OR cdContaDeducao > 10) "
            Else
                glbSQL = glbSQL & " (cdContaDeducao = 5 OR cdContaDeducao > 10) "
            End If
            glbSQL = glbSQL & " ORDER BY cdContaDeducao "
        End If
        sugConsultaTabela(glbSQL)

        If glbItemSelect <> "" Then
            mskcdConta.Text = glbItemSelect
            supSendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' Validates a typed account: under glbcdRelatorio 351 codes below 11 are rejected; in the
    ''' movement year codes 2, 3 and 4 are rejected; then the code must exist in RelLRFContaDeducao,
    ''' whose description is shown. Each rejection clears the field and returns focus to it.
    ''' </summary>
    Sub mskcdConta_Leave()

        If supValidaCampo(mskcdConta) Then
            If supCampoPreenchido(mskcdConta) Then
                mskcdConta.Text = mskcdConta.Text

                If glbcdRelatorio = 351 And Val(mskcdConta.Text) < 11 Then
                    supSMsgBox("Conta inválida!", vbExclamation)
                    mskcdConta.Clear()
                    supVoltaCampo(mskcdConta)
                    Exit Sub
                End If

                ' The same year-and-account rule is checked again in sbbButtonBar_Grava, so change
                ' both together.
                If Val(mskdtAno.Text) = Year(glbDtMovimento) And (Val(mskcdConta.Text) = 2 Or Val(mskcdConta.Text) = 3 Or Val(mskcdConta.Text) = 4) Then
                    supSMsgBox("Conta inválida!", vbInformation)
                    mskcdConta.Clear()
                    supVoltaCampo(mskcdConta)
                    Exit Sub
                End If

                If Not supCreateRecordset("Select * From RelLRFContaDeducao Where cdContaDeducao = " & Val(mskcdConta.Text), 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Consulta, glbPlataforma) Then
                    Exit Sub
                End If
                If Not glbSnapShot.EOF Then
                    lbldsConta.Caption = glbSnapShot.Item("dsContaDeducao").Value
                Else
                    supSMsgBox("Conta inexistente!", vbInformation)
                    mskcdConta.Clear()
                    supVoltaCampo(mskcdConta)
                    glbSnapShot.Close()
                    Exit Sub
                End If
                glbSnapShot.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Entity lookup; the selection global is reset after use so a later lookup does not see a
    ''' stale value, and TAB runs mskcdEntidade_Leave on the chosen code.
    ''' </summary>
    Public Sub mskcdEntidade_ButtonClick()
        Call funConsultaTabela("EntidadeLRF", True)

        If glbItemSelect <> "" Then
            mskcdEntidade.Text = glbItemSelect
            glbItemSelect = Null6
            supSendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' Checks a nonzero entity against EntidadeLRF and the chosen power. Power index 1 rejects an
    ''' entity whose idTipoInstituicao is 2, and index 2 accepts only such entities. Entity 0 is
    ''' always accepted and clears the description.
    ''' </summary>
    Public Sub mskcdEntidade_Leave()
        If supValidaCampo(mskcdEntidade) Then
            If supCampoPreenchido(mskcdEntidade) Then
                mskcdEntidade.Text = mskcdEntidade.Text

                If Val(mskcdEntidade.Text) <> 0 Then
                    If Not supCreateRecordset("Select * From EntidadeLRF Where cdEntidade = " & Val(mskcdEntidade.Text), 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Consulta, glbPlataforma) Then
                        Exit Sub
                    End If
                    If Not glbSnapShot.EOF Then
                        mskcdEntidade.Description = glbSnapShot.Item("nmEntidade").Value
                        If cmbidPoder.ListIndex = 1 And glbSnapShot.Item("idTipoInstituicao").Value = 2 Then
                            glbSnapShot.Close()
                            supSMsgBox("Entidade não deve ser Câmara Municipal!", 48)
                            supVoltaCampo(mskcdEntidade)
                            Exit Sub
                        ElseIf cmbidPoder.ListIndex = 2 And glbSnapShot.Item("idTipoInstituicao").Value <> 2 Then
                            glbSnapShot.Close()
                            supSMsgBox("Entidade inválida, informe o código da Câmara Municipal!", 48)
                            supVoltaCampo(mskcdEntidade)
                            Exit Sub
                        End If
                    Else
                        glbSnapShot.Close()
                        supSMsgBox("Entidade não cadastrada!", vbExclamation)
                        supVoltaCampo(mskcdEntidade)
                        Exit Sub
                    End If
                    glbSnapShot.Close()
                Else
                    mskcdEntidade.Description = ""
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Accepts only the movement year or the year before it; for movement year Y, any year outside
    ''' Y-1 to Y is rejected. It then sets glfDtVigencia for the nature lookups that follow.
    ''' </summary>
    Sub mskdtAno_Leave()
        If supValidaCampo(mskdtAno) Then
            If supCampoPreenchido(mskdtAno) Then
                If Val(mskdtAno.Text) > Year(glbDtMovimento) Or Val(mskdtAno.Text) < (Year(glbDtMovimento) - 1) Then
                    supSMsgBox("Ano inválido!", vbExclamation)
                    supVoltaCampo(mskdtAno)
                    Exit Sub
                End If
                If glbTipoInstituicao = 1 Then
                    cmbTabela.ListIndex = 1
                    fraReceita.Visible = False
                    fraDeducao.Visible = True
                End If
                Dim locDtCompetencia As Boolean
                ' When DiretorioBases has a row for the typed year, the nature version comes from
                ' that year; otherwise it comes from glbExercicio.
                locDtCompetencia = supExisteSQL("SELECT dtExercicio FROM DiretorioBases" & " WHERE dtExercicio = " & Val(mskdtAno.Text), 512, glbDataBasePAODBC)
                glfDtVigencia = #1/1/1900#

                If locDtCompetencia = True Then
                    glfDtVigencia = CDate6("01/01/" & Val(mskdtAno.Text))
                Else
                    glfDtVigencia = CDate6("01/01/" & glbExercicio)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Rejects months above 12 and shows the month name; a month of 0 passes here and is rejected
    ''' by sbbButtonBar_Grava.
    ''' </summary>
    Sub mskdtMes_Leave()
        If supValidaCampo(mskdtMes) Then
            If supCampoPreenchido(mskdtMes) Then
                If Val(mskdtMes.Text) > 12 Then
                    supSMsgBox("Mês Inválido!", vbExclamation)
                    supVoltaCampo(mskdtMes)
                    Exit Sub
                End If
                lbldsMesExtenso.Caption = Trim(funMesExtenso(Val(mskdtMes.Text)))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Deletes the row for the current key inside a transaction after confirmation and permission
    ''' checks. Which table is used depends on the table combo, and the WHERE clauses repeat the
    ''' keys used by Grava and the Leave lookups.
    ''' </summary>
    Sub sbbButtonBar_Exclui()
        Dim glbSQL As String

        On Error GoTo Err_sbbButtonBar_Exclui

        If Not supConfirmaExclusao() Then
            Exit Sub
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
            Exit Sub
        End If

        Call sugBeginTrans()

        ' Revenue key: entity, zero function, program and subprogram, year, month, unmasked nature
        ' code and no source complement.
        If cmbTabela.ListIndex = 0 Then             'orçamento despesa
            glbSQL = "DELETE FROM RelLRFBalancoOrcamentario "
            glbSQL = glbSQL & "WHERE cdEntidade = " & Val(mskcdEntidade.Text)
            glbSQL = glbSQL & " AND cdFuncao = 0 And cdPrograma = 0 And cdSubprograma = 0"
            glbSQL = glbSQL & " AND dtAno =" & Val(mskdtAno.Text) & " AND dtMes = " & Val(mskdtMes.Text)
            glbSQL = glbSQL & " AND cdCategoriaEconomica = " & supTiraMascara(mskcdCategoriaReceita.Text, locNivelRetorno)
            glbSQL = glbSQL & " AND ID_COMPLEMENTO_FONTE = 0"
        Else                                        'dedução receita
            ' Deduction key: entity, account, year, month and the nature id resolved for the
            ' version at glfDtVigencia.
            glbSQL = "DELETE FROM RelLRFRCLDeducao "
            glbSQL = glbSQL & "WHERE cdEntidade = " & Val(mskcdEntidade.Text)
            glbSQL = glbSQL & " AND cdConta = " & Val(mskcdConta.Text)
            glbSQL = glbSQL & " AND dtAno =" & Val(mskdtAno.Text) & " AND dtMes = " & Val(mskdtMes.Text)

            glbSQL = glbSQL & " AND idNaturezaReceita = " & fugRetornaIdNaturezaReceita(ByVal6(mskcdCategoriaDeducao.Text), fugBuscaVigenciaNaturezaReceita(glfDtVigencia), 0)
        End If
        ' A failed delete is rolled back and then execution falls through into the error handler
        ' below.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Execucao, glbPlataforma) Then
            Call sugRollback()
            snpRelTabela.Close()

        Else
            Call sugCommitTrans()

            'os dois comandos estavam esquecidos desde o banco em visual basic
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Call Limpa_Form()

            Exit Sub
        End If

' supVerificaErro decides the outcome: 1 retries the failing statement with Resume, and 2 clears
' the form and restores the pointer.
Err_sbbButtonBar_Exclui:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me.Form)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub

    ''' <summary>
    ''' Saves the values for the current key. After validating the month and account and filling
    ''' empty values, it may replicate a deduction to all months. Inside one transaction it takes
    ''' one of three branches: revenues for power index below 2, deductions for power index below 2,
    ''' or power index 2 stored as a deduction row with account 0.
    ''' </summary>
    Sub sbbButtonBar_Grava()

        Dim locAux As Short = 0
        Dim glbSQL As String
        On Error GoTo Err_sbbButtonBar_Grava

        ' A blank or zero month is rejected before any database work.
        If Val(mskdtMes.Text) = 0 Then
            supSMsgBox("Mês Inválido!", vbExclamation)
            mskdtMes.Enabled = True
            SpndtMes.Enabled = True
            supVoltaCampo(mskdtMes)
            Exit Sub
        End If

        ' Mirrors mskcdConta_Leave: accounts 2, 3 and 4 cannot be saved for the movement year. On
        ' the revenue table the account is blank, so Val gives 0 and the rule does not apply.
        If Val(mskdtAno.Text) = Year(glbDtMovimento) And (Val(mskcdConta.Text) = 2 Or Val(mskcdConta.Text) = 3 Or Val(mskcdConta.Text) = 4) Then
            supSMsgBox("Conta inválida!", vbInformation)
            mskcdConta.Clear()
            supVoltaCampo(mskcdConta)
            Exit Sub
        End If

        ' Empty deduction values default to "0,00", with a comma as the decimal mark; the
        ' replication prompt below compares against that exact text.
        If cmbTabela.ListIndex = 1 Then
            If txtVlDeducao.Text = "" Then
                txtVlDeducao.Text = "0,00"
            End If

            If txtvlMetaDeducao.Text = "" Then
                txtvlMetaDeducao.Text = "0,00"
            End If
            If glbExercicio >= 2018 Then
                ' From exercise 2018 the synthetic-nature check runs only for accounts above 10
                ' that have a nature code, or for accounts below 10. Account 10 and accounts above
                ' 10 with no code skip it.
                If (Val(mskcdConta.Text) > 10 And mskcdCategoriaDeducao.Text <> "") Or Val(mskcdConta.Text) < 10 Then
                    If Not funRetornaNaturezaReceitaAnalitica(True, glfDtVigencia) Then
                        Exit Sub
                    End If
                End If
            Else
                If Not funRetornaNaturezaReceitaAnalitica(True, glfDtVigencia) Then
                    Exit Sub
                End If
            End If
        ElseIf cmbTabela.ListIndex = 0 Then
            ' Empty revenue values default to "0", which does not match the "0,00" test of the
            ' replication prompt.
            If txtVlReceita.Text = "" Then
                txtVlReceita.Text = "0"
            End If

            If txtvlMeta.Text = "" Then
                txtvlMeta.Text = "0"
            End If

        End If

        ' Offered only for power index 0, the deductions table, both values "0,00", a nature code
        ' present and month 1. Answering yes sets locAux to -1, which selects the 12-month branch
        ' below.
        If cmbidPoder.ListIndex = 0 And cmbTabela.ListIndex = 1 And txtVlDeducao.Text = "0,00" And txtvlMetaDeducao.Text = "0,00" And mskcdCategoriaDeducao.Text <> "" Then
            If Val(mskdtMes.Text) = 1 Then
                If supFMsgBox("Gravar esta dedução para todos os meses?", vbQuestion + vbYesNo, 0) = vbNo Then
                    locAux = 0
                Else
                    locAux = -1
                End If
            End If
        End If
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            Exit Sub
        End If

        Call sugBeginTrans()

        ' Revenue branch for power index 0 or 1; an empty power selection (-1) also takes it.
        If (cmbidPoder.ListIndex < 2 And cmbTabela.ListIndex = 0) Then
            If Val(mskcdCategoriaReceita.Text) <> 0 Then
                ' The mask is stripped so the code can be used as a plain number in the SQL below.
                mskcdCategoriaReceita.Text = supTiraMascara(mskcdCategoriaReceita.Text, locNivelRetorno)
            End If

            glbSQL = "Select * From RelLRFBalancoOrcamentario Where cdEntidade = " & Val(mskcdEntidade.Text) & " "
            glbSQL = glbSQL & " AND cdFuncao = 0 AND cdPrograma = 0 AND cdSubprograma = 0 "
            glbSQL = glbSQL & " AND cdCategoriaEconomica = " & mskcdCategoriaReceita.Text
            glbSQL = glbSQL & " AND dtMes = " & Val(mskdtMes.Text) & " AND dtAno = " & Val(mskdtAno.Text)
            glbSQL = glbSQL & " AND ID_COMPLEMENTO_FONTE = 0"
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Consulta, glbPlataforma, snpRelTabela) Then
                Call sugRollback()
                GoTo Err_sbbButtonBar_Grava
            End If

            ' New revenue row: function, program, subprogram, initial and updated values, the four
            ' change columns, expense nature and source complement are all 0. The target goes into
            ' VlEmpenhado and the revenue into VlRealizado.
            If snpRelTabela.EOF Then
                glbSQL = "INSERT INTO RelLRFBalancoOrcamentario ("
                glbSQL = glbSQL & "cdEntidade, cdFuncao, cdPrograma, cdSubprograma, cdCategoriaEconomica, dtAno, dtMes, "
                glbSQL = glbSQL & "vlInicial, VlAtualizado, VlEmpenhado, VlRealizado "
                glbSQL = glbSQL & ",vlSuplementado "
                glbSQL = glbSQL & ",vlCreditoEspecial "
                glbSQL = glbSQL & ",vlCreditoExtra "
                glbSQL = glbSQL & ",vlReducao "
                glbSQL = glbSQL & ",idNaturezaReceita "
                glbSQL = glbSQL & ",idNaturezaDespesa "
                glbSQL = glbSQL & ",ID_COMPLEMENTO_FONTE"
                glbSQL = glbSQL & " ) "

                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & Val(mskcdEntidade.Text)
                glbSQL = glbSQL & ", 0"
                glbSQL = glbSQL & ", 0"
                glbSQL = glbSQL & ", 0"
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Val(mskcdCategoriaReceita.Text))
                glbSQL = glbSQL & ", " & Val(mskdtAno.Text)
                glbSQL = glbSQL & ", " & Val(mskdtMes.Text)
                glbSQL = glbSQL & ", 0"
                glbSQL = glbSQL & ", 0"
                ' The sign lives in the label, not the text box: a "-" label multiplies the typed
                ' magnitude by -1 before it is turned into the SQL number format.
                If lblSinalMeta.Caption = "-" Then              'valor da Meta
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(txtvlMeta.Text * -1)
                Else
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(txtvlMeta.Text)
                End If
                If lblSinalReceita.Caption = "-" Then
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(txtVlReceita.Text * -1)
                Else
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(txtVlReceita.Text)
                End If
                glbSQL = glbSQL & ", 0"
                glbSQL = glbSQL & ", 0"
                glbSQL = glbSQL & ", 0"
                glbSQL = glbSQL & ", 0"
                glbSQL = glbSQL & ", " & fugRetornaIdNaturezaReceita(ByVal6(mskcdCategoriaReceita.Text), 0, 0)
                glbSQL = glbSQL & ", 0"
                glbSQL = glbSQL & ", 0"
                glbSQL = glbSQL & ")"
            Else
                ' An existing row only has VlEmpenhado and VlRealizado rewritten, matched on the
                ' same key as the lookup.
                glbSQL = "UPDATE RelLRFBalancoOrcamentario SET "
                If lblSinalMeta.Caption = "-" Then
                    glbSQL = glbSQL & "VlEmpenhado = " & supConverteNumeroFormatoAmericano(txtvlMeta.Text * -1)
                Else
                    glbSQL = glbSQL & "VlEmpenhado = " & supConverteNumeroFormatoAmericano(txtvlMeta.Text)
                End If
                If lblSinalReceita.Caption = "-" Then
                    glbSQL = glbSQL & " , VlRealizado = " & supConverteNumeroFormatoAmericano(txtVlReceita.Text * -1)
                Else
                    glbSQL = glbSQL & " , VlRealizado = " & supConverteNumeroFormatoAmericano(txtVlReceita.Text)
                End If
                glbSQL = glbSQL & " WHERE cdFuncao = 0 And cdPrograma = 0 And cdSubprograma = 0 "
                glbSQL = glbSQL & " AND dtAno = " & Val(mskdtAno.Text)
                glbSQL = glbSQL & " AND dtMes = " & Val(mskdtMes.Text)
                glbSQL = glbSQL & " AND cdEntidade = " & Val(mskcdEntidade.Text)
                glbSQL = glbSQL & " AND cdCategoriaEconomica = " & supConverteNumeroFormatoAmericano(Val(mskcdCategoriaReceita.Text))
                glbSQL = glbSQL & " AND ID_COMPLEMENTO_FONTE = 0"
            End If

            ' Any failed statement rolls back the whole transaction and is passed to the error
            ' handler.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Execucao, glbPlataforma) Then
                Call sugRollback()
                snpRelTabela.Close()
                GoTo Err_sbbButtonBar_Grava
            End If
            snpRelTabela.Close()
        ElseIf cmbidPoder.ListIndex < 2 And cmbTabela.ListIndex = 1 Then
            If Val(mskcdCategoriaDeducao.Text) <> 0 Then
                mskcdCategoriaDeducao.Text = supTiraMascara(mskcdCategoriaDeducao.Text, locNivelRetorno)
            End If
            ' locAux 0 gives Not 0 = -1 (True), so one month is saved; locAux -1 gives Not -1 = 0,
            ' so the 12-month loop runs.
            If Not locAux Then
                glbSQL = "Select * From RelLRFRCLDeducao Where cdEntidade = " & Val(mskcdEntidade.Text)
                glbSQL = glbSQL & " AND cdConta= " & Val(mskcdConta.Text)
                glbSQL = glbSQL & " AND idNaturezaReceita = " & fugRetornaIdNaturezaReceita(ByVal6(mskcdCategoriaDeducao.Text), fugBuscaVigenciaNaturezaReceita(glfDtVigencia), 0)
                glbSQL = glbSQL & " AND dtMes = " & Val(mskdtMes.Text) & " AND dtAno = " & Val(mskdtAno.Text)

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Consulta, glbPlataforma, snpRelTabela) Then
                    Call sugRollback()
                    GoTo Err_sbbButtonBar_Grava
                End If

                If snpRelTabela.EOF Then
                    glbSQL = "INSERT INTO RelLRFRCLDeducao ("
                    glbSQL = glbSQL & "cdEntidade, cdConta, cdCategoriaEconomica, dtAno, dtMes, "
                    glbSQL = glbSQL & "vlRealizado, VlMeta, "
                    glbSQL = glbSQL & "idNaturezaReceita)"
                    glbSQL = glbSQL & "VALUES ("
                    glbSQL = glbSQL & Val(mskcdEntidade.Text)
                    glbSQL = glbSQL & ", " & Val(mskcdConta.Text)

                    ' In VB an empty string equals Nothing, so a blank nature code is stored as
                    ' "0".
                    glbSQL = glbSQL & ", " & funSQLAjustaNumerico(If(mskcdCategoriaDeducao.Text <> Nothing, mskcdCategoriaDeducao.Text, "0"))
                    glbSQL = glbSQL & ", " & Val(mskdtAno.Text)

                    glbSQL = glbSQL & ", " & Val(mskdtMes.Text)

                    If lblSinalDeducao.Caption = "-" Then
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(txtVlDeducao.Text * -1)
                    Else
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(txtVlDeducao.Text)
                    End If

                    If lblSinalMetaDeducao.Caption = "-" Then
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(txtvlMetaDeducao.Text * -1)
                    Else
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(txtvlMetaDeducao.Text)
                    End If
                    glbSQL = glbSQL & ", " & fugRetornaIdNaturezaReceita(ByVal6(mskcdCategoriaDeducao.Text), fugBuscaVigenciaNaturezaReceita(glfDtVigencia), 0)

                    glbSQL = glbSQL & ")"

                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Execucao, glbPlataforma) Then
                        Call sugRollback()
                        snpRelTabela.Close()
                        GoTo Err_sbbButtonBar_Grava
                    End If
                Else
                    ' Updating also rewrites cdCategoriaEconomica, so the stored code follows the
                    ' field even though the row is matched by nature id.
                    glbSQL = "UPDATE RelLRFRCLDeducao SET "
                    If lblSinalDeducao.Caption = "-" Then
                        glbSQL = glbSQL & "VlRealizado = " & supConverteNumeroFormatoAmericano(txtVlDeducao.Text * -1)
                    Else
                        glbSQL = glbSQL & "VlRealizado = " & supConverteNumeroFormatoAmericano(txtVlDeducao.Text)
                    End If
                    If lblSinalMetaDeducao.Caption = "-" Then
                        glbSQL = glbSQL & " , VlMeta = " & supConverteNumeroFormatoAmericano(txtvlMetaDeducao.Text * -1)
                    Else
                        glbSQL = glbSQL & " , VlMeta = " & supConverteNumeroFormatoAmericano(txtvlMetaDeducao.Text)
                    End If
                    glbSQL = glbSQL & ", cdCategoriaEconomica = " & funSQLAjustaNumerico(If(mskcdCategoriaDeducao.Text <> Nothing, mskcdCategoriaDeducao.Text, "0"))
                    glbSQL = glbSQL & " WHERE cdConta = " & Val(mskcdConta.Text)
                    glbSQL = glbSQL & " AND dtAno = " & Val(mskdtAno.Text)
                    glbSQL = glbSQL & " AND dtMes = " & Val(mskdtMes.Text)
                    glbSQL = glbSQL & " AND cdEntidade = " & Val(mskcdEntidade.Text)

                    glbSQL = glbSQL & " AND idNaturezaReceita = " & fugRetornaIdNaturezaReceita(ByVal6(mskcdCategoriaDeducao.Text), fugBuscaVigenciaNaturezaReceita(glfDtVigencia), 0)

                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Execucao, glbPlataforma) Then
                        Call sugRollback()
                        snpRelTabela.Close()
                        GoTo Err_sbbButtonBar_Grava
                    End If
                End If
                snpRelTabela.Close()
            Else
                ' Replication: for months 1 to 12 a row is inserted only when none exists for that
                ' key, so months already filled keep their values. The counter is the module field
                ' locContador.
                For locContador = 1 To 12
                    glbSQL = "Select * From RelLRFRCLDeducao Where cdEntidade = " & Val(mskcdEntidade.Text)
                    glbSQL = glbSQL & " AND cdConta= " & Val(mskcdConta.Text)
                    glbSQL = glbSQL & " AND idNaturezaReceita = " & fugRetornaIdNaturezaReceita(ByVal6(mskcdCategoriaDeducao.Text), fugBuscaVigenciaNaturezaReceita(glfDtVigencia), 0)
                    glbSQL = glbSQL & " AND dtMes = " & locContador & " AND dtAno = " & Val(mskdtAno.Text)
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Consulta, glbPlataforma, snpRelTabela) Then
                        Call sugRollback()
                        GoTo Err_sbbButtonBar_Grava
                    End If
                    If snpRelTabela.EOF Then
                        glbSQL = "INSERT INTO RelLRFRCLDeducao ("
                        glbSQL = glbSQL & "cdEntidade, cdConta, cdCategoriaEconomica, dtAno, dtMes, "
                        glbSQL = glbSQL & "vlRealizado, VlMeta,  "
                        glbSQL = glbSQL & "idNaturezaReceita)"
                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & Val(mskcdEntidade.Text)
                        glbSQL = glbSQL & ", " & Val(mskcdConta.Text)

                        glbSQL = glbSQL & ", " & funSQLAjustaNumerico(If(mskcdCategoriaDeducao.Text <> Nothing, mskcdCategoriaDeducao.Text, "0"))
                        glbSQL = glbSQL & ", " & Val(mskdtAno.Text)

                        glbSQL = glbSQL & ", " & locContador

                        If lblSinalDeducao.Caption = "-" Then
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(txtVlDeducao.Text * -1)
                        Else
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(txtVlDeducao.Text)
                        End If

                        If lblSinalMetaDeducao.Caption = "-" Then
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(txtvlMetaDeducao.Text * -1)
                        Else
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(txtvlMetaDeducao.Text)
                        End If
                        glbSQL = glbSQL & ", " & fugRetornaIdNaturezaReceita(ByVal6(mskcdCategoriaDeducao.Text), 0, 0)

                        glbSQL = glbSQL & ")"


                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Execucao, glbPlataforma) Then
                            Call sugRollback()
                            snpRelTabela.Close()
                            GoTo Err_sbbButtonBar_Grava
                        End If
                    End If
                    snpRelTabela.Close()
                Next locContador

            End If
        ElseIf cmbidPoder.ListIndex = 2 Then
            If Val(mskcdCategoriaReceita.Text) <> 0 Then
                mskcdCategoriaReceita.Text = supTiraMascara(mskcdCategoriaReceita.Text, locNivelRetorno)
            End If
            glbSQL = "Select * From RelLRFRCLDeducao Where cdEntidade = " & Val(mskcdEntidade.Text)
            glbSQL = glbSQL & " AND cdConta = 0 "
            glbSQL = glbSQL & " AND idNaturezaReceita = " & fugRetornaIdNaturezaReceita(ByVal6(mskcdCategoriaDeducao.Text), fugBuscaVigenciaNaturezaReceita(glfDtVigencia), 0)
            glbSQL = glbSQL & " AND dtMes = " & Val(mskdtMes.Text) & " AND dtAno = " & Val(mskdtAno.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Consulta, glbPlataforma, snpRelTabela) Then
                Call sugRollback()
                GoTo Err_sbbButtonBar_Grava
            End If

            If snpRelTabela.EOF Then
                glbSQL = "INSERT INTO RelLRFRCLDeducao ("
                glbSQL = glbSQL & "cdEntidade, cdConta, cdCategoriaEconomica, dtAno, dtMes, "
                glbSQL = glbSQL & "vlRealizado, VlMeta, "
                glbSQL = glbSQL & "idNaturezaReceita)"
                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & Val(mskcdEntidade.Text)
                glbSQL = glbSQL & ", 0 "

                glbSQL = glbSQL & ", " & 0

                glbSQL = glbSQL & ", " & Val(mskdtAno.Text)

                glbSQL = glbSQL & ", " & Val(mskdtMes.Text)

                If lblSinalReceita.Caption = "-" Then
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(txtVlReceita.Text * -1)
                Else
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(txtVlReceita.Text)
                End If

                If lblSinalMeta.Caption = "-" Then
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(txtvlMeta.Text * -1)
                Else
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(txtvlMeta.Text)
                End If
                glbSQL = glbSQL & ", " & fugRetornaIdNaturezaReceita(ByVal6(mskcdCategoriaReceita.Text), 0, 0)

                glbSQL = glbSQL & ")"

            Else
                glbSQL = "UPDATE RelLRFRCLDeducao SET "
                If lblSinalReceita.Caption = "-" Then
                    glbSQL = glbSQL & "VlRealizado = " & supConverteNumeroFormatoAmericano(txtVlReceita.Text * -1)
                Else
                    glbSQL = glbSQL & "VlRealizado = " & supConverteNumeroFormatoAmericano(txtVlReceita.Text)
                End If
                If lblSinalMeta.Caption = "-" Then
                    glbSQL = glbSQL & " , VlMeta = " & supConverteNumeroFormatoAmericano(txtvlMeta.Text * -1)
                Else
                    glbSQL = glbSQL & " , VlMeta = " & supConverteNumeroFormatoAmericano(txtvlMeta.Text)
                End If
                glbSQL = glbSQL & " WHERE cdConta = 0 "

                glbSQL = glbSQL & " AND dtAno = " & Val(mskdtAno.Text)
                glbSQL = glbSQL & " AND dtMes = " & Val(mskdtMes.Text)
                glbSQL = glbSQL & " AND cdEntidade = " & Val(mskcdEntidade.Text)

                glbSQL = glbSQL & " AND idNaturezaReceita = " & fugRetornaIdNaturezaReceita(ByVal6(mskcdCategoriaDeducao.Text), fugBuscaVigenciaNaturezaReceita(glfDtVigencia), 0)
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Execucao, glbPlataforma) Then
                Call sugRollback()
                snpRelTabela.Close()
                GoTo Err_sbbButtonBar_Grava
            End If
            snpRelTabela.Close()
        End If


        ' Reached only when every statement of the chosen branch succeeded, so all of them are
        ' committed together.
        Call sugCommitTrans()


        'os dois comandos estavam esquecidos desde o banco em visual basic
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Call Limpa_Form()


        Exit Sub

' Same outcome rules as the delete handler: 1 retries the statement, 2 clears the form.
Err_sbbButtonBar_Grava:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me.Form)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub

    ''' <summary>
    ''' Tells the options form which variant to show (1 when glbcdRelatorio is 351 in SP, otherwise
    ''' 3), opens it modally and then prints with the choices it left in the glbOpcaoTabelasLRF
    ''' globals before resetting the form.
    ''' </summary>
    Sub sbbButtonBar_Imprime()

        If glbcdRelatorio = 351 And glbUFPrefeitura = "SP" Then
            glbOpcaoTabelasLRFTipo = 1
        Else
            glbOpcaoTabelasLRFTipo = 3
        End If
        Call supAbreFormModal(supInicializaFormModal(Of frmOpcoesTabelasLRF, clrOpcoesTabelasLRF)(), "", True)
        ImprimirModal()

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Call Limpa_Form()
    End Sub

    ''' <summary>
    ''' Full reset: clears key fields, puts the movement year in the year field with a matching
    ''' glfDtVigencia, restores the power combo for type 1 institutions with index 0 as default,
    ''' then runs Limpa_Form.
    ''' </summary>
    Sub sbbButtonBar_Limpa()
        mskcdCategoriaReceita.Clear()
        mskcdConta.Clear()
        lbldsConta.Caption = ""
        mskcdCategoriaDeducao.Clear()
        mskcdEntidade.Description = ""
        mskdtAno.Text = CStr(Year(glbDtMovimento))

        glfDtVigencia = CDate("01/01/" & Year(glbDtMovimento))

        If locInstituicao = 1 Then
            cmbidPoder.Enabled = True
            mskcdEntidade.Enabled = True
            If cmbidPoder.ListIndex = -1 Then
                cmbidPoder.ListIndex = 0
            End If
        End If
        Call Limpa_Form()
    End Sub

    ''' <summary>
    ''' Moves the month down: values above 12 become 12, values above 1 are decremented, and 1 or
    ''' blank stays as is.
    ''' </summary>
    Sub SpndtMes_DownClick()
        If Val(mskdtMes.Text) > 12 Then
            mskdtMes.Text = "12"
        ElseIf Val(mskdtMes.Text) > 1 Then
            mskdtMes.Text = Val(mskdtMes.Text) - 1
        End If
        lbldsMesExtenso.Caption = Trim(funMesExtenso(Val(mskdtMes.Text)))
    End Sub

    ''' <summary>
    ''' Moves the month up: a blank month (Val 0) becomes 1, values below 12 are incremented, and
    ''' the result is capped at 12.
    ''' </summary>
    Sub SpndtMes_UpClick()
        If Val(mskdtMes.Text) < 12 Then
            mskdtMes.Text = Val(mskdtMes.Text) + 1
        End If
        If Val(mskdtMes.Text) > 12 Then
            mskdtMes.Text = "12"
        End If
        lbldsMesExtenso.Caption = Trim(funMesExtenso(Val(mskdtMes.Text)))
    End Sub

    ''' <summary>
    ''' Nature lookup for deductions at glfDtVigencia, limited to natures for which the database
    ''' function dbo.funretornanivel(cdNaturezaReceita, 1) returns 1 or 7. The chosen code is kept
    ''' with its mask and TAB runs mskcdCategoriaDeducao_Leave.
    ''' </summary>
    Sub mskcdCategoriaDeducao_ButtonClick()
        Dim loccd As New clsConsulta
        Try
            With loccd
                .Tipo = enuTipoConsulta.NaturezaReceita
                .DataVigencia = glfDtVigencia
                .SelecaoMultipla = False
                .Where = "dbo.funretornanivel(cdNaturezaReceita, 1) in  (1,7)"
                If .Consultar(0) Then
                    mskcdCategoriaDeducao.Text = .Registros.FieldByName("cdNaturezaReceita").AsString
                    glbItemSelect = Null6
                    supSendKeys("{TAB}", False)
                End If
            End With
            loccd = Nothing
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' The mask is removed while editing; mskcdCategoriaDeducao_Leave puts it back.
    ''' </summary>
    Sub mskcdCategoriaDeducao_Enter()
        mskcdCategoriaDeducao.Text = supTiraMascara(mskcdCategoriaDeducao.Text, locNivelRetorno)
    End Sub


    ''' <summary>
    ''' Only character codes 48 to 58 and backspace (8) are accepted; other keys are cancelled by
    ''' setting KeyAscii to 0.
    ''' </summary>
    Sub mskcdCategoriaDeducao_KeyPress(ByRef KeyAscii As Short)
        mskcdCategoriaDeducao.Text = supTiraMascara(mskcdCategoriaDeducao.Text, locNivelRetorno)

        If (KeyAscii < 48 Or KeyAscii > 58) And KeyAscii <> 8 Then
            KeyAscii = 0
        End If

        If Len6(Trim(mskcdCategoriaDeducao.Text)) = Len6(supTiraMascara(glbMascaraReceita, locNivelRetorno)) And (mskcdCategoriaDeducao.Text.Length = 0) And (KeyAscii <> 8) Then
            KeyAscii = 0
        End If
    End Sub

    ''' <summary>
    ''' Validates a deduction nature and prepares the row for saving. It needs a month already
    ''' filled, formats and describes a nonzero code, and rejects synthetic natures. It loads any
    ''' stored values and, for a new account 5 row of a past year, requires a matching revenue row.
    ''' Finally it locks the key fields and decides whether Grava is enabled.
    ''' </summary>
    Sub mskcdCategoriaDeducao_Leave()
        Dim locAtualLinha As String
        Dim Temp As DAORecordset = Nothing
        Dim locCatEcon As String = ""

        If Not supValidaCampo(mskcdCategoriaDeducao) Then
            Exit Sub
        End If
        If Not supCampoPreenchido(mskdtMes) Then
            Exit Sub
        End If


        If Val(mskcdCategoriaDeducao.Text) <> 0 Then
            ' Masking and description both use the version at glfDtVigencia; an empty description
            ' means the code is not registered for that version.
            mskcdCategoriaDeducao.Text = fugAjustaMascaraReceitaDespesa(enuTipoConsulta.NaturezaReceita, mskcdCategoriaDeducao.Text, True, glfDtVigencia)
            mskcdCategoriaDeducao.Description = fugRetornadsCatNaturezaReceita(mskcdCategoriaDeducao.Text, glfDtVigencia, False, 0)

            If mskcdCategoriaDeducao.Description = "" Then
                supSMsgBox("Natureza da Receita não cadastrada.", vbExclamation)
                supVoltaCampo(mskcdCategoriaDeducao)
                Exit Sub
            End If
            If Not funRetornaNaturezaReceitaAnalitica(False, glfDtVigencia) Then
                Exit Sub
            End If
        End If

        ' locCatEcon is "0" for a blank or zero code and the unmasked code otherwise; the later
        ' rules test it.
        If Val(mskcdCategoriaDeducao.Text) = 0 Then
            locCatEcon = "0"
        Else
            locCatEcon = supTiraMascara(mskcdCategoriaDeducao.Text, locNivelRetorno)
        End If

        ' Looks up an existing deduction row by month, year, nature id, account and entity; when
        ' found, Exclui is enabled.
        locAtualLinha = "SELECT * FROM RelLRFRCLDeducao WHERE dtMes = " & Val(mskdtMes.Text)
        locAtualLinha = locAtualLinha & " AND dtAno = " & Val(mskdtAno.Text)
        locAtualLinha = locAtualLinha & " AND idNaturezaReceita = " & fugRetornaIdNaturezaReceita(ByVal6(mskcdCategoriaDeducao.Text), fugBuscaVigenciaNaturezaReceita(glfDtVigencia), 0)
        locAtualLinha = locAtualLinha & " AND cdConta = " & Val(mskcdConta.Text)
        locAtualLinha = locAtualLinha & " AND cdEntidade = " & Val(mskcdEntidade.Text)

        If Not supCreateRecordset(locAtualLinha, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Consulta, glbPlataforma) Then
            Exit Sub
        End If
        If Not glbSnapShot.EOF Then
            sbbButtonBar.Buttons.Item("Exclui").Enabled = True
            ' Stored values may be negative: the sign goes to the label and the box shows the
            ' absolute value, matching how Grava rebuilds the sign.
            If glbSnapShot.Item("vlRealizado").Value < 0 Then
                lblSinalDeducao.Caption = "-"
            End If
            txtVlDeducao.Text = Format6(Abs6(glbSnapShot.Item("vlRealizado").Value), "###,###,###,##0.00", 0, 0)

            If glbSnapShot.Item("vlMeta").Value < 0 Then
                lblSinalMetaDeducao.Caption = "-"
            End If
            txtvlMetaDeducao.Text = Format6(Abs6(glbSnapShot.Item("vlMeta").Value), "###,###,###,##0.00", 0, 0)

            ' A stored row whose nature has first-level value 9 can be viewed and deleted but not
            ' saved again.
            If funRetornaNivel(mskcdCategoriaDeducao.Text, 1) = 9 Then
                sbbButtonBar.Buttons.Item("Grava").Enabled = False
            End If
        Else
            ' A new row cannot be created for a first-level value 9 nature.
            If funRetornaNivel(mskcdCategoriaDeducao.Text, 1) = 9 Then
                supSMsgBox("Natureza inválida para Receita!", vbExclamation)
                supVoltaCampo(mskcdCategoriaDeducao)
                glbSnapShot.Close()
                Exit Sub
            End If
        End If
        glbSnapShot.Close()

        ' For a new row in a past year on account 5, the same nature must exist in
        ' RelLRFBalancoOrcamentario for that entity, year and month with no source complement;
        ' otherwise the user is sent back to the code.
        If locCatEcon <> "0" Then
            If Val(mskdtAno.Text) < Year(glbDtMovimento) Then
                If Not sbbButtonBar.Buttons.Item("Exclui").Enabled Then
                    If Val(mskcdConta.Text) = 5 Then
                        locAtualLinha = "SELECT * FROM RelLRFBalancoOrcamentario"
                        locAtualLinha = locAtualLinha & " WHERE cdEntidade = " & Val(mskcdEntidade.Text)
                        locAtualLinha = locAtualLinha & " AND cdFuncao = 0"
                        locAtualLinha = locAtualLinha & " AND cdPrograma = 0 AND cdSubprograma = 0"

                        locAtualLinha = locAtualLinha & " AND cdCategoriaEconomica = " & locCatEcon

                        locAtualLinha = locAtualLinha & " AND dtMes = " & Val(mskdtMes.Text)
                        locAtualLinha = locAtualLinha & " AND dtAno = " & Val(mskdtAno.Text)
                        locAtualLinha = locAtualLinha & " AND ID_COMPLEMENTO_FONTE = 0"

                        If Not supCreateRecordset(locAtualLinha, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Consulta, glbPlataforma, Temp) Then
                            Exit Sub
                        End If

                        If Temp.EOF Then
                            Temp.Close()
                            supSMsgBox("Natureza da Receita informada, não está cadastrada na opção 'GARMETIX RF/Tabelas LRF/Receita e Despesa Anterior' ou está cadastrada em nível sintético!", vbExclamation)
                            supVoltaCampo(mskcdCategoriaDeducao)
                            Exit Sub
                        End If
                        Temp.Close()
                    End If
                End If
            End If
        End If
        ' From here on the key cannot change until Limpa_Form runs, so Grava and Exclui always act
        ' on the row just looked up.
        mskcdEntidade.Enabled = False
        cmbTabela.Enabled = False
        mskdtAno.Enabled = False
        mskdtMes.Enabled = False
        SpndtMes.Enabled = False
        mskcdCategoriaDeducao.Enabled = False
        mskcdConta.Enabled = False
        cmbidPoder.Enabled = False

        ' From exercise 2018, accounts above 10 allow typing values only when no nature code was
        ' given; for example account 12 with a code leaves both value boxes disabled.
        If Val(mskcdConta.Text) > 10 And glbExercicio >= 2018 Then
            txtVlDeducao.Enabled = (locCatEcon = "0")
            txtvlMetaDeducao.Enabled = (locCatEcon = "0")
        End If

        If funRetornaNivel(mskcdCategoriaDeducao.Text, 1) = 9 Then
            sbbButtonBar.Buttons.Item("Grava").Enabled = False
        Else
            sbbButtonBar.Buttons.Item("Grava").Enabled = True
        End If
    End Sub




    ''' <summary>
    ''' Nature lookup for revenues at January 1 of glbExercicio, with the same level filter as the
    ''' deduction lookup; the code is stored unmasked and TAB runs mskcdCategoriaReceita_Leave.
    ''' </summary>
    Sub mskcdCategoriaReceita_ButtonClick()
        Dim loccd As New clsConsulta
        Try
            With loccd
                .Tipo = enuTipoConsulta.NaturezaReceita
                .DataVigencia = "01/01/" & glbExercicio
                .SelecaoMultipla = False
                .Where = "dbo.funretornanivel(cdNaturezaReceita, 1) in  (1,7)"
                If .Consultar(0) Then
                    mskcdCategoriaReceita.Text = supTiraMascara(.Registros.FieldByName("cdNaturezaReceita").AsString, locNivelRetorno)
                    glbItemSelect = Null6
                    supSendKeys("{TAB}", False)
                End If
            End With
            loccd = Nothing
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the mask while editing; mskcdCategoriaReceita_Leave reapplies it.
    ''' </summary>
    Sub mskcdCategoriaReceita_Enter()
        mskcdCategoriaReceita.Text = supTiraMascara(mskcdCategoriaReceita.Text, locNivelRetorno)
    End Sub

    ''' <summary>
    ''' Same key filter as the deduction nature field: digits, character 58 and backspace only.
    ''' </summary>
    Sub mskcdCategoriaReceita_KeyPress(ByRef KeyAscii As Short)
        mskcdCategoriaReceita.Text = supTiraMascara(mskcdCategoriaReceita.Text, locNivelRetorno)

        If (KeyAscii < 48 Or KeyAscii > 58) And KeyAscii <> 8 Then
            KeyAscii = 0
        End If

        If Len6(Trim(mskcdCategoriaReceita.Text)) = Len6(supTiraMascara(glbMascaraReceita, locNivelRetorno)) And (mskcdCategoriaReceita.Text.Length = 0) And (KeyAscii <> 8) Then
            KeyAscii = 0
        End If
    End Sub

    ''' <summary>
    ''' Validates a revenue nature and loads any stored values. It needs a month and a numeric code,
    ''' and the code is masked and described without a validity date. Power index below 2 reads
    ''' RelLRFBalancoOrcamentario, and index 2 reads RelLRFRCLDeducao with account 0. The keys are
    ''' then locked and Grava enabled.
    ''' </summary>
    Sub mskcdCategoriaReceita_Leave()
        Dim locAtualLinha As String

        If Not supValidaCampo(mskcdCategoriaReceita) Then
            Exit Sub
        End If
        If Not supCampoPreenchido(mskdtMes) Then
            Exit Sub
        End If
        If Not supNumericoPreenchido(mskcdCategoriaReceita, False) Then
            Exit Sub
        End If

        mskcdCategoriaReceita.Text = fugAjustaMascaraReceitaDespesa(enuTipoConsulta.NaturezaReceita, mskcdCategoriaReceita.Text, True, "")
        mskcdCategoriaReceita.Description = fugRetornadsCatNaturezaReceita(mskcdCategoriaReceita.Text, "", False, 0)


        If mskcdCategoriaReceita.Description = "" Then
            supSMsgBox("Natureza da Receita não cadastrada.", vbExclamation)
            supVoltaCampo(mskcdCategoriaReceita)
            Exit Sub
        End If
        ' Realized value goes to the revenue box and VlEmpenhado to the target box, the reverse of
        ' what Grava writes for this table.
        If cmbidPoder.ListIndex < 2 Then
            locAtualLinha = "SELECT * FROM RelLRFBalancoOrcamentario WHERE dtMes = " & Val(mskdtMes.Text) & " AND cdEntidade = " & Val(mskcdEntidade.Text)
            locAtualLinha = locAtualLinha & " AND dtAno = " & Val(mskdtAno.Text) & " AND cdCategoriaEconomica = " & supTiraMascara(mskcdCategoriaReceita.Text, locNivelRetorno)

            locAtualLinha = locAtualLinha & " AND cdFuncao = 0 AND cdPrograma = 0 AND cdSubprograma = 0"
            locAtualLinha = locAtualLinha & " AND ID_COMPLEMENTO_FONTE = 0"
            If Not supCreateRecordset(locAtualLinha, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Consulta, glbPlataforma) Then
                Exit Sub
            End If
            If Not glbSnapShot.EOF Then
                sbbButtonBar.Buttons.Item("Exclui").Enabled = True
                If glbSnapShot.Item("vlAtualizado").Value < 0 Then
                    lblSinalReceita.Caption = "-"
                End If
                txtVlReceita.Text = Format6(glbSnapShot.Item("vlRealizado").Value, "###,###,###,##0.00", 0, 0)

                If glbSnapShot.Item("vlEmpenhado").Value < 0 Then
                    lblSinalMeta.Caption = "-"
                End If
                txtvlMeta.Text = Format6(glbSnapShot.Item("vlEmpenhado").Value, "###,###,###,##0.00", 0, 0)
            End If
            glbSnapShot.Close()
        Else
            ' Power index 2 keeps its revenue in the deductions table under account 0, matched by
            ' nature id at glfDtVigencia.
            locAtualLinha = "SELECT * FROM RelLRFRCLDeducao WHERE dtMes = " & Val(mskdtMes.Text) & " AND cdEntidade = " & Val(mskcdEntidade.Text)
            locAtualLinha = locAtualLinha & " AND dtAno = " & Val(mskdtAno.Text)
            locAtualLinha = locAtualLinha & " AND cdConta = 0 "
            locAtualLinha = locAtualLinha & " AND idNaturezaReceita = " & fugRetornaIdNaturezaReceita(ByVal6(mskcdCategoriaReceita.Text), fugBuscaVigenciaNaturezaReceita(glfDtVigencia), 0)

            If Not supCreateRecordset(locAtualLinha, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Consulta, glbPlataforma) Then
                Exit Sub
            End If
            If Not glbSnapShot.EOF Then
                sbbButtonBar.Buttons.Item("Exclui").Enabled = True
                If glbSnapShot.Item("vlRealizado").Value < 0 Then
                    lblSinalReceita.Caption = "-"
                End If
                txtVlReceita.Text = Format6(glbSnapShot.Item("vlRealizado").Value, "###,###,###,##0.00", 0, 0)

                If glbSnapShot.Item("vlMeta").Value < 0 Then
                    lblSinalMeta.Caption = "-"
                End If
                txtvlMeta.Text = Format6(glbSnapShot.Item("vlMeta").Value, "###,###,###,##0.00", 0, 0)
            End If
            glbSnapShot.Close()
        End If

        ' Keys are locked so the save uses the same key that was looked up; Limpa_Form unlocks
        ' them.
        mskcdEntidade.Enabled = False
        cmbTabela.Enabled = False
        mskdtAno.Enabled = False
        mskdtMes.Enabled = False
        SpndtMes.Enabled = False
        mskcdCategoriaReceita.Enabled = False
        cmbidPoder.Enabled = False
        sbbButtonBar.Buttons.Item("Grava").Enabled = True
    End Sub

    ''' <summary>
    ''' Loads the form first so its controls exist. It sets glbcdRelatorio to 351 only when the
    ''' municipality is in SP and the main window caption ends with "SP]", and to 0 otherwise, a
    ''' value that later controls account rules and the extra power item. "TCESP" changes the
    ''' caption and may add the legislative item, and "LRF" adds the two administration items.
    ''' </summary>
    Private Sub ConfiguraCmbidPoder()
        Call Load6(Me.Form)
        If (glbUFPrefeitura = "SP") And (Microsoft.VisualBasic.Right(mdiPrincipal.Caption, 3) = "SP]") Then
            glbcdRelatorio = 351
        Else
            glbcdRelatorio = 0
        End If
        If glbTipoOpcao = "TCESP" Then
            Form.Text = "Receita Corrente Líquida - TCE"
            If glbcdRelatorio = 351 And glbUFPrefeitura = "SP" Then
                cmbidPoder.AddItem("3-Legislativo", -1)
            End If
        ElseIf glbTipoOpcao = "LRF" Then
            cmbidPoder.AddItem("1-Direta", -1)
            cmbidPoder.AddItem("2-Adm. Indireta", -1)
        End If
    End Sub

    ''' <summary>
    ''' Special keys in the deduction value box are handled by supVerificaTeclasEspeciais.
    ''' </summary>
    Public Sub txtVlDeducao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Call supVerificaTeclasEspeciais(txtVlDeducao, KeyCode)
    End Sub

    ''' <summary>
    ''' Typing "-" toggles the sign label instead of entering a minus, so the box holds only the
    ''' magnitude; supInputNumerico then filters the key.
    ''' </summary>
    Public Sub txtVlDeducao_KeyPress(ByRef KeyAscii As Short)
        If Chr6(KeyAscii) = "-" Then
            If lblSinalDeducao.Caption = "" Then
                lblSinalDeducao.Caption = "-"
            Else
                lblSinalDeducao.Caption = ""
            End If
        End If
        Call supInputNumerico(txtVlDeducao, KeyAscii)
    End Sub

    ''' <summary>
    ''' On leaving, the value is normalised and shown with two decimals and thousands separators.
    ''' </summary>
    Public Sub txtVlDeducao_Leave()
        If supValidaCampo(txtVlDeducao) Then
            Call supFormataConteudo(txtVlDeducao)
            txtVlDeducao.Text = Format6(txtVlDeducao.Text, "#,###,###,###,##0.00", 0, 0)
            txtVlDeducao.Text = txtVlDeducao.Text
        End If
    End Sub

    ''' <summary>
    ''' Same special key handling for the target box of the revenue frame.
    ''' </summary>
    Public Sub txtvlMeta_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Call supVerificaTeclasEspeciais(txtvlMeta, KeyCode)
    End Sub

    ''' <summary>
    ''' "-" toggles the target sign label; Grava applies it when building the SQL.
    ''' </summary>
    Public Sub txtvlMeta_KeyPress(ByRef KeyAscii As Short)
        If Chr6(KeyAscii) = "-" Then
            If lblSinalMeta.Caption = "" Then
                lblSinalMeta.Caption = "-"
            Else
                lblSinalMeta.Caption = ""
            End If
        End If
        Call supInputNumerico(txtvlMeta, KeyAscii)
    End Sub

    ''' <summary>
    ''' Formats the revenue target with two decimals on leave.
    ''' </summary>
    Public Sub txtvlMeta_Leave()
        If supValidaCampo(txtvlMeta) Then
            Call supFormataConteudo(txtvlMeta)
            txtvlMeta.Text = Format6(txtvlMeta.Text, "#,###,###,###,##0.00", 0, 0)
            txtvlMeta.Text = txtvlMeta.Text
        End If
    End Sub

    ''' <summary>
    ''' Same special key handling for the deduction target box.
    ''' </summary>
    Public Sub txtvlMetaDeducao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Call supVerificaTeclasEspeciais(txtvlMetaDeducao, KeyCode)
    End Sub

    ''' <summary>
    ''' "-" toggles the deduction target sign label.
    ''' </summary>
    Public Sub txtvlMetaDeducao_KeyPress(ByRef KeyAscii As Short)
        If Chr6(KeyAscii) = "-" Then
            If lblSinalMetaDeducao.Caption = "" Then
                lblSinalMetaDeducao.Caption = "-"
            Else
                lblSinalMetaDeducao.Caption = ""
            End If
        End If
        Call supInputNumerico(txtvlMetaDeducao, KeyAscii)
    End Sub

    ''' <summary>
    ''' Formats the deduction target with two decimals on leave.
    ''' </summary>
    Public Sub txtvlMetaDeducao_Leave()
        If supValidaCampo(txtvlMetaDeducao) Then
            Call supFormataConteudo(txtvlMetaDeducao)
            txtvlMetaDeducao.Text = Format6(txtvlMetaDeducao.Text, "#,###,###,###,##0.00", 0, 0)
            txtvlMetaDeducao.Text = txtvlMetaDeducao.Text
        End If
    End Sub

    ''' <summary>
    ''' Same special key handling for the revenue value box.
    ''' </summary>
    Public Sub txtVlReceita_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Call supVerificaTeclasEspeciais(txtVlReceita, KeyCode)
    End Sub

    ''' <summary>
    ''' "-" toggles the revenue sign label; the box keeps the magnitude only.
    ''' </summary>
    Public Sub txtVlReceita_KeyPress(ByRef KeyAscii As Short)

        If Chr6(KeyAscii) = "-" Then
            If lblSinalReceita.Caption = "" Then
                lblSinalReceita.Caption = "-"
            Else
                lblSinalReceita.Caption = ""
            End If
        End If
        Call supInputNumerico(txtVlReceita, KeyAscii)
    End Sub

    ''' <summary>
    ''' Formats the revenue value with two decimals on leave.
    ''' </summary>
    Public Sub txtVlReceita_Leave()
        If supValidaCampo(txtVlReceita) Then
            Call supFormataConteudo(txtVlReceita)
            txtVlReceita.Text = Format6(txtVlReceita.Text, "#,###,###,###,##0.00", 0, 0)
            txtVlReceita.Text = txtVlReceita.Text

        End If
    End Sub

    ''' <summary>
    ''' Returns True when the deduction nature code has no child natures (is analytic). The version
    ''' is taken from the year of parDtVigencia, or from glbExercicio when none is given, and the
    ''' children test is done at January 1 of glbExercicio. On a synthetic nature it shows a message
    ''' and returns False. When called from Grava it clears the whole form; otherwise it returns
    ''' focus to the code field.
    ''' </summary>
    Private Function funRetornaNaturezaReceitaAnalitica(ByVal parBotaoGrava As Boolean, Optional ByVal parDtVigencia As String = "") As Boolean
        funRetornaNaturezaReceitaAnalitica = False
        If parDtVigencia = "" Then
            parDtVigencia = glbExercicio
        End If
        Dim locIdNaturezaReceita As Integer

        locIdNaturezaReceita = fugBuscaVigenciaNaturezaReceita(CDate("01/01/" & Year(CDate(parDtVigencia))))

        If fugNaturezaPossuiFilhosReceita_ViaIdNaturezaReceita(fugRetornaIdNaturezaReceita(ByVal6(mskcdCategoriaDeducao.Text), locIdNaturezaReceita, 0), CDate("01/01/" & glbExercicio), True) Then
            supSMsgBox("Não é permitido cadastrar Natureza de Receita Sintética." & vbCrLf & vbCrLf & "Informe uma natureza de receita analítica correspondente.", vbExclamation)
            If parBotaoGrava = True Then
                Call supLimpaForm(Me.Form)
            Else
                supVoltaCampo(mskcdCategoriaDeducao)
            End If
            Exit Function
        Else
            funRetornaNaturezaReceitaAnalitica = True
            Exit Function
        End If
    End Function

    ''' <summary>
    ''' Passes the form to the base controller and starts the print buffer empty.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)

        locLinha = ""

    End Sub

End Class
