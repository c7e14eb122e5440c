' Prints an employee listing in a simplified or a complete layout, chosen by OptInOpcao0, grouped
' by the lotação hierarchy of an organograma, with employee counts per level and a grand total.
' sbbButtonBar_Imprime drives the whole run. It builds the employee query from the selection
' filled in by cmdSeleciona_Click, has ProcessaFuncionarios copy each selected employee with its
' lotação and situation text into a work table, then reads that table back in lotação order. A
' second cursor, snpControleQuebra, walks the Lotacao rows in step with the employees. Each new
' lotação goes through Analisar_Quebra_De_Nivel, which keeps the glfTabNiveis stack, prints level
' totals via Imprimir_Totais_Por_Nivel and raises page and header flags. The glf fields carry this
' state between methods, so a print run has to start in sbbButtonBar_Imprime, which sets them up
' and drops the work table on its exit path.
Option Strict Off
Option Explicit On
Imports GP.DAO
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports GP.Dominio
Imports GP.Comum
Imports SULibrary
Imports SUControls

Public Class clrImprimeContrato
    Inherits SUControlador

    ''' <summary>
    ''' Selection criteria (organograma, levels, date range, ordering, dismissal, cedência and
    ''' função flags) filled through the selection form and read when the employee query is built.
    ''' </summary>
    Dim dadosSelecaoFuncionario As New Seleciona
    ''' <summary>
    ''' Cursor over the Lotacao rows of the chosen organograma, in cdLotacao order; it advances in
    ''' step with the report rows, and its current row supplies the code, name and nrNivel used at
    ''' every break.
    ''' </summary>
    Dim snpControleQuebra As DAORecordset
    ''' <summary>
    ''' Break stack: slot 0 is the grand total and slots from 1 upward hold the currently open
    ''' lotação levels with their counts; it is sized 0 to glfNivelCabecalho, or 0 to 1, at the
    ''' start of each print.
    ''' </summary>
    Dim glfTabNiveis() As GlbTotais
    ''' <summary>
    ''' Lotação mask of the organograma, applied through supEditaMascara when a slot's printed name
    ''' is built.
    ''' </summary>
    Dim glfMascara As String = ""
    Dim glfImprimeTotal As Short
    ''' <summary>
    ''' Set after a total line so that the next employee first reprints the lotação names, and the
    ''' heading too when a page was just started.
    ''' </summary>
    Dim glfImprimeCabecalho As Short
    ''' <summary>
    ''' Number of leading characters of cdLotacao that identify a lotação at the header level; both
    ''' the report ordering and the break loop compare only this prefix.
    ''' </summary>
    Dim glfTamanhoMascara As Short
    Dim glfDtRef As String = ""
    ''' <summary>
    ''' Set by Imprimir_Totais_Por_Nivel when a level at or above the page-break level closes; it is
    ''' consumed before the next employee prints, where it emits a form feed.
    ''' </summary>
    Dim glfSaltarDePagina As Short
    ''' <summary>
    ''' Name of this run's work table, created by CriaTabelaTemp, filled by ProcessaFuncionarios and
    ''' dropped by DestroiTabelaTemp.
    ''' </summary>
    Dim glfNomeTabela As String = ""
    ''' <summary>
    ''' Employee query result. ProcessaFuncionarios rewinds and walks it to load the work table, and
    ''' BuscaSituacaoFuncional reads its current row.
    ''' </summary>
    Dim snpFuncionario As DAORecordset
    ''' <summary>
    ''' Deepest lotação level that gets headings, totals or page breaks: the larger of the
    ''' totalization and page-break levels; 0 turns grouping off.
    ''' </summary>
    Dim glfNivelCabecalho As Short
    ''' <summary>
    ''' Work-table rows in print order; the detail lines and LeituraFuncionarioPessoa read its
    ''' current row.
    ''' </summary>
    Dim snpRelatorio As DAORecordset
    Dim glfLinha As String = ""
    Dim glfDtSelec As String = ""
    ''' <summary>
    ''' Restarted to 0 each time a level total line prints.
    ''' </summary>
    Dim glfTotalFuncFolha As Double
    ''' <summary>
    ''' Grand employee count printed by TotalGeral, which clears it afterwards.
    ''' </summary>
    Dim glfTotalFuncgeral As Double
    ''' <summary>
    ''' Extra Funcionario and Pessoa data for the current report row, opened by
    ''' LeituraFuncionarioPessoa for the complete layout.
    ''' </summary>
    Dim SnpRelatorioCompleto As DAORecordset
    ''' <summary>
    ''' Horario text printed in the complete layout; LeituraHorario fills it.
    ''' </summary>
    Dim glfHorarioFuncionario As String = ""
    ''' <summary>
    ''' Scale code last passed to LeituraHorario; it is kept across employees, so a repeated code
    ''' skips the lookup.
    ''' </summary>
    Dim glfcdEscalaTrabalho As Short
    ''' <summary>
    ''' Index of the top open slot in glfTabNiveis; 0 with the stack empty makes the next break call
    ''' initialize slots 0 and 1.
    ''' </summary>
    Dim Quebraprimario As Short
    ''' <summary>
    ''' Set by ProcessaFuncionarios when the progress window is cancelled during loading.
    ''' </summary>
    Dim glfCancela As Short

#Region " Métodos de Infraestrutura (podem ser editados) "

    Public sub new(parForm As ISUForm)
        MyBase.New(parForm)
    End sub

    ''' <summary>
    ''' True selects the simplified layout and false the complete one; it decides both Cabecalho's
    ''' columns and the detail block that is printed.
    ''' </summary>
    Public WithEvents OptInOpcao0 As ISUOptionButton
    Public WithEvents sbbButtonBar As ISUButtonBar
    ''' <summary>
    ''' When checked, every selected employee is loaded into the work table; when unchecked, only
    ''' those whose situation text from BuscaSituacaoFuncional is not empty.
    ''' </summary>
    Public WithEvents chkAtivo As ISUCheckBox

#End Region

    ''' <summary>
    ''' Called with the nrNivel of each new snpControleQuebra row, and once with 0 at the end, to
    ''' keep glfTabNiveis in line with the lotação hierarchy. A deeper level pushes a new slot.
    ''' Otherwise slots are popped from the top; each adds its counts to its parent, prints its
    ''' total and is cleared, until a slot at the read level is found. That slot is kept if it is
    ''' the same lotação, or printed and refilled. Example: slots 1 = lotação A and 2 = a child of
    ''' A, top 2; reading B at level 1 closes slot 2, then prints A and reuses slot 1 for B, leaving
    ''' the top at 1.
    ''' </summary>
    Private sub Analisar_Quebra_De_Nivel(NivelLido As Short)

        Dim I As Short
        Dim j As Short

        ' First call of a run: slot 0 starts as the grand total and slot 1 takes the current
        ' control row.
        If Quebraprimario = 0 Then
            Quebraprimario = 1
            Call Inicializar_Array_De_Niveis(0, 0) 'Inicializa o Níveis da estrutura de quebras para controle dos 
            'primeiros niveis de totalizacao , sem esta inicializacao os
            'Niveis de cabeçaho+1,  nrNivelSaltoPagina e nrNivelTotaliza 
            'são estruturados porém não inicializados
            Call Inicializar_Array_De_Niveis(Quebraprimario, 0)

        Else

            ' A slot's Nivel holds its own index, so a read level above the top slot means a child
            ' lotação opened under the current one.
            If glfTabNiveis(Quebraprimario).Nivel < NivelLido Then 'Nível Crescente Exemplo 01 02
                Quebraprimario += 1
                Call Inicializar_Array_De_Niveis(Quebraprimario, 0)
            Else

                ' Walks down from the top slot; the loop stops at the first slot whose level
                ' equals the read one.
                For I = Quebraprimario To 0 Step -1

                    If I > 0 Then

                        ' This slot's values and record count are rolled into its parent before
                        ' the slot is printed or cleared, so the parent's total includes its
                        ' children.
                        For j = LBound6(glfTabNiveis(I - 1).Valor, 1) To UBound6(glfTabNiveis(I - 1).Valor, 1)
                            glfTabNiveis(I - 1).Valor(j) = glfTabNiveis(I - 1).Valor(j) + glfTabNiveis(I).Valor(j)
                        Next j
                        glfTabNiveis(I - 1).reglidos = glfTabNiveis(I - 1).reglidos + glfTabNiveis(I).reglidos
                    End If
                    If glfTabNiveis(I).Nivel = NivelLido Then
                        ' Same lotação code as the open slot, so nothing closes at this level.
                        If glfTabNiveis(I).cdLotacao = snpControleQuebra("cdLotacao").Value Then
                            Exit For
                        Else
                            ' A sibling at the same level replaces the slot: its total prints,
                            ' then the slot is refilled from the current control row.
                            Call Imprimir_Totais_Por_Nivel(I)
                            Call Inicializar_Array_De_Niveis(I, 0) 'Zera Array para o valores do próximo nível
                            Exit For
                        End If
                    Else
                        ' A slot deeper than the read level belongs to a lotação that has ended,
                        ' so its total prints and the slot is blanked.
                        Call Imprimir_Totais_Por_Nivel(I)
                        Call Inicializar_Array_De_Niveis(I, -1) 'Seta -1 nrNível, com (-1) o Nível corrente é 'descartado, pois não pertence a estrutura corrente.
                    End If
                Next I

                Quebraprimario = If(I < 0, 0, I)



            End If
        End If

    End sub

    ''' <summary>
    ''' Returns the situation text stored for the current snpFuncionario row. It starts as a label
    ''' from inSituacaoFuncional (1 Ativo, 2 Inativo, 3 Pensão, otherwise empty). An absence
    ''' touching the selection month replaces it with "Afas=" plus a two-digit motive code, and a
    ''' concession period starting or ending in that month replaces it with "Férias". The longest
    ''' results, such as "Inativo" or "Afas=" with two digits, are 7 characters, matching the
    ''' nvarchar(7) inSituacaoFuncional column of the work table.
    ''' </summary>
    private function BuscaSituacaoFuncional() As String

        Dim retorno As String
        Dim rst As DAORecordset

        Select Case snpFuncionario("inSituacaoFuncional").Value
            Case 1
                retorno = "Ativo"
            Case 2
                retorno = "Inativo"
            Case 3
                retorno = "Pensão"
            Case Else
                retorno = ""
        End Select

        ' The month runs from glfDtSelec to one month later minus one day, that is, its last day.
        ' An absence counts if it starts inside that range, or if it started by the last day and
        ' has no end date. Rows come newest first, so the first row is the latest absence. The
        ' body runs only when the recordset opens.
        If (Not supCreateRecordset(String.Format("SELECT * " &
                             vbNewLine & "                     FROM HistoricoAfastamento" &
                             vbNewLine & "                    WHERE cdMatricula = {0}" &
                             vbNewLine & "                      AND sqContrato  = {1}" &
                             vbNewLine & "                      AND (" &
                             vbNewLine & "                             (" &
                             vbNewLine & "                                HistoricoAfastamento.DtInicioAfastamento" &
                             vbNewLine & "                                BETWEEN #{2}# AND #{3}#" &
                             vbNewLine & "                             )" &
                             vbNewLine & "                            OR " &
                             vbNewLine & "                             (" &
                             vbNewLine & "                                HistoricoAfastamento.DtInicioAfastamento <= #{4}#" &
                             vbNewLine & "                                AND HistoricoAfastamento.DtFimAfastamento is null" &
                             vbNewLine & "                             )" &
                             vbNewLine & "                          )" &
                             vbNewLine & "                 ORDER BY HistoricoAfastamento.DtInicioAfastamento DESC",
                              snpFuncionario("cdMatricula").Value,
                              snpFuncionario("Sqcontrato").Value,
                              Format6(glfDtSelec, "mm/dd/yyyy", 0, 0),
                              Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, Format6(glfDtSelec, "dd/mm/yyyy", 0, 0))), "mm/dd/yyyy", 0, 0),
                              Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, Format6(glfDtSelec, "dd/mm/yyyy", 0, 0))), "mm/dd/yyyy", 0, 0)),
                           0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, rst)) = 0 Then


            ' Only the most recent absence is reported, and it overrides the situation label.
            If Not rst.EOF Then
                retorno = "Afas=" & Format6(rst("cdMotivoAfastamento").Value, "00", 0, 0)
            End If
            rst.Close()

            ' The vacation check is nested in the absence branch and runs after it, so "Férias"
            ' wins over an absence in the same month.
            If (Not supCreateRecordset(String.Format("SELECT * " &
                             vbNewLine & "                     FROM PeriodoConcessao" &
                             vbNewLine & "                    WHERE cdMatricula = {0}" &
                             vbNewLine & "                      AND sqContrato  = {1}" &
                             vbNewLine & "                      AND (" &
                             vbNewLine & "                             (" &
                             vbNewLine & "                                PeriodoConcessao.DtInicioConcessao" &
                             vbNewLine & "                                BETWEEN #{2}# AND #{3}#" &
                             vbNewLine & "                             )" &
                             vbNewLine & "                            OR " &
                             vbNewLine & "                             (" &
                             vbNewLine & "                                PeriodoConcessao.DtFimConcessao" &
                             vbNewLine & "                                BETWEEN #{4}# AND #{5}#" &
                             vbNewLine & "                             )" &
                             vbNewLine & "                          )",
                              snpFuncionario("cdMatricula").Value,
                              snpFuncionario("Sqcontrato").Value,
                              Format6(glfDtSelec, "mm/dd/yyyy", 0, 0),
                              Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, Format6(glfDtSelec, "dd/mm/yyyy", 0, 0))), "mm/dd/yyyy", 0, 0),
                              Format6(glfDtSelec, "mm/dd/yyyy", 0, 0),
                              Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, Format6(glfDtSelec, "dd/mm/yyyy", 0, 0))), "mm/dd/yyyy", 0, 0)),
                           0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, rst)) = 0 Then


                ' Any concession period that starts or ends within the month marks the employee as
                ' on vacation.
                If Not rst.EOF Then
                    retorno = "Férias"
                End If
                rst.Close()
            End If
        End If

        Return retorno

    End Function

    ''' <summary>
    ''' Prints the column headings for the chosen layout on a 132-character line. The start columns
    ''' and widths match the supMontaLinha calls of the detail block in sbbButtonBar_Imprime, so a
    ''' column moved in one place must be moved in the other.
    ''' </summary>
    private sub Cabecalho()

        Dim strSeparador As String

        ' Simplified layout: two heading rows between dashed lines, followed by a blank line.
        If OptInOpcao0.Value Then


            strSeparador = String6(132, "-")

            Call supImprimeLinha(strSeparador, "")

            glfLinha = Space(132)
            supMontaLinha(glfLinha, "Matrícula", 10, "E", 1)
            supMontaLinha(glfLinha, "Nome ", 60, "E", 13)


            supMontaLinha(glfLinha, "Est.Civil", 10, "E", 75)

            supMontaLinha(glfLinha, "Nascimento", 10, "E", 87)
            supMontaLinha(glfLinha, "Admissão  ", 10, "E", 100)
            supMontaLinha(glfLinha, "Demissão  ", 10, "E", 112)

            supImprimeLinha(glfLinha, "")

            glfLinha = Space(132)

            supMontaLinha(glfLinha, "Cargo", 30, "E", 1)
            supMontaLinha(glfLinha, "TP", 2, "E", 32)
            supMontaLinha(glfLinha, "Situação", 8, "E", 36)
            supImprimeLinha(glfLinha, "")
            strSeparador = String6(132, "-")
            supImprimeLinha(strSeparador, "")
            strSeparador = ""
            supImprimeLinha(strSeparador, "")

        Else

            ' Complete layout: four heading rows matching the detail lines for personal data,
            ' documents with horario, address, and lotação with faixa, cargo and instrução.
            strSeparador = String6(132, "-")
            supImprimeLinha(strSeparador, "")

            glfLinha = Space(132)
            supMontaLinha(glfLinha, "Matrícula", 10, "E", 1)
            supMontaLinha(glfLinha, "Nome ", 60, "E", 13)

            supMontaLinha(glfLinha, "E.C.", 4, "E", 75)

            supMontaLinha(glfLinha, "Nascimento", 10, "E", 82)
            supMontaLinha(glfLinha, " Admissão ", 10, "E", 94)
            supMontaLinha(glfLinha, " Demissão ", 10, "E", 106)
            supMontaLinha(glfLinha, "TP", 2, "E", 118)
            supMontaLinha(glfLinha, "Sind", 4, "E", 122)
            supMontaLinha(glfLinha, "IR", 2, "D", 129)

            supImprimeLinha(glfLinha, "")

            glfLinha = Space(132)

            supMontaLinha(glfLinha, "Carteira prof.", 15, "E", 1)
            supMontaLinha(glfLinha, "Identidade  ", 12, "E", 17)
            supMontaLinha(glfLinha, "C.P.F.", 14, "E", 30)
            supMontaLinha(glfLinha, "P.I.S.", 11, "E", 45)
            supMontaLinha(glfLinha, "Entr.", 5, "E", 57)
            ' The horario text sits under these headings: entry at column 57 (5 wide), the
            ' interval at 63 (11 wide, two times with a space between), and exit at 75, which
            ' gives 57+5+1 = 63 and 63+11+1 = 75.
            supMontaLinha(glfLinha, "-Intervalo-", 11, "E", 63)
            supMontaLinha(glfLinha, "Saída", 5, "E", 75)

            supImprimeLinha(glfLinha, "")

            glfLinha = Space(132)

            supMontaLinha(glfLinha, "Endereço", 40, "E", 1)
            supMontaLinha(glfLinha, "Bairro", 20, "E", 42)
            supMontaLinha(glfLinha, "Município", 20, "E", 63)
            supMontaLinha(glfLinha, "Cep", 10, "E", 84)
            supMontaLinha(glfLinha, "UF", 2, "E", 95)
            supMontaLinha(glfLinha, "Fone", 15, "E", 98)

            supImprimeLinha(glfLinha, "")


            glfLinha = Space(132)

            supMontaLinha(glfLinha, "Lotação", 40, "E", 1)
            supMontaLinha(glfLinha, "Faixa  Salarial", 20, "E", 42)
            supMontaLinha(glfLinha, "Cargo", 22, "E", 68)
            supMontaLinha(glfLinha, "Instrução", 17, "E", 100)

            supImprimeLinha(glfLinha, "")
            strSeparador = String6(132, "-")
            supImprimeLinha(strSeparador, "")
        End If

    End sub

    ''' <summary>
    ''' Returns focus to the layout option whenever the form is activated.
    ''' </summary>
    Public Sub Form_Activate()
        On Error GoTo Form_Activate_Error

        supVoltaCampo(OptInOpcao0)

        Exit Sub

Form_Activate_Error:

        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Resets the form to the simplified layout with chkAtivo checked, so all selected employees
    ''' are loaded.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        On Error GoTo sbbButtonBar_Limpa_Error
        'Limpa Tela

        OptInOpcao0.Value = True
        chkAtivo.Value = 1
        supVoltaCampo(OptInOpcao0)

        Exit Sub

sbbButtonBar_Limpa_Error:

        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Routes the button bar's Seleciona button to the selection dialog; errors here are only shown
    ''' in a message box, not passed to supTrataErro.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(parEvento As String)
        On Error GoTo sbbButtonBar_OutrosEventos_Error
        'Verifica quais botoes seram habilitados

        Select Case parEvento

            Case "Seleciona"
                cmdSeleciona_Click()

        End Select

        Exit Sub

sbbButtonBar_OutrosEventos_Error:

        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Sub

#Region "Impressão do Relatório "
    ''' <summary>
    ''' Runs the whole report: selection query, work-table load, break-driven printing and cleanup.
    ''' The Imprime button is disabled for the run and enabled again on the funcaoSaida path.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        Dim strStrings As String = ""
        Dim strLinha As String = ""
        Dim snpLocalTrabalho As DAORecordset
        Dim snpPosicaoLogradouro As DAORecordset
        Dim rst As DAORecordset
        Dim strNomeTabelaFuncionario As String

        sbbButtonBar.Buttons.Item("Imprime").Enabled = False

        ' The report month always comes from glbDtRef here, replacing the value cmdSeleciona_Click
        ' derived from dtAte.
        glfDtSelec = glbDtRef

        ' The work table name comes from Timer6 (seconds since midnight) as six zero-padded
        ' digits; 3723.4 seconds gives Work003723.
        glfNomeTabela = "Work" & Format6(Timer6(), "000000", 0, 0)


        ' Stops before anything else if the work table cannot be created.
        If Not CriaTabelaTemp() Then

            Exit Sub
            'Cria Tabela Work

        End If
        Dim lstrInstallGeral As String = "SELECT * " &
                                vbNewLine & "                        FROM InstalacaoGeral"

        If Not supCreateRecordset(lstrInstallGeral, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpLocalTrabalho) Then
            Exit Sub
        End If

        ' With no organograma chosen, falls back to the principal one so that Lotacao and the mask
        ' can still be resolved.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        glfMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

        ' The header level is the larger of the two selection levels. Totalization 2 and page
        ' break 1 give 2, so slots 1 and 2 exist and lotação codes are grouped by their level-2
        ' prefix.
        glfNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)


        glfTamanhoMascara = 0

        If glfNivelCabecalho > 0 Then
            ' The prefix length is the length of the text Monta_Lotacao returns for the header
            ' level; Left and SQL LEFT() use it to group by lotação.
            glfTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, glfNivelCabecalho))
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        'Configura Array de Quebras

        If glfNivelCabecalho > 0 Then
            ' One slot per level plus slot 0 for the grand total; without grouping, slots 0 and 1
            ' still exist for the first break call.
            Redim6(Of GlbTotais)(glfTabNiveis, 0, glfNivelCabecalho)
        Else
            Redim6(Of GlbTotais)(glfTabNiveis, 0, 1)
        End If

        strNomeTabelaFuncionario = "Funcionario"

        ' A different reference month, or cedência or função filtering, needs a work copy of the
        ' employee table. Its name replaces Funcionario in the finished SQL through
        ' subTabWorkFuncionarioSubstituicao, and the copy is deleted on exit.
        If CBool(Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0)) Or
       dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then


            strNomeTabelaFuncionario = "Work" & Format6(Timer6(), "000000", 0, 0)

            subTabWorkFuncionarioCriacao(strNomeTabelaFuncionario, dadosSelecaoFuncionario, False, False, False)

        End If


        ' These are the columns ProcessaFuncionarios copies to the work table; nrSequenciaFaixa is
        ' later stored as CdFaixaSal.
        strStrings = "SELECT Funcionario.cdMatricula, Funcionario.sqContrato, Funcionario.cdLocal, nrSequenciaFaixa, cdEstruturaSalarial, cdGrupoFaixaSalarial," &
                        vbNewLine & "                         Funcionario.CdPessoa, CdCargo, DtAdmissao, DtRescisao, Pessoa.nmFuncionario, Pessoa.nmPessoa, inSituacaoFuncional, " &
                        vbNewLine & "                         CdVinculoEmpregaticio, TpPagamento, CdEstadoCivil, DtNascimento, nrSequenciaFaixa"

        ' For organogramas above 100, the grouping lotação comes from TMPSELECAOMATRICULAQUEBRA,
        ' joined per user below; otherwise ProcessaFuncionarios matches Lotacao by cdLocal.
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            strStrings &= ", cdLotacaoQuebra "
        End If

        strStrings &= " FROM Funcionario, Pessoa  "

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            strStrings = strStrings & ", TMPSELECAOMATRICULAQUEBRA "
        End If


        strStrings &= " WHERE Pessoa.cdPessoa = Funcionario.cdPessoa "


        ' The rescission filter is skipped only when inDemitidosMes is set and inIncluiDemitidos
        ' is not "N". With inDemitidosMes it keeps employees dismissed on or after dtDe; without
        ' it, only those not dismissed by dtAte.
        If ((Not dadosSelecaoFuncionario.inDemitidosMes) Or
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N") Then

            If dadosSelecaoFuncionario.inDemitidosMes Then
                strStrings = strStrings &
                             " AND (Funcionario.dtRescisao is null OR Funcionario.dtRescisao >= #" &
                                Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#) "
            Else
                strStrings = strStrings &
                             " AND (Funcionario.dtRescisao is null OR " &
                                   "Funcionario.dtRescisao > #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#) "
            End If

        End If

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            ' Fills the per-user matrícula-to-lotação rows before the query that joins them is
            ' opened.
            GERATMPSELECAOMATRICULAQUEBRA(strNomeTabelaFuncionario, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
        End If

        strStrings &= funSQLSelecao(strNomeTabelaFuncionario, dadosSelecaoFuncionario)

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then

            ' Limits the temporary rows to the current user and session numbers, so that other
            ' users' selections are not joined.
            strStrings = strStrings &
                         String.Format(" AND cdMatriculaTMP = cdMatricula" &
                                    vbNewLine & "                         AND sqContratoTMP  = sqContrato" &
                                    vbNewLine & "                         AND cdUsuario      = {0}" &
                                    vbNewLine & "                         AND nrUsuario      = {1}",
                                     glbCdUsuario,
                                     glbNrUsuario)

        End If

        ' Ordering "A" sorts by name and any other value by matrícula and contract; the same
        ' choice is applied again when the work table is read.
        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            strStrings = strStrings &
                         " ORDER BY Pessoa.nmFuncionario "
        Else
            strStrings = strStrings &
                         " ORDER BY Funcionario.cdMatricula, Funcionario.sqContrato "
        End If

        If strNomeTabelaFuncionario <> "Funcionario" Then

            strStrings = subTabWorkFuncionarioSubstituicao(strNomeTabelaFuncionario, strStrings)

        End If

        ' Opens the employee list; an empty result ends the run with a message through
        ' funcaoSaida.
        If Not supCreateRecordset(strStrings, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpFuncionario) Then
            Exit Sub
        End If


        If snpFuncionario.EOF Then
            supSMsgBox("Não existem dados para impressão", vbExclamation)
            GoTo funcaoSaida
        End If

        ' Break-control cursor: the Lotacao rows of the organograma down to the header level, in
        ' code order, so it can move forward alongside report rows sorted by the same code prefix.
        strStrings = "SELECT * " &
                     vbNewLine & "                    FROM Lotacao " &
                     vbNewLine & "                   WHERE Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

        If glfNivelCabecalho > 0 Then
            strStrings = strStrings &
                         " AND Lotacao.nrNivel <= " & glfNivelCabecalho
        End If

        strStrings = strStrings &
                     " ORDER BY Lotacao.CdLotacao"

        If Not supCreateRecordset(strStrings, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpControleQuebra) Then
            Exit Sub
        End If

        ' Without any lotação row the break logic has nothing to follow, so the run stops.
        If snpControleQuebra.EOF Then
            snpControleQuebra.Close()
            supSMsgBox("Não existe Lotação para Classificação", vbExclamation)
            GoTo funcaoSaida
        End If

        Call InstanciaProgressoCria("", vbNormalFocus, True, "Aguarde... .", "XXXXXXXXXXXXXXXXXXXXXXXXXXXXXX", " ", " ", False)


        'Carrega a Tabela Temp com os Funcionarios Selecionados
        Call ProcessaFuncionarios(-1)

        ' ProcessaFuncionarios sets glfCancela when the progress window is cancelled during
        ' loading; printing is then skipped.
        If glfCancela Then
            supSMsgBox("Impressão cancelada pelo usuário", vbInformation)
            GoTo funcaoSaida
        End If


        'Inicializa Relatório
        If Not supInicializaRelatorio(162, "<@" & glbNomeEmpresa & "@><@" & If(OptInOpcao0.Value, " - Simplificado", " - Completo ") & "@><@" & Format6(glfDtSelec, "mm/yyyy", 0, 0) & "@>", Nothing) Then
            GoTo funcaoSaida
        End If

        'Impressão do relatório
        strStrings = String.Format("SELECT * " &
                     vbNewLine & "                     FROM {0} " &
                     vbNewLine & "                 ORDER BY ", glfNomeTabela)

        ' Report rows are ordered first by the lotação prefix at the header level, so all
        ' employees of one lotação arrive together, then by name or matrícula; without a header
        ' level only the second key applies.
        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            If glfNivelCabecalho > 0 Then
                strStrings = strStrings &
                             String.Format(" LEFT(cdLotacao, {0}), " &
                                           vbNewLine & "                             nmFuncionario", glfTamanhoMascara)
            Else
                strStrings = strStrings & " nmFuncionario "
            End If
        Else
            If glfNivelCabecalho > 0 Then
                strStrings = strStrings &
                             String.Format(" LEFT(cdLotacao, {0}), " &
                                           vbNewLine & "                             cdMatricula, sqContrato ", glfTamanhoMascara)
            Else
                strStrings = strStrings & " cdMatricula, sqContrato "
            End If
        End If


        ' The work table is read from the work database, not the company database.
        If Not supCreateRecordset(strStrings, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Forward, glbPlataforma, snpRelatorio) Then
            Exit Sub
        End If

        'Imprime quebras
        strLinha = Space(132)

        ' Counters and slot 0 restart for this run; slot 0 is the grand total and is never
        ' replaced by a lotação.
        glfTotalFuncFolha = 0
        glfTotalFuncgeral = 0

        glfTabNiveis(0).Nivel = 0
        glfTabNiveis(0).cdLotacao = ""
        glfTabNiveis(0).nome = "Total Geral"
        glfTabNiveis(0).ValAtu = 0
        glfTabNiveis(0).reglidos = 0

        'Analisar Quebra
        Call Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)

        ' The opening break call just above sets up slots 0 and 1 from the first Lotacao row
        ' before any employee is read.
        Do While Not snpRelatorio.EOF
            ' Cancelling the progress window stops printing, but the closing break call,
            ' TotalGeral and the report end still run after the loop.
            If glbInstanciaProgresso.Cancelado Then Exit Do
            'Quebra Nível
            Do Until Left(snpControleQuebra("cdLotacao").Value, glfTamanhoMascara) = Left(snpRelatorio("cdLotacao").Value, glfTamanhoMascara) Or glfNivelCabecalho = 0

                'Ler Tabela de Parametros de Controle de Quebras
                snpControleQuebra.MoveNext()
                ' The control cursor moves forward until its code prefix equals the employee's;
                ' the loop stops at once when glfNivelCabecalho is 0. Every Lotacao row passed
                ' goes through Analisar_Quebra_De_Nivel, so lotações without employees still open
                ' and close slots. With a prefix of 4 and an employee code starting 0102, rows are
                ' skipped until one starts with 0102. At end of data the cursor steps back to the
                ' last row.
                If snpControleQuebra.EOF Then
                    snpControleQuebra.MovePrevious()
                    Exit Do
                Else

                    'Analisar a Quebra (Nível Corrente) 'Tabela Temp de Controle de Quebras
                    Call Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)

                End If

            Loop

            ' A page break requested by a closing total is printed as a form feed (character 12)
            ' before the next employee; glbSaltouPagina then makes the heading block print
            ' Cabecalho.
            If glfNivelCabecalho > 0 Then
                If glfSaltarDePagina Then
                    Call supImprimeLinha(VB6VariantMethods.Chr6(12), "")
                    glbSaltouPagina = True
                    glfSaltarDePagina = False
                    glfImprimeCabecalho = True
                End If
            End If

            If glbInstanciaProgresso.Cancelado Then
                Exit Do
            End If

            ' After a page jump the full heading and the lotação names print; after a total line
            ' without a jump, two blank lines take the heading's place.
            If glbSaltouPagina Or glfImprimeCabecalho Then
                glfImprimeCabecalho = False
                If glbSaltouPagina = False Then
                    Call supImprimeLinha("", "")
                    Call supImprimeLinha("", "")
                Else

                    Call Cabecalho()

                End If
                Call ImprimeNomeLotacoes(glfNivelCabecalho)
            End If

            'Verifica se Saltouo Cabeçalho e há linhas restantes
            'Se Houver Espaço para imprimir o 1o tipo de linhas
            If glbSaltouPagina Or glfImprimeCabecalho Then
                ' This form feed needs glfImprimeCabecalho together with fewer remaining lines
                ' than the number of lotação name lines plus three.
                If glfImprimeCabecalho And glbLinhasRestantes < glfNivelCabecalho + 3 Then
                    Call supImprimeLinha(VB6VariantMethods.Chr6(12), "")
                    glbSaltouPagina = True
                End If
                glfImprimeCabecalho = False
                If glbSaltouPagina Then
                    Call Cabecalho()
                Else
                    Call supImprimeLinha("", "")
                End If

                Call ImprimeNomeLotacoes(glfNivelCabecalho)
            End If

            'Bloco de Leitura mostra dados do Funcionario
            If dadosSelecaoFuncionario.inAnalitico Then

                ' Detail lines print only for an analytic selection; otherwise employees are only
                ' counted for the totals. The simplified layout uses two lines per employee.
                If OptInOpcao0.Value Then
                    ' The "@@@@@@-@" pattern puts a dash before the last character of the
                    ' matrícula, so 1234567 becomes 123456-7; then "/" and the contract number
                    ' follow, right-aligned in 11 columns.
                    supMontaLinha(strLinha, Format6(snpRelatorio("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & snpRelatorio("Sqcontrato").Value, 11, "D", 1)

                    supMontaLinha(strLinha, snpRelatorio("nmFuncionario").Value, 60, "E", 13)
                    supMontaLinha(strLinha, Mid(ProcuraEstadoCivil(snpRelatorio("CdEstadoCivil").Value), 1, 10), 10, "E", 75)
                    supMontaLinha(strLinha, Format6(snpRelatorio("DtNascimento").Value, "dd/mm/yyyy", 0, 0), 10, "E", 87)
                    supMontaLinha(strLinha, Format6(snpRelatorio("dtAdmissao").Value, "dd/mm/yyyy", 0, 0), 10, "D", 100)
                    supMontaLinha(strLinha, Format6(snpRelatorio("dtRescisao").Value, "dd/mm/yyyy", 0, 0), 10, "D", 112)
                    supImprimeLinha(strLinha, "")

                    strLinha = Space(132)

                    supMontaLinha(strLinha, Mid(LeituraCargo(snpRelatorio("cdCargo").Value), 1, 30), 30, "E", 1)

                    supMontaLinha(strLinha, snpRelatorio("TpPagamento").Value, 2, "E", 32)

                    ' Prints the situation text stored by ProcessaFuncionarios (a label, an Afas=
                    ' code or Férias) in 7 columns.
                    supMontaLinha(strLinha, snpRelatorio("inSituacaoFuncional").Value, 7, "E", 36)

                    supImprimeLinha(strLinha, "")

                    strLinha = Space(132)

                Else
                    ' Complete layout: loads the current employee's Funcionario and Pessoa data
                    ' into SnpRelatorioCompleto before its fields are read.
                    LeituraFuncionarioPessoa()
                    supMontaLinha(strLinha, (Format6(snpRelatorio("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & snpRelatorio("Sqcontrato").Value), 11, "D", 1)
                    supMontaLinha(strLinha, snpRelatorio("nmFuncionario").Value, 60, "E", 13)
                    supMontaLinha(strLinha, Mid(ProcuraEstadoCivil(SnpRelatorioCompleto("CdEstadoCivil").Value), 1, 3), 4, "E", 75)
                    supMontaLinha(strLinha, Format6(SnpRelatorioCompleto("DtNascimento").Value, "dd/mm/yyyy", 0, 0), 10, "E", 82)
                    supMontaLinha(strLinha, Format6(SnpRelatorioCompleto("dtAdmissao").Value, "dd/mm/yyyy", 0, 0), 10, "E", 94)
                    supMontaLinha(strLinha, Format6(SnpRelatorioCompleto("dtRescisao").Value, "dd/mm/yyyy", 0, 0), 10, "E", 106)
                    supMontaLinha(strLinha, snpRelatorio("TpPagamento").Value, 2, "D", 118)
                    supMontaLinha(strLinha, SnpRelatorioCompleto("cdSindicato").Value, 4, "D", 121)
                    supMontaLinha(strLinha, SnpRelatorioCompleto("InIr").Value, 2, "D", 129)
                    supImprimeLinha(strLinha, "")


                    strLinha = Space(132)


                    ' The work card is printed as a six-digit number, a four-digit series and the
                    ' state, cut to 15 characters.
                    supMontaLinha(strLinha, Mid(Format6(SnpRelatorioCompleto("NrCarteiraProf").Value, "000000", 0, 0) & "/" & Format6(SnpRelatorioCompleto("nrseriecarteiraprof").Value, "0000", 0, 0) & "/" & SnpRelatorioCompleto("sgEstadoCarteira").Value, 1, 15), 15, "E", 1)



                    supMontaLinha(strLinha, SnpRelatorioCompleto("NrIdentidade").Value, 14, "E", 17)

                    ' The escaped dots and dash in the pattern are literal characters, so the
                    ' eleven CPF digits print grouped 3.3.3-2.
                    supMontaLinha(strLinha, Format6(SnpRelatorioCompleto("nrCPF").Value, "000\.000\.000\-00", 0, 0), 14, "E", 30)
                    supMontaLinha(strLinha, SnpRelatorioCompleto("NrPis").Value, 11, "E", 45)

                    ' The horario text is cleared for each employee and filled again only when the
                    ' scale differs from the code LeituraHorario last read.
                    glfHorarioFuncionario = ""
                    If SnpRelatorioCompleto("cdEscalaTrabalho").Value <> glfcdEscalaTrabalho Then
                        glfcdEscalaTrabalho = SnpRelatorioCompleto("cdEscalaTrabalho").Value
                        Call LeituraHorario(SnpRelatorioCompleto("cdEscalaTrabalho").Value)
                    End If
                    supMontaLinha(strLinha, glfHorarioFuncionario, 50, "E", 57)

                    supImprimeLinha(strLinha, "")

                    strLinha = Space(132)

                    ' A logradouro code of 0 means the address is taken as text from
                    ' EnderecoPessoa; otherwise it is assembled from PosicaoLogradouro and the
                    ' logradouro tables.
                    If SnpRelatorioCompleto("cdLogradouro").Value = 0 Then
                        strStrings = "SELECT * " &
                                     vbNewLine & "                                    FROM EnderecoPessoa" &
                                     vbNewLine & "                                   WHERE CdPessoa = " & SnpRelatorioCompleto("cdPessoa").Value
                        If Not supCreateRecordset(strStrings, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, rst) Then
                            Exit Sub
                        End If

                        If Not rst.EOF Then
                            ' The house number is appended only when it is positive.
                            supMontaLinha(strLinha, rst("DsEndereco").Value & If(SnpRelatorioCompleto("NrEndereco").Value > 0, ", " & SnpRelatorioCompleto("NrEndereco").Value, " "), 40, "E", 1)
                            supMontaLinha(strLinha, Mid(ProcuraBairro(SnpRelatorioCompleto("cdPais").Value, SnpRelatorioCompleto("cdUF").Value, SnpRelatorioCompleto("cdMunicipio").Value, rst("cdBairro").Value), 1, 20), 20, "E", 42)
                            supMontaLinha(strLinha, Mid(LeituraMunicipio(SnpRelatorioCompleto("cdPais").Value, SnpRelatorioCompleto("cdUF").Value, SnpRelatorioCompleto("cdMunicipio").Value), 1, 20), 20, "E", 63)
                            supMontaLinha(strLinha, Format6(rst("cdCep").Value, "00000\-000", 0, 0), 10, "E", 84)
                            ' ProcuraUF's result is put in glbItemSelect and read back through
                            ' supRetiraRetorno for printing; the instrução below uses the same
                            ' route.
                            glbItemSelect = ProcuraUF(SnpRelatorioCompleto("cdPais").Value, SnpRelatorioCompleto("cdUF").Value)

                            supMontaLinha(strLinha, supRetiraRetorno(), 2, "E", 95)

                            supMontaLinha(strLinha, Format6(SnpRelatorioCompleto("NrDDD").Value, "###", 0, 0) & " " & Format6(SnpRelatorioCompleto("NrFone").Value, "########", 0, 0), 15, "E", 98)

                            supImprimeLinha(strLinha, "")

                            strLinha = Space(132)

                        End If

                    Else

                        ' Finds the street segment by country, state, municipality, logradouro and
                        ' segment number to get its type, bairro and CEP.
                        strStrings = String.Format("SELECT * " &
                                     vbNewLine & "                                     FROM PosicaoLogradouro " &
                                     vbNewLine & "                                    WHERE cdPais       = {0}" &
                                     vbNewLine & "                                      AND cdUF         = {1}" &
                                     vbNewLine & "                                      AND cdMunicipio  = {2}" &
                                     vbNewLine & "                                      AND CdLogradouro = {3}" &
                                     vbNewLine & "                                      AND NrSegmento   = {4}",
                                       SnpRelatorioCompleto("cdPais").Value,
                                       SnpRelatorioCompleto("cdUF").Value,
                                       SnpRelatorioCompleto("cdMunicipio").Value,
                                       SnpRelatorioCompleto("cdLogradouro").Value,
                                       SnpRelatorioCompleto("nrSegmento").Value)

                        If Not supCreateRecordset(strStrings, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpPosicaoLogradouro) Then
                            Exit Sub
                        End If

                        If Not snpPosicaoLogradouro.EOF Then

                            supMontaLinha(strLinha, RTrim(ProcuraTpLogradouro(snpPosicaoLogradouro("CdTipoLogradouro").Value)) & " " &
                                          RTrim(ProcuraLogradouro(SnpRelatorioCompleto("cdPais").Value, SnpRelatorioCompleto("cdUF").Value, SnpRelatorioCompleto("cdMunicipio").Value, SnpRelatorioCompleto("cdLogradouro").Value)) & If(SnpRelatorioCompleto("NrEndereco").Value > 0, ", " & SnpRelatorioCompleto("NrEndereco").Value, " "), 40, "E", 1)
                            supMontaLinha(strLinha, Mid(ProcuraBairro(SnpRelatorioCompleto("cdPais").Value, SnpRelatorioCompleto("cdUF").Value, SnpRelatorioCompleto("cdMunicipio").Value, snpPosicaoLogradouro("cdBairro").Value), 1, 20), 20, "E", 42)

                            supMontaLinha(strLinha, Mid(LeituraMunicipio(SnpRelatorioCompleto("cdPais").Value, SnpRelatorioCompleto("cdUF").Value, SnpRelatorioCompleto("cdMunicipio").Value), 1, 20), 20, "E", 63)

                            supMontaLinha(strLinha, Format6(snpPosicaoLogradouro("cdCep").Value, "00000\-000", 0, 0), 10, "E", 84)
                            glbItemSelect = ProcuraUF(SnpRelatorioCompleto("cdPais").Value, SnpRelatorioCompleto("cdUF").Value)
                            supMontaLinha(strLinha, supRetiraRetorno(), 2, "E", 95)

                            supMontaLinha(strLinha, Format6(SnpRelatorioCompleto("NrDDD").Value, "###", 0, 0) & " " & Format6(SnpRelatorioCompleto("NrFone").Value, "########", 0, 0), 15, "E", 98)

                            supImprimeLinha(strLinha, "")

                            strLinha = Space(132)
                        End If
                    End If


                    ' Last line: lotação code and name cut to 40, the salary range from
                    ' MontaFaixa, the four-digit cargo code with its name, and the instrução found
                    ' for the person through glbcdEventoInstrucao.
                    supMontaLinha(strLinha, Mid(snpRelatorio("cdLotacao").Value & "-" & snpRelatorio("nmLotacao").Value, 1, 40), 40, "E", 1)

                    supMontaLinha(strLinha, Mid(MontaFaixa(snpRelatorio("cdEstruturaSalarial").Value, snpRelatorio("cdGrupoFaixaSalarial").Value, snpRelatorio("cdFaixaSal").Value, -1, False, ""), 1, 60), 60, "E", 42)

                    supMontaLinha(strLinha, Format6(snpRelatorio("cdCargo").Value, "0000", 0, 0) & "-" & Mid(LeituraCargo(snpRelatorio("cdCargo").Value), 1, 17), 22, "E", 68)


                    glbItemSelect = ProcuraEventoOcorrencia(CStr(glbcdEventoInstrucao), CStr(procuraInstrucaoPessoa(SnpRelatorioCompleto("cdPessoa").Value)))


                    supMontaLinha(strLinha, Mid(supRetiraRetorno(), 1, 17), 17, "E", 100)

                    supImprimeLinha(strLinha, "")
                    supImprimeLinha(strLinha, "")

                End If
            End If

            ' Counts the employee in the slot indexed by the current control row's nrNivel, and in
            ' the page and grand counters.
            glfTabNiveis(snpControleQuebra("nrNivel").Value).reglidos += 1
            glfTotalFuncFolha += 1
            glfTotalFuncgeral += 1

            snpRelatorio.MoveNext()
        Loop


        ' The closing call with level 0 pops every open slot, prints the remaining level totals
        ' and resets Quebraprimario to 0.
        Call Analisar_Quebra_De_Nivel(0)

        Call TotalGeral()
        'Finalizar Relatório
        Call InstanciaProgressoDestroi()
        supFinalizaRelatorio(Nothing)
funcaoSaida:

        ' DESTROI TABELAS TEMPORÁRIAS
        On Error Resume Next

        ' Cleanup after success or any GoTo funcaoSaida; errors are ignored while recordsets are
        ' closed and the employee work copy is deleted.
        Call InstanciaProgressoDestroi()


        snpRelatorio.Close()
        snpFuncionario.Close()
        snpLocalTrabalho.Close()

        If strNomeTabelaFuncionario <> "Funcionario" Then
            subTabWorkFuncionarioDelecao(strNomeTabelaFuncionario)
        End If

        On Error GoTo 0

        ' eliminando a tabela temporária do relatório.

        DestroiTabelaTemp()

        ' The report work table is dropped just above with normal error handling restored; then
        ' the mouse pointer and the Imprime button are restored.
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        sbbButtonBar.Buttons.Item("Imprime").Enabled = True

    End sub

#End Region

    ''' <summary>
    ''' Sets which parts of the shared selection form are shown, opens it on
    ''' dadosSelecaoFuncionario, then sets glfDtSelec to the first day of dtAte's month in
    ''' dd/mm/yyyy form.
    ''' </summary>
    Private sub cmdSeleciona_Click()

        On Error GoTo cmdSeleciona_Click_Error

        dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
        dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
        dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
        dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
        dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
        dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
        GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

        glfDtSelec = "01/" & Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)


        Exit Sub

cmdSeleciona_Click_Error:
        supTrataErro(Err, Nothing)

    End Sub


    ''' <summary>
    ''' Returns -1 when the CREATE TABLE succeeds and 0 otherwise. The columns match the INSERT in
    ''' ProcessaFuncionarios; nmFuncionario's width comes from the second format argument, 60, which
    ''' is also the printed width of the name.
    ''' </summary>
    Private Function CriaTabelaTemp() As Short

        'Cria Tabela Temporária

        CriaTabelaTemp = -1


        If Not supCreateRecordset(String.Format(" CREATE TABLE [dbo].[{0}] (
                                     [cdLotacao]            [nvarchar] (50) NULL ,
                                     [nmLotacao]            [nvarchar] (50) NULL ,
                                     [cdMatricula]          [int]           NULL ,
                                     [sqContrato]           [smallint]      NULL ,
                                     [nmFuncionario]        [nvarchar] ({1}) NULL ,
                                     [cdOrganograma]        [smallint]      NULL ,
                                     [CdPessoa]             [float]         NULL ,
                                     [DtAdmissao]           [smalldatetime] NULL ,
                                     [DtNascimento]         [smalldatetime] NULL ,
                                     [DtRescisao]           [smalldatetime] NULL ,
                                     [CdCargo]              [smallint] NULL ,
                                     [CdEstruturaSalarial]  [smallint] NULL ,
                                     [CdGrupoFaixaSalarial] [smallint] NULL ,
                                     [CdFaixaSal]           [smallint] NULL ,
                                     [CdLocal]              [smallint] NULL ,
                                     [TpPagamento]          [nvarchar] (1) NULL ,
                                     [CdEstadoCivil]        [smallint]     NULL ,
                                     [inSituacaoFuncional]  [nvarchar] (7) NULL )",
                                     glfNomeTabela,
                                     CShort(60)),
                         0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Sql, glbPlataforma) Then


            CriaTabelaTemp = 0

        End If


    End Function


    ''' <summary>
    ''' Drops this run's work table; a failed drop is ignored.
    ''' </summary>
    Private Sub DestroiTabelaTemp()

        If Not supCreateRecordset(String.Format("DROP TABLE {0}", glfNomeTabela),
                         0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Sql, glbPlataforma) Then
        End If


    End Sub

    ''' <summary>
    ''' Finds the first date on or after parData whose place in a cycle of parTamanhoEscala days
    ''' equals parPosicao, and returns its weekday (1 = Sunday). The place is the date's serial
    ''' number mod the cycle length plus 1. With a cycle of 7 and a serial mod 7 of 3, the place is
    ''' 4, so position 6 is reached two days later. parPosicao must lie between 1 and
    ''' parTamanhoEscala, since no other value can ever match.
    ''' </summary>
    Private Function diasemanarepouso(parData As Date, parPosicao As Short, parTamanhoEscala As Short) As Object

        ' RETORNA O DIA DA SEMANA 1= DOMINGO .... 7= SABADO
        parData = DateValue(parData)
        Dim I As Short
        I = CInt(VB6Support.DateToDouble6(parData)) Mod parTamanhoEscala + 1
        Do While I <> parPosicao
            parData = VB6VariantMethods.DateAdd6("d", 1, parData)
            I = CInt(VB6Support.DateToDouble6(parData)) Mod parTamanhoEscala + 1
        Loop

        diasemanarepouso = VB6Support.Weekday6(parData, 1)


    End Function

    ''' <summary>
    ''' Defaults the selection to the whole month of glbDtRef: dtDe is glbDtRef and dtAte is one
    ''' month later minus a day; inOrganogramaQuebra is set to -1.
    ''' </summary>
    Public Sub Form_Load()

        On Error GoTo Form_Load_Error

        ajustaPropriedadesPadrao(MyBase.Form)

        'Posiciona a Pesquisa no Mes corrente
        dadosSelecaoFuncionario.dtDe = glbDtRef
        dadosSelecaoFuncionario.dtAte = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef))
        'Mostra Data

        glfDtRef = glbDtRef

        'Seta Indicador de Imprime quebra por Lotação ou local
        dadosSelecaoFuncionario.inOrganogramaQuebra = -1

        Exit Sub

Form_Load_Error:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Prints the name of each slot from 1 to parnivel, indented by the slot's level (level 2 gets
    ''' two spaces), then a blank line; nothing prints when grouping is off.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(parnivel As Short)

        Dim I As Short
        Dim linha As String

        If parnivel = 0 Then
            Exit Sub
        End If

        For I = 1 To parnivel
            linha = String6(glfTabNiveis(I).Nivel, " ") & glfTabNiveis(I).nome
            supImprimeLinha(linha, "<N>")
        Next I

        supImprimeLinha("", "")
    End Sub

    ''' <summary>
    ''' Prints one level's employee count when it closes. Only levels up to nrNivelTotalizacao with
    ''' at least one record are handled. The total line appears only when grouping is on and the
    ''' level is above 0, so slot 0 is never printed here; TotalGeral covers it.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(Nivel As Short)

        Dim stSeparador As String

        stSeparador = ""

        If Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao Then

            If glfTabNiveis(Nivel).reglidos = 0 Then Exit Sub

            ' Tests the level of the control row being entered, not that of the closing slot; no
            ' form feed is requested right after a page jump.
            If snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina And Not glbSaltouPagina Then
                glfSaltarDePagina = True
            End If
            'Se Não Houver Espaço para imprimir o 1o tipo de linhas
            'Imprime Cabecalho
            glfImprimeCabecalho = True
            ' After a page jump the heading and lotação names are reprinted at once, so the total
            ' line is not alone on a new page.
            If glbSaltouPagina Then
                glfImprimeCabecalho = False
                Call Cabecalho()

                Call ImprimeNomeLotacoes(glfNivelCabecalho)
            End If

            If glfImprimeTotal Then
                supImprimeLinha("", "")
                glfImprimeTotal = False
            End If

            If glfNivelCabecalho > 0 And Nivel > 0 Then
                stSeparador = Space(132)
                ' The label is padded with dots and cut to 60 characters; the count with a
                ' thousands separator is right-aligned in 8 columns, from 109 to 116.
                supMontaLinha(stSeparador, Left("Total Funcionários " & glfTabNiveis(Nivel).nome & String6(60, "."), 60), 60, "E", 50)
                supMontaLinha(stSeparador, Format6(glfTabNiveis(Nivel).reglidos, "##,##0", 0, 0), 8, "D", 109)

                glfTotalFuncFolha = 0
                supImprimeLinha(stSeparador, "")
                stSeparador = Space(132)
            End If

            ' Makes the next employee reprint the lotação names below this total.
            glfImprimeCabecalho = True

        End If

    End Sub

    ''' <summary>
    ''' Resets slot Nivel. A nonzero ZeraNivel blanks the slot (level 0, no code or name). Otherwise
    ''' the slot takes its own index as level and, above slot 0, the code and masked name of the
    ''' current snpControleQuebra row. Values and record count are zeroed in both cases. Slot 0
    ''' keeps its name, which sbbButtonBar_Imprime sets to Total Geral.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(Nivel As Short, ZeraNivel As Short)

        Dim I As Short


        If ZeraNivel Then
            glfTabNiveis(Nivel).Nivel = 0
            glfTabNiveis(Nivel).cdLotacao = ""
            glfTabNiveis(Nivel).nome = ""
        Else
            glfTabNiveis(Nivel).Nivel = Nivel

            If Nivel = 0 Then
                glfTabNiveis(Nivel).cdLotacao = ""
            Else
                glfTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
                glfTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra("cdLotacao").Value, glfMascara) & "-" & snpControleQuebra("nmLotacao").Value
            End If
        End If

        For I = LBound6(glfTabNiveis(Nivel).Valor, 1) To UBound6(glfTabNiveis(Nivel).Valor, 1)
            glfTabNiveis(Nivel).Valor(I) = 0
        Next I

        glfTabNiveis(Nivel).reglidos = 0


    End Sub

    ''' <summary>
    ''' Opens SnpRelatorioCompleto with the current report row's Funcionario and Pessoa data,
    ''' matched by matrícula, contract and person; it returns quietly when the query fails or finds
    ''' no row.
    ''' </summary>
    Private Sub LeituraFuncionarioPessoa()

        If Not supCreateRecordset(String.Format("SELECT Funcionario.cdMatricula, Funcionario.sqContrato, CdEscalaTrabalho, DtAdmissao, DtRescisao, 
                              Pessoa.NrCpf, Pessoa.DtNascimento, Pessoa.Cdnacionalidade, Pessoa.NrCarteiraProf, Pessoa.NrEndereco, 
                              Pessoa.NrSerieCarteiraProf, Pessoa.SgEstadoCarteira, Funcionario.inIR, 
                              funcionario.CdSindicato, Pessoa.CdEstadoCivil, Pessoa.CdPais, pessoa.CdUf, Pessoa.CdMunicipio, Pessoa.Nrpis, 
                              Pessoa.CdLogradouro, pessoa.NrEndereco, pessoa.NrSegmento, Pessoa.CdPais, pessoa.CdUf, Pessoa.CdMunicipio, 
                              Pessoa.NrIdentidade, pessoa.NrDDD, Pessoa.NrFone, Pessoa.CdPessoa 
                         FROM Funcionario, Pessoa
                        WHERE Funcionario.CdMatricula = {0}
                          AND Funcionario.SqContrato  = {1}
                          AND Pessoa.CdPessoa         = {2}",
                                         snpRelatorio("cdMatricula").Value,
                                         snpRelatorio("Sqcontrato").Value,
                                         snpRelatorio("cdPessoa").Value),
                         0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, SnpRelatorioCompleto) Then
            Exit Sub
        End If

        'Verifica Se Encontrou Dados de Funcionario  
        If SnpRelatorioCompleto.EOF Then
            Exit Sub
        End If


        Exit Sub


    End Sub

    ''' <summary>
    ''' Builds the horario text for a work scale. Escala.dsConteudo holds NrDias blocks of 33
    ''' characters, one per day. The 4 characters from the second position of a block hold that
    ''' day's horario code, so day 2 reads characters 35 to 38. Nonzero codes are collected in
    ''' vlEscala from index 1; a zero code marks a rest day.
    ''' </summary>
    Private Sub LeituraHorario(PEscala As String)

        Dim rst As DAORecordset, rstHorario As DAORecordset
        Dim strHorarioFuncionar(0) As Object
        Dim strHorarioBase As String


        strHorarioBase = ""

        'Leitura da Escala de Trabalho do Funcionário
        If Not supCreateRecordset("SELECT * " &
                         vbNewLine & "                        FROM Escala " &
                         vbNewLine & "                       WHERE cdEscala = " & PEscala,
                         0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, rst) Then

            Exit Sub
        End If

        If rst.EOF Then
            rst.Close()
            Exit Sub
        End If

        Dim tpDiasEscala As Short = rst("NrDias").Value

        Dim vlEscala(0) As typEscala

        Dim J As Short

        strHorarioBase = rst("dsConteudo").Value


        For J = 1 To CShort(tpDiasEscala)
            ' Days past the end of dsConteudo give an empty block and are skipped.
            If Mid(strHorarioBase, (J * 33) - 32, 33) <> "" Then

                If Format6(Mid(strHorarioBase, (J * 33) - 31, 4), "0", 0, 0) <> "0" Then
                    ReDim Preserve vlEscala(UBound6(vlEscala, 1) + 1)
                    vlEscala(UBound6(vlEscala, 1)).cdHorario = (Format6(Mid(strHorarioBase, ((J * 33) - 31), 4), "0", 0, 0))
                Else
                    diasemanarepouso(Now, CShort(J), CShort(7))
                End If

            End If

        Next J

        Dim CodigoHorarioNow As Short
        Dim CodigoHorario As Short
        Dim CodigoHorarioAnterior As Short

        ' CodigoHorarioNow loads CodigoHorario with the first code on the first pass only; Horario
        ' is queried when the remembered previous code differs from CodigoHorario.
        CodigoHorarioNow = -1
        For J = 1 To UBound6(vlEscala, 1)
            If CodigoHorarioNow Then
                CodigoHorario = Val(vlEscala(J).cdHorario)
                CodigoHorarioNow = 0
            End If

            If CodigoHorarioAnterior <> CodigoHorario Then


                If Not supCreateRecordset("SELECT * " &
                                 vbNewLine & "                            FROM Horario " &
                                 vbNewLine & "                           WHERE cdHorario = " & Val(vlEscala(J).cdHorario),
                                 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, rstHorario) Then

                    Exit Sub
                End If


                While Not rstHorario.EOF
                    ' Only the first Horario row read sets glfHorarioFuncionario. Once the list
                    ' has an entry at index 1, later rows overwrite that entry with the Conforme
                    ' Escala text, so glfHorarioFuncionario keeps the first row's times.
                    If UBound6(strHorarioFuncionar, 1) = 1 Then
                        strHorarioFuncionar(1) = "  Conforme Escala de Trabalho"


                    Else

                        ReDim Preserve strHorarioFuncionar(UBound6(strHorarioFuncionar, 1) + 1)
                        strHorarioFuncionar(UBound6(strHorarioFuncionar, 1)) = " Entrada: " &
                            Format6(rstHorario("HrEntrada").Value, "00:00", 0, 0) &
                            " Intervalo(De): " &
                            Format6(rstHorario("HrInicioIntervalo").Value, "00:00", 0, 0) & " Até: " & Format6(rstHorario("HrFimIntervalo").Value, "00:00", 0, 0) &
                            " Saida: " &
                            Format6(rstHorario("hrSaida").Value, "00:00", 0, 0)


                        ' Four times as 00:00 separated by spaces, 23 characters in all, fitting
                        ' under the Entr., Intervalo and Saída headings.
                        glfHorarioFuncionario = Format6(rstHorario("HrEntrada").Value, "00:00", 0, 0) & " " &
                            Format6(rstHorario("HrInicioIntervalo").Value, "00:00", 0, 0) & " " & Format6(rstHorario("HrFimIntervalo").Value, "00:00", 0, 0) &
                            " " &
                            Format6(rstHorario("hrSaida").Value, "00:00", 0, 0)

                    End If

                    rstHorario.MoveNext()

                End While

                rstHorario.Close()
                CodigoHorarioAnterior = Val(vlEscala(J).cdHorario)

            End If

            CodigoHorario = Val(vlEscala(J).cdHorario)

        Next J

        rst.Close()


    End Sub


    ''' <summary>
    ''' Fills the work table from snpFuncionario: it clears the table, then for each employee finds
    ''' its lotação, builds one INSERT with the employee fields, the situation text and the lotação,
    ''' and runs it. Employees without a matching Lotacao row are skipped. Cancelling the progress
    ''' window sets glfCancela and leaves at once.
    ''' </summary>
    Private Sub ProcessaFuncionarios(parTodos As Short)

        Dim strCarga As String = ""
        Dim rst As DAORecordset, strStrings As String

        'Deleta Dados da Tabela Work
        strStrings = String.Format("DELETE FROM {0}", glfNomeTabela)

        If Not supCreateRecordset(strStrings,
                       0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Sql, glbPlataforma) Then

            Exit Sub
        End If


        'Seleciona Funcionários
        snpFuncionario.MoveFirst()
        ' The cursor was rewound just above because the caller only tested it for EOF; glfCancela
        ' is cleared for this run.
        glfCancela = False
        Do While Not snpFuncionario.EOF

            Call InstanciaProgressoAtualiza("Processando...", snpFuncionario("cdMatricula").Value, snpFuncionario("nmFuncionario").Value, "", 0)

            If glbInstanciaProgresso.Cancelado Then
                glfCancela = True
                Exit Sub
            End If

            ' Lets the progress window handle its cancel button between employees.
            DoEvents6()

            strStrings = "SELECT * " &
                         vbNewLine & "                        FROM Lotacao" &
                         vbNewLine & "                       WHERE Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

            ' Organogramas above 100 match the lotação by the cdLotacaoQuebra code selected with
            ' the employee, the others by the employee's cdLocal; the first matching row is used.
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                strStrings = strStrings & String.Format(" AND cdLotacao = ""{0}""", supDuplicaAspas(snpFuncionario("cdLotacaoQuebra").Value))
            Else
                strStrings = strStrings & String.Format(" AND cdLocal   = {0}", snpFuncionario("cdlocal").Value)
            End If


            If Not supCreateRecordset(strStrings,
                             0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, rst) Then

                Exit Do

            End If

            If rst.EOF Then GoTo Proximo


            'Prepara Carga
            strStrings = String.Format("INSERT INTO {0}
                            (
                               CdMatricula, 
                               sqContrato, 
                               cdPessoa, 
                               nmFuncionario, 
                               dtadmissao, 
                               dtRescisao, 
                               DtNascimento, 
                               CdCargo, 
                               CdEstruturaSalarial,
                               CdGrupoFaixaSalarial, 
                               CdFaixaSal, 
                               CdLocal, 
                               TpPagamento, 
                               CdEstadoCivil, 
                               inSituacaoFuncional, 
                               cdOrganograma, 
                               cdLotacao, 
                               nmLotacao
                            ) 
                       VALUES 
                            (
                                {1}
                              , {2}
                              , {3}
                              , ""{4}""
                              ,  #{5}#", glfNomeTabela,
                       snpFuncionario("cdMatricula").Value,
                       snpFuncionario("Sqcontrato").Value,
                       snpFuncionario("cdPessoa").Value,
                       supDuplicaAspas(snpFuncionario("NmPessoa").Value),
                       Format6(snpFuncionario("dtAdmissao").Value, "mm/dd/yyyy", 0, 0))

            ' The rescission date becomes NULL unless it is a date; dates are written as
            ' #mm/dd/yyyy# literals like the others.
            If IsDate6(snpFuncionario("dtRescisao").Value) Then
                strStrings = strStrings & "   , #" & Format6(snpFuncionario("dtRescisao").Value, "mm/dd/yyyy", 0, 0) & "#"
            Else
                strStrings = strStrings & "   , NULL"
            End If

            ' Values follow the INSERT column order; NRSEQUENCIAFAIXA goes into CdFaixaSal, and
            ' TpPagamento is quoted with doubled apostrophes.
            strStrings = strStrings &
                          String.Format("      , #{0}#
                              ,  {1}
                              ,  {2}
                              ,  {3}
                              ,  {4}
                              ,  {5}   
                              , '{6}'  
                              ,  {7}",
                          Format6(snpFuncionario("DtNascimento").Value, "mm/dd/yyyy", 0, 0),
                          snpFuncionario("cdCargo").Value,
                          snpFuncionario("cdEstruturaSalarial").Value,
                          snpFuncionario("cdGrupoFaixaSalarial").Value,
                          snpFuncionario("NRSEQUENCIAFAIXA").Value,
                          snpFuncionario("cdlocal").Value,
                          Replace(snpFuncionario("TpPagamento").Value & "", "'", "''"),
                          snpFuncionario("CdEstadoCivil").Value)

            ' The situation text is computed here because both the inserted value and the load
            ' filter below use it.
            strCarga = BuscaSituacaoFuncional()

            strStrings = strStrings & String.Format("      , ""{0}"" 
                              ,  {1}
                              , '{2}' 
                              , ""{3}""
                          )",
                         supDuplicaAspas(TrataNulo(strCarga, "S")),
                          rst("cdOrganograma").Value,
                          Replace(rst("cdLotacao").Value & "", "'", "''"),
                          supDuplicaAspas(rst("nmLotacao").Value))

            'Carrega Funcionario
            If chkAtivo.Value Then
                ' With chkAtivo checked every employee is loaded; a failed insert ends loading.
                If Not supCreateRecordset(strStrings,
                               0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Sql, glbPlataforma) Then
                    Exit Sub
                End If

            Else
                ' Unchecked: only employees with a non-empty situation text are loaded, that is,
                ' situation codes 1 to 3 or an absence or vacation in the month.
                If strCarga <> "" Then
                    If Not supCreateRecordset(strStrings,
                                        0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Sql, glbPlataforma) Then
                        Exit Do
                    End If
                End If
            End If

            rst.Close()
            If snpFuncionario.EOF Then Exit Do

Proximo:
            ' Target of the skip above; moves on to the next employee.
            If snpFuncionario.EOF Then Exit Do
            snpFuncionario.MoveNext()

        Loop

    End Sub


    ''' <summary>
    ''' Prints the grand employee count after a blank line: the dotted label in 30 columns from
    ''' column 80 and the count in line with the level totals at column 109. The counter is then
    ''' cleared.
    ''' </summary>
    Private Sub TotalGeral()

        Dim stSeparador As String

        stSeparador = ""
        supImprimeLinha(stSeparador, "")
        glfLinha = Space(132)
        supMontaLinha(glfLinha, Left("Total Geral Funcionários " & String6(30, "."), 30), 30, "E", 80)

        supMontaLinha(glfLinha, Format6(glfTotalFuncgeral, "##,##0", 0, 0), 8, "D", 109)

        supImprimeLinha(glfLinha, "")
        glfLinha = Space(132)
        glfTotalFuncgeral = 0

    End Sub

End Class
