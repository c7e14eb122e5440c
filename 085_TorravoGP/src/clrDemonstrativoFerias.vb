' ==========================================================================
' Sistema.........: SUGEP
' Modulo..........: Ferias
' Prefixo.........: clr.
' SubModulo.......: clr.
' ==========================================================================
Option Explicit On
Imports VBLibrary
Imports SULibrary
Imports SUControls
''' <summary>
''' Prints a vacation statement report. For each selected employee it lists the vacation acquisition
''' periods with balance, due date, concession data, a status message and an optional net value.
''' Employees are grouped by lotação hierarchy levels and, optionally, by cargo, with totals printed
''' at each break. sbbButtonBar_Imprime builds and runs the employee query and opens the lotação
''' list (snpControleQuebra) and the vacation-type settings (snpInstalacaoFerias). It then queries
''' each employee's periods into snpPeriodo and prints them. Analisar_Quebra_De_Nivel and
''' Analisar_Quebra_De_Cargo keep the running totals in locTabNiveis and the cargo fields, while
''' MontaMensagem reads snpPeriodo, SnpRelatorio and LoccdTipoFerias to set LocMensagem. The flags
''' glbSaltouPagina, locImprimeCabecalho and locSaltarDePagina coordinate page ejects and header
''' reprints between these methods.
''' </summary>
Public Class clrDemonstrativoFerias
    Inherits SULibrary.SUControlador
    '+
    '+ Definicao dos Forms Utilizados
    '+
    '+ Definicao de Variaveis Locais
    Private dadosSelecaoFuncionario As New Torravo.GP.Seleciona
    ''' <summary>
    ''' Lotação rows of the organogram, ordered by cdLotacao and limited to the report level. The
    ''' cursor moves forward in step with the employees to detect level breaks, and its current
    ''' nrNivel also selects the locTabNiveis slot that receives counts and values.
    ''' </summary>
    Private snpControleQuebra As DAORecordset

    ''' <summary>
    ''' One slot per hierarchy level. Slot 0 is "Total Geral". Each slot holds the open lotação
    ''' code, its printable name, the accumulated net value and the employee count.
    ''' sbbButtonBar_Imprime sizes it 0..Nivel, or 0..1 when no level is used.
    ''' </summary>
    Private locTabNiveis() As GlbTotais
    ''' <summary>
    ''' Index of the deepest level slot currently open in locTabNiveis. Analisar_Quebra_De_Nivel
    ''' moves it up and down.
    ''' </summary>
    Private locIndNivel As Short
    ''' <summary>
    ''' Edit mask for lotação codes of the chosen organogram, applied when a level slot's printable
    ''' name is built.
    ''' </summary>
    Private locMascara As String = ""
    ''' <summary>
    ''' Set after a period line is printed. The next level or cargo total then prints one blank line
    ''' before itself and clears the flag, so consecutive totals are not separated again.
    ''' </summary>
    Private locImprimeTotal As Short

    ''' <summary>
    ''' Requests that the lotação/cargo header be printed before the next employee. It is set after
    ''' level totals and after a page eject, and consumed by Controlar_Impressao_Cabecalho.
    ''' </summary>
    Private locImprimeCabecalho As Short
    ''' <summary>
    ''' Main employee recordset, one row per matrícula/contract, in the order the break logic
    ''' expects.
    ''' </summary>
    Private SnpRelatorio As DAORecordset
    ''' <summary>
    ''' Acquisition periods of the employee currently being printed. It is reopened for each
    ''' employee, and MontaMensagem reads its current row.
    ''' </summary>
    Private snpPeriodo As DAORecordset
    '+ Caso o usuario ja tenha processado
    '+ O procedimento uma vez.
    Private LocMensagem As String = ""
    ''' <summary>
    ''' Due date computed by MontaMensagem as the period end plus the settings' qtMesesConcessao
    ''' months.
    ''' </summary>
    Private LocDtvenc As String = ""

    ''' <summary>
    ''' Vacation-type settings loaded once per report. Lookups scan it linearly and move back to the
    ''' first row after a match.
    ''' </summary>
    Private snpInstalacaoFerias As DAORecordset
    ''' <summary>
    ''' Used only inside MontaFaltas and closed before that method returns.
    ''' </summary>
    Private snpFaltas As DAORecordset
    ''' <summary>
    ''' Used only inside MontaAfastamento and closed after each query is read.
    ''' </summary>
    Private snpAfastamento As DAORecordset
    ''' <summary>
    ''' Last cargo seen. It starts at 0 so the first Analisar_Quebra_De_Cargo call treats any real
    ''' cargo as a change.
    ''' </summary>
    Private locCdCargoAnterior As Short
    ''' <summary>
    ''' Quantity printed as the cargo total. The total block is printed only when this is above 0,
    ''' and it is reset to 0 on every cargo change.
    ''' </summary>
    Private locVlrTotalCargo As Double
    ''' <summary>
    ''' Pending page-eject request set by the break routines. The main loop executes it before the
    ''' next employee, but only when lotação levels are in use.
    ''' </summary>
    Private locSaltarDePagina As Short
    ''' <summary>
    ''' Set when a cargo total has been printed. Controlar_Impressao_Cabecalho then prints the new
    ''' cargo's name, and ImprimeNomeCargo clears the flag.
    ''' </summary>
    Private locQuebrouCargo As Short
    ''' <summary>
    ''' Vacation type used for the current period. It is the employee's own cdTipoFerias unless the
    ''' period row carries a positive one. MontaMensagem and the due-date lookup match it against
    ''' snpInstalacaoFerias.
    ''' </summary>
    Private LoccdTipoFerias As Short


    ''' <summary>
    ''' Detects a cargo change by comparing CargoLido with locCdCargoAnterior. On a change it prints
    ''' the previous cargo's total (only when positive) and may request a page eject. It then stores
    ''' the new cargo and zeroes the total. Calling it with 0 at the end of the report forces the
    ''' last cargo's total out. Example: previous cargo 5, read 7 gives a break; a following 7 does
    ''' nothing.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)
        '+
        '+ ROTINA ....: Analisar_Quebra_De_Cargo
        '+ OBJETIVO ...: Verificar as Quebras de cargo
        '+ ACESSO .....: Privado
        '+ PARAMETROS .: CargoLido - Cargo Atual
        '+             :
        '+ RETORNO ....: Se o cargo lido for diferente, imprime o total do cargo anterior e salva o novo cargo para comparacoes futuras
        '+             :
        '+             :

        If locCdCargoAnterior <> CargoLido Then
            If locVlrTotalCargo > 0 Then
                ' Tells Controlar_Impressao_Cabecalho to print the incoming cargo's name before
                ' the next employee.
                locQuebrouCargo = True
                supImprimeLinha("")
                ' Clearing this stops the level totals that may follow from adding a second blank
                ' line.
                locImprimeTotal = False
                supImprimeLinha("                   Total do Cargo ", "<CR>")
                supImprimeLinha(String6(61, " ") & "Quantidade ==> " & Format6(locVlrTotalCargo, "@@@@"))
            End If
            ' Reads the current snpControleQuebra row, so that cursor must already be positioned.
            ' An eject is requested when that lotação level is within the page-break level or
            ' cargo page breaks are on, unless a page was just ejected.
            If ((snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina) Or (dadosSelecaoFuncionario.inCargoSaltaPagina)) And (Not glbSaltouPagina) Then
                locSaltarDePagina = True
            End If
            locCdCargoAnterior = CargoLido
            locVlrTotalCargo = 0
        End If
    End Sub
    ''' <summary>
    ''' Compares the incoming level with the deepest open slot. A deeper level opens the next slot
    ''' from the current lotação row. The same level with a different lotação rolls the slot into
    ''' its parent, prints it and reloads it. A shallower level closes every slot from locIndNivel
    ''' down to NivelLido. Example: slot 3 open and NivelLido 1: slots 3 and 2 roll up, print and
    ''' are blanked, then slot 1 rolls into slot 0, prints and is reloaded, leaving locIndNivel at
    ''' 1.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)
        '+
        '+ ROTINA ....: Analisar_Quebra_De_Nivel
        '+ OBJETIVO ...: Verificar as Quebras de Lotações
        '+ ACESSO .....: Privado
        Dim IndTot As Short
        ' Lotação rows are ordered by code, so a child arrives right after its parent. Each call
        ' opens only one level below the current one.
        If locTabNiveis(locIndNivel).Nivel < NivelLido Then
            locIndNivel += 1
            Inicializar_Array_De_Niveis(locIndNivel, False)
        ElseIf locTabNiveis(locIndNivel).Nivel = NivelLido Then
            If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then
                ' The child's value and employee count are added to the parent before printing, so
                ' every parent total includes its children.
                locTabNiveis(locIndNivel - 1).ValAtu = locTabNiveis(locIndNivel - 1).ValAtu + locTabNiveis(locIndNivel).ValAtu
                locTabNiveis(locIndNivel - 1).reglidos = locTabNiveis(locIndNivel - 1).reglidos + locTabNiveis(locIndNivel).reglidos
                Imprimir_Totais_Por_Nivel(locIndNivel)
                Inicializar_Array_De_Niveis(locIndNivel, False)
            End If
        Else
            ' Walks from the deepest open level up to NivelLido. Each level is added to its parent
            ' before its own total is printed, so totals cascade upward in one pass.
            For IndTot = locIndNivel To NivelLido Step -1
                If IndTot > 0 Then
                    locTabNiveis(IndTot - 1).ValAtu = locTabNiveis(IndTot - 1).ValAtu + locTabNiveis(IndTot).ValAtu
                    locTabNiveis(IndTot - 1).reglidos = locTabNiveis(IndTot - 1).reglidos + locTabNiveis(IndTot).reglidos
                End If
                Imprimir_Totais_Por_Nivel(IndTot)
                ' Levels deeper than NivelLido are cleared. The slot at NivelLido is reloaded from
                ' the current lotação row because that row now starts a new lotação at that level.
                If (IndTot > NivelLido) Then
                    Inicializar_Array_De_Niveis(IndTot, True)
                Else
                    Inicializar_Array_De_Niveis(IndTot, False)
                End If
            Next
            ' The For loop leaves IndTot at NivelLido - 1, which makes NivelLido the open level.
            ' When NivelLido is 0, IndTot ends at -1 and the index resets to 0 after the grand
            ' total has printed.
            If IndTot >= 0 Then
                locIndNivel = IndTot + 1
            Else
                locIndNivel = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Signature and observations share the same output column (100). Checking the signature box
    ''' unchecks and disables observations, and unchecking it enables observations again.
    ''' </summary>
    Public Sub chkAssinatura_Click()
        On Error GoTo Trata_Erro

        If chkAssinatura.Value = 1 Then
            chkImprimirObservacoes.Value = vbUnchecked
            chkImprimirObservacoes.Enabled = False
        Else
            chkImprimirObservacoes.Enabled = True
        End If


        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Mirror of chkAssinatura_Click: observations and signature cannot both be selected.
    ''' </summary>
    Public Sub chkImprimirObservacoes_Click()
        On Error GoTo Trata_Erro

        If chkImprimirObservacoes.Value = 1 Then
            chkAssinatura.Value = vbUnchecked
            chkAssinatura.Enabled = False
        Else
            chkAssinatura.Enabled = True
        End If


        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Runs the framework validation on every edit of the minimum-expired-periods mask.
    ''' </summary>
    Public Sub mskNrMinimoPeriodosVencidos_Change()
        On Error GoTo Trata_Erro

        supValidaCampo(mskNrMinimoPeriodosVencidos)

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' An empty field becomes "0", so Val returns 0 during printing and the minimum-period filter
    ''' is skipped.
    ''' </summary>
    Public Sub mskNrMinimoPeriodosVencidos_Leave()
        On Error GoTo Trata_Erro

        If mskNrMinimoPeriodosVencidos.Text = "" Then
            mskNrMinimoPeriodosVencidos.Text = "0"
        End If

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Routes the button bar's custom "Seleciona" event to the selection dialog. Errors here are
    ''' shown as a translated message box instead of going through supTrataErro.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        On Error GoTo Trata_Erro

        Select Case parEvento
            Case "Seleciona"
                cmdSeleciona_Click()
        End Select

        Exit Sub
Trata_Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
    End Sub
    ''' <summary>
    ''' Produces the whole report in one pass. It resolves the organogram and report level and
    ''' builds the employee SQL from the selection and options. It then loads the lotação list and
    ''' vacation settings, prints each employee's periods while driving the level and cargo breaks,
    ''' and finally flushes the remaining totals and cleans up. It returns early when a recordset
    ''' cannot be created.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        '+
        '+ ROTINA ....: sbbButtonBar_Imprime
        '+ OBJETIVO ...: Imprimir Demonstrativo de Férias
        '+ ACESSO .....: Privado
        Dim glbLinhaImp As New VBLibrary.VB6FixedString(132) 'Chamado - P65788

        ' Report level: the larger of the totalization level and the page-break level. 0 means no
        ' lotação grouping.
        Dim Nivel As Short
        ' Length of the lotação code prefix for level Nivel. Employees and lotação rows are
        ' compared on this many leading characters.
        Dim len_Renamed As Short
        ' Término-no-mês check: nonzero when some period of the employee ends inside the reference
        ' month.
        Dim quebra As Short
        'Controle de períodos vencidos em dobro do funcionário
        Dim qtdVencidosDobro As Short
        'Controle para impressão de total de registro para opçõa em aberto vs sem vencimento
        Dim reglidosAberto As Short
        ' Nonzero once the employee has produced output, which decides whether the employee is
        ' counted in its level slot.
        Dim reglidosTipoVencimento As Short
        'controle para registros impressos para todas as opções
        Dim reglidos As Short
        'Controle de registros somente para opção vencidos e saldo
        Dim regVencidos As Integer
        'Controle de Funcionários listados
        Dim RegFuncionarios As Short

        ' Name of the table the employee query reads: "Funcionario", or a temporary work table
        ' whose name is "Work" followed by the timer value.
        Dim inTempWork As Object

        Try
            ' Organogram 0 means none was chosen, so the principal organogram is used.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If

            locMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
            'Calcula o nivel a ser impresso
            Nivel = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

            'Cria range do nivel a ser impresso
            len_Renamed = 0
            ' The prefix length is the length of the code Monta_Lotacao returns for level Nivel.
            ' With no levels it stays 0.
            If Nivel > 0 Then
                len_Renamed = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, Nivel))
            End If
            ' Hourglass during the report; it is restored to the default after cleanup.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            RegFuncionarios = 0
            '----------------
            inTempWork = "Funcionario"
            ' A work table is built when the selection's end month differs from the reference
            ' month, or when cedência or função is requested. The SQL is later rewritten to read
            ' it instead of Funcionario, and it is deleted at the end.
            If (Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy")) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then 'Chamado - P68140
                inTempWork = "Work" & Format6(Timer6(), "000000")
                subTabWorkFuncionarioCriacao(inTempWork, dadosSelecaoFuncionario, False, False, False)
            End If
            ' Employee, name, cargo, admission date, contract, own vacation type and lotação are
            ' the fields the print loop and headers read.
            glbSQL = "SELECT Funcionario.CdMatricula, Pessoa.NmFuncionario, Funcionario.CdCargo, Cargo.DsCargo,"
            glbSQL = glbSQL & " Funcionario.DtAdmissao, Funcionario.SqContrato, Funcionario.CdTipoFerias, Lotacao.CdLotacao "

            ' Organograms coded above 100 take the lotação from cdLotacaoQuebra in
            ' TMPSELECAOMATRICULAQUEBRA. Other organograms join Lotacao by CdLocal.
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                glbSQL = glbSQL & ", cdLotacaoQuebra " 'P84275. PT.75366 - Demanda.12957
            End If

            If Nivel > 0 Then
                ' Alias x exposes the level prefix of the lotação code, the same prefix used in
                ' ORDER BY.
                glbSQL = glbSQL & ", left(Lotacao.cdLotacao, " & len_Renamed & ") as x "
            End If

            ' In absence-only mode, HistoricoAfastamento is joined so only employees with an
            ' absence touching the reference month remain.
            If chkSoAfastamento.Value = vbChecked Then
                glbSQL = glbSQL & " FROM Funcionario, Pessoa, Cargo, Lotacao, HistoricoAfastamento "
            Else
                glbSQL = glbSQL & " FROM Funcionario, Pessoa, Cargo, Lotacao "
            End If

            'P84275. PT.75366 - Demanda.12957
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                glbSQL = glbSQL & " , TMPSELECAOMATRICULAQUEBRA "
            End If
            'P84275. PT.75366 - Demanda.12957

            glbSQL = glbSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
            glbSQL = glbSQL & " AND   Cargo.CdCargo = Funcionario.CdCargo"
            'P84275. PT.75366 - Demanda.12957
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                glbSQL = glbSQL & " AND   lotacao.CdLotacao = cdLotacaoQuebra "
            Else
                'P84275. PT.75366 - Demanda.12957
                glbSQL = glbSQL & " AND   Lotacao.CdLocal = Funcionario.CdLocal "
            End If
            If chkSoAfastamento.Value = vbChecked Then
                glbSQL = glbSQL & " AND HistoricoAfastamento.cdMatricula = Funcionario.CdMatricula "
                glbSQL = glbSQL & " AND HistoricoAfastamento.sqContrato = Funcionario.sqContrato "
                ' The window runs from glbDtRef to the day before glbDtRef plus one month; for a
                ' first-of-month reference that is the whole month. An absence matches if it
                ' starts in the window, ends in it, spans it, or starts before its end and has no
                ' end date. Dates use the #mm/dd/yyyy# literal form.
                glbSQL = glbSQL & " AND (HistoricoAfastamento.dtInicioAfastamento BETWEEN #" & Format6(glbDtRef, "mm/dd/yyyy") & "# AND #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy") & "#"
                glbSQL = glbSQL & " OR HistoricoAfastamento.dtFimAfastamento BETWEEN #" & Format6(glbDtRef, "mm/dd/yyyy") & "# AND #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy") & "#"
                glbSQL = glbSQL & " OR (HistoricoAfastamento.dtInicioAfastamento < #" & Format6(glbDtRef, "mm/dd/yyyy") & "# AND HistoricoAfastamento.dtFimAfastamento > #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy") & "#)"
                'Chamado 68140
                ' @chamado 99927
                glbSQL = glbSQL & " OR (HistoricoAfastamento.dtInicioAfastamento < #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy") & "# AND HistoricoAfastamento.dtFimAfastamento IS NULL))"
                ' @chamado 99927 - fim alteração
                'fim do chamado 68140
            End If
            'Chamado - P65788
            glbSQL = glbSQL & " AND  funcionario.inFerias = " & Chr(34) & "S" & Chr(34)

            ' Limits lotações to the chosen organogram, matching the lotação list loaded later.
            glbSQL = glbSQL & " AND   Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                ' Fills the temporary break table before the query runs. The filters below then
                ' keep only the rows keyed by this user's glbCdUsuario and glbNrUsuario.
                GERATMPSELECAOMATRICULAQUEBRA(inTempWork, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
            End If

            'P84275. PT.75366 - Demanda.12957
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                glbSQL = glbSQL & " and cdMatriculaTMP = cdMatricula"
                glbSQL = glbSQL & " and sqContratoTMP = sqContrato"
                glbSQL = glbSQL & " and cdUsuario =" & glbCdUsuario
                glbSQL = glbSQL & " and nrUsuario =" & glbNrUsuario
            End If
            'P84275. PT.75366 - Demanda.12957

            'Adequação para incluir os critérios de seleção
            glbSQL = glbSQL & funSQLSelecao(inTempWork, dadosSelecaoFuncionario)

            ' The sort order must match the break logic. With cargo-then-lotação, cargo comes
            ' before the level prefix. With lotação-then-cargo, cargo comes after it.
            ' Matrícula/contract or name finishes the order according to inOrdemClass.
            glbSQL = glbSQL & " ORDER BY "

            If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
                glbSQL = glbSQL & "funcionario.CdCargo,"
            End If
            If Nivel > 0 Then
                glbSQL = glbSQL & " left(Lotacao.cdLotacao, " & len_Renamed & "), "
            End If
            If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                glbSQL = glbSQL & "Funcionario.CdCargo,"
            End If
            If dadosSelecaoFuncionario.inOrdemClass.Value = "N" Then
                glbSQL = glbSQL & " Funcionario.cdMatricula, Funcionario.sqContrato "
            Else
                glbSQL = glbSQL & " Pessoa.nmFuncionario "
            End If

            ' Rewrites the finished SQL so it reads the work table instead of Funcionario.
            If inTempWork <> "Funcionario" Then
                glbSQL = subTabWorkFuncionarioSubstituicao(inTempWork, glbSQL)
            End If
            ' Forward-only recordset. If it cannot be created, the report stops here.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, SnpRelatorio) Then
                Exit Sub
            End If
            '----------------
            'Testa para ver se existe dados the acordo com os parametros
            If SnpRelatorio.EOF Then
                supSMsgBox("Não existem dados para impressão.", vbExclamation + vbOKOnly)
            Else
                'Carrega numa tab as lotações a serem impressas de acordo com o nivel total selecionado
                glbSQL = "Select * from Lotacao where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
                ' Only lotações at or above the report level are loaded, so every row stepped over
                ' in the main loop is a possible break line.
                If Nivel > 0 Then
                    glbSQL = glbSQL & " AND Lotacao.nrNivel <= " & Nivel
                End If
                ' Ordering by code puts each parent before its children, which
                ' Analisar_Quebra_De_Nivel relies on.
                glbSQL = glbSQL & " order by Lotacao.CdLotacao"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpControleQuebra) Then
                    Exit Sub
                End If

                'Testa para ver se existe dados the acordo com os parametros
                If snpControleQuebra.EOF Then
                    ' Without lotação rows no grouping is possible, so the report stops with a
                    ' warning.
                    snpControleQuebra.Close()
                    supSMsgBox("Não existe Lotação para Classificação.", vbExclamation + vbOKOnly)
                Else

                    'Salva tipos de ferias 
                    '+ e prazos de vencimento e permanencia para os comparar a media posteriormente
                    glbSQL = "select cdTipoFerias, QtmesesConcessao, QtMesesCritica from InstalacaoFerias"
                    ' Settings for every vacation type, read later by the due-date lookup and
                    ' MontaMensagem.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpInstalacaoFerias) Then
                        Exit Sub
                    End If

                    'Inicializa o relatório
                    If supInicializaRelatorio(79, "<@" & glbNomeEmpresa & "@>" & "<@" & Format6(MskDtAte.FormattedText, "mm/yyyy") & "@>") Then
                        'Inicializa a Tab que tem as Lotações Quebras
                        If Nivel > 0 Then
                            ' One slot per level from 0 to Nivel. Two slots are kept even when no
                            ' level is used, so that index 1 exists.
                            Redim6(locTabNiveis, 0, Nivel)
                        Else
                            Redim6(locTabNiveis, 0, 1)
                        End If

                        ' Slot 0 is the grand total. Level 0 and an empty code mean it is never
                        ' reloaded from a lotação row.
                        locTabNiveis(0).Nivel = 0
                        locTabNiveis(0).cdLotacao = ""
                        locTabNiveis(0).nome = "Total Geral"
                        locTabNiveis(0).ValAtu = 0
                        locTabNiveis(0).reglidos = 0

                        ' Cargo tracking restarts each report, so stale values from a previous
                        ' print do not cause a break.
                        locCdCargoAnterior = 0
                        locVlrTotalCargo = 0

                        ' Passing False prints only the column header, opening the first page.
                        ImprimeLinha("", False)

                        ' Marks a fresh page so the first header is printed without the two
                        ' separating blank lines.
                        glbSaltouPagina = True
                        locImprimeCabecalho = False

                        ' Feeds the first lotação row, opening the level 1 slot from it.
                        Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)

                        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                            ' With cargo breaks, the first employee's cargo is recorded. No total
                            ' prints here because the cargo total is still 0.
                            Analisar_Quebra_De_Cargo(SnpRelatorio("cdCargo").Value)
                        End If

                        ' One iteration per employee row. Skipped employees jump to proximo so the
                        ' cursor still advances.
                        While Not SnpRelatorio.EOF
                            'zera o contador de períodos vencidos
                            qtdVencidosDobro = 0
                            ' In cargo-then-lotação order, a new cargo restarts the lotação walk
                            ' from the first row and closes levels down to 1, so lotação totals
                            ' start again under the new cargo.
                            If (locCdCargoAnterior <> SnpRelatorio("cdCargo").Value) AndAlso (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
                                snpControleQuebra.MoveFirst()
                                Analisar_Quebra_De_Nivel(1)
                            End If
                            ' In lotação-then-cargo order, the cargo break is checked before the
                            ' lotação cursor moves.
                            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo) And (dadosSelecaoFuncionario.inSeqLotacaoCargo) Then
                                Analisar_Quebra_De_Cargo(SnpRelatorio("cdCargo").Value)
                            End If

                            ' The cursor wraps to the first lotação row when it runs past the end,
                            ' because a new cargo group may start again at low codes.
                            If snpControleQuebra.EOF Then
                                snpControleQuebra.MoveFirst()
                            End If

                            If Not snpControleQuebra.EOF Then
                                ' Advances the lotação cursor until its code prefix equals the
                                ' employee's prefix; with no levels the loop never runs. Each row
                                ' passed is fed to Analisar_Quebra_De_Nivel, so totals of lotações
                                ' left behind are printed and new levels opened. With only one
                                ' lotação row the loop exits at once.
                                While Not ((Left(snpControleQuebra("cdLotacao").Value, len_Renamed) = Left(SnpRelatorio("cdLotacao").Value, len_Renamed)) Or (Nivel = 0))
                                    If snpControleQuebra.RecordCount = 1 Then
                                        Exit While
                                    End If
                                    snpControleQuebra.MoveNext()
                                    If snpControleQuebra.EOF Then
                                        snpControleQuebra.MoveFirst()
                                    End If
                                    Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
                                End While
                            End If

                            ' In cargo-then-lotação order, the cargo break is checked after the
                            ' lotação is positioned.
                            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo) And (dadosSelecaoFuncionario.inSeqCargoLotacao) Then
                                Analisar_Quebra_De_Cargo(SnpRelatorio("cdCargo").Value)
                            End If

                            ' Executes a pending eject with a form feed character. It then marks a
                            ' fresh page and requests a header reprint before the next employee
                            ' line.
                            If (Nivel > 0) And (locSaltarDePagina) Then
                                ImprimeLinha(Chr6(12), True)
                                glbSaltouPagina = True
                                locSaltarDePagina = False
                                locImprimeCabecalho = True
                            End If
                            ' Stops reading employees once the report has been cancelled.
                            If glbRelatorioCancelado Then
                                Exit While
                            End If

                            '+ Dados Complementares para o Relatorio(PERIODO)
                            '+ Montar a Criterio do Usuario
                            '+ Monta Informacoes do Periodo da Ferias
                            glbSQL = "SELECT PeriodoAquisicao.NrDiasPerdeAusencia, PeriodoAquisicao.NrDiasPerdeAfastamento, cdTipoFerias, "
                            ' The period query takes losses, allowances, balances and rights from
                            ' PeriodoAquisicao, and concession data from PeriodoConcessao.
                            glbSQL = glbSQL & " PeriodoAquisicao.NrDiasAbonoAusencia, PeriodoAquisicao.NrDiasAbonoAfastamento, PeriodoAquisicao.NrPeriodo, PeriodoAquisicao.DtInicioPeriodo, "
                            glbSQL = glbSQL & " PeriodoAquisicao.DtFimPeriodo, PeriodoAquisicao.NrDiasSaldoFeriasPeriodo, PeriodoAquisicao.NrDiasSaldoAbonoPeriodo, "
                            glbSQL = glbSQL & " PeriodoAquisicao.NrDiasFeriasDireito, inPagarComoAdto, PeriodoConcessao.sqHabilitacaoFicha, "
                            glbSQL = glbSQL & " PeriodoConcessao.InPgtoAbono, PeriodoConcessao.InPgto13Salario, "
                            glbSQL = glbSQL & " PeriodoConcessao.DtInicioConcessao, PeriodoConcessao.DtFimConcessao, PeriodoConcessao.InSituacaoConcessao, "
                            glbSQL = glbSQL & " PeriodoConcessao.inColetivo, PeriodoConcessao.DtPgtoFolha, PeriodoConcessao.inPagtoFolha, PeriodoConcessao.NrDiasFeriasConcedidas, PeriodoAquisicao.NrDiasAdquiridos"
                            glbSQL = glbSQL & " FROM PeriodoAquisicao "
                            ' A left join keeps periods with no concession. Their concession
                            ' fields come back null, which is why the print code tests
                            ' dtInicioConcessao with IsDate6.
                            glbSQL = glbSQL & " LEFT JOIN periodoConcessao "
                            glbSQL = glbSQL & " ON (PeriodoAquisicao.NrPeriodo = PeriodoConcessao.NrPeriodo"
                            glbSQL = glbSQL & " AND PeriodoAquisicao.CdMatricula = PeriodoConcessao.CdMatricula"
                            glbSQL = glbSQL & " AND PeriodoAquisicao.SqContrato = PeriodoConcessao.SqContrato"
                            glbSQL = glbSQL & ")"
                            ' Limits the query to the current employee's matrícula and contract.
                            glbSQL = glbSQL & " WHERE PeriodoAquisicao.CdMatricula = " & SnpRelatorio("cdMatricula").Value
                            glbSQL = glbSQL & " AND PeriodoAquisicao.SqContrato = " & SnpRelatorio("Sqcontrato").Value
                            ' Open periods end after the first day of the reference month; closed
                            ' periods end on or before it. The first-day literal is built as
                            ' mm/01/yyyy from glbDtRef.
                            If Me.optPeriodoAberto.Value Then
                                glbSQL = glbSQL & " AND PeriodoAquisicao.DtFimPeriodo > " & "#" & Format6(glbDtRef, "mm") & "/01/" & Format6(glbDtRef, "yyyy") & "#"
                            End If
                            If Me.optPeriodoFechado.Value Then
                                glbSQL = glbSQL & " AND PeriodoAquisicao.DtFimPeriodo <= " & "#" & Format6(glbDtRef, "mm") & "/01/" & Format6(glbDtRef, "yyyy") & "#"
                            End If
                            ' Em aberto and vencido-com-saldo modes require a positive remaining
                            ' vacation balance.
                            If ((Me.optEmAberto.Value) Or (Me.optVencidoSaldo.Value)) Then
                                glbSQL = glbSQL & " AND PeriodoAquisicao.NrDiasSaldoFeriasPeriodo > 0"
                            End If
                            If (Me.optProgramadas.Value) Then
                                ' Programadas mode keeps periods whose concession starts between
                                ' the two date fields shown for that option.
                                glbSQL = glbSQL & " AND (PeriodoConcessao.DtInicioConcessao BETWEEN #" & Format6(mskDtDe.FormattedText, "mm/dd/yyyy") & "#" & " AND #" & Format6(MskDtAte.FormattedText, "mm/dd/yyyy") & "#)"
                            End If
                            If ((Me.optVencidoSaldo.Value)) Then
                                ' Vencido-com-saldo also requires the period to have ended before
                                ' the first day of the reference month.
                                glbSQL = glbSQL & " AND PeriodoAquisicao.DtFimPeriodo < #" & Format6(glbDtRef, "mm") & "/01/" & Format6(glbDtRef, "yyyy") & "#"
                            End If
                            'ALTERAÇÃO 16/11/2004

                            If Me.optTerminoMes.Value Then
                                ' Término-no-mês keeps periods ending before the last day of the
                                ' reference month. The exact in-month test is done later in the
                                ' loop.
                                glbSQL = glbSQL & " AND PeriodoAquisicao.DtFimPeriodo < #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy") & "#"
                            End If


                            ' Programadas lists by concession start; every other mode lists by
                            ' period number.
                            If (Me.optProgramadas.Value) Then
                                glbSQL = glbSQL & " ORDER BY PeriodoConcessao.DtInicioConcessao"
                            Else
                                glbSQL = glbSQL & " ORDER BY PeriodoAquisicao.NrPeriodo"
                            End If
                            ' If the period recordset cannot be created, the whole report stops
                            ' here.
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpPeriodo) Then
                                Exit Sub
                            End If

                            ' Per-employee flags are reset before looking at this employee's
                            ' periods.
                            reglidosTipoVencimento = 0
                            'CONTROLE GERAL DE REGISTRO DE SAÍDA INDEPENDENTE DE ABERTO VS TIPO DE VENCIMENTO
                            reglidos = 0

                            If Not snpPeriodo.EOF Then
                                'Analisa se foram selecionados vencidos com saldo, e no caso positivo testa se a qtde mínima é atingida, caso não seja o funcionário não será listado
                                If (Me.optVencidoSaldo.Value And Val(mskNrMinimoPeriodosVencidos.Text) > 0) Then
                                    ' Quick reject: fewer period rows than the minimum cannot
                                    ' reach it. Example: minimum 2 with one row skips the employee
                                    ' without classifying anything.
                                    If snpPeriodo.RecordCount < CDbl(Val(mskNrMinimoPeriodosVencidos.Text)) Then
                                        snpPeriodo.Close()
                                        GoTo proximo
                                    Else
                                        'Recuperar o tipo de férias atual do funcionário, para testar se o período entra na condição
                                        LoccdTipoFerias = SnpRelatorio("cdTipoFerias").Value
                                        If Not IsNull(snpPeriodo("cdTipoFerias").Value) Then
                                            If snpPeriodo("cdTipoFerias").Value > 0 Then
                                                LoccdTipoFerias = snpPeriodo("cdTipoFerias").Value
                                            End If
                                        End If
                                        'Efetuar loop para identificar qtde de períodos vencidos com saldo
                                        While Not snpPeriodo.EOF
                                            MontaMensagem()
                                            If (LocMensagem = "Vencto Dobro") Then
                                                qtdVencidosDobro = qtdVencidosDobro + 1
                                            End If
                                            snpPeriodo.MoveNext()
                                        End While
                                        'Após o loop, testa a qtde mínima novamente, para avaliar ou não a listagem do funcionário
                                        If qtdVencidosDobro < Val(mskNrMinimoPeriodosVencidos.Text) Then
                                            snpPeriodo.Close()
                                            GoTo proximo
                                        End If
                                    End If
                                End If
                                ' Returns to the first period after the counting loop reached the
                                ' end, so the print loop sees every period.
                                snpPeriodo.MoveFirst()

                                'Iralmente alteração de TERMINO NO MES vai fazer isso
                                If (Me.optTerminoMes.Value) Then
                                    quebra = 0
                                    While Not snpPeriodo.EOF
                                        If (DateTime.Compare(CDate6(snpPeriodo("dtFimPeriodo").Value), CDate6(glbDtRef)) > 0) And ((DateTime.Compare(CDate6(snpPeriodo("dtFimPeriodo").Value), CDate6(Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy"))) < 0)) Then
                                            quebra = True

                                        End If
                                        snpPeriodo.MoveNext()
                                    End While
                                    snpPeriodo.MoveFirst()
                                    If Not quebra Then
                                        GoTo proximo
                                    End If
                                End If
                                ' Prints any pending lotação/cargo header before the employee
                                ' line.
                                Controlar_Impressao_Cabecalho(Nivel)

                                ' Counts listed employees. A count of zero triggers the "no data"
                                ' message in vencido-com-saldo mode.
                                RegFuncionarios = RegFuncionarios + 1
                                glbLinhaImp.Value = ""
                                ' Employee line layout: matrícula masked with its contract after
                                ' "/" at column 1 (width 11), name at 13 (width 40), cargo at 53
                                ' (width 30), admission date at 84 (width 10).
                                supMontaLinha(glbLinhaImp, Format6(SnpRelatorio("cdMatricula").Value, "@@@@@@-@") & "/" & SnpRelatorio("Sqcontrato").Value, 11, "E", 1)
                                supMontaLinha(glbLinhaImp, SnpRelatorio("nmFuncionario").Value, 40, "E", 13)
                                supMontaLinha(glbLinhaImp, SnpRelatorio("DsCargo").Value, 30, "E", 53)
                                supMontaLinha(glbLinhaImp, Format6(SnpRelatorio("dtAdmissao").Value, "dd/mm/yyyy"), 10, "E", 84)
                                ImprimeLinha(glbLinhaImp.Value, True)
                                'Imprime dados do Periodo

                                While Not snpPeriodo.EOF
                                    If glbRelatorioCancelado Then
                                        Exit While
                                    End If

                                    ' In em aberto mode each period adds to the count printed
                                    ' afterwards as "Total Períodos"; programadas adds to the same
                                    ' counter further down.
                                    If optEmAberto.Value Then
                                        reglidosAberto = reglidosAberto + 1
                                    End If
                                    reglidos = True
                                    ' The type is chosen per period: the period's own positive
                                    ' cdTipoFerias overrides the employee's.
                                    LoccdTipoFerias = SnpRelatorio("cdTipoFerias").Value
                                    If Not IsNull(snpPeriodo("cdTipoFerias").Value) Then
                                        If snpPeriodo("cdTipoFerias").Value > 0 Then
                                            LoccdTipoFerias = snpPeriodo("cdTipoFerias").Value
                                        End If
                                    End If

                                    supMontaLinha(glbLinhaImp, LoccdTipoFerias, 2, "E", 1)
                                    ' Lost days = days lost for missed work and absence minus the
                                    ' days allowed for each. Example: 3 + 2 - (1 + 0) prints 4.
                                    supMontaLinha(glbLinhaImp, Str6(snpPeriodo("nrDiasPerdeAusencia").Value + snpPeriodo("nrDiasPerdeAfastamento").Value - (snpPeriodo("NrDiasAbonoAusencia").Value + snpPeriodo("NrDiasAbonoAfastamento").Value)), 4, "E", 6)
                                    supMontaLinha(glbLinhaImp, Format6(snpPeriodo("dtInicioPeriodo").Value, "dd/mm/yyyy"), 10, "E", 11)
                                    supMontaLinha(glbLinhaImp, Format6(snpPeriodo("dtFimPeriodo").Value, "dd/mm/yyyy"), 10, "E", 22)

                                    'DM16367 - 29/09/2017 - Alteração devido a problemas com o cálculo de saldo e adquirido. Quando era um período anterior ao adquirido, sempre indicava um saldo e, para permitir que esta condição ficasse coerente.
                                    If Format6(snpPeriodo("DtFimPeriodo").Value, "YYYYMM") > Format6(glbDtRef, "YYYYMM") Then
                                        supMontaLinha(glbLinhaImp, snpPeriodo("NrDiasAdquiridos").Value, 4, "E", 45)
                                    Else
                                        supMontaLinha(glbLinhaImp, snpPeriodo("NrDiasSaldoFeriasPeriodo").Value, 4, "E", 45)
                                    End If
                                    'DM16367 - Fim alteração

                                    While (Not snpInstalacaoFerias.EOF)
                                        If snpInstalacaoFerias("cdTipoFerias").Value = LoccdTipoFerias Then
                                            supMontaLinha(glbLinhaImp, DateAdd6("m", snpInstalacaoFerias("qtMesesConcessao").Value, snpPeriodo("dtFimPeriodo").Value), 10, "E", 33)
                                            snpInstalacaoFerias.MoveFirst()

                                            Exit While
                                        End If

                                        snpInstalacaoFerias.MoveNext()
                                    End While

                                    ' With a signature column the status message is left blank;
                                    ' otherwise MontaMensagem fills LocMensagem for the
                                    ' observation column.
                                    If chkAssinatura.Value = 1 Then
                                        LocMensagem = ""
                                    Else
                                        MontaMensagem()
                                    End If

                                    'chamado 67444
                                    If chkImprimirObservacoes.Value = 1 Then
                                        supMontaLinha(glbLinhaImp, LocMensagem, 32, "E", 100)
                                    End If
                                    'fim do chamado 67444

                                    If optProgramadas.Value Then
                                        reglidosAberto = reglidosAberto + 1
                                    End If
                                    ' The observation column is blanked here and written again
                                    ' after the concession fields.
                                    LocMensagem = " "

                                    ' Flags that a period line was produced for this employee.
                                    regVencidos = True

                                    If chkImprimirObservacoes.Value = 1 Then
                                        supMontaLinha(glbLinhaImp, LocMensagem, 32, "E", 100)
                                    End If

                                    ' Abono column (51): shown only when a concession exists and
                                    ' the flag has a value.
                                    If Not IsDate6(snpPeriodo("dtInicioConcessao").Value) Then
                                        supMontaLinha(glbLinhaImp, Space(5), 5, "E", 51)
                                    Else
                                        If Not IsNullOrEmpty(snpPeriodo("inPgtoAbono").Value) Then
                                            supMontaLinha(glbLinhaImp, snpPeriodo("inPgtoAbono").Value, 5, "E", 51)
                                        Else
                                            supMontaLinha(glbLinhaImp, Space(5), 5, "E", 51)
                                        End If
                                    End If

                                    ' 13th-salary column (57), with the same rule as abono.
                                    If Not IsDate6(snpPeriodo("dtInicioConcessao").Value) Then
                                        supMontaLinha(glbLinhaImp, Space(5), 5, "E", 57)
                                    Else
                                        If Not IsNullOrEmpty(snpPeriodo("inPgto13Salario").Value) Then
                                            supMontaLinha(glbLinhaImp, snpPeriodo("inPgto13Salario").Value, 5, "E", 57)
                                        Else
                                            supMontaLinha(glbLinhaImp, Space(5), 5, "E", 57)
                                        End If
                                    End If

                                    ' Coletivo column (62): "N" when inColetivo is 0 and blank
                                    ' otherwise, shown only when a concession exists.
                                    If Not IsDate6(snpPeriodo("dtInicioConcessao").Value) Then
                                        supMontaLinha(glbLinhaImp, Space(8), 8, "E", 62)
                                    Else
                                        If snpPeriodo("inColetivo").Value = 0 Then
                                            supMontaLinha(glbLinhaImp, "N", 8, "E", 62)
                                        Else
                                            supMontaLinha(glbLinhaImp, Space(8), 8, "E", 62)
                                        End If
                                    End If

                                    ' Advance column (67): null or false gives "N", true gives
                                    ' "S". It is blank when there is no concession.
                                    If Not IsDate6(snpPeriodo("dtInicioConcessao").Value) Then
                                        supMontaLinha(glbLinhaImp, Space(7), 7, "E", 67)
                                    Else
                                        If IsNull(snpPeriodo("inPagarComoAdto").Value) Then
                                            supMontaLinha(glbLinhaImp, "N", 7, "E", 67)
                                        Else
                                            If (snpPeriodo("inPagarComoAdto").Value) Then
                                                supMontaLinha(glbLinhaImp, "S", 7, "E", 67)
                                            Else
                                                supMontaLinha(glbLinhaImp, "N", 7, "E", 67)
                                            End If
                                        End If
                                    End If

                                    ' Concession start and end at columns 74 and 85. Days granted
                                    ' at 96 print 0 when there is no concession.
                                    supMontaLinha(glbLinhaImp, Format6(snpPeriodo("dtInicioConcessao").Value, "dd/mm/yyyy"), 10, "E", 74)
                                    supMontaLinha(glbLinhaImp, Format6(snpPeriodo("DtFimConcessao").Value, "dd/mm/yyyy"), 10, "E", 85)
                                    'CHAMADO 68140 Andamento de Férias x Histórico de Afastamento
                                    If IsDate6(snpPeriodo("dtInicioConcessao").Value) Then
                                        supMontaLinha(glbLinhaImp, snpPeriodo("NrDiasFeriasConcedidas").Value, 7, "E", 96)
                                    Else
                                        supMontaLinha(glbLinhaImp, 0, 7, "E", 96)
                                    End If


                                    ' Signature mode writes an underline at column 100 for a
                                    ' handwritten signature. Otherwise the status message is
                                    ' recalculated.
                                    If chkAssinatura.Value = 1 Then
                                        LocMensagem = "___________________"
                                        supMontaLinha(glbLinhaImp, LocMensagem, 32, "E", 100)
                                    Else
                                        MontaMensagem()
                                    End If

                                    ' chamado 67444
                                    If chkImprimirObservacoes.Value = 1 Then
                                        supMontaLinha(glbLinhaImp, LocMensagem, 32, "E", 100)
                                    End If
                                    'fim chamado 67444

                                    If chkImprimeLiquido.Value = 1 Then
                                        If IsDate6(snpPeriodo("dtInicioConcessao").Value) Then
                                            glbParametro = BuscaValorFicha("B", "VM", SnpRelatorio("cdMatricula").Value, SnpRelatorio("Sqcontrato").Value, "01/" & Format6(snpPeriodo("dtInicioConcessao").Value, "mm/yyyy"), 3, snpPeriodo("SqHabilitacaoFicha").Value, 1013, "")
                                            If glbParametro > 0 Then
                                                supMontaLinha(glbLinhaImp, funFormataValor(glbParametro, 2), 11, "D", 121)
                                                locTabNiveis(snpControleQuebra("nrNivel").Value).ValAtu += glbParametro
                                            End If
                                        End If
                                    End If
                                    ' Prints the assembled period line.
                                    ImprimeLinha(glbLinhaImp.Value, True)
                                    ' Missed-work and absence sub-lines cover the same period
                                    ' dates, so they print right under the period line.
                                    If chkIncluirFaltas.Value = 1 Then
                                        MontaFaltas(SnpRelatorio("cdMatricula").Value, SnpRelatorio("Sqcontrato").Value, snpPeriodo("dtInicioPeriodo").Value, snpPeriodo("dtFimPeriodo").Value)
                                    End If

                                    If (chkIncluirAfastamento.Value = 1) _
                                    Or chkSem.Value = 1 Then
                                        MontaAfastamento(SnpRelatorio("cdMatricula").Value, SnpRelatorio("Sqcontrato").Value, snpPeriodo("dtInicioPeriodo").Value, snpPeriodo("dtFimPeriodo").Value)
                                    End If
                                    ' Enables the blank line before the next total and marks the
                                    ' employee as having output.
                                    locImprimeTotal = True
                                    reglidosTipoVencimento = True
                                    If Not regVencidos And (optEmAberto.Value Or optTodos.Value) Then
                                        Controlar_Impressao_Cabecalho(Nivel)
                                        locImprimeTotal = True
                                        reglidosTipoVencimento = True
                                    End If
                                    ' Advances to the next period. In signature mode two blank
                                    ' lines follow each period.
                                    snpPeriodo.MoveNext()
                                    If chkAssinatura.Value = 1 Then
                                        ImprimeLinha("", True)
                                        ImprimeLinha("", True)
                                    End If

                                End While
                                ' A blank line closes the employee block before the period
                                ' recordset is closed.
                                ImprimeLinha("", True)
                                snpPeriodo.Close()
                                ' In em aberto mode, when no period line was flagged, the header
                                ' is forced and a note is placed at column 100. Otherwise any
                                ' counted periods print as a centred "Total Períodos" line and the
                                ' counter resets.
                                If Not reglidos And optEmAberto.Value Then
                                    Controlar_Impressao_Cabecalho(Nivel)
                                    If chkImprimirObservacoes.Value = 1 Then
                                        LocMensagem = "Falta impl. Periodo"
                                        supMontaLinha(glbLinhaImp, LocMensagem, 32, "E", 100)
                                    End If
                                    locImprimeTotal = True
                                    reglidosTipoVencimento = True
                                ElseIf reglidosAberto > 0 Then
                                    glbLinhaImp.Value = "Total Períodos: " & Str6(reglidosAberto)
                                    glbLinhaImp.Value = CentralizaLinha(glbLinhaImp.Value, 132)
                                    ImprimeLinha(glbLinhaImp.Value, True)
                                    ImprimeLinha("", True)
                                    reglidosAberto = 0
                                End If
                                ' An employee with output adds one to the slot of the current
                                ' lotação row's level, or to slot 0 without levels.
                                ' Analisar_Quebra_De_Nivel later rolls it up to the parent levels.
                                If reglidosTipoVencimento = True Then
                                    If Nivel > 0 Then
                                        locTabNiveis(snpControleQuebra("nrNivel").Value).reglidos += 1
                                    Else
                                        locTabNiveis(0).reglidos += 1
                                    End If
                                End If
                            End If
' Skipped employees jump here so the employee cursor still advances.
proximo:
                            SnpRelatorio.MoveNext()
                        End While
                        ' In vencido-com-saldo mode with a minimum, listing nobody cancels the
                        ' report and shows a warning.
                        If optVencidoSaldo.Value And Val(mskNrMinimoPeriodosVencidos.Text) > 0 And RegFuncionarios = 0 Then
                            glbRelatorioCancelado = True
                            supSMsgBox("Não existem dados para impressão.", vbExclamation + vbOKOnly)
                        End If
                        ' Final flush. With cargo breaks, levels close down to 1, cargo 0 forces
                        ' the last cargo total, and then all levels close into the grand total.
                        ' Without cargo breaks, all levels close at once.
                        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                            Analisar_Quebra_De_Nivel(1)
                            Analisar_Quebra_De_Cargo(0)
                            Analisar_Quebra_De_Nivel(0)
                        Else
                            Analisar_Quebra_De_Nivel(0)
                        End If

                        ' Closes the report output started by supInicializaRelatorio.
                        supFinalizaRelatorio()
                    End If
                End If
            End If


            ' Cleanup: the employee recordset is closed and the work table deleted. The pointer is
            ' restored and focus returns to the selected period option.
            SnpRelatorio.Close()
            '+
            If inTempWork <> "Funcionario" Then
                subTabWorkFuncionarioDelecao(inTempWork)
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            If optTodosPeriodos.Value Then
                SULibrary.supVoltaCampo(optTodosPeriodos)
            ElseIf optPeriodoAberto.Value Then
                SULibrary.supVoltaCampo(optPeriodoAberto)
            Else
                SULibrary.supVoltaCampo(optPeriodoFechado)
            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Restores the defaults: em aberto mode, date fields hidden, every inclusion and net-value box
    ''' unchecked, and observations checked.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        On Error GoTo Trata_Erro

        optEmAberto.Value = True
        optProgramadas.Value = False
        optTodos.Value = False
        optVencidoSaldo.Value = False
        optTerminoMes.Value = False
        mskDtDe.Visible = False
        MskDtAte.Visible = False
        'Chamado - P65788
        chkAssinatura.Value = vbUnchecked
        chkIncluirFaltas.Value = vbUnchecked
        chkIncluirAfastamento.Value = vbUnchecked
        chkSem.Value = vbUnchecked
        chkSoAfastamento.Value = 0
        optTodosPeriodos.Value = True
        optPeriodoAberto.Value = True
        optPeriodoFechado.Value = True
        chkImprimeLiquido.Value = vbUnchecked
        chkImprimirObservacoes.Value = 1 'chamado 67444

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Sets which optional sections the selection dialog shows and opens it with the shared
    ''' selection data. The chosen from/to dates are then copied into the date fields that
    ''' programadas mode uses.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        On Error GoTo Trata_Erro
        dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
        dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
        dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
        dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
        GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

        mskDtDe.Text = dadosSelecaoFuncionario.dtDe
        MskDtAte.Text = dadosSelecaoFuncionario.dtAte
        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' When a page was just ejected or a header is pending, it clears those flags and prints the
    ''' open lotação names down to locNivelCabecalho. The cargo name comes first only in
    ''' cargo-then-lotação order. Mid-page headers get two blank lines of separation first. Without
    ''' a pending header it prints only a new cargo name after a cargo break.
    ''' </summary>
    Private Sub Controlar_Impressao_Cabecalho(ByVal locNivelCabecalho As Short)

        If glbSaltouPagina Or locImprimeCabecalho Then
            locImprimeCabecalho = False
            If Not glbSaltouPagina Then
                ImprimeLinha("", True)
                ImprimeLinha("", True)
            End If
            glbSaltouPagina = False
            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo) Then
                If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                    ImprimeNomeLotacoes(locNivelCabecalho)
                Else
                    ImprimeNomeCargo(SnpRelatorio("cdCargo").Value, SnpRelatorio("DsCargo").Value)
                    ImprimeNomeLotacoes(locNivelCabecalho)
                End If
            Else
                ImprimeNomeLotacoes(locNivelCabecalho)
            End If
        Else
            If locQuebrouCargo Then
                ImprimeNomeCargo(SnpRelatorio("cdCargo").Value, SnpRelatorio("DsCargo").Value)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Sets the default selection range: from glbDtRef to the day before glbDtRef plus one month.
    ''' The form starts in em aberto mode with the date fields hidden, all periods, and observations
    ''' checked.
    ''' </summary>
    Public Sub Form_Load()
        '+
        '+ ROTINA ....: Form_Load
        '+ OBJETIVO ...: Carrega Valores Padrao da Tela
        '+ ACESSO .....: Privado
        On Error GoTo Trata_Erro

        ajustaPropriedadesPadrao(Me.Form) 'Chamado - P67444

        dadosSelecaoFuncionario.dtDe = Format6(glbDtRef, "dd/mm/yyyy")
        dadosSelecaoFuncionario.dtAte = Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy")

        ' The start field shows glbDtRef itself, while the selection stores it formatted
        ' dd/mm/yyyy.
        mskDtDe.Text = glbDtRef
        MskDtAte.Text = dadosSelecaoFuncionario.dtAte
        optEmAberto.Value = True
        optProgramadas.Value = False
        optTodos.Value = False
        mskDtDe.Visible = False
        MskDtAte.Visible = False
        ' Tells the selection logic to use the break organogram; Form_Unload resets it to 0.
        dadosSelecaoFuncionario.inOrganogramaQuebra = True

        optTodosPeriodos.Value = True

        chkImprimirObservacoes.Value = 1 'chamado 67444

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Closes every report recordset with errors ignored, since some are opened only while
    ''' printing, and clears the break-organogram flag.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)
        On Error Resume Next

        SnpRelatorio.Close()
        snpControleQuebra.Close()
        snpPeriodo.Close()
        snpInstalacaoFerias.Close()
        dadosSelecaoFuncionario.inOrganogramaQuebra = 0
    End Sub
    ''' <summary>
    ''' With Pimprime true the line is printed. Then, right after a page eject or when Pimprime is
    ''' false, the two-line column header and a blank line follow. The last heading varies:
    ''' "Assinatura", "Observações" or blank, with "Val. Líquido" appended when the net value is
    ''' requested. glbParametro is used as scratch text here.
    ''' </summary>
    Private Sub ImprimeLinha(ByRef pLinha As String, ByVal Pimprime As Object)
        '+
        '+ ROTINA ....: ImprimeLinha
        '+ OBJETIVO ...: Imprimir Linha
        '+ ACESSO .....: Publico
        '+ PARAMETROS .: Pimprime - Controla o eject de pagina
        Dim LocLinha As New VBLibrary.VB6FixedString(132)

        If Pimprime Then
            supImprimeLinha(pLinha)
        End If

        If glbSaltouPagina Or Not Pimprime Then
            supMontaLinha(LocLinha, "Matr/Contr" & " " & " " & "Nome " & Space(35) & "Cargo" & Space(26) & "Data Admissão", 132, "E", 1)
            supImprimeLinha(LocLinha.Value)
            'acrescentado em 27/10/2004
            glbParametro = ""
            If chkImprimeLiquido.Value <> vbUnchecked Then
                glbParametro = "Val. Líquido"
            End If
            If chkAssinatura.Value = 1 Then
                supMontaLinha(LocLinha, "Tp.Fe Perd. Período Aquisitivo  Vencimento Saldo Abono 13o  Col. Adiant.    Data Concessão     Dias Assinatura         " & glbParametro, 132, "E", 1)
            ElseIf chkImprimirObservacoes.Value = 1 Then
                supMontaLinha(LocLinha, "Tp.Fe Perd. Período Aquisitivo  Vencimento Saldo Abono 13o  Col. Adiant.    Data Concessão     Dias Observações        " & glbParametro, 132, "E", 1)
            Else

                supMontaLinha(LocLinha, "Tp.Fe Perd. Período Aquisitivo  Vencimento Saldo Abono 13o  Col. Adiant.    Data Concessão     Dias                    " & glbParametro, 132, "E", 1)
            End If
            supImprimeLinha(LocLinha.Value)
            '------------------------ Fim

            supImprimeLinha("")
        End If

    End Sub
    ''' <summary>
    ''' Prints "code - description" of the cargo and a blank line, then clears the cargo-break flag
    ''' so the name is not repeated. glbSQL is reused as scratch text.
    ''' </summary>
    Private Sub ImprimeNomeCargo(ByVal parcdCargo As Short, ByVal parDsCargo As String)
        '+
        '+ ROTINA ....: ImprimeNomeCargo
        '+ OBJETIVO ...: Imprimir Nome do Cargo
        '+ ACESSO .....: Privado
        glbSQL = CStr(parcdCargo) & " - " & parDsCargo
        ImprimeLinha(glbSQL, True)
        ImprimeLinha("", True)
        locQuebrouCargo = False
    End Sub
    ''' <summary>
    ''' Prints the open levels 1..parNivel, each indented by as many spaces as its stored level
    ''' number, followed by a blank line. Cleared slots have level 0 and an empty name, so they
    ''' print as empty lines.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)
        '+
        '+ ROTINA ....: ImprimeNomeLotacoes
        '+ OBJETIVO ...: Imprimir Nome e Código da lotação
        '+ ACESSO .....: Privado 
        Dim Nivel As Short
        For Nivel = 1 To parNivel
            glbSQL = String6(locTabNiveis(Nivel).Nivel, " ") & locTabNiveis(Nivel).nome
            ImprimeLinha(glbSQL, True)
        Next
        supImprimeLinha("")

    End Sub
    ''' <summary>
    ''' Prints a level's total only when the level is within the totalization level and has counted
    ''' employees. It may request a page eject and always requests a header reprint. The count line
    ''' pads so an optional net value ends at column 131. Example: 61 spaces, a 28-character label
    ''' and 4 digits reach column 93; an 8-character value then gets 30 spaces.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)
        Dim locDsTotal As String
        '+
        '+ ROTINA ....: Imprimir_Totais_Por_Nivel
        '+ ACESSO .....: Privado 
        If (Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao) Then
            If (locTabNiveis(Nivel).reglidos <> 0) Then
                If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina) And (Not glbSaltouPagina) Then
                    locSaltarDePagina = True
                End If
                locImprimeCabecalho = True
                If locImprimeTotal Then
                    supImprimeLinha("")
                    locImprimeTotal = False
                End If

                supImprimeLinha(locTabNiveis(Nivel).nome, "<CR>")
                glbParametro = ""
                If chkImprimeLiquido.Value <> vbUnchecked Then
                    If locTabNiveis(Nivel).ValAtu > 0 Then
                        glbParametro = funFormataValor(locTabNiveis(Nivel).ValAtu, 2)
                    End If
                End If
                locDsTotal = String6(61, " ") & "Quantidade de Funcionarios: " & Format6(locTabNiveis(Nivel).reglidos, "@@@@") & Space(131 - (89 + 4 + Len6(glbParametro))) & glbParametro
                supImprimeLinha(locDsTotal)
            End If
        End If
    End Sub
    ''' <summary>
    ''' With ZeraNivel the slot is blanked. Otherwise it is loaded from the current
    ''' snpControleQuebra row: level set to the slot index, the code, and a name made of the masked
    ''' code, "-" and the lotação name. Value and count are zeroed in both cases.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)
        '+
        '+ ROTINA ....: Inicializar_Array_De_Niveis
        '+ ACESSO .....: Privado
        '+ RETORNO ....: -

        If ZeraNivel Then
            locTabNiveis(Nivel).Nivel = 0
            locTabNiveis(Nivel).cdLotacao = ""
            locTabNiveis(Nivel).nome = ""
        Else
            locTabNiveis(Nivel).Nivel = Nivel
            locTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
            locTabNiveis(Nivel).nome = (supEditaMascara(snpControleQuebra("cdLotacao").Value, locMascara)) & "-" & snpControleQuebra("nmLotacao").Value
        End If

        locTabNiveis(Nivel).ValAtu = 0
        locTabNiveis(Nivel).reglidos = 0
    End Sub

    ''' <summary>
    ''' Prints absence sub-lines for absences overlapping the period dates (starting in it, ending
    ''' in it, open-ended from before its end, or spanning it). One box alone restricts motives by
    ''' inPerdeFerias "S" or "N"; both boxes apply no motive filter. Lines show the start at 40, the
    ''' end or " a Per. Aberto" at 50, and the motive at 66.
    ''' </summary>
    Private Sub MontaAfastamento(ByVal PMatricula, ByVal PsqContrato, ByVal PDtInicio, ByVal PdtFim)
        '+
        '+ ROTINA ....: MontaAfastamento
        '+ OBJETIVO ...: Montar Afastamento
        '+ ACESSO .....: Privado 
        '+ PARAMETROS .: PDtInicio - Dt Inicio
        '+             : PDtFim - Dt Fim
        '+ RETORNO ....: -
        '
        'Chamado - P65788
        If chkIncluirAfastamento.Value = vbChecked Or chkSem.Value = vbChecked Then
            ' The line buffer is not cleared between rows; each row overwrites the same columns.
            Dim glbLinhaImp As New VBLibrary.VB6FixedString(132) 'Chamado - P65788
            glbLinhaImp.Value = ""
            glbSQL = "SELECT HistoricoAfastamento.dtInicioAfastamento, HistoricoAfastamento.dtFimAfastamento, HistoricoAfastamento.cdMotivoAfastamento"
            glbSQL = glbSQL & ", MotivoAfastamento.dsAfastamento"
            glbSQL = glbSQL & " FROM HistoricoAfastamento, MotivoAfastamento"
            glbSQL = glbSQL & " WHERE HistoricoAfastamento.cdMatricula = " & PMatricula
            glbSQL = glbSQL & " AND  HistoricoAfastamento.SqContrato = " & PsqContrato
            glbSQL = glbSQL & " AND MotivoAfastamento.cdAfastamento = HistoricoAfastamento.cdMotivoAfastamento"
            glbSQL = glbSQL & " AND (HistoricoAfastamento.dtInicioAfastamento BETWEEN #" & Format6(PDtInicio, "mm/dd/yyyy") & "# AND #" & Format6(PdtFim, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & " OR HistoricoAfastamento.dtFimAfastamento BETWEEN #" & Format6(PDtInicio, "mm/dd/yyyy") & "# AND #" & Format6(PdtFim, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & " OR  (HistoricoAfastamento.dtInicioAfastamento <= #" & Format6(PdtFim, "mm/dd/yyyy") & "# AND HistoricoAfastamento.dtFimAfastamento IS NULL)"
            glbSQL = glbSQL & " OR (HistoricoAfastamento.dtInicioAfastamento < #" & Format6(PDtInicio, "mm/dd/yyyy") & "# AND dtFimAfastamento > #" & Format6(PdtFim, "mm/dd/yyyy") & "#))"

            ' The motive filter is added only when exactly one of the two boxes is checked.
            If Not (chkIncluirAfastamento.Value = 1 And chkSem.Value = 1) Then
                If chkIncluirAfastamento.Value = 1 Then
                    glbSQL = glbSQL & " AND  HistoricoAfastamento.cdMotivoAfastamento IN (SELECT MotivoAfastamento.cdAfastamento FROM MotivoAfastamentoIntervalo WHERE MotivoAfastamentoIntervalo.inPerdeFerias = " & Chr(34) & "S" & Chr(34) & ")"
                Else
                    glbSQL = glbSQL & " AND  HistoricoAfastamento.cdMotivoAfastamento IN (SELECT MotivoAfastamento.cdAfastamento FROM MotivoAfastamentoIntervalo WHERE MotivoAfastamentoIntervalo.inPerdeFerias = " & Chr(34) & "N" & Chr(34) & ")"
                End If
            End If
            glbSQL = glbSQL & " ORDER BY HistoricoAfastamento.dtInicioAfastamento"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpAfastamento) Then
                Exit Sub
            End If
            ' An empty first result returns here, so the second query below does not run.
            If snpAfastamento.EOF Then
                snpAfastamento.Close()
                Exit Sub
            Else
                'Imprime Cabeçalho
                supMontaLinha(glbLinhaImp, "Afast.: ", 8, "E", 28)
                While Not snpAfastamento.EOF
                    supMontaLinha(glbLinhaImp, snpAfastamento("dtInicioAfastamento").Value, 10, "E", 40)
                    If IsDate6(snpAfastamento("dtFimAfastamento").Value) Then
                        supMontaLinha(glbLinhaImp, " a " & snpAfastamento("dtFimAfastamento").Value, 14, "E", 50)
                    Else
                        supMontaLinha(glbLinhaImp, " a Per. Aberto", 14, "E", 50)
                    End If
                    ' - Imprime o motivo de afastamento.
                    supMontaLinha(glbLinhaImp, snpAfastamento("cdMotivoAfastamento").Value & "-" & snpAfastamento("dsAfastamento").Value, 45, "E", 66)
                    ImprimeLinha(glbLinhaImp.Value, True)
                    snpAfastamento.MoveNext()
                End While
                snpAfastamento.Close()
            End If

            'Chamado - P65788
            If chkIncluirAfastamento.Value = 1 And chkSem.Value = 1 Then
                glbSQL = "SELECT HistoricoAfastamento.dtInicioAfastamento, HistoricoAfastamento.dtFimAfastamento, HistoricoAfastamento.cdMotivoAfastamento"
                glbSQL = glbSQL & ", MotivoAfastamento.dsAfastamento"
                glbSQL = glbSQL & " FROM HistoricoAfastamento, MotivoAfastamento"
                glbSQL = glbSQL & " WHERE HistoricoAfastamento.cdMatricula = " & PMatricula
                glbSQL = glbSQL & " AND  HistoricoAfastamento.SqContrato = " & PsqContrato
                glbSQL = glbSQL & " AND MotivoAfastamento.cdAfastamento = HistoricoAfastamento.cdMotivoAfastamento"
                glbSQL = glbSQL & " AND (HistoricoAfastamento.dtInicioAfastamento BETWEEN #" & Format6(PDtInicio, "mm/dd/yyyy") & "# AND #" & Format6(PdtFim, "mm/dd/yyyy") & "#"
                glbSQL = glbSQL & " OR HistoricoAfastamento.dtFimAfastamento BETWEEN #" & Format6(PDtInicio, "mm/dd/yyyy") & "# AND #" & Format6(PdtFim, "mm/dd/yyyy") & "#"
                glbSQL = glbSQL & " OR  (HistoricoAfastamento.dtInicioAfastamento <= #" & Format6(PdtFim, "mm/dd/yyyy") & "# AND HistoricoAfastamento.dtFimAfastamento IS NULL)"
                glbSQL = glbSQL & " OR (HistoricoAfastamento.dtInicioAfastamento < #" & Format6(PDtInicio, "mm/dd/yyyy") & "# AND dtFimAfastamento > #" & Format6(PdtFim, "mm/dd/yyyy") & "#))"

                If chkIncluirAfastamento.Value = 1 Then
                    glbSQL = glbSQL & " AND  HistoricoAfastamento.cdMotivoAfastamento IN (SELECT MotivoAfastamento.cdAfastamento FROM MotivoAfastamentoIntervalo WHERE MotivoAfastamentoIntervalo.inPerdeFerias = " & Chr(34) & "S" & Chr(34) & ")"
                End If
                glbSQL = glbSQL & " ORDER BY HistoricoAfastamento.dtInicioAfastamento"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpAfastamento) Then
                    Exit Sub
                End If
                If snpAfastamento.EOF Then
                    snpAfastamento.Close()
                    Exit Sub
                Else
                    'Imprime Cabeçalho
                    supMontaLinha(glbLinhaImp, "Afast.: ", 8, "E", 28)
                    While Not snpAfastamento.EOF
                        supMontaLinha(glbLinhaImp, snpAfastamento("dtInicioAfastamento").Value, 10, "E", 40)
                        If IsDate6(snpAfastamento("dtFimAfastamento").Value) Then
                            supMontaLinha(glbLinhaImp, " a " & snpAfastamento("dtFimAfastamento").Value, 14, "E", 50)
                        Else
                            supMontaLinha(glbLinhaImp, " a Per. Aberto", 14, "E", 50)
                        End If
                        ' - Imprime o motivo de afastamento.
                        supMontaLinha(glbLinhaImp, snpAfastamento("dsAfastamento").Value, 30, "E", 66)
                        ImprimeLinha(glbLinhaImp.Value, True)
                        snpAfastamento.MoveNext()
                    End While
                    snpAfastamento.Close()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Prints missed-work sub-lines for absence entries whose start or end falls within the period
    ''' dates and whose type has inPerdeFerias "S". Dates print dd/mm/yyyy at columns 40 and 50 and
    ''' the description at 66, under a "Faltas: " label.
    ''' </summary>
    Private Sub MontaFaltas(ByVal PMatricula, ByVal PsqContrato, ByVal PDtInicio, ByVal PdtFim)
        '+
        '+ ROTINA ....: MontaFaltas
        '+ OBJETIVO ...: Montar Faltas
        '+ ACESSO .....: Privado 
        '+ PARAMETROS .: PDtInicio - Dt Inicio
        '+             : PDtFim - Dt Fim
        '+ RETORNO ....: -
        '
        Dim glbLinhaImp As New VBLibrary.VB6FixedString(132)
        glbLinhaImp.Value = ""
        glbSQL = "SELECT MovimentoFrequencia.CdAusencia, MovimentoFrequencia.dtInicio, MovimentoFrequencia.dtFim, Ausencia.dsAusencia FROM MovimentoFrequencia, Ausencia"
        glbSQL = glbSQL & " WHERE MovimentoFrequencia.cdMatricula = " & PMatricula
        glbSQL = glbSQL & " AND MovimentoFrequencia.SqContrato = " & PsqContrato
        glbSQL = glbSQL & " AND  MovimentoFrequencia.CdAusencia = Ausencia.cdAusencia"
        glbSQL = glbSQL & " AND (MovimentoFrequencia.dtInicio BETWEEN #" & Format6(PDtInicio, "mm/dd/yyyy") & "# AND #" & Format6(PdtFim, "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & " OR MovimentoFrequencia.dtFim BETWEEN #" & Format6(PDtInicio, "mm/dd/yyyy") & "# AND #" & Format6(PdtFim, "mm/dd/yyyy") & "#)"
        glbSQL = glbSQL & " AND  MovimentoFrequencia.CdAusencia IN"
        glbSQL = glbSQL & " (SELECT Ausencia.cdAusencia FROM Ausencia WHERE Ausencia.inPerdeFerias = " & Chr(34) & "S" & Chr(34) & ")" 'Chamado - P65788
        glbSQL = glbSQL & " ORDER BY MovimentoFrequencia.dtInicio"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpFaltas) Then
            Exit Sub
        End If
        If snpFaltas.EOF Then
            snpFaltas.Close()
            Exit Sub
        Else
            'Imprime Cabeçalho
            supMontaLinha(glbLinhaImp, "Faltas: ", 8, "E", 28)
            While Not snpFaltas.EOF
                supMontaLinha(glbLinhaImp, Format6(snpFaltas("dtInicio").Value, "dd/mm/yyyy"), 10, "E", 40)
                supMontaLinha(glbLinhaImp, " a " & Format6(snpFaltas("dtFim").Value, "dd/mm/yyyy"), 13, "E", 50)
                supMontaLinha(glbLinhaImp, snpFaltas("DsAusencia").Value, 25, "E", 66)
                ImprimeLinha(glbLinhaImp.Value, True)
                snpFaltas.MoveNext()
            End While
            snpFaltas.Close()
        End If
    End Sub
    ''' <summary>
    ''' Classifies the current snpPeriodo row into LocMensagem, checking in order: zero balance
    ''' gives blank; no concession with a due month before the reference month gives "Vencto Dobro";
    ''' critical month equal to the reference month gives "Férias Vencendo"; then "Afastado", "Falta
    ''' Complemento" and "Periodo Aberto". LoccdTipoFerias must be set before the call.
    ''' </summary>
    Private Sub MontaMensagem()
        Dim snpTempoPerdidoMes As DAORecordset
        Dim LocDtFim As String

        LocDtFim = ""
        LocMensagem = " "
        'Testa se validas é zero
        If snpPeriodo("NrDiasSaldoFeriasPeriodo").Value + snpPeriodo("NrDiasSaldoAbonoPeriodo").Value = 0 Then
            GoTo FimMsg
        End If

        'Calcula previsão de Data de ferias
        'chamado - P65788
        snpInstalacaoFerias.MoveFirst()
        ' The due date is period end plus qtMesesConcessao months. The critical-window start is
        ' the due date minus qtMesesCritica months. Example: 12 and 2 months put the window start
        ' two months before the due date.
        While (Not snpInstalacaoFerias.EOF)
            If snpInstalacaoFerias("cdTipoFerias").Value = LoccdTipoFerias Then
                LocDtvenc = DateAdd6("m", snpInstalacaoFerias("qtMesesConcessao").Value, snpPeriodo("dtFimPeriodo").Value)
                LocDtFim = DateAdd6("m", snpInstalacaoFerias("qtMesesCritica").Value * -1, LocDtvenc)
                snpInstalacaoFerias.MoveFirst()
                Exit While
            Else
                If LoccdTipoFerias = 0 Then
                    If snpInstalacaoFerias("cdTipoFerias").Value = LoccdTipoFerias Then
                        LocDtvenc = DateAdd6("m", snpInstalacaoFerias("qtMesesConcessao").Value, snpPeriodo("dtFimPeriodo").Value)
                        LocDtFim = DateAdd6("m", snpInstalacaoFerias("qtMesesCritica").Value * -1, LocDtvenc)
                        snpInstalacaoFerias.MoveFirst()
                        Exit While
                    End If
                End If
            End If

            snpInstalacaoFerias.MoveNext()
        End While

        'Testa se já está vencida e o período está em aberto
        If (IsNull(snpPeriodo("dtInicioConcessao").Value)) AndAlso CDbl(Format6(Year(LocDtvenc), "0000") & Format6(Month(LocDtvenc), "00")) < CDbl(Format6(Year(glbDtRef), "0000") & Format6(Month(glbDtRef), "00")) Then
            LocMensagem = "Vencto Dobro"
            GoTo FimMsg
        ElseIf LocDtFim <> "" Then
            If CDbl(Format6(Year(LocDtFim), "0000") & Format6(Month(LocDtFim), "00")) = CDbl(Format6(Year(glbDtRef), "0000") & Format6(Month(glbDtRef), "00")) Then
                LocMensagem = "Férias Vencendo"
                GoTo FimMsg
            End If
        Else
            LocMensagem = "Não existe instalação de férias"
        End If

        'Testa se o funcionário está afastado 
        glbSQL = "select COALESCE(DtFimAfastamento, '12/31/2999') as DtFimAfastamento from HistoricoAfastamento "
        glbSQL = glbSQL & " WHERE CdMatricula = " & SnpRelatorio("cdMatricula").Value
        glbSQL = glbSQL & " AND SqContrato = " & SnpRelatorio("Sqcontrato").Value
        glbSQL = glbSQL & " AND (#" & Format6(snpPeriodo("dtFimPeriodo").Value, "mm/dd/yyyy") & "# BETWEEN dtInicioAfastamento AND dtFimAfastamento)"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpTempoPerdidoMes) Then
            Exit Sub
        End If
        If Not snpTempoPerdidoMes.EOF Then
            LocMensagem = "Afastado"
            GoTo FimMsg
        Else
            snpTempoPerdidoMes.Close()

            'Testa se o periodo de Férias está em aberto
            If (snpPeriodo("NrDiasSaldoFeriasPeriodo").Value > 0 And snpPeriodo("NrDiasSaldoFeriasPeriodo").Value < snpPeriodo("NrDiasFeriasDireito").Value) Then
                LocMensagem = "Falta Complemento"
                GoTo FimMsg
            End If
            ' A period that ends after glbDtRef is still accruing.
            If DateTime.Compare(CDate6(snpPeriodo("dtFimPeriodo").Value), CDate6(glbDtRef)) > 0 Then
                LocMensagem = "Periodo Aberto"
            End If
        End If
