' Produces a printed vacation-scheduling sheet. For each selected employee it lists the
' acquisition periods that still have vacation days left, with due dates and a status note.
' sbbButtonBar_Imprime builds and runs the employee query and walks a second recordset of
' organogram lotações in step with it. It calls Analisar_Quebra_De_Nivel and
' Analisar_Quebra_De_Cargo to print subtotals and force page breaks, and MontaMensagem to classify
' each period. These methods share state through the class-level recordsets, the locTabNiveis
' level table and flags such as locSaltarDePagina, locImprimeCabecalho and glbSaltouPagina. The
' recordsets must be open and positioned before the helpers that read them are called.
Imports Torravo.GP.Comum
Imports Torravo.GP.GPFD
Imports Torravo.GP.rotinas
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Support

''' <summary>
''' Controller for the report form. The WithEvents control fields at the end of the class are what
''' the handlers read and write, and the form instance is handed to SUControlador in the
''' constructor.
''' </summary>
Public Class clrPlanilhaProgramacaoFerias
    Inherits SUControlador

    ''' <summary>
    ''' Selection criteria shared by Form_Load, the selection dialog in cmdSeleciona_Click and the
    ''' SQL built in sbbButtonBar_Imprime. The object lives as long as the controller, so choices
    ''' carry over between prints.
    ''' </summary>
    Private dadosSelecaoFuncionario As New Seleciona

    ''' <summary>
    ''' Lotação rows of the organogram, sorted by cdLotacao. The cursor advances as report rows move
    ''' to new lotação prefixes, and the break and initialization routines read its current row.
    ''' </summary>
    Dim snpControleQuebra    As VBLibrary.DAORecordset    'Recordset que controla quebras
    Dim SnpRelatorio         As VBLibrary.DAORecordset    'Relatorio
    ''' <summary>
    ''' Reopened for each employee. MontaMensagem reads whichever row is current, so callers
    ''' position it first.
    ''' </summary>
    Dim snpPeriodo           As VBLibrary.DAORecordset    'Períodos de Férias do Funcionário
    ''' <summary>
    ''' Reopened for each employee for LoccdTipoFerias. MontaMensagem rewinds it and scans it for
    ''' the matching tipo.
    ''' </summary>
    Dim snpInstalacaoFerias  As VBLibrary.DAORecordset
    ''' <summary>
    ''' Slot 0 holds "Total Geral". Slot n holds the lotação currently open at depth n, with
    ''' reglidos counting its employees. When a level closes, its count is added to the slot above
    ''' it.
    ''' </summary>
    Dim locTabNiveis()   As GlbTotais 'total para estatisticas
    ''' <summary>
    ''' Index of the deepest slot of locTabNiveis now in use.
    ''' </summary>
    Dim locIndNivel      As Short
    Dim locMascara       As String = ""
    ''' <summary>
    ''' Set after each employee block so the first total printed afterwards is preceded by a blank
    ''' line. It is cleared as soon as that blank line is printed.
    ''' </summary>
    Dim locImprimeTotal  As Short
    ''' <summary>
    ''' Set again whenever a subtotal is printed or a page is skipped, so the next employee block
    ''' reprints the lotação and cargo headings.
    ''' </summary>
    Dim locImprimeCabecalho As Short  'Switch de impressão de cabecalho.
    ''' <summary>
    ''' Status text written by MontaMensagem: " ", "Vencto Dobro", "Falta Comp.", "Per. Aberto" or
    ''' "Afastado". sbbButtonBar_Imprime compares it against these exact strings.
    ''' </summary>
    Dim locMensagem      As String = ""
    ''' <summary>
    ''' Due date, computed as DtFimPeriodo plus qtMesesConcessao months.
    ''' </summary>
    Dim LocDtvenc        As String = ""
    ''' <summary>
    ''' Reset to 0 before each print, so the first employee's cargo counts as a change unless its
    ''' code is 0.
    ''' </summary>
    Dim locCdCargoAnterior As Short
    ''' <summary>
    ''' Counts employees printed since the last cargo break, even though it is a Double. A cargo
    ''' total is printed only when it is above zero.
    ''' </summary>
    Dim locVlrTotalCargo As Double
    ''' <summary>
    ''' Requested by the break routines. The print loop acts on it only when lotação levels are in
    ''' use (indNiveis &gt; 0).
    ''' </summary>
    Dim locSaltarDePagina As Short
    ''' <summary>
    ''' Set when a cargo total is printed and cleared by ImprimeNomeCargo, so the cargo heading
    ''' comes back before the next employee block.
    ''' </summary>
    Dim locQuebrouCargo As Short
    ''' <summary>
    ''' Vacation type for the current employee. It is taken from the employee row and may be
    ''' overridden by the first period row.
    ''' </summary>
    Dim LoccdTipoFerias  As String = ""

    ''' <summary>
    ''' Detects a cargo change against locCdCargoAnterior. On a change it prints the previous
    ''' cargo's total if any employees were counted, may request a page skip, and resets the
    ''' counter. Example: previous cargo 5 with 3 employees, CargoLido 7. The routine prints "Total
    ''' do Cargo" and "Quantidade ==&gt; " with 3, then sets the previous cargo to 7 and the count
    ''' to 0. Calling it with 0 at the end flushes the last cargo total.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Cargo(CargoLido As Short)
        Dim locImprimir As String

        If locCdCargoAnterior <> CargoLido Then
            'Total do cargo
            'SKIP 1
            If locVlrTotalCargo > 0 Then
                ' -1 is True in VB. It makes the print loop reprint the cargo heading before the
                ' next block.
                locQuebrouCargo = -1
                locImprimir = ""
                supImprimeLinha(locImprimir, "")
                ' Cleared so Imprimir_Totais_Por_Nivel does not add a second blank line right
                ' after this total.
                locImprimeTotal = False
                locImprimir = Space(19) & "Total do Cargo "
                supImprimeLinha(locImprimir, "<CR>")
                ' The 61-space indent matches the "Total de Funcionários" line in
                ' Imprimir_Totais_Por_Nivel, so both counts line up.
                locImprimir = String6(61, " ") & "Quantidade ==> " & Format6(locVlrTotalCargo, "@@@@", 0, 0)
                supImprimeLinha(locImprimir, "")
            End If

            ' A page skip is wanted when the current control row's level is at or above the jump
            ' level (numerically <= nrNivelSaltoPagina), or when every cargo change should skip.
            ' It is not requested if a page was just skipped, which avoids an empty page.
            If ((snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or dadosSelecaoFuncionario.inCargoSaltaPagina) And Not glbSaltouPagina) Then
                locSaltarDePagina = True
            End If
            ' Once the previous cargo is updated, further calls with the same cargo do nothing
            ' until the cargo changes again.
            locCdCargoAnterior = CargoLido
            locVlrTotalCargo = 0
        End If
    End Sub
    ''' <summary>
    ''' Compares NivelLido with the level of the deepest open slot and opens, replaces or closes
    ''' slots. It reads the current snpControleQuebra row for the new lotação. Example: locIndNivel
    ''' 3 and NivelLido 1. Level 3 adds its count to 2, prints, and is cleared. Level 2 adds to 1,
    ''' prints, and is cleared. Level 1 adds to 0, prints, and is reloaded from the current row. The
    ''' loop ends with lociNv 0, so locIndNivel becomes 1.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(NivelLido As Short)

        Dim lociNv As Short
        'DEFINE SE PROXIMO NIVEL E DE NIVEL INFERIOR
        If locTabNiveis(locIndNivel).Nivel < NivelLido Then
            ' A deeper row opens the next slot and loads it from the current control row with a
            ' zero count.
            locIndNivel = locIndNivel + 1
            Inicializar_Array_De_Niveis(locIndNivel, False)
            '
            'Nivel da leitura e igual ao ultimo lido ?
            '
        ElseIf locTabNiveis(locIndNivel).Nivel = NivelLido Then
            ' Same depth but a different code means a sibling lotação, so the old one is closed
            ' and replaced.
            If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then
                '
                '                      MUDOU COD. LOTACAO NO PROPRIO NIVEL, DESCARREGA
                '
                locTabNiveis(locIndNivel - 1).reglidos = locTabNiveis(locIndNivel - 1).reglidos + locTabNiveis(locIndNivel).reglidos
                Imprimir_Totais_Por_Nivel(locIndNivel)
                Inicializar_Array_De_Niveis(locIndNivel, False)
            End If
        Else
            '
            '                                    NOVO NIVEL E ANTERIOR
            '
            For lociNv = locIndNivel To NivelLido Step -1
                ' Slot 0 has no parent to roll into.
                If lociNv > 0 Then
                    locTabNiveis(lociNv - 1).reglidos = locTabNiveis(lociNv - 1).reglidos + locTabNiveis(lociNv).reglidos
                End If
                ' Imprimir_Totais_Por_Nivel decides for itself whether this level is printed,
                ' based on nrNivelTotalizacao and a nonzero count.
                Imprimir_Totais_Por_Nivel(lociNv)
                ' Slots deeper than the target are emptied. The target slot is reloaded with the
                ' lotação of the current control row.
                If lociNv > NivelLido Then
                    'LIMPA NIVEL CORRENTE
                    Inicializar_Array_De_Niveis(lociNv, True)
                Else
                    'MUDOU COD.NIVEL, INICIALIZA
                    Inicializar_Array_De_Niveis(lociNv, False)
                End If
            Next lociNv
            ' After the For loop, lociNv is NivelLido - 1, so this sets locIndNivel to NivelLido.
            ' When NivelLido is 0 the loop leaves -1 and the result is 0.
            locIndNivel = If(lociNv >= 0, lociNv + 1, 0)
        End If

    End Sub

    ''' <summary>
    ''' Validates the minimum-periods mask when focus leaves it. Any error goes to supTrataErro.
    ''' </summary>
    Public Sub mskNrMinimoPeriodosVencidos_Leave()

        Try
            supValidaCampo(mskNrMinimoPeriodosVencidos)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Enables the minimum-periods field only while optVencido is selected. Otherwise the field is
    ''' disabled and emptied.
    ''' </summary>
    Public Sub OptFeriasDobro_Click()

        Try
            If optVencido.Value = True Then
                mskNrMinimoPeriodosVencidos.Enabled = True
            Else
                mskNrMinimoPeriodosVencidos.Enabled = False
                mskNrMinimoPeriodosVencidos.Clear()
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Same rule as OptFeriasDobro_Click: the field is usable only with optVencido and is emptied
    ''' otherwise.
    ''' </summary>
    Public Sub optTodos_Click()

        Try
            If optVencido.Value = True Then
                mskNrMinimoPeriodosVencidos.Enabled = True
            Else
                mskNrMinimoPeriodosVencidos.Enabled = False
                mskNrMinimoPeriodosVencidos.Clear()
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Enables the field and fills in "0" when it is blank. A value of 0 makes Val return 0, which
    ''' skips the minimum-count filter in sbbButtonBar_Imprime.
    ''' </summary>
    Public Sub optVencido_Click()

        Try
            If optVencido.Value = True Then
                mskNrMinimoPeriodosVencidos.Enabled = True
                If Trim(mskNrMinimoPeriodosVencidos.Text) = "" Then
                    mskNrMinimoPeriodosVencidos.Text = "0"
                End If
            Else
                mskNrMinimoPeriodosVencidos.Enabled = False
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Routes the "Seleciona" button to the selection dialog and ignores other events. Errors are
    ''' shown as a translated message box instead of going through supTrataErro.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(parEvento As String)

        Try
            Select Case parEvento
                Case "Seleciona"
                    cmdSeleciona_Click()

            End Select
        Catch ex As Exception
            SULibrary.supSMsgBox(SULibrary.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub
    ''' <summary>
    ''' Runs the whole report. It resolves the organogram and mask, builds the employee query
    ''' (possibly on a work table), opens the lotação control recordset and prepares locTabNiveis.
    ''' For each employee it loads the pending periods, filters them by the chosen option and prints
    ''' them. At the end it flushes the remaining totals, finalizes the report and drops the work
    ''' table.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        'Linha a ser impressa
        Dim stlIRRF As New VB6FixedString(132)
        Dim scrNumNivel As Short
        Dim indNiveis As Short
        Dim ContRegGeral As Short
        Dim ControleRestoTela As Short  ' Verifica se deve saltar de tela para imprimir um novo período aquisitivo
        Dim NomeTabelaSelecaoFuncionario As Object = Nothing
        Dim ultTipoFerias As String = ""
        Dim cont As Short
        ' Key of the last processed employee and contract, updated after each row.
        Dim ControleDoFuncionario As Integer  'Controla matrícula do funcionário para fazer a quebra
        Dim ControleDoContrato As Short
        ' Set to True once at least one period line is printed for the employee. If it stays 0
        ' outside the OptFeriasDobro option, a "Falta Impl. per." line is printed.
        Dim controleQualquerCoisa As Short
        Dim linha As String


        'Rotina de impressão 
        Try

            ' ContRegGeral counts printed employees; if it is still 0 after the loop, the "no
            ' data" message is shown.
            ContRegGeral = 0
            ControleRestoTela = 0

            'Recupera/seta o organograma do cliente
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                ' An organogram code of 0 means none was chosen, so the main organogram from
                ' BuscaOrganogramaPrincipal is used.
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If

            'Procura máscara das Lotações para o Organograma do cliente
            locMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

            'Verifica total de níveis a serem impressos
            indNiveis = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

            'Procura o número de caracteres da lotação para ser utilizado no order by.

            scrNumNivel = 0
            ' scrNumNivel is the length of the lotação code returned by Monta_Lotacao for
            ' indNiveis levels. Left(cdLotacao, scrNumNivel) then groups employees by their
            ' lotação at that depth, both in ORDER BY and in the matching loop.
            If indNiveis > 0 Then
                scrNumNivel = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, indNiveis))
            End If

            ' Hourglass cursor while the report runs. It is restored to default after cleanup.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' The base table is used unless the selection needs a snapshot table.
            NomeTabelaSelecaoFuncionario = "Funcionario"

            'Existe alguma data, diferente da atual?, verifica os flags de cedência e de função
            If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                ' A reference month other than glbDtRef, or the cedência or função flags, call for
                ' a work table named "Work" plus the Timer value in six digits. The query is later
                ' rewritten onto it, and the table is dropped after printing.
                NomeTabelaSelecaoFuncionario = "Work" & Format6(Timer6(), "000000", 0, 0)
                subTabWorkFuncionarioCriacao(NomeTabelaSelecaoFuncionario, dadosSelecaoFuncionario, False, False, False)
            End If


            'Monta SQL
            glbSQL = "SELECT Funcionario.CdMatricula, Pessoa.NmFuncionario, Cargo.DsCargo, funcionario.CdCargo, cdTipoFerias,"
            ' The lotação prefix column appears only when levels are in use.
            glbSQL = glbSQL & " Funcionario.DtAdmissao, Funcionario.SqContrato , Lotacao.cdLotacao "
            If indNiveis > 0 Then
                glbSQL = glbSQL & ", left(Lotacao.cdLotacao, " & scrNumNivel & ") as x "
            End If
            'Caso essa quebra esteja relacionada a lotação, o SELECT do relatorio pega na tabela de work a lotação quebra definida para cada filha.
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then glbSQL = glbSQL & ", cdLotacaoQuebra "
            ' Tables are joined in the WHERE clause, not with JOIN syntax.
            glbSQL = glbSQL & " from Funcionario, Pessoa, Cargo, Lotacao "

            ' For organogram codes above 100, employees are tied to their break lotação through
            ' TMPSELECAOMATRICULAQUEBRA. The table is filled at the GERATMPSELECAOMATRICULAQUEBRA
            ' call and joined further below.
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                ' This is a child of a lotacao or centro custo,so we work with a temporary table with the max number of records nrSelecionados
                glbSQL = glbSQL & " , TMPSELECAOMATRICULAQUEBRA "
            End If

            ' Links each employee to its Pessoa row for the name.
            glbSQL = glbSQL & " where Funcionario.CdPessoa = Pessoa.CdPessoa "

            ' Unless dismissed employees are wanted, only those with no rescission or a rescission
            ' after DateAdd(1 month) - 1 day are kept. Example: dtAte 01/03/2024 gives 01/04/2024
            ' minus one day, 31/03/2024, written as the Access-style date literal #03/31/2024#.
            If Not dadosSelecaoFuncionario.inDemitidosMes Then
                ' Não Demitidos ou Demitidados no Mês
                glbSQL = glbSQL & " AND (Funcionario.dtRescisao is null OR Funcionario.dtRescisao > #" & Format6(DateToDouble6(DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)) - 1, "mm/dd/yyyy", 0, 0) & "#) "
            End If

            ' Links each employee to its Cargo row for DsCargo.
            glbSQL = glbSQL & " and Cargo.CdCargo = Funcionario.CdCargo "

            ' Chooses between the break lotação from the temporary table and the lotação matched
            ' through the employee's CdLocal.
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                '
                'Qbra por lotação-cargo, usa work e não lotação do funcionário
                '
                glbSQL = glbSQL & " AND   lotacao.CdLotacao = cdLotacaoQuebra "
            Else
                '
                'Não é quebrada por lotacao, usa lotação do funcionário
                '
                glbSQL = glbSQL & " AND Lotacao.CdLocal = Funcionario.CdLocal "
            End If

            ' Restricts lotações to the chosen organogram so each employee matches rows of that
            ' structure only.
            glbSQL = glbSQL & " and Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                ' Must run before the query is opened, because the SQL joins the rows it writes.
                GERATMPSELECAOMATRICULAQUEBRA(NomeTabelaSelecaoFuncionario, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
            End If

            ' Contem a linha obrigada. JUNTA AS TABELAS
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                ' Restricts the temporary table to rows of this employee and contract stored under
                ' the current glbCdUsuario and glbNrUsuario.
                glbSQL = glbSQL & " and cdMatriculaTMP = Funcionario.cdMatricula"
                glbSQL = glbSQL & " and sqContratoTMP = Funcionario.sqContrato"
                glbSQL = glbSQL & " and cdUsuario =" & glbCdUsuario
                glbSQL = glbSQL & " and nrUsuario =" & glbNrUsuario

            End If
            ' funSQLSelecao appends the remaining selection filters for the chosen table.
            glbSQL = glbSQL & funSQLSelecao(NomeTabelaSelecaoFuncionario, dadosSelecaoFuncionario)


            'ACERTA A ORDEM PARA EXISTIR
            ' A ordem da quebra é negociável e controlada dentro da seleção do relatório. __________
            ' O select de funcionarios tem opcões flag invertido8, por isso usamos o and.
            glbSQL = glbSQL & " ORDER BY "

            ' Cargo-then-lotação order puts CdCargo ahead of the lotação prefix.
            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
                'ORDENADO para facilitar a impressao posterior dos nomes das lotacoes
                glbSQL = glbSQL & "funcionario.CdCargo,"
            End If

            ' Groups the rows by lotação at the deepest printed level.
            If indNiveis > 0 Then
                glbSQL = glbSQL & " left(Lotacao.cdLotacao, " & scrNumNivel & "), "
            End If

            ' Lotação-then-cargo order sorts by cargo inside each lotação prefix.
            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) Then
                'ORDENADO para facilitar a impressao posterior dos nomes dos cargos
                glbSQL = glbSQL & "Funcionario.CdCargo,"
            End If

            ' "N" sorts by matrícula and contract; any other value sorts by name.
            If dadosSelecaoFuncionario.inOrdemClass.Value = "N" Then
                glbSQL = glbSQL & " Funcionario.cdMatricula, Funcionario.sqContrato "
            Else
                glbSQL = glbSQL & " Pessoa.nmFuncionario "
            End If


            ' Points the finished SQL at the work table when one was created.
            If NomeTabelaSelecaoFuncionario <> "Funcionario" Then
                glbSQL = subTabWorkFuncionarioSubstituicao(NomeTabelaSelecaoFuncionario, glbSQL)
            End If

            ' If the recordset cannot be opened, the method returns without printing.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Aberto_SoLeitura, glbPlataforma, SnpRelatorio) Then
                Exit Sub
            End If

            'Verifica se existem dados na tabela
            If SnpRelatorio.EOF Then
                ' Shown when the selection returned no employee rows, so nothing is printed.
                SULibrary.supSMsgBox("Não existem dados para impressão.", vbExclamation)
            Else
                ' CONTROLE DE QUEBRAS
                glbSQL = "Select nrNivel, cdLotacao , nmLotacao from Lotacao where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
                ' Limits the lotações to the levels actually totalled or used for page jumps.
                ' Sorting by cdLotacao lets this cursor move forward in the same order as the
                ' report rows' lotação prefixes.
                If indNiveis > 0 Then
                    glbSQL = glbSQL & " AND Lotacao.nrNivel <= " & indNiveis
                End If
                glbSQL = glbSQL & " order by Lotacao.CdLotacao"

                ' On failure the already opened employee recordset is closed before leaving.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Aberto_SoLeitura, glbPlataforma, snpControleQuebra) Then
                    SnpRelatorio.Close()
                    Exit Sub
                End If
                'Verifica se existem dados na tabela
                If snpControleQuebra.EOF Then
                    ' No lotação rows means no break structure, so the report is not started.
                    snpControleQuebra.Close()
                    SULibrary.supSMsgBox("Não existe Lotação para Classificação.", vbExclamation)
                Else
                    'Inicializa relatório
                    If supInicializaRelatorio(87, "<@" & glbNomeEmpresa & "@>" & "<@" & Format6(mskDtRef.FormattedText, "mm/yyyy", 0, 0) & "@>", Nothing) = True Then
                        'inicializa niveis de lotação.
                        If indNiveis > 0 Then
                            ' Slots 0..indNiveis give one slot per level plus the total. Without
                            ' levels, two slots are still allocated.
                            Redim6(locTabNiveis, 0, indNiveis)
                        Else
                            Redim6(locTabNiveis, 0, 1)
                        End If
                        ' Slot 0 is the grand total at level 0, which Analisar_Quebra_De_Nivel(0)
                        ' prints at the end.
                        locTabNiveis(0).Nivel = 0
                        locTabNiveis(0).cdLotacao = ""
                        locTabNiveis(0).nome = "Total Geral"
                        locTabNiveis(0).ValAtu = 0
                        locTabNiveis(0).reglidos = 0

                        ' Cargo state is class-level and survives earlier prints, so it is reset
                        ' here.
                        locCdCargoAnterior = 0
                        locVlrTotalCargo = 0

                        'determina matrícula anormalmente alta para que leia sempre no primeiro funcionário
                        ControleRestoTela = -1

                        'inclui inicialização de totais gerais 
                        glbSaltouPagina = True
                        ' Both flags start set so the first employee block prints headings.
                        locImprimeCabecalho = True

                        'DETERMINA QUEBRA DO TOTAL GERAL E DOS ORGAOS
                        Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
                        '
                        'Se o seleciona identificou quebra por cargo, coloca na lista de quebras
                        'E verifica se a primeira matricula tem cargo diferente do cargo zerado
                        'para quebrar antes de imprimir
                        '
                        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                            ' The previous cargo is 0 and its count is 0, so this first call only
                            ' records the first cargo. glbSaltouPagina being True blocks a page
                            ' skip.
                            Analisar_Quebra_De_Cargo(SnpRelatorio("cdCargo").Value)
                        End If
                        'forca a impressao de saltos de página automático, quando mudar de cargo ou mudar de lotação
                        '
                        Dim linhInicial As String = ""
                        ' With Pimprime False, subImprime prints only the column headers.
                        subImprime(linhInicial, False)
                        '
                        ' EXECUTA relatorio 
                        '
                        SnpRelatorio.MoveFirst()
                        ' One pass per employee row. The GoTo proximo jumps inside skip to the
                        ' MoveNext at the end.
                        Do While Not SnpRelatorio.EOF

                            '
                            'zerar contador de cargos (salto de página ao mudar cargo p/ lotação-cargo)
                            '
                            If locCdCargoAnterior <> SnpRelatorio("cdCargo").Value Then
                                'SE CARGO DIFERENTE, VERIFICA SE A ORDEM E' LOTACAO + CARGO
                                If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
                                    'SE ORDEM E' LOTACAO + CARGO ZERA LOTACOES
                                    snpControleQuebra.MoveFirst()
                                    'SE ORDEM E' LOTACAO + CARGO IMPRIME A HIERARQUIA
                                    Analisar_Quebra_De_Nivel(1)
                                End If
                            End If

                            ' In lotação-then-cargo order the cargo break is checked before the
                            ' lotação walk.
                            If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                                Analisar_Quebra_De_Cargo(SnpRelatorio("cdCargo").Value)
                            End If

                            'Procura próximo nível para quebrar
                            Do While Not (Left(snpControleQuebra("cdLotacao").Value, scrNumNivel) = Left(SnpRelatorio("cdLotacao").Value, scrNumNivel) Or indNiveis = 0)
                                ' Advances the control cursor until its prefix equals the
                                ' employee's lotação prefix, and each step runs the level break
                                ' analysis. With indNiveis = 0 the condition is already satisfied
                                ' and the cursor never moves. Example: the cursor is on lotação A1
                                ' and the employee belongs to A2. One MoveNext reaches A2 at the
                                ' same level, so A1's total is printed and its slot is reloaded
                                ' with A2.
                                snpControleQuebra.MoveNext()
                                Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
                            Loop

                            ' Ao encontrar uma QUEBRA, Obriga a verificação de quebra, para ver necessidade de pulo de pagina
                            'Não imprime linha de separação.
                            If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
                                ' In cargo-then-lotação order the cargo break is checked after the
                                ' lotação walk.
                                Analisar_Quebra_De_Cargo(SnpRelatorio("cdCargo").Value)
                            End If

                            ' Page jumps from breaks apply only when lotação levels are in use.
                            If indNiveis > 0 Then
                                ' Se Existe quebra  e o flag de quebrar pagina esta setado
                                If locSaltarDePagina Then
                                    Dim linhTraco As String
                                    'Skip to new page
                                    linhTraco = Chr6(12)
                                    ' Character 12 is a form feed. subImprime prints it and
                                    ' reprints the column headers whenever glbSaltouPagina is set.
                                    subImprime(linhTraco, True)
                                    glbSaltouPagina = True
                                    locSaltarDePagina = False
                                    'Zera o cabeçalho para forçar a impressão no próximo bloco.
                                    locImprimeCabecalho = True
                                End If
                            End If

                            'Verificar se o usuário cancelou o relatório
                            If glbRelatorioCancelado = True Then Exit Do

                            '
                            ' LOOP PARA CADA PERIODO QUE O FUNCIONÁRIO ESTA FALTANDO IMPLANTAR FERIAS
                            '
                            If ControleDoFuncionario <> SnpRelatorio("cdMatricula").Value Or ControleDoContrato <> SnpRelatorio("sqContrato").Value Or ControleRestoTela Then

                                ' Loads the employee's acquisition periods, joined to
                                ' InstalacaoFerias for qtMesesConcessao and to PeriodoConcessao
                                ' for dtInicioConcessao.
                                glbSQL = "Select PeriodoAquisicao.NrDiasAusencia, PeriodoAquisicao.nrDiasPerdeAusencia, PeriodoAquisicao.nrDiasPerdeAfastamento,"
                                glbSQL = glbSQL & " PeriodoAquisicao.NrDiasAfastamento, PeriodoAquisicao.DtInicioPeriodo, PeriodoAquisicao.nrDiasAbonoAusencia, PeriodoAquisicao.nrDiasAbonoAfastamento, "
                                glbSQL = glbSQL & " PeriodoAquisicao.DtFimPeriodo, PeriodoAquisicao.NrDiasSaldoFeriasPeriodo, periodoaquisicao.NrDiasAdquiridos,"
                                glbSQL = glbSQL & " PeriodoAquisicao.NrPeriodo, PeriodoAquisicao.NrDiasFeriasDireito, PeriodoAquisicao.cdTipoFerias, InstalacaoFerias.qtMesesConcessao, PeriodoAquisicao.NrDiasSaldoAbonoPeriodo, periodoConcessao.dtInicioConcessao, periodoaquisicao.NrDiasAdquiridos"
                                glbSQL = glbSQL & " from PeriodoAquisicao"
                                ' The LEFT JOIN keeps periods that have no concession row. Their
                                ' dtInicioConcessao is then null, which MontaMensagem checks for.
                                glbSQL = glbSQL & " LEFT JOIN periodoConcessao "
                                glbSQL = glbSQL & " ON (PeriodoAquisicao.NrPeriodo = PeriodoConcessao.NrPeriodo"
                                glbSQL = glbSQL & " AND PeriodoAquisicao.CdMatricula = PeriodoConcessao.CdMatricula"
                                glbSQL = glbSQL & " AND PeriodoAquisicao.SqContrato = PeriodoConcessao.SqContrato"
                                glbSQL = glbSQL & ") "
                                glbSQL = glbSQL & " , InstalacaoFerias "
                                glbSQL = glbSQL & " where PeriodoAquisicao.cdTipoFerias = InstalacaoFerias.cdTipoFerias"
                                ' Matrícula and contract are concatenated into the SQL as bare
                                ' numbers.
                                glbSQL = glbSQL & " and PeriodoAquisicao.CdMatricula = " & SnpRelatorio("cdMatricula").Value
                                glbSQL = glbSQL & " and PeriodoAquisicao.SqContrato = " & SnpRelatorio("sqContrato").Value
                                ' Only periods with vacation days still pending are listed.
                                glbSQL = glbSQL & " and PeriodoAquisicao.NrDiasSaldoFeriasPeriodo > 0" 'gpf339
                                ' In optVencido mode, only periods that ended before the reference
                                ' date are kept.
                                If optVencido.Value Then
                                    glbSQL = glbSQL & " and PeriodoAquisicao.DtFimPeriodo < #" & Format6(mskDtRef.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                                End If
                                ' Sorted by NrPeriodo, so the oldest period is printed first.
                                glbSQL = glbSQL & " ORDER BY PeriodoAquisicao.NrPeriodo"



                                ' On failure the open recordsets are closed and printing stops.
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Aberto_SoLeitura, glbPlataforma, snpPeriodo) Then
                                    SnpRelatorio.Close()
                                    snpControleQuebra.Close()
                                    snpInstalacaoFerias.Close()
                                    Exit Sub
                                End If


                                ' The employee's type is the default; the first period row
                                ' replaces it when any rows exist.
                                LoccdTipoFerias = SnpRelatorio("cdTipoFerias").Value
                                If snpPeriodo.RecordCount > 0 Then
                                    LoccdTipoFerias = snpPeriodo("cdTipoFerias").Value
                                End If

                                'gpf310
                                If LoccdTipoFerias = "0" Then GoTo proximo
                                ' Fetches the vacation-type settings used for the due date and the
                                ' Abono/13o boxes. The tipo is concatenated unquoted.
                                glbSQL = "Select inPgto13Salario, inPgtoAbono, qtMesesConcessao , cdTipoFerias from InstalacaoFerias where CdTipoFerias =" & LoccdTipoFerias


                                ' On failure the main and control recordsets are closed before
                                ' leaving.
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Aberto_SoLeitura, glbPlataforma, snpInstalacaoFerias) Then
                                    SnpRelatorio.Close()
                                    snpControleQuebra.Close()
                                    Exit Sub
                                End If

                                ' An employee without pending periods is skipped entirely and not
                                ' counted in ContRegGeral.
                                If snpPeriodo.EOF Then GoTo proximo

                                'Tratamento de períodos vencidos
                                If optVencido.Value And Val(mskNrMinimoPeriodosVencidos.Text) > 0 Then
                                    ' Fewer period rows than the minimum already rules the
                                    ' employee out, before each one is classified.
                                    If snpPeriodo.RecordCount < Val(mskNrMinimoPeriodosVencidos.Text) Then
                                        snpPeriodo.Close()
                                        GoTo proximo
                                    End If

                                    'todo matricula tem que ter o seu tipo de ferias.
                                    ' o periodo aquisitico pode ter em cdTipoFerias = '0'
                                    ' não estressar
                                    LoccdTipoFerias = SnpRelatorio("cdTipoFerias").Value
                                    ' A period type is used only when it is non-null and above 0;
                                    ' otherwise the employee's type stays.
                                    If Not IsNull(snpPeriodo("cdTipoFerias").Value) Then
                                        If snpPeriodo("cdTipoFerias").Value > 0 Then
                                            LoccdTipoFerias = snpPeriodo("cdTipoFerias").Value
                                        End If
                                    End If

                                    ' Counts periods that MontaMensagem marks "Vencto Dobro". This
                                    ' loop leaves snpPeriodo at EOF, so it is rewound before
                                    ' printing.
                                    cont = 0
                                    Do While Not snpPeriodo.EOF
                                        MontaMensagem()
                                        If locMensagem = "Vencto Dobro" Then
                                            cont = cont + 1
                                        End If

                                        snpPeriodo.MoveNext()
                                    Loop

                                    ' If too few periods are double-due, the employee is skipped.
                                    ' The exception is a report recordset with exactly one row,
                                    ' which jumps to cont2 and is printed.
                                    If cont < Val(mskNrMinimoPeriodosVencidos.Text) Then

                                        If SnpRelatorio.RecordCount = 1 Then
                                            GoTo cont2
                                        End If

                                        snpPeriodo.Close()
                                        GoTo proximo
                                    End If
                                End If
' Reached by falling through or from the single-row case above.
cont2:
                                ' The double-due option prints an employee only when at least one
                                ' period is "Vencto Dobro".
                                If OptFeriasDobro.Value Then
                                    cont = 0
                                    Do While Not snpPeriodo.EOF
                                        MontaMensagem()
                                        If locMensagem = "Vencto Dobro" Then
                                            cont = cont + 1
                                        End If

                                        snpPeriodo.MoveNext()
                                    Loop
                                    If cont = 0 And OptFeriasDobro.Value Then
                                        snpPeriodo.Close()
                                        GoTo proximo
                                    End If
                                End If

                                ' Deixar Windows Responder
                                DoEvents6()

                                ' Rewinds after the counting loops so all periods are printed.
                                snpPeriodo.MoveFirst()
                                'forcar a impressao do nome das lotacoes se saltou de pagina ou se e' o 1o. bloco

                                If glbSaltouPagina Or locImprimeCabecalho Then
                                    ' After a page jump or a break, the lotação names are
                                    ' reprinted, plus the cargo name in cargo-then-lotação order.
                                    ' Otherwise only a fresh cargo break reprints the cargo name.
                                    locImprimeCabecalho = False
                                    If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                                        If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                                            ImprimeNomeLotacoes(indNiveis)
                                        Else
                                            ImprimeNomeCargo(SnpRelatorio("cdCargo").Value, SnpRelatorio("DsCargo").Value)
                                            ImprimeNomeLotacoes(indNiveis)
                                        End If 'TIPO DE QUEBRA
                                    Else
                                        ImprimeNomeLotacoes(indNiveis)
                                    End If
                                Else
                                    If locQuebrouCargo Then
                                        ImprimeNomeCargo(SnpRelatorio("cdCargo").Value, SnpRelatorio("DsCargo").Value)
                                    End If
                                End If
                                'conta total para estatisticas
                                locTabNiveis(snpControleQuebra("nrNivel").Value).reglidos = locTabNiveis(snpControleQuebra("nrNivel").Value).reglidos + 1
                                'acumula total para estatisticas
                                locVlrTotalCargo = locVlrTotalCargo + 1
                                '
                                'Verificar se cabe na tela.
                                '
                                controleQualquerCoisa = 0

                                ' Each period takes two lines (blank and data) and the employee
                                ' header adds two more. Example: 3 periods need (3+1)*2 = 8 lines,
                                ' so with 7 left a form feed is printed first and the block stays
                                ' on one page.
                                If glbLinhasRestantes < ((snpPeriodo.RecordCount + 1) * 2) Then
                                    linha = Chr6(12)
                                    subImprime(linha, True)
                                End If

                                ' Counts employees that got a header line; zero at the end
                                ' triggers the "no data" message.
                                ContRegGeral = ContRegGeral + 1
                                With stlIRRF
                                    .Value = ""
                                    ' Matrícula is formatted with mask "@@@@@@-@" and followed by
                                    ' "/" and the contract at column 1, width 11. The name goes at
                                    ' column 13 (width 40) and DsCargo at column 53 (width 30).
                                    supMontaLinha(stlIRRF, Format6(SnpRelatorio("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & SnpRelatorio("sqContrato").Value, 11, "E", 1)
                                    supMontaLinha(stlIRRF, SnpRelatorio("nmFuncionario").Value, 40, "E", 13)
                                    supMontaLinha(stlIRRF, SnpRelatorio("DsCargo").Value, 30, "E", 53)

                                    subImprime(.Value, True)
                                End With
                                ' ultTipoFerias holds a composite key of the last printed period,
                                ' not a type. It is reset for each employee.
                                ultTipoFerias = ""
                                Do While Not snpPeriodo.EOF
                                    'Verificar se o usuário cancelou o relatorio
                                    If glbRelatorioCancelado Then Exit Do

                                    If ultTipoFerias <> "" Then
                                        ' Skips a period row whose key equals the one just
                                        ' printed. Such rows differ only in columns outside the
                                        ' key, such as dtInicioConcessao from the LEFT JOIN.
                                        If ultTipoFerias = SnpRelatorio("cdMatricula").Value & "@" & _
                                        SnpRelatorio("sqContrato").Value & "@" & _
                                        SnpRelatorio("cdCargo").Value & "@" & _
                                        snpPeriodo("NrPeriodo").Value & "@" & _
                                        snpPeriodo("dtInicioPeriodo").Value & "@" & _
                                        snpPeriodo("DtFimPeriodo").Value & "@" & _
                                        snpPeriodo("NrDiasSaldoFeriasPeriodo").Value Then

                                            GoTo proximo1
                                        End If
                                    End If

                                    ' Blank line before each period line.
                                    linha = ""
                                    subImprime(linha, True)
                                    ' The type code goes at column 13, width 2.
                                    supMontaLinha(stlIRRF, LoccdTipoFerias, 2, "E", 13)

                                    Dim LocDtmaisAf As String
                                    LocDtmaisAf = DateAdd6("m", -1, snpPeriodo("DtFimPeriodo").Value)
                                    Dim NrDiasAus As Short
                                    Dim NrDiasAf As Short
                                    ' Lost days are perde minus abono for absences plus the same
                                    ' for leave. Example: ausência 6-2 and afastamento 0-0 give
                                    ' "4" at column 21.
                                    NrDiasAus = snpPeriodo("nrDiasPerdeAusencia").Value - snpPeriodo("NrDiasAbonoAusencia").Value
                                    NrDiasAf = snpPeriodo("nrDiasPerdeAfastamento").Value - snpPeriodo("NrDiasAbonoAfastamento").Value
                                    supMontaLinha(stlIRRF, Trim(Str6(NrDiasAus + NrDiasAf)), 4, "E", 21)
                                    ' Period start at column 29, end at column 40, and due date at
                                    ' column 51. The due date is the end plus qtMesesConcessao
                                    ' months; for example, an end of 31/12/2023 with 12 months
                                    ' gives 31/12/2024.
                                    supMontaLinha(stlIRRF, Format6(snpPeriodo("dtInicioPeriodo").Value, "dd/mm/yyyy", 0, 0), 10, "E", 29)
                                    supMontaLinha(stlIRRF, Format6(snpPeriodo("DtFimPeriodo").Value, "dd/mm/yyyy", 0, 0), 10, "E", 40)
                                    supMontaLinha(stlIRRF, DateAdd6("m", snpInstalacaoFerias("qtMesesConcessao").Value, snpPeriodo("DtFimPeriodo").Value), 10, "E", 51)

                                    ' The periods are compared as YYYYMM strings. For a period
                                    ' ending after the reference month, the balance is acquired
                                    ' days minus lost days, floored at "0". Example: 20 acquired
                                    ' with 4 lost shows 16, and with 25 lost shows 0. Older
                                    ' periods show the stored NrDiasSaldoFeriasPeriodo.
                                    If Format6(snpPeriodo("DtFimPeriodo").Value, "YYYYMM", 0, 0) > Format6(mskDtRef.FormattedText, "YYYYMM", 0, 0) Then
                                        If NrDiasAus + NrDiasAf = 0 Then
                                            supMontaLinha(stlIRRF, snpPeriodo("NrDiasAdquiridos").Value, 4, "E", 63)
                                        ElseIf NrDiasAus + NrDiasAf > 0 And snpPeriodo("NrDiasAdquiridos").Value - (NrDiasAus + NrDiasAf) <= 0 Then
                                            supMontaLinha(stlIRRF, "0", 4, "E", 63)
                                        Else
                                            supMontaLinha(stlIRRF, snpPeriodo("NrDiasAdquiridos").Value - (NrDiasAus + NrDiasAf), 4, "E", 63)
                                        End If
                                    Else
                                        supMontaLinha(stlIRRF, snpPeriodo("NrDiasSaldoFeriasPeriodo").Value, 4, "E", 63)
                                    End If

                                    ' The Abono box is drawn whenever inPgtoAbono holds any value.
                                    ' The 13o box is drawn only when inPgto13Salario is "S".
                                    If Not IsNullOrEmpty(snpInstalacaoFerias("inPgtoAbono").Value) Then
                                        supMontaLinha(stlIRRF, "|___|", 5, "E", 68)
                                    Else
                                        supMontaLinha(stlIRRF, Space(5), 5, "E", 68)
                                    End If
                                    If snpInstalacaoFerias("inPgto13Salario").Value = "S" Then
                                        supMontaLinha(stlIRRF, "|___|", 5, "E", 74)
                                    Else
                                        supMontaLinha(stlIRRF, Space(5), 5, "E", 74)
                                    End If

                                    ' Empty boxes for the Coletiva, ADiant. and concession-date
                                    ' columns, to be filled in by hand.
                                    supMontaLinha(stlIRRF, "|___|  |___|  |_____________|", 30, "E", 81)

                                    ' Classifies the current period into locMensagem.
                                    MontaMensagem()

                                    ' Under the double-due option only "Vencto Dobro" periods are
                                    ' printed; otherwise every period is printed.
                                    If Not (OptFeriasDobro.Value And locMensagem <> "Vencto Dobro") Then
                                        ' With the signature option, the message becomes a
                                        ' signature underline. It is placed at column 112 only
                                        ' when observations are on.
                                        If chkAssinatura.Value = 1 Then
                                            locMensagem = "___________________"
                                        End If

                                        If chkImprimirObservacoes.Value = 1 Then
                                            supMontaLinha(stlIRRF, locMensagem, 20, "E", 112)
                                        End If

                                        With stlIRRF
                                            subImprime(.Value, True)
                                        End With

                                        ' Extra blank line under each period to leave room for the
                                        ' signature.
                                        If chkAssinatura.Value = 1 Then
                                            '' linha com coluna para assinatura
                                            linha = ""
                                            subImprime(linha, True)
                                        End If
                                        ' Records that this employee had at least one period
                                        ' printed.
                                        controleQualquerCoisa = True
                                        ' The duplicate key is stored only in optVencido mode, so
                                        ' duplicate suppression works only there.
                                        If optVencido.Value Then
                                            ultTipoFerias = SnpRelatorio("cdMatricula").Value & "@" & _
                                        SnpRelatorio("sqContrato").Value & "@" & _
                                        SnpRelatorio("cdCargo").Value & "@" & _
                                        snpPeriodo("NrPeriodo").Value & "@" & _
                                        snpPeriodo("dtInicioPeriodo").Value & "@" & _
                                        snpPeriodo("DtFimPeriodo").Value & "@" & _
                                        snpPeriodo("NrDiasSaldoFeriasPeriodo").Value
                                        End If

                                    End If

proximo1:
                                    ' Skipped duplicates still advance to the next period.
                                    snpPeriodo.MoveNext()
                                Loop 'periodo de ferias a implantar
                                ' Both period recordsets are closed per employee and reopened for
                                ' the next one.
                                snpPeriodo.Close()
                                snpInstalacaoFerias.Close()
                            End If
                            '
                            'importante
                            'No caso (p/ eu mesmo me lembrar)
                            'a) avança para o próximo não esgotando com a tela atual para pular de tela
                            '                 OU
                            'b) está priorizando o estouro da tela em funcionários para não quebrar


                            If SnpRelatorio("cdMatricula").Value <> ControleDoFuncionario Or SnpRelatorio("sqContrato").Value <> ControleDoContrato Then
                                ' Remembers the employee and contract just processed.
                                ControleDoFuncionario = SnpRelatorio("cdMatricula").Value
                                ControleDoContrato = SnpRelatorio("sqContrato").Value
                            End If
                            ' The next subtotal will be preceded by a blank line.
                            locImprimeTotal = True
                            ' When no period line was printed outside the double-due option, the
                            ' buffer is printed again with "Falta Impl. per." at column 112 if
                            ' observations are on.
                            If Not controleQualquerCoisa AndAlso Not OptFeriasDobro.Value Then
                                If chkImprimirObservacoes.Value = 1 Then
                                    supMontaLinha(stlIRRF, "Falta Impl. per.", 20, "E", 112)
                                End If
                                With stlIRRF
                                    subImprime(.Value, True)
                                End With
                            End If
                            ' Two blank 132-column lines separate employees.
                            stlIRRF.Value = Space(132)
                            With stlIRRF
                                subImprime(.Value, True)
                                subImprime(.Value, True)
                            End With
proximo:

                            ' Skip target for filtered employees as well as the normal advance.
                            SnpRelatorio.MoveNext()
                        Loop

                        ' When every employee was filtered out, the no-data message is shown and
                        ' the report is flagged as cancelled.
                        If ContRegGeral = 0 Then
                            SULibrary.supSMsgBox("Não existem dados para impressão.", vbExclamation)
                            glbRelatorioCancelado = True
                        End If

                        'DETERMINA ÚLTIMO TOTAL DE CARGO
                        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                            ' Flushes the remaining totals. With cargo breaks, levels are closed
                            ' down to 1, then the last cargo total is printed with cargo 0, then
                            ' everything closes down to level 0, printing "Total Geral" if it has
                            ' a count. Without cargo breaks, a single level-0 close does it.
                            Analisar_Quebra_De_Nivel(1)
                            Analisar_Quebra_De_Cargo(0)
                            Analisar_Quebra_De_Nivel(0)
                        Else
                            Analisar_Quebra_De_Nivel(0)
                        End If

                        ' Finalizes the report started by supInicializaRelatorio.
                        supFinalizaRelatorio(Nothing)
                    End If
                End If
            End If
            ' Reached whether or not anything printed. The work table is dropped only when one was
            ' created.
            SnpRelatorio.Close()
            If NomeTabelaSelecaoFuncionario <> "Funcionario" Then subTabWorkFuncionarioDelecao(NomeTabelaSelecaoFuncionario)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ' Returns focus to whichever option is selected.
            If optTodos.Value Then
                supVoltaCampo(optTodos)
            ElseIf optVencido.Value Then
                supVoltaCampo(optVencido)
            Else
                supVoltaCampo(OptFeriasDobro)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub sbbButtonBar_Limpa()

        Try
            optTodos.Value = True

            chkAssinatura.Value = 0

            mskNrMinimoPeriodosVencidos.Clear()

            chkImprimirObservacoes.Value = 1

            supVoltaCampo(optTodos)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Chooses which parts of frmSeleciona are shown and opens it on the shared selection object.
    ''' It then copies the resulting dtAte into the reference-date field.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        Try
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"

            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            Me.mskDtRef.Text = dadosSelecaoFuncionario.dtAte
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Starts the selection and the reference field at glbDtRef, turns inOrganogramaQuebra on and
    ''' checks observations.
    ''' </summary>
    Public Sub Form_Load()
        Try
            Call ajustaPropriedadesPadrao(Form)
            dadosSelecaoFuncionario.dtAte = glbDtRef
            Me.mskDtRef.Text = glbDtRef
            dadosSelecaoFuncionario.inOrganogramaQuebra = True

            chkImprimirObservacoes.Value = 1
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Turns off inOrganogramaQuebra, which was set in Form_Load.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)

        Try
            dadosSelecaoFuncionario.inOrganogramaQuebra = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Prints "code - description" as a heading followed by a blank line, using glbSQL as a scratch
    ''' buffer. It then clears locQuebrouCargo so the heading is not repeated until the next cargo
    ''' break.
    ''' </summary>
    Private Sub ImprimeNomeCargo(parCdCargo As Short, parDsCargo As String)
        Dim linha As String
        glbSQL = parCdCargo & " - " & parDsCargo
        supImprimeLinha(glbSQL, "<N>")
        'SKIP 1
        linha = ""
        supImprimeLinha(linha, "")
        locQuebrouCargo = False
    End Sub

    ''' <summary>
    ''' Prints the names in slots 1..parNivel, each indented by as many spaces as its level; for
    ''' example, a level-2 lotação gets two leading spaces. Emptied slots have level 0 and an empty
    ''' name, so they print as empty lines.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(parNivel As Short)
        Dim lociNv As Short
        Dim lociNvMax As Short
        Dim linha As String

        lociNvMax = parNivel
        'imprime nomes x nivel
        For lociNv = 1 To lociNvMax
            glbSQL = String6(locTabNiveis(lociNv).Nivel, " ") & _
              locTabNiveis(lociNv).nome
            supImprimeLinha(glbSQL, "<N>")
        Next lociNv

        'salta linha

        linha = ""
        supImprimeLinha(linha, "")

    End Sub

    ''' <summary>
    ''' Prints a level's name and "Total de Funcionários" only when the level is within
    ''' nrNivelTotalizacao and its count is nonzero. Example: with nrNivelTotalizacao 2, level-3
    ''' counts still roll up to level 2 but are never printed. Printing a total also forces headings
    ''' before the next block.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(Nivel As Short)
        Dim linha As String

        'DETERMINA SE ELE TEM ALGO PARA SER IMPRESSO
        If Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao AndAlso locTabNiveis(Nivel).reglidos <> 0 Then
            ' The page-jump test uses the level of the current control row, not the Nivel
            ' argument.
            If snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina And Not glbSaltouPagina Then
                locSaltarDePagina = True
            End If
            locImprimeCabecalho = True
            If locImprimeTotal Then
                ' SKIP 1
                linha = ""
                supImprimeLinha(linha, "")
                locImprimeTotal = False
            End If
            supImprimeLinha(locTabNiveis(Nivel).nome, "<CR>")
            linha = String6(61, " ") & "Total de Funcionários: " & Format6(locTabNiveis(Nivel).reglidos, "@@@@", 0, 0)
            supImprimeLinha(linha, "")
            linha = ""
            supImprimeLinha(linha, "")

        End If
    End Sub

    ''' <summary>
    ''' With ZeraNivel set, the slot is emptied. Otherwise it is loaded from the current control
    ''' row, with the code formatted by locMascara, then "-", then nmLotacao. The count is zeroed in
    ''' both cases.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(Nivel As Short, ZeraNivel As Short)
        If ZeraNivel Then
            locTabNiveis(Nivel).Nivel = 0
            locTabNiveis(Nivel).cdLotacao = ""
            locTabNiveis(Nivel).nome = ""
        Else
            locTabNiveis(Nivel).Nivel = Nivel
            locTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
            locTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra("cdLotacao").Value, locMascara) & "-" & snpControleQuebra("nmLotacao").Value
        End If
        locTabNiveis(Nivel).reglidos = 0
    End Sub

    ''' <summary>
    ''' Sets locMensagem for the current snpPeriodo row, and the first matching rule wins: "Vencto
    ''' Dobro", "Falta Comp.", "Per. Aberto", then "Afastado". When the vacation and abono balances
    ''' add up to 0, it stays " ".
    ''' </summary>
    Private Sub MontaMensagem()
        Dim Snp1 As VBLibrary.DAORecordset

        locMensagem = " "
        If snpPeriodo("NrDiasSaldoFeriasPeriodo").Value + snpPeriodo("NrDiasSaldoAbonoPeriodo").Value <> 0 Then
            ' Scans the type settings for LoccdTipoFerias to compute LocDtvenc and rewinds after a
            ' match. The recordset was opened filtered on that tipo.
            snpInstalacaoFerias.MoveFirst()
            Do While Not snpInstalacaoFerias.EOF
                If snpInstalacaoFerias("cdTipoFerias").Value = LoccdTipoFerias Then
                    LocDtvenc = DateAdd6("m", snpInstalacaoFerias("qtMesesConcessao").Value, snpPeriodo("DtFimPeriodo").Value)
                    snpInstalacaoFerias.MoveFirst()
                    Exit Do
                ElseIf LoccdTipoFerias = "0" Then
                    If snpInstalacaoFerias("cdTipoFerias").Value = LoccdTipoFerias Then
                        LocDtvenc = DateAdd6("m", snpInstalacaoFerias("qtMesesConcessao").Value, snpPeriodo("DtFimPeriodo").Value)
                        snpInstalacaoFerias.MoveFirst()
                        Exit Do
                    End If
                End If
                snpInstalacaoFerias.MoveNext()
            Loop
            ' With no concession start, the due date is the period end plus qtMesesConcessao
            ' months, compared by year and month. Example: end 31/01/2023 plus 12 months gives
            ' 202401; against a reference of 03/2024 (202403), 202401 is earlier, so the result is
            ' "Vencto Dobro".
            If IsNull(snpPeriodo("dtInicioConcessao").Value) Then 'gpf4103
                LocDtvenc = DateAdd6("m", snpInstalacaoFerias("qtMesesConcessao").Value, snpPeriodo("DtFimPeriodo").Value)
                If CDbl(Format6(Year(LocDtvenc), "0000", 0, 0) & Format6(Month(LocDtvenc), "00", 0, 0)) < CDbl(Format6(Year(mskDtRef.FormattedText), "0000", 0, 0) & Format6(Month(mskDtRef.FormattedText), "00", 0, 0)) Then
                    locMensagem = "Vencto Dobro"
                    Exit Sub
                End If
            End If

            ' A balance that is positive but below NrDiasFeriasDireito means the vacation was only
            ' partly taken, for example 10 of 30 days.
            If snpPeriodo("NrDiasSaldoFeriasPeriodo").Value > 0 And snpPeriodo("NrDiasSaldoFeriasPeriodo").Value < snpPeriodo("NrDiasFeriasDireito").Value Then
                locMensagem = "Falta Comp."
                Exit Sub
            End If

            ' A period ending after the reference date is still open.
            If CDate6(snpPeriodo("DtFimPeriodo").Value) > CDate6(mskDtRef.FormattedText) Then
                locMensagem = "Per. Aberto"
                Exit Sub
            End If


            'VERIFICA SE EXISTE DIAS DE AFASTAMENTO NO DT FIM DO PERIODO
            glbSQL = "select COALESCE(DtFimAfastamento, '12/31/2999') as DtFimAfastamento from HistoricoAfastamento "
            ' Looks for a leave whose date range contains the period end. Under SQL null rules, a
            ' row with a null DtFimAfastamento fails this BETWEEN, so open-ended leaves are
            ' handled by the next query.
            glbSQL = glbSQL & " WHERE CdMatricula = " & SnpRelatorio("cdMatricula").Value
            glbSQL = glbSQL & " AND SqContrato = " & SnpRelatorio("sqContrato").Value
            glbSQL = glbSQL & " AND (#" & Format6(snpPeriodo("DtFimPeriodo").Value, "mm/dd/yyyy", 0, 0) & "# BETWEEN dtInicioAfastamento AND dtFimAfastamento)"

            ' If the query cannot be opened, the message stays " ".
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Aberto_SoLeitura, glbPlataforma, Snp1) Then
                Exit Sub
            End If

            ' Any covering leave marks the period "Afastado".
            If Not Snp1.EOF Then
                Snp1.Close()
                locMensagem = "Afastado"
                Exit Sub
            End If


            'VERIFICA SE  EXISTE PERIODO DE AFASTAMENTO QUE INICIO DO INICIO PERIODO AQ E END AO FIM DO PERIODO AQUISITIVO
            glbSQL = "select DtFimAfastamento from HistoricoAfastamento "
            ' Looks for an open-ended leave (null DtFimAfastamento) that started before the period
            ' or inside it.
            glbSQL = glbSQL & " WHERE CdMatricula = " & SnpRelatorio("cdMatricula").Value
            glbSQL = glbSQL & " AND SqContrato = " & SnpRelatorio("sqContrato").Value
            glbSQL = glbSQL & " and ( (dtInicioAfastamento BETWEEN #" & Format6(snpPeriodo("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and #" & Format6(snpPeriodo("DtFimPeriodo").Value, "mm/dd/yyyy", 0, 0) & "# )  OR "
            glbSQL = glbSQL & "  (dtInicioAfastamento < #" & Format6(snpPeriodo("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#) )"
            glbSQL = glbSQL & " and DtFimAfastamento IS NULL "

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Aberto_SoLeitura, glbPlataforma, Snp1) Then

                Exit Sub
            End If
            If Not Snp1.EOF Then
                ' A matching open leave marks the period "Afastado".
                If IsNull(Snp1("dtFimAfastamento").Value) Then
                    locMensagem = "Afastado"
                End If
            End If

            Snp1.Close()
        End If
    End Sub

    ''' <summary>
    ''' Prints pLinha when Pimprime is true. After a page jump, or when called with Pimprime False,
    ''' it then prints the two header lines and a blank line. The last header column reads
    ''' Assinatura, Observações or nothing, matching what the period lines put at column 112.
    ''' Pimprime is an Object used as a Boolean.
    ''' </summary>
    Private Sub subImprime(ByRef pLinha As String, Pimprime As Object)
        Dim linha2 As VB6FixedString
        Dim linha As String
        linha2 = New VB6FixedString(132)


        If Pimprime Then
            supImprimeLinha(pLinha, "")
        End If

        If glbSaltouPagina Or Not Pimprime Then

            supMontaLinha(linha2, "Matr/Contr  Nome " & Space(35) & "Cargo", 132, "E", 1)

            With linha2
                supImprimeLinha(.Value, "")
            End With

            If chkAssinatura.Value = 1 Then

                ' The second header line starts at column 13, under the period fields.
                supMontaLinha(linha2, "T.Ferias Perd.    Período Aquisitivo  Vencimento Saldo Abono 13o  Coletiva ADiant. Dt. Concessão   Assinatura ", 120, "E", 13)

            ElseIf chkImprimirObservacoes.Value = 1 Then

                supMontaLinha(linha2, "T.Ferias Perd.    Período Aquisitivo  Vencimento Saldo Abono 13o  Coletiva ADiant. Dt. Concessão   Observações", 120, "E", 13)

            Else
                'Doze espaços anteriores (muito importante)
                supMontaLinha(linha2, "T.Ferias Perd.    Período Aquisitivo  Vencimento Saldo Abono 13o  Coletiva ADiant. Dt. Concessão   ", 120, "E", 13)

            End If

            With linha2
                supImprimeLinha(.Value, "")
            End With

            linha = ""
            supImprimeLinha(linha, "")
        End If


    End Sub

    ''' <summary>
    ''' Passes the form to SUControlador; the control fields below are the form's controls.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)

    End Sub

    ''' <summary>
    ''' Minimum number of expired periods. It is read with Val, so a blank or "0" disables the
    ''' filter.
    ''' </summary>
    Public WithEvents mskNrMinimoPeriodosVencidos As SUControls.ISUMask

    Public WithEvents OptFeriasDobro As SUControls.ISUOptionButton

    Public WithEvents optVencido As SUControls.ISUOptionButton

    Public WithEvents optTodos As SUControls.ISUOptionButton

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    ''' <summary>
    ''' Reference date. Every "before or after the reference month" test in the print loop and
    ''' MontaMensagem uses its FormattedText.
    ''' </summary>
    Public WithEvents mskDtRef As SUControls.ISUMask

    Public WithEvents chkAssinatura As SUControls.ISUCheckBox

    Public WithEvents chkImprimirObservacoes As SUControls.ISUCheckBox

End Class
