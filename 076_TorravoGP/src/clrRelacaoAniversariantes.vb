' Builds and prints a monthly birthday list: it selects people whose birth month matches the
' reference date, copies one row per contract into a temporary work table, then reads that table
' back in the chosen order and prints it with Lotacao-level and cargo breaks and counts.
' sbbButtonBar_Imprime drives the whole run. ProcessaFuncionarios and ProcessaDependente fill the
' work table. Analisar_Quebra_De_Nivel and Analisar_Quebra_De_Cargo keep the break state in class
' fields (glfTabNiveis, glfIndNivel, glfCdCargoAnterior and the flag fields), which the print
' helpers read and reset. Form_Load or cmdSeleciona_Click must set dadosSelecaoFuncionario and
' glfDtRef before printing, because the month of glfDtRef picks the birthdays and its year is used
' for the ages.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.DateAndTime

Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports GPForms
Imports GPReports

Public Class clrRelacaoAniversariantes
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Selection criteria shared with frmSeleciona, funSQLSelecao and the work-table helpers;
    ''' Form_Load gives it defaults and cmdSeleciona_Click lets the user fill it.
    ''' </summary>
    Dim dadosSelecaoFuncionario As New Seleciona

    ''' <summary>
    ''' One entry per Lotacao level, indexed directly by level number: index 0 is the "Total Geral"
    ''' entry and the highest index is glfNivelCabecalho. Each entry holds the open lotacao code,
    ''' its printed name and its count, and the count is folded into the parent entry when the level
    ''' closes; glfIndNivel is the deepest open level.
    ''' </summary>
    Dim glfTabNiveis() As GlbTotais
    Dim glfIndNivel As Short
    ''' <summary>
    ''' Display mask returned by ProcuraMascaraLotacao; used to format lotacao codes in the level
    ''' names.
    ''' </summary>
    Dim glfMascara As String = ""
    ''' <summary>
    ''' Set to -1 after each detail line so that the first total printed afterwards is preceded by
    ''' one blank line; Imprimir_Totais_Por_Nivel clears it after printing that line.
    ''' </summary>
    Dim glfImprimeTotal As Short
    ''' <summary>
    ''' Forces the column header and lotacao names to be reprinted before the next detail line; it
    ''' is set after a total is printed or a page break is sent.
    ''' </summary>
    Dim glfImprimeCabecalho As Short

    ''' <summary>
    ''' Length of the formatted lotacao code at level glfNivelCabecalho; the break loop compares
    ''' that many leading characters between Lotacao rows and detail rows. It is 0 when no levels
    ''' are used.
    ''' </summary>
    Dim glfTamanhoMascara As Short

    ''' <summary>
    ''' Reference date as text: its month selects the birthdays, its year is the base for ages and
    ''' both appear in the report heading.
    ''' </summary>
    Dim glfDtRef As String = ""

    ''' <summary>
    ''' Cargo of the previous detail row; a difference from the current row is what triggers a cargo
    ''' break.
    ''' </summary>
    Dim glfCdCargoAnterior As Short
    ''' <summary>
    ''' Cargo count; the cargo total is printed only when it is above zero, and it is reset at every
    ''' cargo change.
    ''' </summary>
    Dim glfVlrTotalCargo As Double
    ''' <summary>
    ''' Pending page-break request; the main loop turns it into a form feed before the next detail
    ''' line.
    ''' </summary>
    Dim glfSaltarDePagina As Short
    ''' <summary>
    ''' Set on a cargo change so the new cargo heading is printed even when no full header is due;
    ''' ImprimeNomeCargo clears it.
    ''' </summary>
    Dim glfQuebrouCargo As Short
    ''' <summary>
    ''' Temporary table in the work database that holds the report rows; the Finally block of
    ''' sbbButtonBar_Imprime drops it.
    ''' </summary>
    Dim glfNometabela As String = ""
    Dim glfNivelCabecalho As Short
    ''' <summary>
    ''' Either the literal "Funcionario" or the name of a temporary copy of it; the string
    ''' comparison against "Funcionario" decides query rewriting and cleanup.
    ''' </summary>
    Dim glfTabelaWork As Object
    ''' <summary>
    ''' Filter text from funSQLSelecao, appended to every per-person contract query.
    ''' </summary>
    Dim glfSQLTemp As String = ""

    ''' <summary>
    ''' Person id returned by the Dependente lookup in ProcessaDependente; it is stored as cdPessoa
    ''' in the dependent's row.
    ''' </summary>
    Dim glfCdPessoa As Integer

    ''' <summary>
    ''' Lotacao rows ordered by cdLotacao, walked forward in step with the sorted detail rows; its
    ''' current row is read by the break and total routines.
    ''' </summary>
    Dim snpControleQuebra As DAORecordset
    ''' <summary>
    ''' Main list of people with a birthday in the month; it is read once by ProcessaFuncionarios
    ''' and a second time by ProcessaDependente.
    ''' </summary>
    Dim snpFuncionario As DAORecordset
    Dim snpWk As DAORecordset

    ''' <summary>
    ''' Does nothing while the cargo is unchanged. On a change it prints the old cargo's total if it
    ''' has a count, then requests a page break when the current Lotacao row is at or above the
    ''' page-break level or a page per cargo was chosen, unless a page was just skipped. Last, it
    ''' remembers the new cargo. Passing 0 at the end flushes the last cargo.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Cargo(CargoLido As Short)
        If glfCdCargoAnterior = CargoLido Then Exit Sub
        If glfVlrTotalCargo > 0 Then
            glfQuebrouCargo = -1
            supImprimeLinha("", "")
            'Imprimo a linha auxiliar
            glfImprimeTotal = 0
            Dim vlTexto = "                   Total do Cargo "
            supImprimeLinha(vlTexto, "<CR>")
            vlTexto = VB6Methods.String6(61, " ") & "Quantidade ==> " & VB6Methods.Format6(glfVlrTotalCargo, "@@@@", 0, 0)
            supImprimeLinha(vlTexto, "")

        End If

        ' Reads the current snpControleQuebra row, so the Lotacao recordset must already be open
        ' and positioned.
        If ((snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina) Or dadosSelecaoFuncionario.inCargoSaltaPagina) AndAlso (Not glbSaltouPagina) Then
            glfSaltarDePagina = -1
        End If

        glfCdCargoAnterior = CargoLido
        glfVlrTotalCargo = 0

    End Sub

    ''' <summary>
    ''' Handles three cases. A deeper level opens one new entry from the current Lotacao row. The
    ''' same level with a different code is a sibling: the old entry's counts are folded into its
    ''' parent, its total is printed and the entry is reloaded. A shallower level closes every level
    ''' from the deepest down to NivelLido, folding and printing each one.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(NivelLido As Short)

        ' glfIndNivel grows by only one per call, so Lotacao rows are expected to descend one
        ' level at a time.
        If glfTabNiveis(glfIndNivel).Nivel < NivelLido Then
            glfIndNivel += 1
            'Inicializo a Entrada array com o nÃ­vel atual
            Inicializar_Array_De_Niveis(glfIndNivel, False)
        Else
            Dim vlIndAux As Short
            If glfTabNiveis(glfIndNivel).Nivel = NivelLido Then
                ' At the same level, a different code means the next sibling lotacao has started.
                If glfTabNiveis(glfIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then
                    'SOMA E ZERA O TOTAL DO  NIVEL MAIS BAIXO
                    glfTabNiveis(glfIndNivel - 1).ValAtu += glfTabNiveis(glfIndNivel).ValAtu
                    glfTabNiveis(glfIndNivel - 1).reglidos += glfTabNiveis(glfIndNivel).reglidos
                    Imprimir_Totais_Por_Nivel(glfIndNivel)


                    Inicializar_Array_De_Niveis(glfIndNivel, False)
                End If
            Else
                ' Example: glfIndNivel 3 and NivelLido 1 closes levels 3, 2 and 1 in that order.
                ' Levels 3 and 2 are cleared, level 1 is reloaded from the current row, and
                ' vlIndAux ends at 0.
                For vlIndAux = glfIndNivel To NivelLido Step -1
                    ' Level 0 has no parent, so its counts are not folded anywhere.
                    If vlIndAux > 0 Then
                        'SOMA E ZERA O TOTAL DO  NIVEL MAIS BAIXO
                        glfTabNiveis(vlIndAux - 1).ValAtu += glfTabNiveis(vlIndAux).ValAtu
                        glfTabNiveis(vlIndAux - 1).reglidos += glfTabNiveis(vlIndAux).reglidos
                    End If
                    'IMPRIMO O NIVEL
                    Imprimir_Totais_Por_Nivel(vlIndAux)
                    ' The Boolean is passed as a Short: True (-1) clears the levels deeper than
                    ' NivelLido, and False reloads level NivelLido from the current row.
                    Inicializar_Array_De_Niveis(vlIndAux, vlIndAux > NivelLido)
                Next
                ' After the loop vlIndAux is NivelLido-1, so glfIndNivel becomes NivelLido. For
                ' NivelLido 0, vlIndAux is -1 and the index is set to 0.
                glfIndNivel = If(vlIndAux >= 0, vlIndAux + 1, 0)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Button-bar hook for extra events; only "Seleciona" is handled, and any other event name is
    ''' ignored.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(parEvento As String)
        Try
            Select Case parEvento
                Case "Seleciona"
                    cmdSeleciona_Click()
            End Select
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the whole report. It resolves the mask and break depth, builds and fills the work
    ''' table, sorts it, then walks the sorted rows alongside the Lotacao rows, printing details,
    ''' breaks and totals. The Finally block closes recordsets, deletes the temporary tables and
    ''' restores the cursor on every exit.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        Dim vlrsFunc As DAORecordset
        Dim vlCabec As String = ""

        Try

            ' An organograma of 0 means none was chosen, so the main one is used.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If

            ' Procuro a MÃ¡scara de exibicao da Lotacao no  Banco de Dados

            glfMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

            ' Uses the deeper of the totals level and the page-break level; for example, totals at
            ' 2 and page breaks at 1 give 2.
            glfNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina,
                dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

            glfTamanhoMascara = 0

            If glfNivelCabecalho > 0 Then
                ' The length of the lotacao code formatted at that level becomes the prefix length
                ' for sorting and matching.
                glfTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, glfNivelCabecalho))
            End If

            ' Hourglass cursor; the outer Finally sets it back to the default.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            '    'CRIO A MASCARA DA LOTACAO

            glfTabelaWork = "Funcionario"
            'CONDICOES DE TABELA TEMPORARIA
            'SELECAO POR DEMISSAO
            'SELECAO POR CEDENCIA - FUNDO DE PENSAO
            'SELECAO POR CARGO

            If CBool(VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)) Or _
                dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then

                ' A temporary copy of Funcionario is needed when dtAte falls in a different month
                ' from glbDtRef, or when cedencia or funcao selection is on.
                glfTabelaWork = GeraNomeTabelaTemporaria("", "")
                subTabWorkFuncionarioCriacao(glfTabelaWork, dadosSelecaoFuncionario, False, False, False)

            End If

            '== > Monta a select temporÃ¡ria conforme parÃ¢metros da Tela
            glfSQLTemp = funSQLSelecao(glfTabelaWork, dadosSelecaoFuncionario)

            'SQL de criaÃ§Ã£o da Recordset principal que conterÃ¡ a lista de
            'Pessoas que farÃ£o aniversÃ¡rio no mÃªs informado (ou incluindo dependentes)

            Dim vlSQLAniversariantes = String.Format("SELECT DISTINCT 
                    Pessoa.CdPessoa
                    ,Pessoa.InDependente
                    ,Pessoa.NmFuncionario AS NomeAniversariante
                    ,Pessoa.DtNascimento as DataNascimento
                FROM Pessoa
                    ,FUNCIONARIO
                WHERE MONTH(Pessoa.dtNascimento) = {0}
                    AND {1}
                    {2}",
                Month(CDate(glfDtRef)),
                If(chkListarDependentes.Checked, "(Pessoa.InDependente = 0 OR Pessoa.InDependente = -1)", "(PESSOA.CDPESSOA = FUNCIONARIO.CDPESSOA)"),
                If(Not dadosSelecaoFuncionario.inDemitidosMes,
                    String.Format("   AND (Funcionario.dtRescisao IS NULL OR Funcionario.dtRescisao > '{0}')",
                                    VB6Methods.Format6(VB6Support.DateToDouble6(VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)) - 1, "mm/dd/yyyy", 0, 0)),
                    ""))

            ' Main person query. Without dependents it keeps Pessoa rows joined to Funcionario;
            ' with dependents it takes rows flagged 0 or -1, and DISTINCT collapses the repeats
            ' caused by listing both tables. Unless dismissed staff are wanted, dtRescisao must be
            ' empty or after one month past dtAte minus one day; a dtAte on the 1st of a month
            ' gives that month's last day.
            If Not supCreateRecordset(vlSQLAniversariantes, 0, glbDatabaseEmpresa,
                                glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpFuncionario) Then Exit Sub

            Try

                ' Leaving here still runs the inner Finally, which closes snpFuncionario.
                If snpFuncionario.EOF Then
                    supSMsgBox("Não existem dados para impressão.", vbExclamation)
                    Exit Sub
                End If

                glfNometabela = GeraNomeTabelaTemporaria("1", "")

                ' CriaTabelaTemp returns a Short, so a failed creation stops the report before any
                ' insert.
                If Not CriaTabelaTemp() Then Exit Sub

                ' Employees are inserted first; that pass leaves the cursor at EOF, so it is
                ' rewound before the dependent pass.
                ProcessaFuncionarios()

                If chkListarDependentes.Value Then
                    snpFuncionario.MoveFirst()
                    ProcessaDependente()
                End If

            Finally
                snpFuncionario.Close()
            End Try

            ' Monto o SQL que cria o recordset Principal com a selecao dos
            ' Funcionarios que preenchem o criterio.

            vlSQLAniversariantes = String.Format("SELECT * FROM {0} ORDER BY ", glfNometabela)

            ' Coloco na ordem de Classificacao pelo Cargo
            If dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0 Then
                ' In the cargo-then-lotacao sequence, cargo is the outermost sort key. Every
                ' optional fragment ends in a comma and a final key is always appended. Example:
                ' "ORDER BY CdCargo,cdLotacao, left(QuebraLotacao, n),  NomeAniversariante ".
                If dadosSelecaoFuncionario.inSeqCargoLotacao <> 0 Then
                    vlSQLAniversariantes &= "CdCargo,"
                End If
            End If

            ' Coloco na Ordem de Classificacao por Lotacao
            If glfNivelCabecalho > 0 Then
                ' Sorting by lotacao code keeps detail rows in the same order as the Lotacao
                ' recordset that the break loop walks forward.
                vlSQLAniversariantes &= "cdLotacao, left(QuebraLotacao, " & glfTamanhoMascara & "), "
            End If

            ' Coloco na Ordem de Classificacao por Lotacao com o Cargo
            If dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0 Then
                ' In the lotacao-then-cargo sequence, cargo is sorted inside each lotacao.
                If dadosSelecaoFuncionario.inSeqLotacaoCargo <> 0 Then
                    vlSQLAniversariantes &= "CdCargo,"
                End If
            End If

            'If the checkbox of the report is selected then sort by date of Birthday
            'Else if the option radio in the Selecao screen is sort per Name 
            'then Sort per name
            'Else: sort per Matricula and Contract Number.

            If chkAniversario.Checked Then
                ' Day of birth only, since every row shares the same birth month.
                vlSQLAniversariantes &= " day(dataNascimento) "
            Else
                If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                    vlSQLAniversariantes &= " NomeAniversariante "
                Else
                    vlSQLAniversariantes &= "cdMatricula, sqContrato "
                End If
            End If

            ' Fim da montagem da Tabela que sera impressa

            If Not supCreateRecordset(vlSQLAniversariantes, 0, glbDatabaseWork,
                                glbDataBaseWorkODBC, TipoRecordset.Snapshot, glbPlataforma, vlrsFunc) Then Exit Sub

            ' The report cannot be printed with no rows, so the user is warned and the run stops
            ' here.
            If vlrsFunc.EOF Then
                ' NÃ£o Ã© possivel a impressao
                supSMsgBox("Não existem dados para impressão", vbExclamation)
                Exit Sub
            End If

            ' Loads only the levels down to the header level, ordered by code to match the detail
            ' sort.
            Dim vlSQLLotacao As String = "SELECT * FROM Lotacao WHERE Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

            If glfNivelCabecalho > 0 Then
                vlSQLLotacao &= " AND Lotacao.nrNivel <= " & glfNivelCabecalho
            End If

            vlSQLLotacao &= " ORDER BY Lotacao.CdLotacao"

            If Not supCreateRecordset(vlSQLLotacao, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpControleQuebra) Then Exit Sub

            Try

                If snpControleQuebra.EOF Then
                    ' NÃ£o Ã© possivel a impressao
                    supSMsgBox("Não existe Lotação para Classificação", vbExclamation)
                    Exit Sub
                End If

                ' The month name is cut from a fixed 9-character-per-month string starting at
                ' month*9-8; month 3 starts at position 19, and Trim removes the padding. Header
                ' values are wrapped in <@ and @> delimiters.
                If Not supInicializaRelatorio(84, "<@" & glbNomeEmpresa & "@><@" & Trim(Mid("Janeiro  FevereiroMarço    Abril    Maio     Junho    Julho    Agosto   Setembro Outubro  Novembro Dezembro ", (Month(CDate(glfDtRef)) * 9) - 8, 9)) & "/" & VB6Methods.Format6(glfDtRef, "yyyy", 0, 0) & "@><@" & VB6Methods.Format6(glfDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then Exit Sub

                If glfNivelCabecalho > 0 Then
                    ' Sized so that each nrNivel value up to glfNivelCabecalho can index the array
                    ' directly, as the count at the end of the loop does.
                    VB6ArrayMethods.Redim6(glfTabNiveis, 0, glfNivelCabecalho)
                Else
                    VB6ArrayMethods.Redim6(glfTabNiveis, 0, 1)
                End If

                ' Level 0 is the grand-total entry, closed only by the final
                ' Analisar_Quebra_De_Nivel(0).
                glfTabNiveis(0).Nivel = 0
                glfTabNiveis(0).cdLotacao = ""
                glfTabNiveis(0).nome = "Total Geral"
                glfTabNiveis(0).reglidos = 0
                glfTabNiveis(0).reglidos = 0

                glfCdCargoAnterior = 0
                glfVlrTotalCargo = 0

                ' Opens the first Lotacao level from the first break row before any detail line is
                ' read.
                Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)

                If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                    ' Primes glfCdCargoAnterior with the first cargo; its count is 0, so no total
                    ' is printed.
                    Analisar_Quebra_De_Cargo(vlrsFunc("cdCargo").Value)
                End If

                Do Until vlrsFunc.EOF

                    ' In the cargo-then-lotacao sequence, a new cargo rewinds the Lotacao rows and
                    ' closes every level down to 1, so the lotacao sequence restarts inside the
                    ' new cargo.
                    If glfCdCargoAnterior <> vlrsFunc("cdCargo").Value Then
                        If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
                            snpControleQuebra.MoveFirst()
                            Analisar_Quebra_De_Nivel(1)
                        End If
                    End If

                    ' In the lotacao-then-cargo sequence, the cargo break is checked before the
                    ' lotacao advance.
                    If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) Then
                        Analisar_Quebra_De_Cargo(vlrsFunc("cdCargo").Value)
                    End If

                    ' Moves the Lotacao rows forward until their code prefix matches the detail
                    ' row's prefix, running the level analysis for each row passed. With no header
                    ' level the loop does not run.
                    Do Until Left(snpControleQuebra("cdLotacao").Value, glfTamanhoMascara) = Left(vlrsFunc("cdLotacao").Value, glfTamanhoMascara) Or glfNivelCabecalho = 0
                        snpControleQuebra.MoveNext()
                        Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
                    Loop

                    ' In the cargo-then-lotacao sequence, the cargo break is checked only after
                    ' the lotacao position is settled.
                    If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
                        Analisar_Quebra_De_Cargo(vlrsFunc("cdCargo").Value)
                    End If

                    If glfNivelCabecalho > 0 Then
                        If glfSaltarDePagina Then
                            ' Character 12 is a form feed. Marking glbSaltouPagina stops the break
                            ' routines from requesting another page, and the header is then
                            ' forced.
                            Dim vlTexto As String = VB6VariantMethods.Chr6(12S)
                            supImprimeLinha(vlTexto, "")
                            glbSaltouPagina = -1
                            glfSaltarDePagina = 0
                            glfImprimeCabecalho = -1
                        End If
                    End If

                    ' Cancelling stops reading rows, but the totals after the loop are still
                    ' printed.
                    If glbRelatorioCancelado Then Exit Do

                    'Log 2.1 alterar o cabeÃ§alho do relatorio
                    If glbSaltouPagina Or glfImprimeCabecalho Then

                        glfImprimeCabecalho = 0

                        vlCabec = Space(132)
                        supMontaLinha(vlCabec, "Nome", 4, "E", 1)
                        supMontaLinha(vlCabec, "Dia", 3, "E", 43)

                        If chkListarDependentes.Checked Then
                            supMontaLinha(vlCabec, "Dependente de:", 14, "E", 48)
                        End If

                        supMontaLinha(vlCabec, "Cargo", 5, "E", 82)
                        supMontaLinha(vlCabec, "Matrícula", 11, "E", 118)
                        supMontaLinha(vlCabec, "Idade", 5, "E", 128)

                        supImprimeLinha(vlCabec, "")

                        Dim vlTexto As String = VB6Methods.String6(132, "-")
                        supImprimeLinha(vlTexto, "")

                        ' With cargo breaks, the cargo-then-lotacao sequence also reprints the
                        ' current cargo name above the lotacao names.
                        If dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0 Then
                            'O Funcionario deve sair na quebra por cargo, mas sub-divido por Lotacao.
                            If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                                ImprimeNomeLotacoes(glfNivelCabecalho)
                            Else
                                'Imprime no cabeÃ§alho o cargo
                                ImprimeNomeCargo(vlrsFunc("cdCargo").Value, vlrsFunc("DsCargo").Value)
                                ImprimeNomeLotacoes(glfNivelCabecalho)
                            End If
                        Else
                            'NÃ£o ha quebra por cargo, logo eu sÃ³ imprimo a lotaÃ§Ã£o.
                            ImprimeNomeLotacoes(glfNivelCabecalho)
                        End If

                    Else
                        ' When no full header is printed, a cargo change still gets its own
                        ' heading.
                        If glfQuebrouCargo Then
                            'Imprime no cabeÃ§alho o cargo
                            ImprimeNomeCargo(vlrsFunc("cdCargo").Value, vlrsFunc("DsCargo").Value)
                        End If
                    End If

                    ' Only the odd glbColunas entries are filled before
                    ' supMontaImprimeLinhaDetalhe prints the line.
                    glbColunas(1).dsTexto = vlrsFunc("NomeAniversariante").Value
                    glbColunas(3).dsTexto = VB6Methods.Format6(vlrsFunc("DataNascimento").Value, "dd", 0, 0)

                    ' cdPessoaDependente is 0 for employee rows and holds the dependent's id for
                    ' dependent rows; for dependent rows, the "Dependente de" column shows the
                    ' name of the person stored in cdPessoa.
                    If vlrsFunc("CdPessoaDependente").Value > 0 Then
                        glbColunas(5).dsTexto = BuscaDescricao("Pessoa", vlrsFunc("CdPessoa").Value, "cdPessoa", "nmFuncionario", "")
                    End If

                    glbColunas(7).dsTexto = VB6Methods.Format6(vlrsFunc("cdCargo").Value, "@@@", 0, 0) & " " & vlrsFunc("DsCargo").Value
                    glbColunas(9).dsTexto = VB6Methods.Format6(vlrsFunc("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & vlrsFunc("SqContrato").Value
                    ' DateDiff with "yyyy" counts year boundaries, so the age is simply the
                    ' reference year minus the birth year, whether or not the birthday has come
                    ' yet.
                    glbColunas(11).dsTexto = VB6Methods.Format6(VB6VariantMethods.DateDiff6("yyyy", vlrsFunc("DataNascimento").Value, Me.glfDtRef, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), "##", 0, 0)
                    supMontaImprimeLinhaDetalhe()

                    ' The count goes to the level of the current Lotacao row and is later folded
                    ' upward as levels close.
                    glfTabNiveis(snpControleQuebra("nrNivel").Value).reglidos += 1

                    glfImprimeTotal = -1
                    vlrsFunc.MoveNext()

                Loop
                'Pode ser que existam nÃ­veis a serem totalizados.
                If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                    Analisar_Quebra_De_Nivel(1)
                    Analisar_Quebra_De_Cargo(0)
                    Analisar_Quebra_De_Nivel(0)
                Else
                    Analisar_Quebra_De_Nivel(0)
                End If

            Finally
                snpControleQuebra.Close()
            End Try

            ' The report is finalized only after all totals have been printed.
            supFinalizaRelatorio(Nothing)

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        Finally
            ' Cleanup runs on every exit path, including the early Exit Sub returns inside the
            ' Try.
            If vlrsFunc IsNot Nothing Then vlrsFunc.Close()
            If glfTabelaWork <> "Funcionario" Then
                subTabWorkFuncionarioDelecao(glfTabelaWork)
            End If

            ' Drops the work table through an action recordset.
            supCreateRecordset(String.Format("DROP TABLE {0}", glfNometabela), 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Action, glbPlataforma)


            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Resets the options to their defaults; printing every contract is on by default.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            chkListarDependentes.Checked = False
            chkAniversario.Checked = False
            chkImprimirTodasMatriculas.Checked = True
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets which parts of the selection form are shown, opens it, then copies the chosen date into
    ''' the date mask and into glfDtRef, which drives the birthday month.
    ''' </summary>
    Private Sub cmdSeleciona_Click()

        Try

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"

            frmSeleciona.Show(dadosSelecaoFuncionario)

            mskDtRef.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mmyyyy", 0, 0)

            glfDtRef = dadosSelecaoFuncionario.dtAte

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Creates the work table with the columns that both insert routines fill. It returns a Short:
    ''' True (-1) on success and False (0) if an exception is raised.
    ''' </summary>
    Private Function CriaTabelaTemp() As Short
        Try

            supCreateRecordset(String.Format("CREATE TABLE {0} 
                (
                    NomeAniversariante VARCHAR (50) NOT NULL
                    ,cdPessoa INT Not NULL
                    ,cdPessoaDependente INT NOT NULL
                    ,DataNascimento DATETIME NULL
                    ,cdMatricula INT NOT NULL
                    ,sqContrato SMALLINT NOT NULL
                    ,CdFilial SMALLINT NULL
                    ,CdCargo SMALLINT NULL
                    ,CdLocal SMALLINT NULL
                    ,dsCargo VARCHAR (50) NULL
                    ,cdLotacao VARCHAR (50) NULL
                    ,QuebraLotacao VARCHAR (50) NULL
                )", glfNometabela), 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Action, glbPlataforma)

            CriaTabelaTemp = True

        Catch excecao As Exception
            CriaTabelaTemp = False
        End Try

    End Function

    ''' <summary>
    ''' Defaults the selection date and glfDtRef to glbDtRef, so printing works without opening the
    ''' selection form.
    ''' </summary>
    Public Sub Form_Load()

        Try
            Call ajustaPropriedadesPadrao(Form)

            dadosSelecaoFuncionario.dtAte = glbDtRef
            glfDtRef = glbDtRef

            mskDtRef.Text = VB6Methods.Format6(glbDtRef, "mmyyyy", 0, 0)

            chkListarDependentes.Value = 0
            dadosSelecaoFuncionario.inOrganogramaQuebra = -1

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Prints "code - description" tagged &lt;N&gt;, then a blank line, and clears glfQuebrouCargo
    ''' so the heading is not repeated.
    ''' </summary>
    Private Sub ImprimeNomeCargo(parcdCargo As Short, parDsCargo As String)
        Dim vlTexto As String = parcdCargo & " - " & parDsCargo
        supImprimeLinha(vlTexto, "<N>")
        vlTexto = ""
        supImprimeLinha(vlTexto, "")
        glfQuebrouCargo = False
    End Sub

    ''' <summary>
    ''' Prints the names of levels 1 to parNivel, each indented by as many spaces as its level
    ''' number; for example, level 2 gets two spaces. Cleared levels have Nivel 0 and an empty name,
    ''' so they print as blank lines.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(parNivel As Short)

        For vlCont As Short = 1 To parNivel
            Dim vlTexto = VB6Methods.String6(glfTabNiveis(vlCont).Nivel, " ") & glfTabNiveis(vlCont).nome
            supImprimeLinha(vlTexto, "<N>")
        Next

        Dim vlTexto2 = ""
        supImprimeLinha(vlTexto2, "")

    End Sub
    ''' <summary>
    ''' Prints a level's total only when the level is within the totals depth and has a count. It
    ''' also requests a page break when the current Lotacao row is at or above the page-break level,
    ''' and forces a header reprint.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(Nivel As Short)
        Dim vlTexto As String

        If Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao Then
            If glfTabNiveis(Nivel).reglidos <> 0 Then

                If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina) And (Not glbSaltouPagina) Then
                    glfSaltarDePagina = -1
                End If
                glfImprimeCabecalho = True

                If glfImprimeTotal Then
                    'Imprimo a linha auxiliar
                    vlTexto = ""
                    supImprimeLinha(vlTexto, "")
                    glfImprimeTotal = False
                End If

                'Imprimi o Totalizador
                supImprimeLinha(glfTabNiveis(Nivel).nome, "<CR>")
                ' The count is padded 61 spaces to the right and formatted with at least one
                ' digit.
                vlTexto = VB6Methods.String6(61, " ") & "Quantidade de Aniversariantes: " & VB6Methods.Format6(glfTabNiveis(Nivel).reglidos, "##0", 0, 0)
                supImprimeLinha(vlTexto, "")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Either clears the entry or loads it from the current Lotacao row, naming it as masked code
    ''' &amp; "-" &amp; nmLotacao. Counts are always zeroed, so callers must fold them into the
    ''' parent first.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(Nivel As Short, ZeraNivel As Short)

        If ZeraNivel Then
            glfTabNiveis(Nivel).Nivel = 0
            glfTabNiveis(Nivel).cdLotacao = ""
            glfTabNiveis(Nivel).nome = ""
        Else
            glfTabNiveis(Nivel).Nivel = Nivel
            glfTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
            glfTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra("cdLotacao").Value, glfMascara) & "-" & snpControleQuebra("nmLotacao").Value
        End If

        glfTabNiveis(Nivel).ValAtu = 0
        glfTabNiveis(Nivel).reglidos = 0

    End Sub

    ''' <summary>
    ''' Second pass over snpFuncionario. For each person flagged -1, it looks up the Dependente row
    ''' whose cdPessoaDependente is that person and takes its cdPessoa. It then finds that id's
    ''' contract and inserts a single row carrying the dependent's name and birth date. A failed
    ''' query or insert ends the pass.
    ''' </summary>
    Private Sub ProcessaDependente()

        Do Until snpFuncionario.EOF
            Dim vlCdDependente = BuscaDescricao("Dependente", snpFuncionario("CdPessoa").Value, "cdPessoaDependente", "cdPessoa", "")
            If snpFuncionario("inDependente").Value = -1 AndAlso vlCdDependente <> "" Then
                glfCdPessoa = vlCdDependente
                Dim vlSQLAniversariantes As String = "SELECT "

                vlSQLAniversariantes &= " Funcionario.CdMatricula,"
                vlSQLAniversariantes &= " Funcionario.SqContrato,"
                vlSQLAniversariantes &= " Funcionario.CdFilial, Funcionario.CdCargo, dsCargo,"
                vlSQLAniversariantes &= " Funcionario.CdLocal, Lotacao.cdLotacao"

                If glfNivelCabecalho > 0 Then
                    vlSQLAniversariantes &= ", left(Lotacao.cdLotacao, " & glfTamanhoMascara & ") as QuebraLotacao "
                End If

                ' Organogramas above 100 join through TMPSELECAOMATRICULAQUEBRA by
                ' cdLotacaoQuebra, filtered by the current user; otherwise Funcionario is joined
                ' to Lotacao by cdLocal.
                If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                    vlSQLAniversariantes &= ", cdLotacaoQuebra "
                End If

                vlSQLAniversariantes &= " FROM Funcionario, Pessoa, Lotacao, Cargo "

                If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                    vlSQLAniversariantes &= " , TMPSELECAOMATRICULAQUEBRA "
                End If

                vlSQLAniversariantes &= " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"

                If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                    vlSQLAniversariantes &= " AND lotacao.CdLotacao = cdLotacaoQuebra "
                Else
                    vlSQLAniversariantes &= " AND Funcionario.CdLocal = Lotacao.cdLocal"
                End If

                vlSQLAniversariantes &= " AND Pessoa.CdPessoa = " & glfCdPessoa

                vlSQLAniversariantes &= " AND Cargo.CdCargo = Funcionario.cdCargo"

                vlSQLAniversariantes &= " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

                If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                    'DESMEMBRANDO AS LOTAÃ‡Ã•ES
                    GERATMPSELECAOMATRICULAQUEBRA(glfTabelaWork, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
                End If


                If dadosSelecaoFuncionario.cdOrganograma > 100 Then

                    vlSQLAniversariantes = vlSQLAniversariantes & " AND cdMatriculaTMP = Funcionario.cdMatricula"
                    vlSQLAniversariantes = vlSQLAniversariantes & " AND sqContratoTMP = Funcionario.sqContrato"
                    vlSQLAniversariantes = vlSQLAniversariantes & " AND cdUsuario = " & glbCdUsuario
                    vlSQLAniversariantes = vlSQLAniversariantes & " AND nrUsuario = " & glbNrUsuario

                End If

                vlSQLAniversariantes = vlSQLAniversariantes & funSQLSelecao(glfTabelaWork, dadosSelecaoFuncionario)

                vlSQLAniversariantes = vlSQLAniversariantes & glfSQLTemp

                ' When a temporary copy is used, subTabWorkFuncionarioSubstituicao rewrites the
                ' SQL so it reads that table.
                If glfTabelaWork <> "Funcionario" Then
                    vlSQLAniversariantes = subTabWorkFuncionarioSubstituicao(glfTabelaWork, vlSQLAniversariantes)
                End If

                If Not supCreateRecordset(vlSQLAniversariantes, 0, glbDataBaseEmpresa,
                            glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWk) Then Exit Do

                Try
                    ' Only the first contract row is inserted for a dependent.
                    If Not snpWk.EOF Then

                        vlSQLAniversariantes = "INSERT INTO " & glfNometabela & " ("
                        vlSQLAniversariantes &= "NomeAniversariante,"
                        vlSQLAniversariantes &= "cdPessoa,"

                        vlSQLAniversariantes &= "cdPessoaDependente,"
                        vlSQLAniversariantes &= "DataNascimento,"
                        vlSQLAniversariantes &= "cdMatricula,"
                        vlSQLAniversariantes &= "sqContrato,"
                        vlSQLAniversariantes &= "CdFilial,"
                        vlSQLAniversariantes &= "CdCargo,"
                        vlSQLAniversariantes &= "CdLocal,"
                        vlSQLAniversariantes &= "dsCargo,"
                        vlSQLAniversariantes &= "cdLotacao,"
                        vlSQLAniversariantes &= "QuebraLotacao) values ("

                        ' Text values are written in double quotes with embedded quotes doubled by
                        ' supDuplicaAspas, and dates are written as #mm/dd/yyyy# literals.
                        vlSQLAniversariantes &= """" & supDuplicaAspas(snpFuncionario("NomeAniversariante").Value) & ""","
                        vlSQLAniversariantes &= glfCdPessoa & ","
                        vlSQLAniversariantes &= snpFuncionario("CdPessoa").Value & ","
                        vlSQLAniversariantes &= "#" & VB6Methods.Format6(snpFuncionario("DataNascimento").Value, "mm/dd/yyyy", 0, 0) & "#,"
                        vlSQLAniversariantes &= snpWk("cdMatricula").Value & ","
                        vlSQLAniversariantes &= snpWk("SqContrato").Value & ","
                        vlSQLAniversariantes &= snpWk("cdFilial").Value & ","
                        vlSQLAniversariantes &= snpWk("cdCargo").Value & ","
                        vlSQLAniversariantes &= snpWk("cdlocal").Value & ","

                        vlSQLAniversariantes &= """" & supDuplicaAspas(snpWk("DsCargo").Value) & ""","
                        vlSQLAniversariantes &= """" & supDuplicaAspas(snpWk("cdLotacao").Value) & ""","

                        If glfNivelCabecalho > 0 Then
                            vlSQLAniversariantes &= """" & supDuplicaAspas(snpWk("QuebraLotacao").Value) & """)"
                        Else
                            ' Without header levels, QuebraLotacao gets a single space.
                            vlSQLAniversariantes &= "' ')"
                        End If

                        If Not supCreateRecordset(vlSQLAniversariantes, 0, glbDatabaseWork,
                                    glbDataBaseWorkODBC, TipoRecordset.Action, glbPlataforma) Then Exit Do

                    End If

                Finally
                    snpWk.Close()
                End Try

            End If
            snpFuncionario.MoveNext()

        Loop


    End Sub


    ''' <summary>
    ''' First pass over snpFuncionario. With dependents listed, only rows flagged 0 are handled
    ''' here. Each contract found becomes a row with cdPessoaDependente 0; if an insert fails, the
    ''' whole routine exits.
    ''' </summary>
    Private Sub ProcessaFuncionarios()

        Do Until snpFuncionario.EOF
            If Not chkListarDependentes.Checked Or snpFuncionario("inDependente").Value = 0 Then
                Dim vlSQLAniversariantes As String = "SELECT "

                vlSQLAniversariantes &= " Funcionario.CdMatricula,"
                vlSQLAniversariantes &= " Funcionario.SqContrato,"
                vlSQLAniversariantes &= " Funcionario.CdFilial, Funcionario.CdCargo, dsCargo,"
                vlSQLAniversariantes &= " Funcionario.CdLocal, Lotacao.cdLotacao"

                If glfNivelCabecalho > 0 Then
                    vlSQLAniversariantes &= ", left(Lotacao.cdLotacao, " & glfTamanhoMascara & ") as QuebraLotacao "
                End If

                If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                    vlSQLAniversariantes &= ", cdLotacaoQuebra "
                End If

                vlSQLAniversariantes &= " FROM Funcionario, Pessoa, Lotacao, Cargo "

                If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                    vlSQLAniversariantes &= " , TMPSELECAOMATRICULAQUEBRA "
                End If

                vlSQLAniversariantes &= " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"

                If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                    vlSQLAniversariantes &= " AND lotacao.CdLotacao = cdLotacaoQuebra "
                Else
                    vlSQLAniversariantes &= " AND Funcionario.CdLocal = Lotacao.cdLocal"
                End If

                vlSQLAniversariantes &= " AND Cargo.CdCargo = Funcionario.cdCargo"

                vlSQLAniversariantes &= " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

                ' Restricts the contract query to the current person.
                vlSQLAniversariantes = vlSQLAniversariantes & " AND Pessoa.CdPessoa = " & snpFuncionario("CdPessoa").Value

                If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                    'DESMEMBRANDO AS LOTAÃ‡Ã•ES
                    GERATMPSELECAOMATRICULAQUEBRA(glfTabelaWork, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)

                    vlSQLAniversariantes = vlSQLAniversariantes & " AND cdMatriculaTMP = Funcionario.cdMatricula"
                    vlSQLAniversariantes = vlSQLAniversariantes & " AND sqContratoTMP = Funcionario.sqContrato"
                    vlSQLAniversariantes = vlSQLAniversariantes & " AND cdUsuario =" & glbCdUsuario
                    vlSQLAniversariantes = vlSQLAniversariantes & " AND nrUsuario =" & glbNrUsuario
                End If

                vlSQLAniversariantes = vlSQLAniversariantes & funSQLSelecao(glfTabelaWork, dadosSelecaoFuncionario)

                vlSQLAniversariantes = vlSQLAniversariantes & glfSQLTemp

                If glfTabelaWork <> "Funcionario" Then
                    vlSQLAniversariantes = subTabWorkFuncionarioSubstituicao(glfTabelaWork, vlSQLAniversariantes)
                End If

                If Not supCreateRecordset(vlSQLAniversariantes, 0, glbDataBaseEmpresa,
                            glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWk) Then Exit Do

                Try
                    Do Until snpWk.EOF

                        vlSQLAniversariantes = "INSERT INTO " & glfNometabela & " ("
                        vlSQLAniversariantes &= "NomeAniversariante,"
                        vlSQLAniversariantes &= "cdPessoa,"

                        vlSQLAniversariantes &= "cdPessoaDependente,"
                        vlSQLAniversariantes &= "DataNascimento,"
                        vlSQLAniversariantes &= "cdMatricula,"
                        vlSQLAniversariantes &= "sqContrato,"
                        vlSQLAniversariantes &= "CdFilial,"
                        vlSQLAniversariantes &= "CdCargo,"
                        vlSQLAniversariantes &= "CdLocal,"
                        vlSQLAniversariantes &= "dsCargo,"
                        vlSQLAniversariantes &= "cdLotacao,"
                        vlSQLAniversariantes &= "QuebraLotacao) values ("

                        vlSQLAniversariantes &= """" & supDuplicaAspas(snpFuncionario("NomeAniversariante").Value) & ""","
                        vlSQLAniversariantes &= snpFuncionario("CdPessoa").Value & ","
                        vlSQLAniversariantes &= "0,"
                        vlSQLAniversariantes &= "#" & VB6Methods.Format6(snpFuncionario("DataNascimento").Value, "mm/dd/yyyy", 0, 0) & "#,"
                        vlSQLAniversariantes &= snpWk("cdMatricula").Value & ","
                        vlSQLAniversariantes &= snpWk("SqContrato").Value & ","
                        vlSQLAniversariantes &= snpWk("cdFilial").Value & ","
                        vlSQLAniversariantes &= snpWk("cdCargo").Value & ","
                        vlSQLAniversariantes &= snpWk("cdlocal").Value & ","

                        vlSQLAniversariantes &= """" & supDuplicaAspas(snpWk("DsCargo").Value) & ""","
                        vlSQLAniversariantes &= """" & supDuplicaAspas(snpWk("cdLotacao").Value) & ""","

                        If glfNivelCabecalho > 0 Then
                            vlSQLAniversariantes &= """" & supDuplicaAspas(snpWk("QuebraLotacao").Value) & """)"
                        Else
                            vlSQLAniversariantes &= "' ')"
                        End If

                        If Not supCreateRecordset(vlSQLAniversariantes, 0, glbDatabaseWork,
                                    glbDataBaseWorkODBC, TipoRecordset.Action, glbPlataforma) Then Exit Sub

                        ' With the all-contracts option off, only the first contract of each
                        ' person is inserted.
                        If Not chkImprimirTodasMatriculas.Checked Then Exit Do

                        snpWk.MoveNext()
                    Loop
                Finally
                    snpWk.Close()
                End Try

            End If
            snpFuncionario.MoveNext()

        Loop


    End Sub

#Region " Designer Generated "

    ''' <summary>
    ''' Passes the owning form to the base controller.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Control fields wired with WithEvents; the report reads their checked state and the date mask
    ''' text.
    ''' </summary>
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents chkListarDependentes As SUControls.ISUCheckBox
    Public WithEvents chkAniversario As SUControls.ISUCheckBox
    Public WithEvents chkImprimirTodasMatriculas As SUControls.ISUCheckBox
    Public WithEvents mskDtRef As SUControls.ISUMask
#End Region


End Class