FimMsg:
    End Sub
    ''' <summary>
    ''' Hides the programadas date fields. Like the other mode handlers, it enables the
    ''' minimum-period field only in vencido-com-saldo mode and otherwise disables and clears it.
    ''' </summary>
    Public Sub optEmAberto_Click()
        On Error GoTo Trata_Erro

        If optEmAberto.Value Then
            mskDtDe.Visible = False
            MskDtAte.Visible = False
        End If

        If optVencidoSaldo.Value Then
            mskNrMinimoPeriodosVencidos.Enabled = True
        Else
            mskNrMinimoPeriodosVencidos.Enabled = False
            mskNrMinimoPeriodosVencidos.Clear()
        End If

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Runs the framework validation on the option when it loses focus; the other mode options do
    ''' the same.
    ''' </summary>
    Public Sub optEmAberto_Leave()
        On Error GoTo Trata_Erro

        supValidaCampo(optEmAberto)

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Programadas is the only mode that shows the concession date range fields.
    ''' </summary>
    Public Sub optProgramadas_Click()
        On Error GoTo Trata_Erro

        If optProgramadas.Value Then
            mskDtDe.Visible = True
            MskDtAte.Visible = True
        End If

        If optVencidoSaldo.Value Then
            mskNrMinimoPeriodosVencidos.Enabled = True
        Else
            mskNrMinimoPeriodosVencidos.Enabled = False
            mskNrMinimoPeriodosVencidos.Clear()
        End If

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub optProgramadas_Leave()
        On Error GoTo Trata_Erro

        supValidaCampo(optProgramadas)

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub


    ''' <summary>
    ''' Término-no-mês hides the date fields and applies the shared minimum-field rule.
    ''' </summary>
    Public Sub optTerminoMes_Click()
        On Error GoTo Trata_Erro

        If optTerminoMes.Value Then
            mskDtDe.Visible = False
            MskDtAte.Visible = False
        End If

        If optVencidoSaldo.Value Then
            mskNrMinimoPeriodosVencidos.Enabled = True
        Else
            mskNrMinimoPeriodosVencidos.Enabled = False
            mskNrMinimoPeriodosVencidos.Clear()
        End If

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub
    Public Sub optTerminoMes_Leave()
        On Error GoTo Trata_Erro

        supValidaCampo(optTerminoMes)

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub
    Public Sub optTodos_Click()
        On Error GoTo Trata_Erro

        If optTodos.Value Then
            mskDtDe.Visible = False
            MskDtAte.Visible = False
        End If

        If optVencidoSaldo.Value Then
            mskNrMinimoPeriodosVencidos.Enabled = True
        Else
            mskNrMinimoPeriodosVencidos.Enabled = False
            mskNrMinimoPeriodosVencidos.Clear()
        End If

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub
    Public Sub optTodos_Leave()
        On Error GoTo Trata_Erro

        supValidaCampo(optTodos)

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Enables the minimum-period field and defaults it to "0", which the print loop reads as no
    ''' minimum. Leaving the mode disables and clears the field.
    ''' </summary>
    Public Sub optVencidoSaldo_Click()
        On Error GoTo Trata_Erro

        If optVencidoSaldo.Value Then
            mskDtDe.Visible = False
            MskDtAte.Visible = False
            mskNrMinimoPeriodosVencidos.Enabled = True
            If Trim(mskNrMinimoPeriodosVencidos.Text) = "" Then
                mskNrMinimoPeriodosVencidos.Text = "0"
            End If
        Else
            mskNrMinimoPeriodosVencidos.Enabled = False
            mskNrMinimoPeriodosVencidos.Clear()
        End If

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub optVencidoSaldo_Leave()
        On Error GoTo Trata_Erro

        supValidaCampo(optVencidoSaldo)

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Form controls typed as SUControls interfaces. The handlers and sbbButtonBar_Imprime read and
    ''' set them directly.
    ''' </summary>
    Public WithEvents chkAssinatura As SUControls.ISUCheckBox
    Public WithEvents chkImprimirObservacoes As SUControls.ISUCheckBox
    Public WithEvents mskNrMinimoPeriodosVencidos As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents chkSoAfastamento As SUControls.ISUCheckBox
    Public WithEvents MskDtAte As SUControls.ISUMask
    Public WithEvents optPeriodoAberto As SUControls.ISUOptionButton
    Public WithEvents optPeriodoFechado As SUControls.ISUOptionButton
    Public WithEvents optEmAberto As SUControls.ISUOptionButton
    Public WithEvents optVencidoSaldo As SUControls.ISUOptionButton
    Public WithEvents optProgramadas As SUControls.ISUOptionButton
    Public WithEvents mskDtDe As SUControls.ISUMask
    Public WithEvents optTerminoMes As SUControls.ISUOptionButton
    Public WithEvents chkImprimeLiquido As SUControls.ISUCheckBox
    Public WithEvents chkIncluirFaltas As SUControls.ISUCheckBox
    Public WithEvents chkSem As SUControls.ISUCheckBox
    Public WithEvents chkIncluirAfastamento As SUControls.ISUCheckBox
    Public WithEvents optTodos As SUControls.ISUOptionButton
    Public WithEvents optTodosPeriodos As SUControls.ISUOptionButton

    ''' <summary>
    ''' Passes the hosting form to the SUControlador base.
    ''' </summary>
    Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)

    End Sub

End Class
