' Builds and prints a retroactive-salary listing for the employees picked in the shared selection
' criteria and the competence month typed in the mask. The print handler writes the chosen
' employees into a timer-named temporary table, reads that month's financial header records joined
' to it, and walks them in matricula/contract groups. For each group it derives a validity date
' and prints the group only when it has one. A second recordset of lotações, in code order, acts
' as a cursor that the level-break routines follow to print per-level and per-cargo counts, with
' locTabNiveis holding one accumulator per level. Headings, page breaks and totals are driven by
' field flags that the break routines set and the print loop clears, and the temporary tables are
' dropped at the end.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary

Public Class frmSalarioRetroativo

    ''' <summary>
    ''' Selection criteria shared with the selection form: organograma, totalization and page-break
    ''' levels, cargo-break options, ordering and data filters all come from here and feed both the
    ''' SQL and the break logic.
    ''' </summary>
    Dim dadosSelecaoFuncionario As Seleciona

    ''' <summary>
    ''' Cargo of the lines being counted, compared with each row's cargo to detect a cargo break;
    ''' set to 0 at report start.
    ''' </summary>
    Dim locCdCargoAnterior As Short
    ''' <summary>
    ''' Number of lines printed under the current cargo; it is only ever incremented by 1, is
    ''' printed as the cargo total and is zeroed on each cargo change.
    ''' </summary>
    Dim locVlrTotalCargo As Double
    ''' <summary>
    ''' Pending page break requested by a cargo or level total; the print loop consumes it before
    ''' the next detail line, and only when lotação levels are in use.
    ''' </summary>
    Dim locSaltarDePagina As Short
    ''' <summary>
    ''' Set when a cargo total was printed, so the next detail line is headed by the new cargo name;
    ''' ImprimeNomeCargo clears it.
    ''' </summary>
    Dim locQuebrouCargo As Short

    ''' <summary>
    ''' Lotação rows of the organograma in code order, used as a forward cursor: its current row
    ''' supplies the level and name for each break and chooses the slot that receives each detail
    ''' count.
    ''' </summary>
    Dim snpControleQuebra As VBLibrary.DAORecordset
    Dim snpTipoCalculo As VBLibrary.DAORecordset
    ''' <summary>
    ''' Financial header rows joined to the temporary table; the group loop in the print routine
    ''' also moves it backwards.
    ''' </summary>
    Dim snpFuncionario As VBLibrary.DAORecordset

    ''' <summary>
    ''' One accumulator per lotação level, with index 0 as the grand total; each slot holds level,
    ''' lotação code, printable name, count of counted lines and the Valor counters that are rolled
    ''' into the parent slot on each break.
    ''' </summary>
    Dim locTabNiveis() As GlbTotais
    ''' <summary>
    ''' Deepest slot of locTabNiveis currently open; the level-break routine moves it up and down as
    ''' the lotação cursor changes level.
    ''' </summary>
    Dim locIndNivel As Short

    '------------------------------------------------------------------------

    Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)

        ' Runs only when the cargo changes: prints the previous cargo's count if it is above zero,
        ' may request a page break, then restarts counting. It is called with 0 at the end of the
        ' report to flush the last cargo total.
        If locCdCargoAnterior <> CargoLido Then
            If locVlrTotalCargo > 0 Then
                ' The next detail line must then be headed by the new cargo name.
                locQuebrouCargo = True
                supImprimeLinha("")
                ' The blank line just printed already separates this total, so a following level
                ' total does not add another.
                locImprimeTotal = False
                supImprimeLinha("                   Total do Cargo ", "<CR>")
                ' The count follows 61 spaces and the label and goes through a four-character @
                ' mask, so 12 lines print as "  12".
                supImprimeLinha(String6(61, " ") & "Quantidade ==> " & Format6(locVlrTotalCargo, "@@@@"))

            End If
            ' A page break is requested when the current lotação row is at or above the page-break
            ' level, or when every cargo is set to start a page, unless a page was already just
            ' started.
            If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or
                dadosSelecaoFuncionario.inCargoSaltaPagina) _
            And Not (glbSaltouPagina) Then
                locSaltarDePagina = True
            End If
            ' The reset happens even when nothing was printed, so a cargo with no counted lines
            ' produces no total.
            locCdCargoAnterior = CargoLido
            locVlrTotalCargo = 0
        End If
    End Sub


    ''' <summary>
    ''' Keeps locTabNiveis in step with the level of the lotação row just reached. For a deeper
    ''' level it opens the next slot from the current row. For the same level with a new lotação it
    ''' rolls the slot into its parent, prints it and reloads it. For a shallower level it closes
    ''' every slot from the deepest down to NivelLido, rolling each into its parent and printing it;
    ''' slots below NivelLido are blanked and slot NivelLido is reloaded from the current row.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)

        Dim i As Short

        Dim Indice As Short

        ' Slot levels equal their indexes, because Inicializar_Array_De_Niveis stores the index as
        ' Nivel; a deeper row therefore advances one slot only, whatever its nrNivel.
        If locTabNiveis(locIndNivel).Nivel < NivelLido Then

            locIndNivel += 1
            Inicializar_Array_De_Niveis(locIndNivel, 0)
            Exit Sub

        End If

        If locTabNiveis(locIndNivel).Nivel = NivelLido Then
            ' Same level, different lotação: the counts move up before printing, so the parent
            ' total already includes this slot.
            If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then
                locTabNiveis(locIndNivel - 1).reglidos += locTabNiveis(locIndNivel).reglidos
                For Indice = LBound6(locTabNiveis(NivelLido).Valor, 1) To UBound6(locTabNiveis(NivelLido).Valor, 1)
                    locTabNiveis(locIndNivel - 1).Valor(Indice) += locTabNiveis(locIndNivel).Valor(Indice)
                Next
                Imprimir_Totais_Por_Nivel(locIndNivel)
                Inicializar_Array_De_Niveis(locIndNivel, 0)
            End If
        Else
            ' Trace with slot 3 open and NivelLido 1: at i=3 and i=2 the slot is rolled into its
            ' parent, printed and blanked; at i=1 it is rolled into slot 0, printed and reloaded
            ' from the current row. The loop ends with i=0, so locIndNivel becomes 1. With
            ' NivelLido 0, slot 0 prints as the grand total and i ends at -1, giving 0.
            For i = locIndNivel To NivelLido Step -1

                ' Slot 0 has no parent, so nothing is rolled up from it.
                If i > 0 Then
                    locTabNiveis(i - 1).reglidos += locTabNiveis(i).reglidos
                    For Indice = LBound6(locTabNiveis(NivelLido).Valor, 1) To UBound6(locTabNiveis(NivelLido).Valor, 1)
                        locTabNiveis(i - 1).Valor(Indice) += locTabNiveis(i).Valor(Indice)
                    Next
                End If

                Imprimir_Totais_Por_Nivel(i)

                If i > NivelLido Then
                    ' True passes as a nonzero Short, which selects the blanking branch.
                    Inicializar_Array_De_Niveis(i, True)
                Else
                    Inicializar_Array_De_Niveis(i, 0)
                End If
            Next

            ' After a For loop stepping by -1, i holds NivelLido - 1, so this reopens the slot at
            ' NivelLido.
            If i >= 0 Then
                locIndNivel = i + 1
            Else
                locIndNivel = 0
            End If
        End If

    End Sub

    ''' <summary>
    ''' Prints the column heading block between two 132-dash rules; the start columns match those
    ''' the print loop uses for detail lines.
    ''' </summary>
    Private Sub Cabecalho()

        supImprimeLinha(String6(132, "-"))

        ' Each call places a label into the shared locLinha buffer at a start column, with a width
        ' and an alignment code.
        supMontaLinha(locLinha, "Matrícula/Contrato", 18, "D", 1)
        supMontaLinha(locLinha, "Nome", 18, "E", 20)
        supMontaLinha(locLinha, "Cargo", 5, "E", 52)
        supMontaLinha(locLinha, "Data do Histórico", 17, "E", 87)
        supMontaLinha(locLinha, "Data de Início da Validade", 26, "E", 106)
        supImprimeLinha(locLinha)

        supImprimeLinha(String6(132, "-"))

    End Sub

    ''' <summary>
    ''' Routes the button bar's generic events; only "Seleciona" is handled, and any error is shown
    ''' as a translated message.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            Select Case parEvento

                Case "Seleciona"

                    cmdSeleciona_Click()

            End Select
        Catch exc As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Edit mask for lotação codes, used when building printable level names.
    ''' </summary>
    Dim LocMascara As String

    ''' <summary>
    ''' True after a detail line is printed; the next level total prints a blank line first and
    ''' clears it.
    ''' </summary>
    Dim locImprimeTotal As Short
    ''' <summary>
    ''' Requests the lotação headings before the next detail line; set at start, after each printed
    ''' level total and after a forced page break.
    ''' </summary>
    Dim locImprimeCabecalho As Short
    ''' <summary>
    ''' Length of the lotação code prefix at the heading level; rows are ordered by this many
    ''' leading characters and matched on them to the lotação cursor.
    ''' </summary>
    Dim LocTamanhoMascara As Short

    ''' <summary>
    ''' The deeper of the totalization and page-break levels; 0 means no lotação levels are tracked.
    ''' </summary>
    Dim locNivelCabecalho As Short

    ''' <summary>
    ''' 132-character print buffer filled column by column through supMontaLinha.
    ''' </summary>
    Dim locLinha As String
    Dim LocSQL As String
    ''' <summary>
    ''' Name of the temporary table that holds the selected employees for this run.
    ''' </summary>
    Dim locNomeTabela As String

    ''' <summary>
    ''' Main report routine. It fills the temporary selection table, opens the financial headers and
    ''' the lotação cursor, and checks that at least one row yields a validity date. It then prints
    ''' grouped detail lines with cargo and level breaks and finally releases the recordsets and
    ''' temporary tables.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        Dim locCdCargoLido As Short
        Dim LocDsCargoLido As String
        Dim locDtHistoricoLido As String

        Dim locDtValidadeLida As String

        Dim NomeTabelaSelecao As Object

        Dim LocCdMatricula As Double
        Dim LocSQContrato As Short
        Dim locTpRegistro As Short

        locDtHistoricoLido = ""
        locDtValidadeLida = ""

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' An organograma of 0 means none was chosen, so the main organograma is used.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

        ' Example: totalization level 2 and page-break level 1 give 2, and LocTamanhoMascara
        ' becomes the length of the code Monta_Lotacao builds for level 2.
        locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
        LocTamanhoMascara = 0
        If locNivelCabecalho > 0 Then
            LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
        End If

        NomeTabelaSelecao = "Funcionario"

        ' A work table replaces Funcionario when the selection month differs from the reference
        ' month or the cedência or função criteria are on. Its name is "Work" plus Timer as six
        ' digits, and the finished SQL is rewritten to use it.
        If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy") _
            Or dadosSelecaoFuncionario.inCedencia _
            Or dadosSelecaoFuncionario.inFuncao Then
            '
            NomeTabelaSelecao = "Work" & Format6(Timer6(), "000000")
            subTabWorkFuncionarioCriacao(NomeTabelaSelecao, dadosSelecaoFuncionario, False, False, False)
        End If


        ' Same naming rule: Timer 3725.4 gives "SalRetWork003725". The columns come from
        ' CriaTabelaTemp and must match the INSERT list below.
        locNomeTabela = "SalRetWork" & Format6(Timer6(), "000000")
        CriaTabelaTemp()


        ' Fills the temporary table with employee headers of type 0 for the competence month,
        ' carrying name, lotação and cargo.
        LocSQL = "INSERT INTO " & locNomeTabela & " SELECT FFH.cdMatricula, FFH.sqContrato,"
        LocSQL = LocSQL & " Pessoa.nmFuncionario, Lotacao.cdLotacao,"
        LocSQL = LocSQL & " FFH.CdCargo, Cargo.dsCargo"
        ' Organograma codes above 100 take the lotação from TMPSELECAOMATRICULAQUEBRA, filtered to
        ' the current user, instead of from the work location. The extra column, table, join and
        ' the GERATMPSELECAOMATRICULAQUEBRA call all hinge on this same test.
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            LocSQL = LocSQL & ", cdLotacaoQuebra "
        End If

        LocSQL = LocSQL & " FROM FichaFinanceiraHeader FFH, Pessoa, Lotacao, Cargo, Funcionario"
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            LocSQL = LocSQL & " , TMPSELECAOMATRICULAQUEBRA "
        End If

        LocSQL = LocSQL & " WHERE Pessoa.cdPessoa = Funcionario.cdPessoa"
        LocSQL = LocSQL & " AND   Lotacao.cdOrganograma =" & dadosSelecaoFuncionario.cdOrganograma

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            GERATMPSELECAOMATRICULAQUEBRA(NomeTabelaSelecao, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
        End If

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            LocSQL = LocSQL & " AND cdMatriculaTMP = FFH.cdMatricula"
            LocSQL = LocSQL & " AND sqContratoTMP = FFH.sqContrato"
            LocSQL = LocSQL & " AND cdUsuario =" & glbCdUsuario
            LocSQL = LocSQL & " AND nrUsuario =" & glbNrUsuario
        End If

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            LocSQL = LocSQL & " AND   lotacao.CdLotacao = cdLotacaoQuebra "
        Else
            LocSQL = LocSQL & " AND   Lotacao.CdLocal = FFH.CdLocalTrabalho "
        End If

        LocSQL = LocSQL & " AND   Cargo.CdCargo = FFH.cdCargo "
        LocSQL = LocSQL & funSQLSelecao(NomeTabelaSelecao, dadosSelecaoFuncionario)
        LocSQL = LocSQL & " AND FFH.cdMatricula = Funcionario.cdMatricula"
        LocSQL = LocSQL & " AND FFH.sqContrato = Funcionario.sqContrato"
        LocSQL = LocSQL & " AND FFH.tpRegistro = 0"
        ' The mask text is prefixed with "01/" and reformatted as mm/dd/yyyy between # delimiters,
        ' giving the first day of the competence month as a date literal.
        LocSQL = LocSQL & " AND FFH.dtCompetencia = #" & Format6("01/" & mskDtCompetencia.FormattedText, "mm/dd/yyyy") & "#"
        ' When altered data are not considered, headers that also exist in
        ' FichaFinanceiraHeaderSistema are excluded here, and the system copy is taken instead
        ' through the UNION.
        If dadosSelecaoFuncionario.inConsideraDadosAlterados = False Then
            LocSQL = LocSQL & " AND NOT EXISTS (SELECT TOP 1 cdMatricula FROM FichaFinanceiraHeaderSistema FFHS"
            LocSQL = LocSQL & "                 WHERE FFHS.cdMatricula = FFH.cdMatricula AND FFHS.sqContrato = FFH.sqContrato"
            LocSQL = LocSQL & "                 AND FFHS.dtCompetencia = FFH.dtCompetencia AND FFHS.tpRegistro = FFH.tpRegistro)"
            LocSQL = LocSQL & " UNION"
            LocSQL = LocSQL & " SELECT FFHS.cdMatricula, FFHS.sqContrato,"
            LocSQL = LocSQL & " Pessoa.nmFuncionario, Lotacao.cdLotacao,"
            LocSQL = LocSQL & " FFHS.CdCargo, Cargo.dsCargo"
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                LocSQL = LocSQL & ", cdLotacaoQuebra "
            End If
            LocSQL = LocSQL & " FROM FichaFinanceiraHeaderSistema FFHS, Pessoa, Lotacao, Cargo, Funcionario"
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                LocSQL = LocSQL & " , TMPSELECAOMATRICULAQUEBRA "
            End If
            LocSQL = LocSQL & " WHERE Pessoa.cdPessoa = Funcionario.cdPessoa"
            LocSQL = LocSQL & " AND   Lotacao.cdOrganograma =" & dadosSelecaoFuncionario.cdOrganograma

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                GERATMPSELECAOMATRICULAQUEBRA(NomeTabelaSelecao, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
            End If


            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                LocSQL = LocSQL & " AND cdMatriculaTMP = FFH.cdMatricula"
                LocSQL = LocSQL & " AND sqContratoTMP = FFH.sqContrato"
                LocSQL = LocSQL & " AND cdUsuario =" & glbCdUsuario
                LocSQL = LocSQL & " AND nrUsuario =" & glbNrUsuario
            End If

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                LocSQL = LocSQL & " AND   lotacao.CdLotacao = cdLotacaoQuebra "
            Else
                LocSQL = LocSQL & " AND   Lotacao.CdLocal = FFHS.CdLocalTrabalho "
            End If
            LocSQL = LocSQL & " AND   Cargo.CdCargo = FFHS.cdCargo "
            LocSQL = LocSQL & " AND FFHS.cdMatricula = Funcionario.cdMatricula"
            LocSQL = LocSQL & " AND FFHS.sqContrato = Funcionario.sqContrato"
            LocSQL = LocSQL & " AND FFHS.tpRegistro = 0"
            LocSQL = LocSQL & " AND FFHS.dtCompetencia = #" & Format6("01/" & mskDtCompetencia.FormattedText, "mm/dd/yyyy") & "#"
            LocSQL = LocSQL & funSQLSelecao(NomeTabelaSelecao, dadosSelecaoFuncionario)
        End If

        ' Sort keys in order: cargo, when the sequence is cargo then lotação; the lotação prefix;
        ' cargo, when the sequence is lotação then cargo; then name or matricula and contract.
        LocSQL = LocSQL & " order by "

        If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
            LocSQL = LocSQL & "FFH.CdCargo,"
        End If

        If locNivelCabecalho > 0 Then
            LocSQL = LocSQL & " left(Lotacao.cdLotacao, " & LocTamanhoMascara & "), "
        End If

        If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
            LocSQL = LocSQL & "Funcionario.CdCargo,"
        End If

        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            LocSQL = LocSQL & "Pessoa.nmFuncionario, FFH.cdMatricula,FFH.sqContrato "
        Else
            LocSQL = LocSQL & "FFH.cdMatricula,FFH.sqContrato "
        End If

        ' Replaces Funcionario with the work table name throughout the assembled statement.
        If NomeTabelaSelecao <> "Funcionario" Then
            LocSQL = subTabWorkFuncionarioSubstituicao(NomeTabelaSelecao, LocSQL)
        End If

        '----------------------------------------------------------------------
        ' Libera os Dados Selecionados
        If Not supCreateRecordset(LocSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supOpenSQLForwardOnly, glbPlataforma) Then
            ' Returns at once when the insert fails; nothing later in the routine runs.
            Exit Sub
        End If

        '----------------------------------------------------------------------
        ' Libera dados para Relatório
        glbSQL = "Select FFH.dtCompetencia, FFH.dtInicioFixo, FFH.tpRegistro, "
        ' Reads every header record of the competence month, of any tpRegistro, for the employees
        ' in the temporary table, together with the salary-range value and its start dates.
        glbSQL = glbSQL & " FFH.dtInicioFaixa, FFH.cdCargo, FFH.vlSalarioFaixa, "
        glbSQL = glbSQL & locNomeTabela & ".cdMatricula , " & locNomeTabela & ".sqContrato, "
        glbSQL = glbSQL & locNomeTabela & ".nmFuncionario, " & locNomeTabela & ".cdLotacao,"
        glbSQL = glbSQL & locNomeTabela & ".dsCargo"
        glbSQL = glbSQL & " FROM FichaFinanceiraHeader FFH"
        glbSQL = glbSQL & " INNER JOIN " & locNomeTabela
        glbSQL = glbSQL & "    on (" & locNomeTabela & ".cdMatricula = FFH.cdMatricula and "
        glbSQL = glbSQL & "    " & locNomeTabela & ".sqContrato = FFH.sqContrato)"
        glbSQL = glbSQL & " WHERE "
        glbSQL = glbSQL & "   FFH.dtCompetencia = #" & Format6("01/" & mskDtCompetencia.FormattedText, "mm/dd/yyyy") & "#"
        If dadosSelecaoFuncionario.inConsideraDadosAlterados = False Then
            glbSQL = glbSQL & " AND NOT EXISTS (SELECT TOP 1 cdMatricula FROM FichaFinanceiraHeaderSistema FFHS"
            glbSQL = glbSQL & "                 WHERE FFHS.cdMatricula = FFH.cdMatricula AND FFHS.sqContrato = FFH.sqContrato"
            glbSQL = glbSQL & "                 AND FFHS.dtCompetencia = FFH.dtCompetencia AND FFHS.tpRegistro = FFH.tpRegistro)"
            glbSQL = glbSQL & " UNION"
            glbSQL = glbSQL & " SELECT  FFHS.dtCompetencia, FFHS.dtInicioFixo, FFHS.tpRegistro,"
            glbSQL = glbSQL & " FFHS.dtInicioFaixa, FFHS.cdCargo, FFHS.vlSalarioFaixa, "
            glbSQL = glbSQL & " FROM FichaFinanceiraHeaderSistema FFHS"
            glbSQL = glbSQL & " INNER JOIN " & locNomeTabela
            glbSQL = glbSQL & "    on (" & locNomeTabela & ".cdMatricula = FichaFinanceiraHeaderSistema.cdMatricula and "
            glbSQL = glbSQL & "    " & locNomeTabela & ".sqContrato = FichaFinanceiraHeaderSistema.sqContrato)      "
            glbSQL = glbSQL & " WHERE ' FFHS.cdMatricula =" & snpFuncionario("cdMatricula").Value
            glbSQL = glbSQL & "    FFHS.dtCompetencia = #" & Format6("01/" & mskDtCompetencia.FormattedText, "mm/dd/yyyy") & "#"
        End If
        ' This order keeps the rows of one matricula/contract adjacent, with tpRegistro descending
        ' so type 1 rows come before type 0; the group loop below depends on this adjacency.
        glbSQL = glbSQL & " ORDER BY  dtCompetencia,  " & locNomeTabela & ".nmFuncionario, " & locNomeTabela & ".cdMatricula, " & locNomeTabela & ".sqContrato, tpRegistro desc "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supOpenDynamic, glbPlataforma, snpFuncionario) Then
            Exit Sub
        End If
        ' With no rows the lotação cursor is never opened, so cleanup enters at Fim2.
        If snpFuncionario.EOF Then
            supSMsgBox("Não existem dados para impressão.", vbExclamation)
            GoTo Fim2
        End If


        ' Lotação cursor: the organograma's lotações down to the heading level, in code order.
        glbSQL = "Select * from Lotacao where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
        If locNivelCabecalho > 0 Then
            glbSQL = glbSQL & " AND Lotacao.nrNivel <= " & locNivelCabecalho
        End If

        glbSQL = glbSQL & " order by Lotacao.CdLotacao"

        '----------------------------------------------------------------------
        ' Libera os Dados Selecionados
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supOpenDynamic, glbPlataforma, snpControleQuebra) Then
            Exit Sub
        End If

        ' The lotação cursor is open at this point, so cleanup enters at Fim1 to close it.
        If snpControleQuebra.EOF Then
            supSMsgBox("Não existem dados de Lotação para impressão.", vbExclamation)
            GoTo Fim1
        End If

        ' Pre-scan: evaluates each row on its own for a validity date and stops at the first row
        ' that yields one. It jumps to Proximo with the cursor still on that row, so the report
        ' starts from there and earlier rows are not revisited.
        Do While Not snpFuncionario.EOF

            locCdCargoLido = snpFuncionario("cdCargo").Value
            LocDsCargoLido = snpFuncionario("DsCargo").Value
            locDtHistoricoLido = ""
            locDtValidadeLida = ""

            locCdCargoLido = snpFuncionario("cdCargo").Value
            LocDsCargoLido = snpFuncionario("DsCargo").Value
            locDtHistoricoLido = snpFuncionario("DtCompetencia").Value
            ' Type 1 rows: with a positive range salary and a dtInicioFixo, that date is the
            ' candidate; otherwise dtInicioFaixa is. The candidate must fall strictly before the
            ' competence date. The comparisons format dates as yyyy/mm/dd text so that string
            ' order matches date order.
            If snpFuncionario("tpRegistro").Value = 1 Then
                If snpFuncionario("VlSalarioFaixa").Value > 0 Then
                    If IsDate6(snpFuncionario("dtInicioFixo").Value) Then
                        ' A value found earlier is replaced only when this row's range start is
                        ' not earlier than it.
                        If Format6(snpFuncionario("dtInicioFaixa").Value, "yyyy/mm/dd") >= Format6(locDtValidadeLida, "yyyy/mm/dd") Then
                            If Format6(snpFuncionario("dtInicioFixo").Value, "yyyy/mm/dd") < Format6(snpFuncionario("DtCompetencia").Value, "yyyy/mm/dd") Then
                                locDtValidadeLida = snpFuncionario("dtInicioFixo").Value
                            End If
                        End If
                    Else
                        If IsDate6(snpFuncionario("dtInicioFaixa").Value) Then
                            If Format6(snpFuncionario("dtInicioFaixa").Value, "yyyy/mm/dd") >= Format6(locDtValidadeLida, "yyyy/mm/dd") Then
                                If Format6(snpFuncionario("dtInicioFaixa").Value, "yyyy/mm/dd") < Format6(snpFuncionario("DtCompetencia").Value, "yyyy/mm/dd") Then
                                    locDtValidadeLida = snpFuncionario("dtInicioFaixa").Value
                                End If
                            End If
                        End If
                    End If
                Else
                    If IsDate6(snpFuncionario("dtInicioFaixa").Value) Then
                        If Format6(snpFuncionario("dtInicioFaixa").Value, "yyyy/mm/dd") >= Format6(locDtValidadeLida, "yyyy/mm/dd") Then
                            If Format6(snpFuncionario("dtInicioFaixa").Value, "yyyy/mm/dd") < Format6(snpFuncionario("DtCompetencia").Value, "yyyy/mm/dd") Then
                                locDtValidadeLida = snpFuncionario("dtInicioFaixa").Value
                            End If
                        End If
                    End If
                End If
            Else

                ' Type 0 rows fill the validity only when none was found yet, using the same
                ' choice between dtInicioFixo and dtInicioFaixa. Example: a range start ten days
                ' before the competence day is taken, while one on the competence day itself is
                ' not, because the test is strict.
                If Not IsDate6(locDtValidadeLida) Then
                    If snpFuncionario("VlSalarioFaixa").Value > 0 Then
                        If IsDate6(snpFuncionario("dtInicioFixo").Value) Then
                            If Format6(snpFuncionario("dtInicioFixo").Value, "yyyy/mm/dd") < Format6(snpFuncionario("DtCompetencia").Value, "yyyy/mm/dd") Then
                                locDtValidadeLida = snpFuncionario("dtInicioFixo").Value
                            End If
                        Else
                            If Format6(snpFuncionario("dtInicioFaixa").Value, "yyyy/mm/dd") < Format6(snpFuncionario("DtCompetencia").Value, "yyyy/mm/dd") Then
                                locDtValidadeLida = snpFuncionario("dtInicioFaixa").Value
                            End If
                        End If
                    Else
                        If IsDate6(snpFuncionario("dtInicioFaixa").Value) Then
                            If Format6(snpFuncionario("dtInicioFaixa").Value, "yyyy/mm/dd") < Format6(snpFuncionario("DtCompetencia").Value, "yyyy/mm/dd") Then
                                locDtValidadeLida = snpFuncionario("dtInicioFaixa").Value
                            End If
                        End If
                    End If
                End If

            End If

            If IsDate6(locDtValidadeLida) Then
                GoTo Proximo
            End If

            snpFuncionario.MoveNext()

        Loop

        ' Reached only when no row yields a validity date.
        glbRelatorioCancelado = True
        supSMsgBox("Não existem dados para impressão.", vbExclamation)
        GoTo Fim

Proximo:

        ' Opens the report with title segments for the company, "Salário Retroativo" and the
        ' reference month; on failure cleanup enters at Fim1.
        If Not supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><@Salário Retroativo @><@" & Format6(glbDtRef, "mm/yyyy") & "@><@ @>", Nothing) Then
            GoTo Fim1
        End If

        locLinha = Space(132)

        If locNivelCabecalho > 0 Then
            ' Slots run from 0 to the heading level, or 0 and 1 when no levels are used, so the
            ' closing breaks at levels 1 and 0 always have slots.
            Redim6(locTabNiveis, 0, locNivelCabecalho)
        Else
            Redim6(locTabNiveis, 0, 1)
        End If

        ' Slot 0 is the grand total with level 0, so a first lotação row with a positive level
        ' opens slot 1.
        locTabNiveis(0).Nivel = 0
        locTabNiveis(0).cdLotacao = ""

        locTabNiveis(0).nome = "Total Geral - "
        locTabNiveis(0).reglidos = 0
        locTabNiveis(0).Valor(1) = 0

        locCdCargoAnterior = 0
        locVlrTotalCargo = 0
        locImprimeCabecalho = True

        ' Primes slot 1 from the first lotação row before any line is counted.
        Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)

        ' Primes the current cargo, so the first row prints no cargo total.
        If dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0 Then
            Analisar_Quebra_De_Cargo(snpFuncionario("cdCargo").Value)
        End If

        Do While Not snpFuncionario.EOF

            ' In the cargo-then-lotação sequence a new cargo restarts the lotação walk: the cursor
            ' is rewound, and a break to level 1 closes and prints every open level below the
            ' grand total.
            If locCdCargoAnterior <> snpFuncionario("cdCargo").Value Then
                If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
                    snpControleQuebra.MoveFirst()
                    Analisar_Quebra_De_Nivel(1)

                End If
            End If

            ' In the lotação-then-cargo sequence the cargo break is checked before the lotação
            ' cursor moves.
            If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                Analisar_Quebra_De_Cargo(snpFuncionario("cdCargo").Value)

            End If

            ' Advances the lotação cursor until its code prefix matches the row's, firing a level
            ' break for each lotação passed. The cursor only moves forward, and with no levels the
            ' loop never runs.
            Do While Not (Strings.Left(snpControleQuebra("cdLotacao").Value, LocTamanhoMascara) = Strings.Left(snpFuncionario("cdLotacao").Value, LocTamanhoMascara) Or locNivelCabecalho = 0)
                snpControleQuebra.MoveNext()
                Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)

            Loop

            ' In the cargo-then-lotação sequence the cargo break is checked after the lotação
            ' cursor has moved.
            If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then

                Analisar_Quebra_De_Cargo(snpFuncionario("cdCargo").Value)

            End If

            'Se o Relatorio for cancelado sai do loop
            If glbRelatorioCancelado Then Exit Do


            If glbSaltouPagina Or locImprimeCabecalho Then
                ' When headings are due and fewer than locNivelCabecalho + 3 lines remain, a form
                ' feed starts a new page; for example, heading level 2 needs 5 lines.
                If locImprimeCabecalho And glbLinhasRestantes < locNivelCabecalho + 3 Then
                    supImprimeLinha(Chr6(12))
                End If

                ' On a fresh page the column heading is printed; otherwise a blank line separates
                ' the headings from the lines above.
                If glbSaltouPagina Then
                    Cabecalho()
                Else
                    supImprimeLinha("")
                End If

            End If

            If locNivelCabecalho > 0 Then

                ' A pending page break becomes a form feed here, and the flags it sets make the
                ' column heading and lotação names print directly below it.
                If locSaltarDePagina Then
                    supImprimeLinha(Chr6(12))
                    glbSaltouPagina = True
                    locSaltarDePagina = False
                    locImprimeCabecalho = True
                End If

            End If

            ' When headings are due, the lotação names are printed, preceded by the cargo name in
            ' the cargo-then-lotação sequence; otherwise a cargo break alone prints just the cargo
            ' name.
            If glbSaltouPagina Or locImprimeCabecalho Then
                locImprimeCabecalho = False
                If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                    If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                        ImprimeNomeLotacoes(locNivelCabecalho)
                    Else
                        ImprimeNomeCargo(snpFuncionario("cdCargo").Value, BuscaDescricao("Cargo", snpFuncionario("cdCargo").Value, "cdCargo", "dsCargo", ""))

                        ImprimeNomeLotacoes(locNivelCabecalho)
                    End If
                Else
                    ImprimeNomeLotacoes(locNivelCabecalho)
                End If

            ElseIf locQuebrouCargo Then

                ImprimeNomeCargo(snpFuncionario("cdCargo").Value, BuscaDescricao("Cargo", snpFuncionario("cdCargo").Value, "cdCargo", "dsCargo", ""))

            End If

            ' The matricula goes through the @ mask, so 1234567 prints as "123456-7", followed by
            ' "/" and the contract.
            supMontaLinha(locLinha, Format6(snpFuncionario("cdMatricula").Value, "@@@@@@-@") & "/" & snpFuncionario("sqContrato").Value, 17, "D", 1)
            supMontaLinha(locLinha, snpFuncionario("nmFuncionario").Value, 30, "E", 20)

            ' Key and type of the group's first row; the inner loop keeps consuming rows while
            ' they match.
            LocCdMatricula = snpFuncionario("cdMatricula").Value
            LocSQContrato = snpFuncionario("sqContrato").Value
            locTpRegistro = snpFuncionario("tpRegistro").Value

            ' incluída liberação devido velocidade da rotina para pegar o Cargo
            locCdCargoLido = snpFuncionario("cdCargo").Value
            LocDsCargoLido = snpFuncionario("dsCargo").Value
            locDtHistoricoLido = ""
            locDtValidadeLida = ""

            ' Group loop: reads rows of the same matricula, contract and tpRegistro, and each row
            ' overwrites cargo, description and history date while the validity date carries over
            ' between rows. At end of data or on another contract it steps back one row, so the
            ' outer MoveNext lands on the next group. When the contract is the same but the
            ' tpRegistro differs, it stops on that row without stepping back, so the outer
            ' MoveNext passes over that row.
            Do
                If snpFuncionario.EOF Then
                    snpFuncionario.MovePrevious()
                    Exit Do
                End If

                If snpFuncionario("cdMatricula").Value = LocCdMatricula And snpFuncionario("sqContrato").Value = LocSQContrato And snpFuncionario("tpRegistro").Value <> locTpRegistro Then

                    Exit Do
                ElseIf snpFuncionario("cdMatricula").Value <> LocCdMatricula Or (snpFuncionario("cdMatricula").Value = LocCdMatricula And snpFuncionario("sqContrato").Value <> LocSQContrato) Then
                    snpFuncionario.MovePrevious()
                    Exit Do
                End If

                locCdCargoLido = snpFuncionario("cdCargo").Value
                ' The description is looked up through BuscaDescricao for each row rather than
                ' taken from the recordset.
                LocDsCargoLido = BuscaDescricao("Cargo", snpFuncionario("cdCargo").Value, "cdCargo", "DsCargo", "")
                locDtHistoricoLido = snpFuncionario("DtCompetencia").Value
                If snpFuncionario("tpRegistro").Value = 1 Then
                    If snpFuncionario("VlSalarioFaixa").Value > 0 Then
                        If IsDate6(snpFuncionario("dtInicioFixo").Value) Then
                            If Format6(snpFuncionario("dtInicioFaixa").Value, "yyyy/mm/dd") >= Format6(locDtValidadeLida, "yyyy/mm/dd") Then
                                If Format6(snpFuncionario("dtInicioFixo").Value, "yyyy/mm/dd") < Format6(snpFuncionario("DtCompetencia").Value, "yyyy/mm/dd") Then
                                    locDtValidadeLida = snpFuncionario("dtInicioFixo").Value
                                End If
                            End If
                        Else
                            If IsDate6(snpFuncionario("dtInicioFaixa").Value) Then
                                If Format6(snpFuncionario("dtInicioFaixa").Value, "yyyy/mm/dd") >= Format6(locDtValidadeLida, "yyyy/mm/dd") Then
                                    If Format6(snpFuncionario("dtInicioFaixa").Value, "yyyy/mm/dd") < Format6(snpFuncionario("DtCompetencia").Value, "yyyy/mm/dd") Then
                                        locDtValidadeLida = snpFuncionario("dtInicioFaixa").Value
                                    End If
                                End If
                            End If
                        End If
                    Else
                        If IsDate6(snpFuncionario("dtInicioFaixa").Value) Then
                            If Format6(snpFuncionario("dtInicioFaixa").Value, "yyyy/mm/dd") >= Format6(locDtValidadeLida, "yyyy/mm/dd") Then
                                If Format6(snpFuncionario("dtInicioFaixa").Value, "yyyy/mm/dd") < Format6(snpFuncionario("DtCompetencia").Value, "yyyy/mm/dd") Then
                                    locDtValidadeLida = snpFuncionario("dtInicioFaixa").Value
                                End If
                            End If
                        End If

                    End If
                Else

                    If Not IsDate6(locDtValidadeLida) Then
                        If snpFuncionario("VlSalarioFaixa").Value > 0 Then
                            If IsDate6(snpFuncionario("dtInicioFixo").Value) Then
                                If Format6(snpFuncionario("dtInicioFixo").Value, "yyyy/mm/dd") < Format6(snpFuncionario("DtCompetencia").Value, "yyyy/mm/dd") Then
                                    locDtValidadeLida = snpFuncionario("dtInicioFixo").Value
                                End If
                            Else
                                If Format6(snpFuncionario("dtInicioFaixa").Value, "yyyy/mm/dd") < Format6(snpFuncionario("DtCompetencia").Value, "yyyy/mm/dd") Then
                                    locDtValidadeLida = snpFuncionario("dtInicioFaixa").Value
                                End If
                            End If
                        Else
                            If IsDate6(snpFuncionario("dtInicioFaixa").Value) Then
                                If Format6(snpFuncionario("dtInicioFaixa").Value, "yyyy/mm/dd") < Format6(snpFuncionario("DtCompetencia").Value, "yyyy/mm/dd") Then
                                    locDtValidadeLida = snpFuncionario("dtInicioFaixa").Value
                                End If
                            End If
                        End If
                    End If

                End If

                snpFuncionario.MoveNext()

            Loop

            ' Only groups with a validity date are printed and counted. The count goes to the slot
            ' of the lotação cursor's current level: a level 2 row adds 1 to slot 2's Valor(1) and
            ' reglidos, and 1 to the cargo count.
            If IsDate6(locDtValidadeLida) Then

                supMontaLinha(locLinha, Format6(locCdCargoLido, "@@@@"), 4, "E", 51)
                supMontaLinha(locLinha, LocDsCargoLido, 27, "E", 56)

                supMontaLinha(locLinha, locDtHistoricoLido, 10, "E", 87)
                supMontaLinha(locLinha, locDtValidadeLida, 10, "E", 106)

                supImprimeLinha(locLinha)

                locTabNiveis(snpControleQuebra("nrNivel").Value).Valor(1) += 1
                locTabNiveis(snpControleQuebra("nrNivel").Value).reglidos += 1
                locVlrTotalCargo += 1

                locImprimeTotal = True
            End If

            snpFuncionario.MoveNext()

        Loop


        ' Closing breaks: level 1 closes every deeper level, cargo 0 flushes the last cargo total,
        ' and level 0 prints the grand total after a blank line.
        If dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0 Then
            Analisar_Quebra_De_Nivel(1)

            Analisar_Quebra_De_Cargo(0)

            supImprimeLinha("")
            Analisar_Quebra_De_Nivel(0)
        Else
            Analisar_Quebra_De_Nivel(1)

            supImprimeLinha("")
            Analisar_Quebra_De_Nivel(0)
        End If

' Normal end. Fim1 and Fim2 are the entry points for earlier exits that opened fewer recordsets,
' and errors raised while closing are ignored after On Error Resume Next.
Fim:
        supFinalizaRelatorio(Nothing)

        On Error Resume Next
        snpFuncionario.Close()
Fim1:

        snpControleQuebra.Close()

Fim2:

        snpFuncionario.Close()


        ' The work table exists only when its name replaced Funcionario.
        If NomeTabelaSelecao <> "Funcionario" Then
            subTabWorkFuncionarioDelecao(NomeTabelaSelecao)
        End If

        ' The temporary selection table is dropped on every path that passes through the cleanup
        ' labels.
        DestroiTabelaTemp()

        On Error GoTo 0

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        supLimpaForm(Me)

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa


    End Sub


    ''' <summary>
    ''' Sets the selection form's options before showing it: the dismissed-employee choice is shown
    ''' but dismissed employees are not included by default, the cedência and função options are
    ''' shown, the from/to date is hidden, the other screens are shown and the altered-data option
    ''' is enabled. The chosen end date then sets the competence mask as mmyyyy.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        Try
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"

            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"

            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"

            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
            dadosSelecaoFuncionario.inHabilitaDadosAlterados = True

            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            mskDtCompetencia.Text = Format6(dadosSelecaoFuncionario.dtAte, "mmyyyy")
        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Defaults both the selection end date and the competence mask to the reference date, and
    ''' turns on the organograma-break flag in the shared selection data; Form_Unload turns it off
    ''' again.
    ''' </summary>
    Private Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Me)

            dadosSelecaoFuncionario.dtAte = glbDtRef
            mskDtCompetencia.Text = Format6(glbDtRef, "mmyyyy")

            '04/05/2006 - Criação da Variável Seleção
            dadosSelecaoFuncionario.inOrganogramaQuebra = True

        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
        Try
            '04/05/2006 - Retirada da Variável Seleção
            dadosSelecaoFuncionario.inOrganogramaQuebra = False
        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    '------------------------------------------------------------------------

    Private Sub ImprimeNomeCargo(ByVal parcdCargo As Short, ByVal parDsCargo As String)

        ' Prints "code - description" with the "<N>" tag and a blank line, then clears the
        ' cargo-break flag so the name prints once per break.
        glbSQL = parcdCargo & " - " & parDsCargo
        supImprimeLinha(glbSQL, "<N>")

        supImprimeLinha("")

        locQuebrouCargo = False

    End Sub

    ''' <summary>
    ''' Prints the open level names for levels 1 to parNivel, each indented by as many spaces as its
    ''' level number, followed by a blank line; prints nothing when parNivel is 0.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)

        Dim i As Short

        If parNivel = 0 Then Exit Sub

        For i = 1 To parNivel

            glbSQL = String6(locTabNiveis(i).Nivel, " ") & locTabNiveis(i).nome
            supImprimeLinha(glbSQL, "<N>")

        Next

        supImprimeLinha("")

    End Sub

    Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)

        ' A total prints only when the level is within the totalization level and the slot counted
        ' lines. Example: with nrNivelTotalizacao 1, slot 2 closes without printing, but the
        ' caller has already rolled its counts into slot 1.
        If Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao _
            And locTabNiveis(Nivel).reglidos Then

            ' The page-break test uses the lotação cursor's level, not the level being totalled.
            If snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina _
                And Not (glbSaltouPagina) Then
                locSaltarDePagina = True
            End If

            If locImprimeTotal Then
                supImprimeLinha("")
                locImprimeTotal = False
            End If

            If locTabNiveis(Nivel).Valor(1) > 0 Then
                locLinha = Space(132)

                If Nivel > 0 Then
                    ' The name is padded with 16 dots and cut to 60 characters at column 14. The
                    ' count goes in parentheses, with digit grouping, right-aligned in 8 columns
                    ' at column 75, so 1234 prints as "(1,234)". Slot 0 is labelled "Total Geral".
                    supMontaLinha(locLinha, Strings.Left("Total " & locTabNiveis(Nivel).nome & String6(16, "."), 60), 60, "E", 14)
                Else
                    supMontaLinha(locLinha, Strings.Left("Total Geral   " & String6(16, " "), 60), 60, "E", 14)
                End If
                supMontaLinha(locLinha, "(" & Format6(locTabNiveis(Nivel).Valor(1), "##,##0") & ")", 8, "D", 75)
                supImprimeLinha(locLinha)

            End If

            ' The lotação headings are printed again before the next detail line.
            locImprimeCabecalho = True

        End If

    End Sub

    ''' <summary>
    ''' Resets one slot. A nonzero ZeraNivel blanks its level, code and name; zero fills them from
    ''' the current lotação row, with the masked code, a dash and the lotação name. The counters are
    ''' zeroed in both cases.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)

        Dim i As Short

        If ZeraNivel Then

            locTabNiveis(Nivel).Nivel = 0
            locTabNiveis(Nivel).cdLotacao = ""
            locTabNiveis(Nivel).nome = ""

        Else

            locTabNiveis(Nivel).Nivel = Nivel
            locTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
            locTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra("cdLotacao").Value, LocMascara) & "-" & snpControleQuebra("nmLotacao").Value

        End If

        locTabNiveis(Nivel).reglidos = 0

        For i = LBound6(locTabNiveis(Nivel).Valor, 1) To UBound6(locTabNiveis(Nivel).Valor, 1)
            locTabNiveis(Nivel).Valor(i) = 0
        Next

    End Sub
    ''' <summary>
    ''' Creates the temporary selection table with the columns the INSERT fills, adding
    ''' cdLotacaoQuebra for organograma codes above 100 to match it. It returns True whatever the
    ''' outcome, and on success with platform 1 it refreshes the work database's table list.
    ''' </summary>
    Public Function CriaTabelaTemp() As Short


        Dim SQLNewTable As String

        SQLNewTable = "CREATE TABLE " & locNomeTabela & " ("

        CriaTabelaTemp = True

        SQLNewTable = SQLNewTable & "cdMatricula INT  NULL,"
        SQLNewTable = SQLNewTable & "sqContrato SMALLINT NULL,"
        SQLNewTable = SQLNewTable & "nmFuncionario VARCHAR (50) NULL,"
        SQLNewTable = SQLNewTable & "cdLotacao VARCHAR (50)  NULL,"
        SQLNewTable = SQLNewTable & "cdCargo SMALLINT NULL,"
        SQLNewTable = SQLNewTable & "dsCargo VARCHAR (50) NULL,"
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            SQLNewTable = SQLNewTable & "cdLotacaoQuebra SMALLINT  NULL"
        End If


        SQLNewTable = SQLNewTable & ")"

        If supCreateRecordset(SQLNewTable, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supOpenSQLForwardOnly, glbPlataforma) = True Then

            If glbPlataforma <> 1 Then Exit Function

            glbDatabaseWork.TableDefs.Refresh()

        End If

    End Function
    ''' <summary>
    ''' Drops the temporary selection table; the result is ignored and the function returns True.
    ''' </summary>
    Public Function DestroiTabelaTemp() As Short


        Dim SQLNewTable As String

        SQLNewTable = "DROP TABLE " & locNomeTabela

        DestroiTabelaTemp = True

        supCreateRecordset(SQLNewTable, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supOpenSQLForwardOnly, glbPlataforma)

    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
