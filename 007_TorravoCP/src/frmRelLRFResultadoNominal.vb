' Stores and prints RelLRFResultadoNominal rows for a chosen group and entity: thirteen monthly
' amounts at level 5, plus two single amounts at levels 99 and 98. Choosing a group in cmbidPoder,
' and for the second group an entity in mskcdEntidade, loads the stored rows into the boxes and
' then locks those selectors until sbbButtonBar_Limpa unlocks them. A sign is entered as a "-"
' keystroke that toggles a label beside each box. Grava applies that label when it builds INSERT
' or UPDATE statements inside one transaction. Printing reads all rows ordered by group, entity,
' level and month, and prints a heading whenever one of those keys changes. The module fields
' locIdPoder, locContador and the print trackers are shared by every handler, so their values
' carry from one event to the next.
Imports SUControls
Imports SULibrary
Imports VBLibrary

Partial Public Class frmRelLRFResultadoNominal
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Thirteen amount boxes built in InitializeComponents. Index 0 to 12 is the dtMesMovimento
    ''' value of the level-5 row that each box shows and saves, and month 0 prints as "Exercício
    ''' Ant.:".
    ''' </summary>
    Public txtvlPrivatizacoes As VBLibrary.VB6ControlArray(Of SUControls.SUMask)
    ''' <summary>
    ''' Sign labels, paired by index with txtvlPrivatizacoes. A caption of "-" makes Grava store
    ''' that box's amount negated.
    ''' </summary>
    Public lblSinalPriv As VBLibrary.VB6ControlArray(Of SUControls.SULabel)

    ''' <summary>
    ''' Used both for loading the rows being edited and for reading all rows for the report.
    ''' ImprimirModal opens and closes it around ImprimeTabela, which only reads it.
    ''' </summary>
    Dim snpRelLRFResultadoNominal As DAORecordset
    ''' <summary>
    ''' Used only by Exclui and Grava, to test whether a matching row already exists before choosing
    ''' a write.
    ''' </summary>
    Dim snpRelTabela As DAORecordset
    Dim snpEntidade As DAORecordset
    ''' <summary>
    ''' Shared loop counter. Several handlers loop over it, so its value means nothing between
    ''' events.
    ''' </summary>
    Dim locContador As Short
    ''' <summary>
    ''' idTipoInstituicao read from Parametros in Form_Load. It decides whether the load queries use
    ''' locIdPoder or a fixed 1.
    ''' </summary>
    Dim locInstituicao As Short
    ''' <summary>
    ''' Group number written into every query. It is the combo ListIndex plus 1, so the first item
    ''' gives 1 and the second gives 2.
    ''' </summary>
    Dim locIdPoder As Short

    ''' <summary>
    ''' Print buffer that the report routines fill with supMontaLinha and send with supImprimeLinha.
    ''' </summary>
    Dim locLinha As String = ""
    ''' <summary>
    ''' Holds the group of the last printed row; ImprimeTabela compares each new row with it and
    ''' with the entity, level and month trackers below to decide which headings to print.
    ''' </summary>
    Dim locPoder As Short
    Dim locEntidade As Short
    Dim locNivel As Short
    Dim locMes As Short
    Dim locValor As Decimal

    ''' <summary>
    ''' Base Top for FrameTipo2. Limpa sets it to 1050, or to 600 when glbExercicio is 2018 or
    ''' later, and the combo handlers place the frame 150 below it.
    ''' </summary>
    Dim glfTopFrameTipo2 As Short
    ''' <summary>
    ''' Report code passed to ConfiguracaoRelatorio and supInicializaRelatorio. ImprimeTabela sets
    ''' it to 296 before use.
    ''' </summary>
    Dim loccdRelatorio As Short

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        txtvlPrivatizacoes = New VBLibrary.VB6ControlArray(Of SUControls.SUMask)(New SUControls.SUMask() {txtvlPrivatizacoes_000, txtvlPrivatizacoes_001, txtvlPrivatizacoes_002, txtvlPrivatizacoes_003, txtvlPrivatizacoes_004, txtvlPrivatizacoes_005, txtvlPrivatizacoes_006, txtvlPrivatizacoes_007, txtvlPrivatizacoes_008, txtvlPrivatizacoes_009, txtvlPrivatizacoes_010, txtvlPrivatizacoes_011, txtvlPrivatizacoes_012})
        lblSinalPriv = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lblSinalPriv_000, lblSinalPriv_001, lblSinalPriv_002, lblSinalPriv_003, lblSinalPriv_004, lblSinalPriv_005, lblSinalPriv_006, lblSinalPriv_007, lblSinalPriv_008, lblSinalPriv_009, lblSinalPriv_010, lblSinalPriv_011, lblSinalPriv_012})
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Rearranges the form for the chosen group. The first item shows FrameTipo2 and hides the
    ''' entity fields. The second item hides FrameTipo2, shows an enabled entity field and uses a
    ''' shorter window. Any other index changes no layout.
    ''' </summary>
    Private Sub cmbidPoder_Click() Handles cmbidPoder.Click


        If cmbidPoder.ListIndex = 0 Then 'Administração Direta
            Me.FrameTipo2.Visible = True
            ' With glfTopFrameTipo2 at 1050 the frame lands at 1200; at 600 it lands at 750.
            Me.FrameTipo2.Top = glfTopFrameTipo2 + 150
            FrameTipo2.Enabled = True
            Me.FrameTipo1.Top = 2250
            lblEntidade.Visible = False
            lblDsEntidade.Visible = False
            mskcdEntidade.Visible = False
            Me.Height = 5200
        End If

        If cmbidPoder.ListIndex = 1 Then 'Administração Indireta
            Me.FrameTipo2.Visible = False
            Me.FrameTipo1.Top = 1550
            lblEntidade.Visible = True
            lblDsEntidade.Visible = True
            mskcdEntidade.Visible = True
            mskcdEntidade.Enabled = True
            Me.Height = 4500
        End If

        ' Recentres after the height change made by either branch.
        supCentralizaForm(Me)

        ' Index 0 gives 1 and index 1 gives 2. With nothing selected (-1) the result is 0.
        locIdPoder = cmbidPoder.ListIndex + 1

    End Sub

    ''' <summary>
    ''' Picks the first item when the combo gets focus with nothing selected, so the later ListIndex
    ''' + 1 does not come from an empty choice.
    ''' </summary>
    Private Sub cmbidPoder_Enter() Handles cmbidPoder.Enter
        If cmbidPoder.ListIndex = -1 Then
            cmbidPoder.ListIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Updates locIdPoder on every key. Leave computes it again when validation passes, so the
    ''' saved group follows the selection at Leave.
    ''' </summary>
    Private Sub cmbidPoder_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cmbidPoder.KeyDown
        locIdPoder = cmbidPoder.ListIndex + 1
    End Sub

    ''' <summary>
    ''' Finalizes the group choice. For the first item it loads that group's stored rows with
    ''' cdEntidade 0 into the boxes. For the second item, loading waits for an entity in
    ''' mskcdEntidade_Leave. Both paths lock the combo at the end.
    ''' </summary>
    Private Sub cmbidPoder_Leave() Handles cmbidPoder.Leave

        If cmbidPoder.Visible Then
            ' A failed validation returns before the lock below, so the combo stays enabled for
            ' correction.
            If Not supValidaCampo(cmbidPoder) Then
                Exit Sub
            End If
        End If

        If cmbidPoder.ListIndex = 0 Then 'Administração Direta
            Me.FrameTipo2.Visible = True
            Me.FrameTipo2.Top = glfTopFrameTipo2 + 150
            FrameTipo2.Enabled = True
            Me.FrameTipo1.Top = 2250
            lblEntidade.Visible = False
            lblDsEntidade.Visible = False
            mskcdEntidade.Visible = False

            ' Zeroes every box first, so months with no stored row show 0 instead of leftover
            ' values.
            txtVlLDONominal.Text = VB6Methods.Format6(0, "####,###,###,##0.00", 0, 0)
            txtVlLDOPrimario.Text = VB6Methods.Format6(0, "####,###,###,##0.00", 0, 0)

            For locContador = 0 To 12
                txtvlPrivatizacoes(locContador).Text = VB6Methods.Format6(0, "####,###,###,##0.00", 0, 0)
            Next locContador

            glbSQL = "SELECT * FROM RelLRFResultadoNominal"
            ' Worked values: when locInstituicao is 1, the selected group is queried. For 0, 2 or
            ' any other value, the query always asks for group 1.
            glbSQL &= " WHERE idPoder = " & If(locInstituicao <> 1, 1, locIdPoder) & " "
            ' Entity 0 marks the first group's rows. It matches Val of an empty mskcdEntidade,
            ' which Grava and Exclui send.
            glbSQL &= " AND cdEntidade = 0"

            ' A failed query returns before the lock at the end, so the combo stays usable.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpRelLRFResultadoNominal) Then
                Exit Sub
            End If

            ' Existing rows enable delete and print. With no rows only saving is offered.
            If Not snpRelLRFResultadoNominal.EOF Then

                sbbButtonBar.ButtonEnabled("Exclui") = True
                sbbButtonBar.ButtonEnabled("Grava") = True
                sbbButtonBar.ButtonEnabled("Imprime") = True
                While Not snpRelLRFResultadoNominal.EOF
                    If snpRelLRFResultadoNominal("idNivel").Value = 5 Then
                        ' A level-5 row goes to the box indexed by its month; for example,
                        ' dtMesMovimento 3 fills txtvlPrivatizacoes(3). A null vlMes shows as 0.
                        ' Rows with levels other than 5, 99 and 98 are skipped.
                        txtvlPrivatizacoes(snpRelLRFResultadoNominal("dtMesMovimento").Value).Text = VB6Methods.Format6(If(IsNull(snpRelLRFResultadoNominal("vlMes").Value), 0, snpRelLRFResultadoNominal("vlMes").Value), "####,###,###,##0.00", 0, 0)
                    ElseIf snpRelLRFResultadoNominal("idNivel").Value = 99 Then
                        txtVlLDONominal.Text = VB6Methods.Format6(If(IsNull(snpRelLRFResultadoNominal("vlMes").Value), 0, snpRelLRFResultadoNominal("vlMes").Value), "####,###,###,##0.00", 0, 0)
                    ElseIf snpRelLRFResultadoNominal("idNivel").Value = 98 Then
                        txtVlLDOPrimario.Text = VB6Methods.Format6(If(IsNull(snpRelLRFResultadoNominal("vlMes").Value), 0, snpRelLRFResultadoNominal("vlMes").Value), "####,###,###,##0.00", 0, 0)
                    End If

                    snpRelLRFResultadoNominal.MoveNext()
                End While
            Else
                sbbButtonBar.ButtonEnabled("Grava") = True
                sbbButtonBar.ButtonEnabled("Exclui") = False
            End If
            snpRelLRFResultadoNominal.Close()
        End If

        locIdPoder = cmbidPoder.ListIndex + 1

        ' Locks the group choice until sbbButtonBar_Limpa sets Enabled again.
        cmbidPoder.Enabled = False
        cmbidPoder.Refresh()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Reads the institution type, derives a starting locIdPoder and fills the combo with its two
    ''' items. It then marks the form so the first Paint clears it.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        supAtribuiPermissaoBotoes(Me)

        supCentralizaForm(Me)

        Me.HelpContextID = 3980
        txtVlLDONominal.HelpContextID = 3980
        cmbidPoder.HelpContextID = 3980
        mskcdEntidade.HelpContextID = 3980
        txtVlLDOPrimario.HelpContextID = 3980
        txtvlPrivatizacoes(0).HelpContextID = 3980
        txtvlPrivatizacoes(1).HelpContextID = 3980
        txtvlPrivatizacoes(2).HelpContextID = 3980
        txtvlPrivatizacoes(3).HelpContextID = 3980
        txtvlPrivatizacoes(4).HelpContextID = 3980
        txtvlPrivatizacoes(5).HelpContextID = 3980
        txtvlPrivatizacoes(6).HelpContextID = 3980
        txtvlPrivatizacoes(7).HelpContextID = 3980
        txtvlPrivatizacoes(8).HelpContextID = 3980
        txtvlPrivatizacoes(9).HelpContextID = 3980
        txtvlPrivatizacoes(10).HelpContextID = 3980
        txtvlPrivatizacoes(11).HelpContextID = 3980
        txtvlPrivatizacoes(12).HelpContextID = 3980

        ' Opens Parametros into glbSnapShot, since no recordset argument is given. If this fails,
        ' the combo items are never added.
        If Not supCreateRecordset("Parametros", 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
            Exit Sub
        End If

        ' An empty Parametros leaves locInstituicao at 0.
        If Not glbSnapShot.EOF Then locInstituicao = glbSnapShot("idTipoInstituicao").Value

        glbSnapShot.Close()

        ' Worked values: type 1 gives 1, types 2 and 3 give 1, and type 0 gives 0. The combo
        ' handlers overwrite this value once the user picks a group.
        locIdPoder = locInstituicao
        If locInstituicao >= 2 Then
            locIdPoder = 1
        End If

        cmbidPoder.AddItem("1-Direta", -1)
        cmbidPoder.AddItem("2-Administração Indireta", -1)

        supTornaLabelTransparente(Me)

        ' Form_Paint looks for this marker.
        Me.Tag = "#LIMPAR#"
    End Sub

    ''' <summary>
    ''' Runs supLimpaForm only on the first paint after load. Clearing Tag stops later repaints from
    ''' doing it again.
    ''' </summary>
    Private Sub Form_Paint() Handles MyBase.Paint
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            supLimpaForm(Me)
            Me.KeyPreview = True
        End If
    End Sub

    ''' <summary>
    ''' For a nonzero entity, prints a line with "Entidade:" and the name from EntidadeLRF, sending
    ''' the buffer through supImprimeLinha around it. Entity 0 prints nothing. locNivel is reset to
    ''' 0 in both cases, so the next row prints its level heading under the new entity.
    ''' </summary>
    Private Sub ImprimeCabecalhoEntidade(ByVal parEntidade As Integer)
        If parEntidade <> 0 Then
            'Pula Linha
            locLinha = VB6Methods.String6(132, " ")
            supImprimeLinha(locLinha, "")
            'Tag1: Monta Label 
            supMontaLinha(locLinha, "Entidade:", 9, "E", 1)
            'Tag2: Monta nome da Entidade
            glbSQL = "SELECT * FROM EntidadeLRF WHERE cdEntidade = " & parEntidade
            ' If the lookup fails, the routine returns before resetting locNivel, so no level
            ' heading is forced.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpEntidade) Then
                Exit Sub
            End If
            ' An entity code not found in EntidadeLRF leaves only the label in the line.
            If Not snpEntidade.EOF Then
                supMontaLinha(locLinha, snpEntidade("nmEntidade").Value, 50, "E", 11)
            End If
            snpEntidade.Close()
            'Pula Linha
            supImprimeLinha(locLinha, "")
            supImprimeLinha(locLinha, "")

        End If
        locNivel = 0
    End Sub

    ''' <summary>
    ''' Group 1 prints "Administração Direta" and any other value prints "Administração Indireta",
    ''' both with the "NEGRITO" style argument.
    ''' </summary>
    Private Sub ImprimeCabecalhoPoder(ByVal parPoder As Short)
        'Tag1: Monta nome do Item
        Select Case parPoder
            Case 1
                supImprimeLinha("Administração Direta", "NEGRITO")
            Case Else
                supImprimeLinha("Administração Indireta", "NEGRITO")
        End Select
        'Pula Linha
        supImprimeLinha(locLinha, "")
    End Sub

    ''' <summary>
    ''' Only builds the column titles into locLinha. Resetting locNivel makes the loop call
    ''' MontaLinhaNivel, whose first step sends this buffer to supImprimeLinha.
    ''' </summary>
    Private Sub ImprimeCabecalhoTab()
        locLinha = VB6Methods.String6(132, " ")
        supMontaLinha(locLinha, "Descrição", 9, "E", 7)
        supMontaLinha(locLinha, "Mês", 3, "E", 36)
        supMontaLinha(locLinha, "Valor", 5, "E", 66)
        locNivel = 0
    End Sub

    ''' <summary>
    ''' Expects snpRelLRFResultadoNominal open on its first row, ordered by idPoder, cdEntidade,
    ''' idNivel and dtMesMovimento as ImprimirModal opens it. It prints one line per row, with
    ''' headings on key changes. Nothing is printed unless funIncluiLogConsulta returns True and
    ''' supInicializaRelatorio accepts the header string.
    ''' </summary>
    Private Sub ImprimeTabela()
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        locLinha = VB6Methods.String6(132, " ")

        glbFuncao = Me.Caption
        glbServico = "Relação da Tabela"
        loccdRelatorio = 296 ' codigo do relatorio
        If funIncluiLogConsulta(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "G") Then

            ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(loccdRelatorio, glbDataBaseCPODBC)

            ' Inicializa a impressão

            If supInicializaRelatorio(loccdRelatorio, _
                                      "<@ " & glbnmEstado & _
                                      "@><@ Tabela do Resultado Nominal - LRF@><@ " & glbnmPrefeitura & _
                                      "@><MS:" & VB6Methods.Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00", 0, 0) & _
                                      ">" & "<ME:" & VB6Methods.Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00", 0, 0) & ">" & _
                                      "<1/6>" & _
                                      If(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", "") & _
                                      "", Nothing) Then

                ' Trackers start at 0, so the first row with a nonzero group always gets its group
                ' heading.
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                locNivel = 0
                locPoder = 0
                locEntidade = 0
                locMes = 0

                While Not snpRelLRFResultadoNominal.EOF

                    ' A cancelled report leaves the loop, but the footer and finish calls below
                    ' still run.
                    If glbRelatorioCancelado Then Exit While


                    ' After a page break, repeats the group, entity and column headings on the new
                    ' page. It updates the trackers so the checks below do not print them a second
                    ' time.
                    If glbSaltouPagina Then
                        ImprimeCabecalhoPoder(snpRelLRFResultadoNominal("idPoder").Value)
                        locPoder = snpRelLRFResultadoNominal("idPoder").Value

                        ImprimeCabecalhoEntidade(snpRelLRFResultadoNominal("cdEntidade").Value)
                        locEntidade = snpRelLRFResultadoNominal("cdEntidade").Value

                        ImprimeCabecalhoTab()
                    End If
                    ' The ORDER BY keeps each group's rows together, so this heading appears once
                    ' per group unless a page break repeats it.
                    If locPoder <> snpRelLRFResultadoNominal("idPoder").Value Then
                        supImprimeLinha(locLinha, "")
                        ImprimeCabecalhoPoder(snpRelLRFResultadoNominal("idPoder").Value)
                        locPoder = snpRelLRFResultadoNominal("idPoder").Value
                    End If
                    ' Entity headings follow the same pattern. Entity 0 produces no output but
                    ' still resets locNivel.
                    If locEntidade <> snpRelLRFResultadoNominal("cdEntidade").Value Then
                        ImprimeCabecalhoEntidade(snpRelLRFResultadoNominal("cdEntidade").Value)
                        locEntidade = snpRelLRFResultadoNominal("cdEntidade").Value
                    End If
                    ' ImprimeCabecalhoEntidade and ImprimeCabecalhoTab set locNivel to 0, which
                    ' forces this level heading right after them.
                    If locNivel <> snpRelLRFResultadoNominal("idNivel").Value Then
                        MontaLinhaNivel(snpRelLRFResultadoNominal("idNivel").Value)
                        locNivel = snpRelLRFResultadoNominal("idNivel").Value
                    End If
                    locMes = snpRelLRFResultadoNominal("dtMesMovimento").Value


                    ' Worked cases: month 0 on level 5 prints "Exercício Ant.:". Month 0 on level
                    ' 99 or 98 goes to funMesExtenso(0) instead. Months 1 to 12 always go through
                    ' funMesExtenso.
                    If snpRelLRFResultadoNominal("dtMesMovimento").Value = 0 And _
                       (snpRelLRFResultadoNominal("idNivel").Value <> 99 And _
                       snpRelLRFResultadoNominal("idNivel").Value <> 98) Then
                        supMontaLinha(locLinha, "Exercício Ant.:", 15, "E", 36)
                    Else
                        supMontaLinha(locLinha, Trim(funMesExtenso(Val(snpRelLRFResultadoNominal("dtMesMovimento").Value))), 15, "E", 36)
                    End If


                    ' The amount is only placed in the buffer here; the line is sent after the
                    ' look-ahead below.
                    supMontaLinha(locLinha, VB6Methods.Format6(snpRelLRFResultadoNominal("vlMes").Value, "#####,###,###,##0.00", 0, 0), 20, "D", 51)

                    snpRelLRFResultadoNominal.MoveNext()

                    ' Look-ahead: if the next row shares month, level and group with the one just
                    ' placed, and locValor is 0, that row's amount is written into the same value
                    ' position of the pending line. The next row is still printed on its own in
                    ' the following pass.
                    If Not snpRelLRFResultadoNominal.EOF Then
                        If locMes = snpRelLRFResultadoNominal("dtMesMovimento").Value And _
                           locNivel = snpRelLRFResultadoNominal("idNivel").Value And _
                           locPoder = snpRelLRFResultadoNominal("idPoder").Value AndAlso _
                           locValor = 0 Then
                            supMontaLinha(locLinha, VB6Methods.Format6(snpRelLRFResultadoNominal("vlMes").Value, "#####,###,###,##0.00", 0, 0), 20, "D", 51)
                        End If
                    End If

                    supImprimeLinha(locLinha, "")
                End While

                ' Runs once after the loop, both on normal end and after cancellation.
                ImprimeRodapeRelatorioRel()
                supFinalizaRelatorio(Nothing)

                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            End If
        End If


    End Sub

    ''' <summary>
    ''' Opens every row in the order ImprimeTabela depends on. It prints if there are any rows,
    ''' shows a message otherwise, and closes the recordset in both cases.
    ''' </summary>
    Private Sub ImprimirModal()

        glbSQL = "SELECT * FROM RelLRFResultadoNominal "
        glbSQL &= "ORDER BY idPoder, cdEntidade, idNivel, dtMesMovimento"

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, _
                              TipoRecordset.snpForwardOnly, glbPlataforma, _
                              snpRelLRFResultadoNominal) Then Exit Sub

        If Not snpRelLRFResultadoNominal.EOF Then
            ImprimeTabela()
        Else
            supSMsgBox("Nenhum registro encontrado.", vbInformation + vbOKOnly)
        End If

        snpRelLRFResultadoNominal.Close()

        ' Set after printing; the next ImprimeTabela sets 296 again before using it.
        loccdRelatorio = 522

    End Sub

    ''' <summary>
    ''' First sends the pending buffer to supImprimeLinha, then writes the level name into the
    ''' buffer. Level 98 and 99 have their own names, and any other level gets "Receita de
    ''' Privatizações". The loop then adds month and value to the same buffer, so the name shares a
    ''' line with the first entry of the level.
    ''' </summary>
    Private Sub MontaLinhaNivel(ByVal parNivel As Short)
        'Pula Linha
        supImprimeLinha(locLinha, "")
        'Tag2: Monta nome do Nivel
        Select Case parNivel
            Case 98
                supMontaLinha(locLinha, "Meta Res. Primário Fixada LDO", 37, "E", 7)
            Case 99
                supMontaLinha(locLinha, "Meta Res. Nominal Fixada LDO", 36, "E", 7)
            Case Else
                supMontaLinha(locLinha, "Receita de Privatizações", 27, "E", 7)
        End Select
    End Sub

    ''' <summary>
    ''' Opens the EntidadeLRF lookup. When an item comes back, it fills the code, resets
    ''' glbItemSelect and sends TAB so focus leaves the box, which runs mskcdEntidade_Leave.
    ''' </summary>
    Private Sub mskcdEntidade_ButtonClick() Handles mskcdEntidade.ButtonClick
        Dim parNomeTabela As String

        parNomeTabela = "EntidadeLRF"

        Call funConsultaTabela(parNomeTabela, True)

        If glbItemSelect <> "" Then
            mskcdEntidade.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Validates the entity and shows its name, then loads that entity's level-5 rows for the
    ''' current group. It locks both the entity box and the combo.
    ''' </summary>
    Private Sub mskcdEntidade_Leave() Handles mskcdEntidade.Leave

        Dim valpoder As Short

        valpoder = locIdPoder

        If Not supValidaCampo(mskcdEntidade) Then
            Exit Sub
        End If

        ' An empty entity returns quietly and leaves the boxes as they were.
        If Not supCampoPreenchido(mskcdEntidade) Then
            Exit Sub
        End If

        glbSQL = "SELECT * FROM EntidadeLRF WHERE cdEntidade = " & Val(mskcdEntidade.Text)

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, _
                             TipoRecordset.snpForwardOnly, glbPlataforma, _
                             snpEntidade) Then Exit Sub

        ' An unknown code shows a message, returns focus to the box and loads nothing.
        If snpEntidade.EOF Then
            supSMsgBox("M1161 - Entidade não cadastrada!", vbExclamation + vbOKOnly)
            snpEntidade.Close()
            supVoltaCampo(mskcdEntidade)
            Exit Sub
        Else
            lblDsEntidade.Caption = snpEntidade("nmEntidade").Value
        End If
        snpEntidade.Close()

        mskcdEntidade.Enabled = False

        For locContador = 0 To 12
            txtvlPrivatizacoes(locContador).Text = VB6Methods.Format6(0, "####,###,###,##0.00", 0, 0)
        Next locContador

        glbSQL = "SELECT * FROM RelLRFResultadoNominal"
        ' Worked values: locInstituicao 0 or 1 queries group 1. A value of 2 or more uses
        ' locIdPoder, which is 2 after choosing the second item.
        glbSQL &= " WHERE idPoder = " & If(locInstituicao < 2, 1, locIdPoder) & " "
        glbSQL &= " AND cdEntidade = " & Val(mskcdEntidade.Text)

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpRelLRFResultadoNominal) Then
            Exit Sub
        End If

        If Not snpRelLRFResultadoNominal.EOF Then
            sbbButtonBar.ButtonEnabled("Exclui") = True
            sbbButtonBar.ButtonEnabled("Imprime") = True
            sbbButtonBar.ButtonEnabled("Grava") = True
            While Not snpRelLRFResultadoNominal.EOF
                ' Only level-5 rows are shown for an entity; levels 99 and 98 are loaded only by
                ' cmbidPoder_Leave.
                If snpRelLRFResultadoNominal("idNivel").Value = 5 Then
                    txtvlPrivatizacoes(snpRelLRFResultadoNominal("dtMesMovimento").Value).Text = VB6Methods.Format6(If(IsNull(snpRelLRFResultadoNominal("vlMes").Value), 0, snpRelLRFResultadoNominal("vlMes").Value), "####,###,###,##0.00", 0, 0)
                End If

                snpRelLRFResultadoNominal.MoveNext()
            End While
        Else
            sbbButtonBar.ButtonEnabled("Grava") = True
            sbbButtonBar.ButtonEnabled("Exclui") = False
        End If

        snpRelLRFResultadoNominal.Close()

        locIdPoder = cmbidPoder.ListIndex + 1

        cmbidPoder.Enabled = False
        cmbidPoder.Refresh()
        mskcdEntidade.Enabled = False
        Me.Refresh()

    End Sub

    ''' <summary>
    ''' After confirmation and authorization, deletes every row for the current group and entity,
    ''' across all levels and months, inside a transaction. It then clears the form.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        On Error GoTo TrataErro

        If Not supConfirmaExclusao() Then Exit Sub

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


        ' Authorization is checked before sugBeginTrans, so leaving here needs no rollback.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            Exit Sub
        End If

        sugBeginTrans()

        ' The existence check skips the DELETE when nothing is stored, but the transaction is
        ' still committed.
        glbSQL = "Select * From RelLRFResultadoNominal"

        glbSQL &= " WHERE idPoder = " & Val(locIdPoder)
        ' Val of an empty entity is 0, so for the first group this targets the cdEntidade 0 rows
        ' loaded by cmbidPoder_Leave.
        glbSQL &= " AND cdEntidade = " & Val(mskcdEntidade.Text)

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpRelTabela) Then
            sugRollback()
            Exit Sub
        End If

        If Not snpRelTabela.EOF Then
            glbSQL = "DELETE FROM RelLRFResultadoNominal"
            glbSQL &= " WHERE idPoder = " & Val(locIdPoder)
            glbSQL &= " AND cdEntidade = " & Val(mskcdEntidade.Text)
            ' The DELETE runs through supCreateRecordset with snpWriteOnly, the same way Grava
            ' runs its writes.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpWriteOnly, glbPlataforma) Then
                sugRollback()
                snpRelTabela.Close()
                Exit Sub
            End If
        End If
        snpRelTabela.Close()

        sugCommitTrans()

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        supLimpaForm(Me)

        Exit Sub
TrataErro:
        ' A result of 1 resumes at the failing statement and runs it again. A result of 2 clears
        ' the form and restores the pointer. Any other result ends the handler with no further
        ' step.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select

    End Sub

    ''' <summary>
    ''' In one transaction, saves each non-blank month box as a level-5 row. For group 1 it also
    ''' saves the two single amounts as levels 99 and 98. It commits and then clears the form.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        On Error GoTo TrataErro

        ' Group 2 or higher must have an entity. Group 1 saves under entity 0, since Val("") is 0.
        If Val(locIdPoder) > 1 And mskcdEntidade.Text = "" Then
            supSMsgBox("M3000 - Falta Informar Entidade!", vbExclamation)
            supVoltaCampo(mskcdEntidade)
            Exit Sub
        End If


        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            Exit Sub
        End If

        sugBeginTrans()


        locContador = 0
        For locContador = 0 To 12
            ' A blank box is skipped, leaving any stored row for that month untouched.
            If Trim(txtvlPrivatizacoes(locContador).Text) <> "" Then

                glbSQL = "Select * From RelLRFResultadoNominal"
                glbSQL &= " WHERE idPoder = " & Val(locIdPoder)
                glbSQL &= " AND cdEntidade = " & Val(mskcdEntidade.Text)
                glbSQL &= " AND idNivel = 5"
                glbSQL &= " AND dtMesMovimento = " & Val(locContador)

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpRelTabela) Then
                    sugRollback()
                    Exit Sub
                End If

                ' No row and a nonzero amount gives an INSERT. No row and "0,00" writes nothing.
                ' An existing row and "0,00" gives a DELETE. An existing row with any other amount
                ' gives an UPDATE. As a result, zero amounts are never kept as rows.
                If snpRelTabela.EOF Then
                    If Trim(txtvlPrivatizacoes(locContador).Text) <> "0,00" Then
                        glbSQL = "INSERT INTO RelLRFResultadoNominal ("
                        glbSQL &= "cdEntidade, "
                        glbSQL &= "idPoder, "
                        glbSQL &= " idNivel, "
                        glbSQL &= " dtMesMovimento, "
                        glbSQL &= " cdGrupoContabil, "
                        glbSQL &= " vlMes) "
                        glbSQL &= "VALUES ("
                        glbSQL &= Val(mskcdEntidade.Text)
                        glbSQL &= ", " & Val(locIdPoder)
                        glbSQL &= ", " & 5
                        glbSQL &= ", " & Val(locContador)
                        glbSQL &= ", " & 0
                        ' With text 250 and the label "-", Text * -1 gives -250, which is passed
                        ' to supConverteNumeroFormatoAmericano and concatenated into the SQL.
                        If lblSinalPriv(locContador).Caption = "-" Then
                            glbSQL &= ", " & supConverteNumeroFormatoAmericano(txtvlPrivatizacoes(locContador).Text * -1)
                        Else
                            glbSQL &= ", " & supConverteNumeroFormatoAmericano(txtvlPrivatizacoes(locContador).Text)
                        End If

                        glbSQL &= ")"

                        ' A failed write closes the lookup recordset and rolls back the
                        ' transaction begun above before leaving.
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpWriteOnly, glbPlataforma) Then
                            snpRelTabela.Close()
                            sugRollback()
                            Exit Sub
                        End If
                    End If
                Else
                    If Trim(txtvlPrivatizacoes(locContador).Text) = "0,00" Then
                        glbSQL = " DELETE FROM RelLRFResultadoNominal"
                        glbSQL &= " WHERE idPoder = " & Val(locIdPoder)
                        glbSQL &= " AND cdEntidade = " & Val(mskcdEntidade.Text)
                        glbSQL &= " AND idNivel = " & 5
                        glbSQL &= " AND dtMesMovimento = " & Val(locContador)
                        ' cdGrupoContabil 0 matches the value every INSERT here writes.
                        glbSQL &= " AND cdGrupoContabil = " & 0
                    Else
                        glbSQL = "UPDATE RelLRFResultadoNominal SET "

                        If lblSinalPriv(locContador).Caption = "-" Then
                            glbSQL &= " vlMes = " & supConverteNumeroFormatoAmericano(txtvlPrivatizacoes(locContador).Text * -1)
                        Else
                            glbSQL &= " vlMes = " & supConverteNumeroFormatoAmericano(txtvlPrivatizacoes(locContador).Text)
                        End If
                        glbSQL &= " WHERE idPoder = " & Val(locIdPoder)
                        glbSQL &= " AND cdEntidade = " & Val(mskcdEntidade.Text)
                        glbSQL &= " AND idNivel = 5"
                        glbSQL &= " AND dtMesMovimento = " & Val(locContador)
                        glbSQL &= " AND cdGrupoContabil = 0"
                    End If
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpWriteOnly, glbPlataforma) Then
                        snpRelTabela.Close()
                        sugRollback()
                        Exit Sub
                    End If
                End If
                snpRelTabela.Close()
            End If
        Next locContador

        ' Only group 1 stores the two single amounts. Each uses month 0 and cdGrupoContabil 0, so
        ' there is one row per level, group and entity.
        If Val(locIdPoder) = 1 Then
            If Trim(txtVlLDONominal.Text) <> "" Then
                glbSQL = "Select * From RelLRFResultadoNominal"
                glbSQL &= " WHERE idPoder = " & Val(locIdPoder)
                glbSQL &= " AND cdEntidade = " & Val(mskcdEntidade.Text)
                glbSQL &= " AND idNivel = 99"

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpRelTabela) Then
                    sugRollback()
                    Exit Sub
                End If

                If snpRelTabela.EOF Then
                    If Trim(txtVlLDONominal.Text) <> "0,00" Then
                        glbSQL = "INSERT INTO RelLRFResultadoNominal ("
                        glbSQL &= "cdEntidade, "
                        glbSQL &= "idPoder, "
                        glbSQL &= " idNivel, "
                        glbSQL &= " dtMesMovimento, "
                        glbSQL &= " cdGrupoContabil, "
                        glbSQL &= " vlMes) "
                        glbSQL &= "VALUES ("
                        glbSQL &= Val(mskcdEntidade.Text)
                        glbSQL &= ", " & Val(locIdPoder)
                        glbSQL &= ", " & 99
                        glbSQL &= ", " & 0
                        glbSQL &= ", " & 0
                        ' The sign comes from lblSinalLDONominal, toggled in
                        ' txtVlLDONominal_KeyPress.
                        If lblSinalLDONominal.Caption = "-" Then
                            glbSQL &= ", " & supConverteNumeroFormatoAmericano(txtVlLDONominal.Text * -1)
                        Else
                            glbSQL &= ", " & supConverteNumeroFormatoAmericano(txtVlLDONominal.Text)
                        End If

                        glbSQL &= ")"

                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpWriteOnly, glbPlataforma) Then
                            snpRelTabela.Close()
                            sugRollback()
                            Exit Sub
                        End If
                    End If
                Else
                    ' Same decision as for the months: "0,00" on an existing row deletes it, and
                    ' any other amount updates it.
                    If Trim(txtVlLDONominal.Text) = "0,00" Then
                        glbSQL = " DELETE FROM RelLRFResultadoNominal"
                        glbSQL &= " WHERE idPoder = " & Val(locIdPoder)
                        glbSQL &= " AND cdEntidade = " & Val(mskcdEntidade.Text)
                        glbSQL &= " AND idNivel = " & 99
                        glbSQL &= " AND dtMesMovimento = " & 0
                        glbSQL &= " AND cdGrupoContabil = " & 0
                    Else
                        glbSQL = "UPDATE RelLRFResultadoNominal SET "


                        If lblSinalLDONominal.Caption = "-" Then
                            glbSQL &= " vlMes = " & supConverteNumeroFormatoAmericano(txtVlLDONominal.Text * -1)
                        Else
                            glbSQL &= " vlMes = " & supConverteNumeroFormatoAmericano(txtVlLDONominal.Text)
                        End If
                        glbSQL &= " WHERE idPoder = " & Val(locIdPoder)
                        glbSQL &= " AND cdEntidade = " & Val(mskcdEntidade.Text)
                        glbSQL &= " AND idNivel = 99"
                        glbSQL &= " AND dtMesMovimento = " & 0
                        glbSQL &= " AND cdGrupoContabil = " & 0
                    End If

                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpWriteOnly, glbPlataforma) Then
                        snpRelTabela.Close()
                        sugRollback()
                        Exit Sub
                    End If
                End If
                snpRelTabela.Close()
            End If

            ' Level 98 follows the same insert, update and delete decision, using txtVlLDOPrimario
            ' and lblSinalLDOPrimario.
            If Trim(txtVlLDOPrimario.Text) <> "" Then
                glbSQL = "Select * From RelLRFResultadoNominal"
                glbSQL &= " WHERE idPoder = " & Val(locIdPoder)
                glbSQL &= " AND cdEntidade = " & Val(mskcdEntidade.Text)
                glbSQL &= " AND idNivel = 98"

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpRelTabela) Then
                    sugRollback()
                    Exit Sub
                End If

                If snpRelTabela.EOF Then
                    If Trim(txtVlLDOPrimario.Text) <> "0,00" Then
                        glbSQL = "INSERT INTO RelLRFResultadoNominal ("
                        glbSQL &= "cdEntidade, "
                        glbSQL &= "idPoder, "
                        glbSQL &= " idNivel, "
                        glbSQL &= " dtMesMovimento, "
                        glbSQL &= " cdGrupoContabil, "
                        glbSQL &= " vlMes) "
                        glbSQL &= "VALUES ("
                        glbSQL &= Val(mskcdEntidade.Text)
                        glbSQL &= ", " & Val(locIdPoder)
                        glbSQL &= ", " & 98
                        glbSQL &= ", " & 0
                        glbSQL &= ", " & 0
                        If lblSinalLDOPrimario.Caption = "-" Then
                            glbSQL &= ", " & supConverteNumeroFormatoAmericano(txtVlLDOPrimario.Text * -1)
                        Else
                            glbSQL &= ", " & supConverteNumeroFormatoAmericano(txtVlLDOPrimario.Text)
                        End If

                        glbSQL &= ")"

                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpWriteOnly, glbPlataforma) Then
                            snpRelTabela.Close()
                            sugRollback()
                            Exit Sub
                        End If
                    End If
                Else
                    If Trim(txtVlLDOPrimario.Text) = "0,00" Then
                        glbSQL = " DELETE FROM RelLRFResultadoNominal"
                        glbSQL &= " WHERE idPoder = " & Val(locIdPoder)
                        glbSQL &= " AND cdEntidade = " & Val(mskcdEntidade.Text)
                        glbSQL &= " AND idNivel = " & 98
                        glbSQL &= " AND dtMesMovimento = " & 0
                        glbSQL &= " AND cdGrupoContabil = " & 0
                    Else
                        glbSQL = "UPDATE RelLRFResultadoNominal SET "


                        If lblSinalLDOPrimario.Caption = "-" Then
                            glbSQL &= " vlMes = " & supConverteNumeroFormatoAmericano(txtVlLDOPrimario.Text * -1)
                        Else
                            glbSQL &= " vlMes = " & supConverteNumeroFormatoAmericano(txtVlLDOPrimario.Text)
                        End If

                        glbSQL &= " WHERE idPoder = " & Val(locIdPoder)
                        glbSQL &= " AND cdEntidade = " & Val(mskcdEntidade.Text)
                        glbSQL &= " AND idNivel = 98"
                        glbSQL &= " AND dtMesMovimento = " & 0
                        glbSQL &= " AND cdGrupoContabil = " & 0
                    End If

                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpWriteOnly, glbPlataforma) Then
                        snpRelTabela.Close()
                        sugRollback()
                        Exit Sub
                    End If
                End If

                snpRelTabela.Close()
            End If
        End If


        ' Reached only when every write above succeeded; each failure path has already rolled back
        ' and returned.
        sugCommitTrans()

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        supLimpaForm(Me)

        Exit Sub
TrataErro:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select

    End Sub

    ''' <summary>
    ''' Restores the pointer and clears the form after printing, whether or not any rows were found.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        ImprimirModal()

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        supLimpaForm(Me)
    End Sub

    ''' <summary>
    ''' Zeroes every amount, clears the sign labels and the entity, disables the three buttons and
    ''' re-enables the combo. For glbExercicio 2018 or later it also hides the group and entity
    ''' selectors and FrameTipo1, shrinks the form and changes its caption.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        txtVlLDOPrimario.Text = VB6Methods.Format6(0, "####,###,###,##0.00", 0, 0)
        lblSinalLDONominal.Caption = ""
        lblSinalLDOPrimario.Caption = ""

        txtVlLDONominal.Text = VB6Methods.Format6(0, "####,###,###,##0.00", 0, 0)

        For locContador = 0 To 12
            txtvlPrivatizacoes(locContador).Text = VB6Methods.Format6(0, "####,###,###,##0.00", 0, 0)
            lblSinalPriv(locContador).Caption = ""
        Next locContador

        mskcdEntidade.Text = ""
        lblDsEntidade.Caption = ""

        mskcdEntidade.Enabled = False

        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False
        sbbButtonBar.ButtonEnabled("Imprime") = False
        cmbidPoder.Enabled = True
        glfTopFrameTipo2 = 1050

        ' For 2018, glfTopFrameTipo2 becomes 600, so cmbidPoder_Leave later places FrameTipo2 at
        ' 750.
        If glbExercicio >= 2018 Then

            FrameTipo1.Visible = False
            cmbidPoder.Visible = False
            lblPoder.Visible = False
            mskcdEntidade.Visible = False
            lblDsEntidade.Visible = False
            lblEntidade.Visible = False
            Me.Height = 2600
            glfTopFrameTipo2 = 600
            Me.Caption = "Metas Fiscais Fixadas na LDO"
        End If

        ' When the second group is already selected, the entity box is enabled and focused;
        ' otherwise focus goes to the combo.
        If cmbidPoder.Visible = True Then
            If (cmbidPoder.ListIndex + 1) = 2 Then
                mskcdEntidade.Enabled = True
                supVoltaCampo(mskcdEntidade)
            Else
                supVoltaCampo(cmbidPoder)
            End If
        Else
            ' With the selectors hidden the combo never gets focus. The first group is therefore
            ' chosen in code and cmbidPoder_Leave is called directly to load the entity 0 rows and
            ' lock the combo.
            supVoltaCampo(txtVlLDONominal)
            cmbidPoder.ListIndex = 0
            cmbidPoder_Leave()
        End If

    End Sub

    ''' <summary>
    ''' Passes each key to supVerificaTeclasEspeciais with the box.
    ''' </summary>
    Private Sub txtVlLDOPrimario_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtVlLDOPrimario.KeyDown
        supVerificaTeclasEspeciais(txtVlLDOPrimario, KeyCode)
    End Sub

    ''' <summary>
    ''' A "-" toggles lblSinalLDOPrimario, so pressing it twice makes the value positive again. The
    ''' key is then passed to supInputNumerico with the box.
    ''' </summary>
    Private Sub txtVlLDOPrimario_KeyPress(ByRef KeyAscii As Short) Handles txtVlLDOPrimario.KeyPress

        If VB6VariantMethods.Chr6(KeyAscii) = "-" Then

            If lblSinalLDOPrimario.Caption = "" Then
                lblSinalLDOPrimario.Caption = "-"

            Else
                lblSinalLDOPrimario.Caption = ""

            End If
        End If

        supInputNumerico(txtVlLDOPrimario, KeyAscii)
    End Sub

    ''' <summary>
    ''' On a valid leave, a blank value or one whose Val is 0 becomes a formatted zero. Any other
    ''' value is reformatted only when supNumericoPreenchido accepts it.
    ''' </summary>
    Private Sub txtVlLDOPrimario_Leave() Handles txtVlLDOPrimario.Leave
        If supValidaCampo(txtVlLDOPrimario) Then
            If Trim(txtVlLDOPrimario.Text) = "" Or Val(txtVlLDOPrimario.Text) = 0 Then
                txtVlLDOPrimario.Text = VB6Methods.Format6(0, "###,###,###,##0.00", 0, 0)
            Else
                If supNumericoPreenchido(txtVlLDOPrimario, False) Then
                    txtVlLDOPrimario.Text = VB6Methods.Format6(txtVlLDOPrimario.Text, "###,###,###,##0.00", 0, 0)
                    txtVlLDOPrimario.Text = txtVlLDOPrimario.Text()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same key handling as txtVlLDOPrimario_KeyDown, for the nominal box.
    ''' </summary>
    Private Sub txtVlLDONominal_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtVlLDONominal.KeyDown
        supVerificaTeclasEspeciais(txtVlLDONominal, KeyCode)
    End Sub

    ''' <summary>
    ''' Toggles lblSinalLDONominal on "-", which Grava reads for level 99.
    ''' </summary>
    Private Sub txtVlLDONominal_KeyPress(ByRef KeyAscii As Short) Handles txtVlLDONominal.KeyPress

        If VB6VariantMethods.Chr6(KeyAscii) = "-" Then

            If lblSinalLDONominal.Caption = "" Then
                lblSinalLDONominal.Caption = "-"

            Else
                lblSinalLDONominal.Caption = ""

            End If
        End If


        supInputNumerico(txtVlLDONominal, KeyAscii)
    End Sub

    ''' <summary>
    ''' Same leave handling as txtVlLDOPrimario_Leave, for the nominal box.
    ''' </summary>
    Private Sub txtVlLDONominal_Leave() Handles txtVlLDONominal.Leave

        If supValidaCampo(txtVlLDONominal) Then
            If Trim(txtVlLDONominal.Text) = "" Or Val(txtVlLDONominal.Text) = 0 Then
                txtVlLDONominal.Text = VB6Methods.Format6(0, "###,###,###,##0.00", 0, 0)
            Else
                If supNumericoPreenchido(txtVlLDONominal, False) Then
                    txtVlLDONominal.Text = VB6Methods.Format6(txtVlLDONominal.Text, "###,###,###,##0.00", 0, 0)
                    txtVlLDONominal.Text = txtVlLDONominal.Text()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Index selects the box in txtvlPrivatizacoes.
    ''' </summary>
    Private Sub txtvlPrivatizacoes_KeyDown(ByRef Index As Short, ByRef KeyCode As Short, ByRef Shift As Short)
        supVerificaTeclasEspeciais(txtvlPrivatizacoes(Index), KeyCode)
    End Sub


    ''' <summary>
    ''' Toggles the sign label with the same Index, so each month keeps its own sign.
    ''' </summary>
    Private Sub txtvlPrivatizacoes_KeyPress(ByRef Index As Short, ByRef KeyAscii As Short)
        If VB6VariantMethods.Chr6(KeyAscii) = "-" Then

            If lblSinalPriv(Index).Caption = "" Then
                lblSinalPriv(Index).Caption = "-"

            Else
                lblSinalPriv(Index).Caption = ""

            End If
        End If

        supInputNumerico(txtvlPrivatizacoes(Index), KeyAscii)

    End Sub


    ''' <summary>
    ''' On a valid leave, sets every empty month box to "0", then formats only the box being left.
    ''' Other boxes keep "0" unformatted until they are left themselves.
    ''' </summary>
    Private Sub txtvlPrivatizacoes_Leave(ByRef Index As Short)
        If supValidaCampo(txtvlPrivatizacoes(Index)) Then
            ' Reuses the shared locContador, overwriting whatever value another handler left in
            ' it.
            For locContador = 0 To 12
                If txtvlPrivatizacoes(locContador).Text = "" Then
                    txtvlPrivatizacoes(locContador).Text = "0"
                End If
            Next locContador
            txtvlPrivatizacoes(Index).Text = VB6Methods.Format6(txtvlPrivatizacoes(Index).Text, "####,###,###,##0.00", 0, 0)
        End If

    End Sub


End Class
