' Produces the "DEMONSTRATIVO INCIDÊNCIA INSS" report when the button bar's print event fires. It
' first checks the form's options and sizes per-verba accumulator arrays. It then builds a
' filtered employee query and calls ProcessaFuncionarios, and reads the temporary table back in
' lotação order. For each employee it loads the month's FichaFinanceira entries into display lists
' and adds their values into arrays indexed by verba code and current lotação level, separately
' for Ativo, Inativo and Pensionista, and optionally for employees with a rescission date. A
' lotação cursor walks forward in step with the sorted employees so that level breaks reach
' Analisar_Quebra_De_Nivel, and labelled exits close whatever has been opened.
Imports GP.Comum
Imports GP.DAO
Imports GP.Dominio
Imports SUControls
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class frmDemonstrativoINSSFolha
    Inherits frmBase

    ''' <summary>
    ''' Runs the whole report in one pass, and its steps depend on order. Validation comes first,
    ''' then sizing of the accumulator arrays, creation of the temporary table, the employee query,
    ''' ProcessaFuncionarios, the sorted read-back and the per-employee loop, and cleanup last. The
    ''' cleanup labels are stacked so that a GoTo to any of them also runs every label below it.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        ' Holds one employee's FichaFinanceira rows joined with Verba. It is reopened for every
        ' employee and closed before moving to the next, so it never spans two employees.
        Dim Snp As DAORecordset
        ' Returns a single row holding the highest verba code. That code becomes the upper bound
        ' of the first dimension of every accumulator array.
        Dim snpNroVerbas As DAORecordset
        Dim LocCod As Short
        ' Holds either the literal "Funcionario" or a generated work table name. Later steps
        ' compare it with "Funcionario" to decide whether to rewrite table names in the SQL and
        ' whether to delete the work table at the end.
        Dim locTabWork As Object
        ' Caches funProcuraTipoProcesso(0, 28) once per run. It chooses how complement values are
        ' accumulated for every entry.
        Dim vFINFORMADO As Short
        Dim I As Short

        ' Set to -1, which is True in the VB6 convention, at the start of every print run. The
        ' routines it affects read it outside this method.
        LocPrimVez = -1

        ' The reference month may be at most one month past glbDtRef. A date one month later
        ' passes, while two months later shows the warning and returns focus to the button bar.
        If CDate6(locData) > CDate6(DateAdd6("m", 1, glbDtRef)) Then
            supSMsgBox("Referência não pode ser maior que " & Format6(CDate6(glbDtRef), "mm/yyyy") & "!", vbExclamation)
            supVoltaCampo(sbbButtonBar)
            Exit Sub
        End If

        ' In the selected-verbas mode, only the first slot of locVerbas is checked. Later slots
        ' may be empty and are skipped when the IN and OR lists are built.
        If optSeleciona.Value = True Then
            If locVerbas(1).campo1 = "" Then
                supSMsgBox("Informe as Verbas!", vbExclamation)
                trgVerbas.Enabled = True
                supVoltaCampo(trgVerbas)
                Exit Sub
            End If
        End If

        ' At least one payment method must be checked. The SQL block built from these boxes always
        ' ends in "OR" or "or" and is closed by overwriting those two characters, so with no box
        ' checked the group would be malformed.
        If chkDinheiro.Value = 0 And chkCheque.Value = 0 And chkCredito.Value = 0 Then
            supSMsgBox("Informe pelo menos uma opção de Pagamento!", vbExclamation)
            supVoltaCampo(chkDinheiro)
            Exit Sub
        End If

        ' A calculation type must be chosen before the queries run, because locTpCalculo filters
        ' FichaFinanceira.tpCalculo in both the EXISTS subquery and the per-employee query.
        If cboTpCalculo.ListIndex = -1 Then
            supSMsgBox("Selecione o tipo de cálculo.", vbExclamation)
            supVoltaCampo(cboTpCalculo)
            Exit Sub
        End If

        Dim sgprocesso As New VB6FixedString(4)
        Dim LocDescProcesso As New VB6FixedString(4)
        ' The highest verba code lets each verba code index its own row in the accumulator arrays,
        ' so no lookup is needed when totals are added.
        glbSQL = "SELECT MAX(cdVerba) AS nroVerbas FROM Verba"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpNroVerbas) Then
            Exit Sub
        End If

        ' The second dimension runs from 0 to the deeper of the page-break and totalization
        ' levels, plus one. For example, nrNivelSaltoPagina 2 and nrNivelTotalizacao 3 give 0..4.
        ' If the Verba table has no rows, the arrays are not resized at all.
        If Not snpNroVerbas.EOF Then
            Redim6(LocVerbasNivelAt, 0, snpNroVerbas!nroVerbas.Value, 0, If(dadosSelecaoFuncionario.nrNivelSaltoPagina > dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao) + 1)
            Redim6(LocVerbasNivelAp, 0, snpNroVerbas!nroVerbas.Value, 0, If(dadosSelecaoFuncionario.nrNivelSaltoPagina > dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao) + 1)
            Redim6(LocVerbasNivelPe, 0, snpNroVerbas!nroVerbas.Value, 0, If(dadosSelecaoFuncionario.nrNivelSaltoPagina > dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao) + 1)
            ' Keeps the highest verba code so later routines can loop over every row of the
            ' accumulator arrays.
            LocTotalVerbas = snpNroVerbas!nroVerbas.Value
            ' The four arrays for employees with a rescission date are sized only when that option
            ' is checked. They are also written only under the same option, in the block that
            ' begins with the "separar demitidos marcado" test.
            If chkSepararDemitidos.Value = 1 Then
                Redim6(LocVerbasNivelD, 0, snpNroVerbas!nroVerbas.Value, 0, If(dadosSelecaoFuncionario.nrNivelSaltoPagina > dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao) + 1)
                Redim6(LocVerbasNivelDAt, 0, snpNroVerbas!nroVerbas.Value, 0, If(dadosSelecaoFuncionario.nrNivelSaltoPagina > dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao) + 1)
                Redim6(LocVerbasNivelDAp, 0, snpNroVerbas!nroVerbas.Value, 0, If(dadosSelecaoFuncionario.nrNivelSaltoPagina > dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao) + 1)
                Redim6(LocVerbasNivelDPe, 0, snpNroVerbas!nroVerbas.Value, 0, If(dadosSelecaoFuncionario.nrNivelSaltoPagina > dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao) + 1)
            End If
        End If

        ' mskdtRef holds month and year, so prefixing "01/" gives the first day of the reference
        ' month. That date filters dtCompetencia and appears in the report header.
        locDataReferencia = CDate6("01" & "/" & mskdtRef.FormattedText)

        ' The last day is built from CalculaNrDiasMes, formatted as two digits, and the same
        ' month/year text. A 30-day month gives "30/" followed by the mask text.
        locDataReferenciaFim = CDate6(Format6(CalculaNrDiasMes(locDataReferencia), "00") & "/" & mskdtRef.FormattedText)

        ' The temporary table is named after Timer6 (seconds since midnight) formatted to six
        ' digits. Two runs that start within the same second would therefore generate the same
        ' name.
        locNomeTabela = "TMP" & Format6(Timer6(), "000000")

        ' The hourglass and the disabled form stay in place until the PULA01 block restores them.
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' Enabled is flipped rather than set. The matching flip at PULA01 returns the form to the
        ' state it had before printing.
        Me.Enabled = Not Me.Enabled

        'cria a tabela temporária que terá o conteudo ordenado
        If Not CriaTabelaTemp() Then
            ' The temporary table receives the employee rows that are later read back in sorted
            ' order. Without it the ordered SELECT further down has nothing to read.
            supSMsgBox("Erro na criação da tabela temporária no Banco de Dados GPWork!", vbExclamation)
            Exit Sub
        End If
        ' Organograma 0 means none was chosen. In that case the main organograma is used, so the
        ' mask and lotação query always have a concrete code.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If
        ' The lotação mask belongs to the chosen organograma. Together with Monta_Lotacao it
        ' determines how many leading characters of a lotação code make up one level.
        locMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
        supTiraMascara(locMascara, LocCod)

        ' The header level is the deeper of the totalization and page-break levels. It controls
        ' the lotação query, the prefix length and the size of locTabNiveis.
        locNivelCabecalho = dadosSelecaoFuncionario.nrNivelTotalizacao
        If dadosSelecaoFuncionario.nrNivelSaltoPagina > dadosSelecaoFuncionario.nrNivelTotalizacao Then
            locNivelCabecalho = dadosSelecaoFuncionario.nrNivelSaltoPagina
        End If

        ' LocTamanhoMascara is the prefix length that compares employees with lotação rows and
        ' sorts the temporary table. It stays 0 when no level is chosen, and then the matching
        ' loop never advances the lotação cursor.
        LocTamanhoMascara = 0
        If locNivelCabecalho > 0 Then
            LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
        End If

        ' Loads the lotação rows of the organograma, ordered by code and limited to levels up to
        ' the header level. This cursor is walked forward in step with the employees, so both must
        ' follow the same code order.
        glbSQL = ("SELECT * FROM Lotacao WHERE Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma)
        If locNivelCabecalho > 0 Then
            glbSQL = (glbSQL & " AND Lotacao.nrNivel <= " & locNivelCabecalho)
        End If

        glbSQL = (glbSQL & " order by Lotacao.CdLotacao")


        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpControleQuebra) Then
            Exit Sub
        End If

        ' With no lotação rows nothing can be grouped. Control jumps to PULA02, which skips the
        ' report and closes only the lotação cursor.
        If snpControleQuebra.EOF Then
            supSMsgBox("Não existe Lotação para classificação.", vbExclamation)
            GoTo PULA02
        End If


        ' Opens the progress window that the employee loop updates. It is destroyed both after the
        ' loop and again in the PULA01 block.
        InstanciaProgressoCria("Processando", 1, False, "Aguarde", "Selecionando ", " ", " ", False)
        DoEvents6()
        ' The default source is the Funcionario table. A separate work table is built when the
        ' period is not glbDtRef's month or when the cedência or função options are set. That
        ' table is created here and removed in the PULA02 block.
        locTabWork = "Funcionario"
        If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy") Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            'cria Tabela de Trabalho
            locTabWork = "Work" & Format6(Timer6(), "000000")
            subTabWorkFuncionarioCriacao(locTabWork, dadosSelecaoFuncionario, False, False, False)

        End If

        ' The employee query joins Pessoa, Cargo, Local and VinculoEmpregaticio to Funcionario, so
        ' each row carries the descriptions the report needs. An employee without a matching row
        ' in any of those tables is left out.
        glbSQL = "SELECT Funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.nmFuncionario, " &
                 " Funcionario.dtAdmissao, Funcionario.dtRescisao, cdGrupoFaixaSalarial,cdEstruturaSalarial," &
                 " Funcionario.InPagamentoLiquido, Funcionario.nrBancoContaCorrente, cdFuncaoCargo," &
                 " Funcionario.nrAgenciaContaCorrente, Funcionario.nrBancoCheque," &
                 " Funcionario.nrAgenciaCheque, Funcionario.nrContaCorrente, inSituacaoFuncional," &
                 " Funcionario.dgContaCorrente, Funcionario.cdVinculoEmpregaticio, " &
                 " Funcionario.cdLocal, Funcionario.cdFilial, Funcionario.nrSequenciaFaixa, Funcionario.cdCargo, " &
                 " Cargo.dsCargo, Local.dsLocal, dsVinculoEmpregaticio "

        ' When cdOrganograma is greater than 100, the cdLotacaoQuebra column and the
        ' TMPSELECAOMATRICULAQUEBRA table are added to the query. The three If blocks on this
        ' value must stay consistent with each other.
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then glbSQL = glbSQL & ",cdLotacaoQuebra"

        glbSQL = glbSQL & " FROM Pessoa, Funcionario, Cargo,Local,VinculoEmpregaticio "
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then glbSQL = glbSQL & ",TMPSELECAOMATRICULAQUEBRA"

        glbSQL = glbSQL & " WHERE Pessoa.cdPessoa = Funcionario.cdPessoa" &
                          " AND Cargo.cdCargo = Funcionario.cdCargo" &
                          " AND Local.cdLocal = Funcionario.cdLocal" &
                          " AND VinculoEmpregaticio.cdVinculoEmpregaticio = Funcionario.cdVinculoEmpregaticio"

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            ' TMPSELECAOMATRICULAQUEBRA is filled before the query runs, so the join further down
            ' finds this run's rows.
            GERATMPSELECAOMATRICULAQUEBRA(locTabWork, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
        End If

        ' funSQLSelecao adds the selection filters built from dadosSelecaoFuncionario and
        ' locTabWork.
        glbSQL = (glbSQL & funSQLSelecao(locTabWork, dadosSelecaoFuncionario))

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            ' Joins the temporary rows by matricula and contract and keeps only those tagged with
            ' this user's cdUsuario and nrUsuario, so rows written by other sessions are ignored.
            glbSQL = glbSQL & " AND cdMatriculaTMP = cdMatricula"
            glbSQL = glbSQL & " AND sqContratoTMP = sqContrato"
            glbSQL = glbSQL & " AND cdUsuario =" & glbCdUsuario

            glbSQL = glbSQL & " AND nrUsuario =" & glbNrUsuario

        End If

        glbSQL = (glbSQL & funSQLSelecao(locTabWork, dadosSelecaoFuncionario))

        ' Opens a parenthesized group for the payment methods. Each checked option adds its own
        ' parenthesized clause followed by OR.
        glbSQL = glbSQL & " AND ("

        ' Payment code "D" is matched with no bank filter.
        If chkDinheiro.Value = VBRUN.CheckBoxConstants.vbChecked Then
            glbSQL = (glbSQL & " (Funcionario.inPagamentoLiquido = " & Chr(34) & "D" & Chr(34) & ") or")
        End If

        ' Cheque payments are matched on code "C". When a bank number is typed, they are further
        ' limited to that cheque bank.
        If chkCheque.Value = VBRUN.CheckBoxConstants.vbChecked Then
            glbSQL = (glbSQL & " (Funcionario.inPagamentoLiquido = " & Chr(34) & "C" & Chr(34) & " ")
            If Val(msknrBanco.Text) > 0 Then
                glbSQL = glbSQL & " AND Funcionario.nrBancoCheque = " & Val(msknrBanco.Text)
            End If
            glbSQL = (glbSQL & ") OR")
        End If

        ' Credit payments are matched on code "B" and may be narrowed by bank and by agency. Each
        ' of those filters is added only when its field holds a number greater than 0.
        If chkCredito.Value = VBRUN.CheckBoxConstants.vbChecked Then
            glbSQL = (glbSQL & " (Funcionario.inPagamentoLiquido = " & Chr(34) & "B" & Chr(34) & " ")
            If Val(msknrBanco.Text) > 0 Then
                glbSQL = (glbSQL & " AND Funcionario.nrBancoContaCorrente = " & Val(msknrBanco.Text))
            End If
            If Val(msknrAgencia.Text) > 0 Then
                glbSQL = (glbSQL & " AND Funcionario.nrAgenciaContaCorrente = " & Val(msknrAgencia.Text))
            End If
            glbSQL = (glbSQL & ") OR")
        End If

        ' Overwrites the final two characters, always a trailing "OR" or "or", with ") " to close
        ' the group. For example, with only Dinheiro checked, ' AND ( (…= "D") or' becomes ' AND (
        ' (…= "D") ) '.
        Mid(glbSQL, Len6(glbSQL) - 1, 2) = ") "

        ' A rescission calculation forces the include-terminated flag to "S". It also requires
        ' dtRescisao to be filled, so only employees with a rescission date remain.
        If locTpCalculo = 1 Then 'rescisao
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            glbSQL = (glbSQL & " AND (not(Funcionario.dtRescisao is null)) ")
        End If

        ' Keeps only employees who have at least one FichaFinanceira entry for the reference
        ' month, the calculation type and the verba filter. Employees with nothing to print are
        ' therefore dropped before the temporary table is filled.
        glbSQL = (glbSQL & " AND exists (SELECT FichaFinanceira.cdmatricula")
        glbSQL = (glbSQL & " FROM fichafinanceira ")
        glbSQL = (glbSQL & " WHERE (Funcionario.cdMatricula = FichaFinanceira.cdMatricula AND " & " Funcionario.sqContrato = FichaFinanceira.sqContrato)")
        ' Dates are sent as #mm/dd/yyyy# literals, the Access-style syntax this SQL uses
        ' throughout.
        glbSQL = (glbSQL & " AND FichaFinanceira.dtCompetencia = #" & Format6(locDataReferencia, "mm/dd/yyyy") & "#")
        ' Calculation types 8, 9 and 10 also filter on sqHabilitacao, taken from the sequence
        ' combo. The same test is repeated in the per-employee query, and the two must match.
        If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
            glbSQL = glbSQL & " AND " & "  sqHabilitacao = " & Val(cboSqCalculo.Text)
        End If
        glbSQL = glbSQL & " AND FichaFinanceira.tpCalculo = " & locTpCalculo
        ' With "all verbas", any positive code qualifies. Otherwise an IN list is built from the
        ' filled slots, its trailing comma is cut and "))" closes both the IN list and the EXISTS
        ' subquery.
        If optTodas.Value = True Then
            glbSQL = (glbSQL & " AND FichaFinanceira.cdVerba > 0)")
        Else
            'pega todas as verbas
            glbSQL = (glbSQL & " AND FichaFinanceira.cdVerba in(")
            For I = 1 To UBound6(locVerbas, 1)
                If locVerbas(I).campo1 <> "" Then
                    glbSQL = (glbSQL & Val(locVerbas(I).campo1) & ",")
                End If
            Next I
            glbSQL = Mid(glbSQL, 1, Len6(glbSQL) - 1) & "))"

        End If

        ' When a work table is in use, the finished SQL is rewritten to read from it in place of
        ' Funcionario.
        If locTabWork <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(locTabWork, glbSQL)
        End If


        ' Failure jumps to PULA01, which only restores the form, cursor and temporary table,
        ' because nothing else is open yet.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpFuncionario) Then
            GoTo PULA01
        End If

        ' An empty result jumps to PULA03, which closes snpFuncionario and then falls through to
        ' the work table and lotação cleanup.
        If snpFuncionario.EOF Then
            supSMsgBox("Não existem dados para impressão.", vbExclamation)
            GoTo PULA03
        End If

        ' Called after snpFuncionario is opened and before the temporary table is read back, so
        ' the read-back sees whatever this step produces.
        ProcessaFuncionarios(-1)

        ' Sort keys are added in this order. Cargo and/or vínculo come first when they are set to
        ' lead the lotação, then the lotação prefix, then cargo and/or vínculo when they follow
        ' it, then dtRescisao when employees are separated, and finally name or
        ' matricula/contract.
        glbSQL = "SELECT * FROM " & locNomeTabela & " ORDER BY "
        If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
            glbSQL = (glbSQL & locNomeTabela & ".CdCargo,")
        End If
        If (dadosSelecaoFuncionario.inOpcaoQuebraVinculo And dadosSelecaoFuncionario.inSeqVinculoLotacao) Then
            glbSQL = (glbSQL & locNomeTabela & ".CdVinculoEmpregaticio,")
        End If
        If locNivelCabecalho > 0 Then
            ' Sorts on the same prefix length that the matching loop compares. For example,
            ' LocTamanhoMascara 5 sorts on left(cdLotacao, 5), so employees of one lotação at that
            ' level are read together.
            glbSQL = (glbSQL & " left(" & locNomeTabela & ".cdLotacao, " & LocTamanhoMascara & "),")
        End If
        If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) Then
            glbSQL = (glbSQL & locNomeTabela & ".CdCargo,")
        End If
        If (dadosSelecaoFuncionario.inOpcaoQuebraVinculo And dadosSelecaoFuncionario.inSeqLotacaoVinculo) Then
            glbSQL = (glbSQL & locNomeTabela & ".CdVinculoEmpregaticio,")
        End If
        If chkSepararDemitidos.Value = 1 Then
            glbSQL = (glbSQL & locNomeTabela & ".dtRescisao, ")
        End If
        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            glbSQL = (glbSQL & locNomeTabela & ".nmFuncionario ")
        Else
            glbSQL = (glbSQL & locNomeTabela & ".cdMatricula, " & locNomeTabela & ".sqContrato ")
        End If

        ' Reads from the work database, where the temporary table lives, not from the company
        ' database used by the other queries.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, SnpRelatorio) Then
            GoTo PULA01
        End If

        ' An empty read-back jumps to PULA04, which closes both employee recordsets before the
        ' shared cleanup.
        If SnpRelatorio.EOF Then
            supSMsgBox("Não existem dados para impressão.", vbExclamation)
            GoTo PULA04
        End If

        ' Starts the report. The header passes the company name, title, reference month and a
        ' 132-dash rule, each wrapped in <@ @>. A False result skips straight to PULA02 without
        ' printing.
        If supInicializaRelatorio(205, "<@" & glbNomeEmpresa & "@><@" & "DEMONSTRATIVO INCIDÊNCIA INSS" & "@><@" & Format6(locDataReferencia, "mm/yyyy") & "@><@" & String6(132, "-") & "@>") = False Then
            GoTo PULA02
        End If

        ' The detail line buffer is 132 characters wide, the same as the header rule.
        locLinha = Space(132)

        ' Clears the page-break flags. locSaltarDePagina is set outside this method and acted on
        ' before each employee.
        glbSaltouPagina = 0
        locSaltarDePagina = 0

        ' locTabNiveis has one entry per level from 0 to the header level. With no level it still
        ' gets 0..1, so index 0 and the level of the first lotação row stay addressable.
        If locNivelCabecalho > 0 Then
            Redim6(locTabNiveis, 0, locNivelCabecalho)
        Else
            Redim6(locTabNiveis, 0, 1)
        End If

        ' Entry 0 is the overall "Geral" total. Its counters and values are reset here so that
        ' totals from a previous run do not carry over.
        locTabNiveis(0).Nivel = 0
        locTabNiveis(0).cdLotacao = ""
        locTabNiveis(0).nome = "Geral"
        locTabNiveis(0).Valor(1) = 0
        locTabNiveis(0).reglidos = 0
        locTabNiveis(0).qtde1 = 0
        locTabNiveis(0).valor1 = 0
        locTabNiveis(0).valor2 = 0
        locTabNiveis(0).valor3 = 0
        locTabNiveis(0).valor4 = 0

        ' Reports the level of the first lotação row before any employee is processed, so the
        ' first group is open when totals start.
        Analisar_Quebra_De_Nivel(snpControleQuebra!nrNivel.Value)

        ' The test for process type 28 with verba 0 is done once, outside the loop, because its
        ' result does not depend on the entry.
        vFINFORMADO = funProcuraTipoProcesso(0, 28)

        ' LocRegLidos counts employees actually processed. Skipped employees do not raise it, and
        ' it drives both the progress text and the final "no data" check.
        LocRegLidos = 0

        Do While Not SnpRelatorio.EOF

            ' Advances the lotação cursor until its prefix equals the employee's prefix, reporting
            ' each new row's level. For example, with prefix length 4, cursor at "0101" and
            ' employee in "0102…", the cursor moves once. When locNivelCabecalho is 0 the
            ' condition is already true and the cursor never moves.
            Do While Not (Strings.Left(snpControleQuebra!cdLotacao.Value, LocTamanhoMascara) = Strings.Left(SnpRelatorio!cdLotacao.Value, LocTamanhoMascara) Or locNivelCabecalho = 0)

                snpControleQuebra.MoveNext()

                Analisar_Quebra_De_Nivel(snpControleQuebra!nrNivel.Value)

            Loop

            ' A cancel raised during break processing stops the loop before the employee's entries
            ' are read.
            If glbRelatorioCancelado Then Exit Do

            ' Both lists restart with only element 0. Entries are added from index 1 upward, and
            ' element 0 is left empty.
            ReDim locListaVerbas(0)
            ReDim locListaVerbasF(0)

            ' Both dates are the first of the reference month as dd/mm/yyyy text. Only LocDtInicio
            ' is used below, for the year and the comparison.
            LocDtInicio = Format6(locDataReferencia, "dd/mm/yyyy")
            LocDtFim = Format6(locDataReferencia, "dd/mm/yyyy")

            ' Verifica se o funcionário transferiu a lotação dentro da empresa
            ' Se sim as verbas não poderão ser totalizadas na lotação que parar de ter funcionário.
            glbSQL = "SELECT  DtTransferencia, inTransferencia "
            glbSQL = glbSQL & " FROM HistoricoLotacao "
            ' Quando a migração é nova existem dois históricos um com o da empresa entrando e um com o da empresa saindo
            ' Vamos pegar sempre a empresa saindo do funcionário
            glbSQL = glbSQL & " WHERE HistoricoLotacao.cdmatricula = " & (SnpRelatorio!cdMatricula.Value)
            glbSQL = glbSQL & " AND HistoricoLotacao.sqContrato = " & (SnpRelatorio!sqContrato.Value)
            glbSQL = glbSQL & " AND Year(HistoricoLotacao.dtTransferencia) = " & Year(CDate6(LocDtInicio))
            glbSQL = glbSQL & " AND HistoricoLotacao.cdEmpresaTransf <> " & glbCdEmpresa
            glbSQL = glbSQL & " AND HistoricoLotacao.TpTransferencia = " & Chr(34) & "E" & Chr(34)
            glbSQL = glbSQL & " AND HistoricoLotacao.inTransferencia = " & Chr(34) & "O" & Chr(34)
            glbSQL = glbSQL & " AND HistoricoLotacao.inServico <> " & Chr(34) & "A" & Chr(34)

            ' If this query fails the method returns at once, so the labelled cleanup below does
            ' not run.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) Then
                Exit Sub
            End If
            ' glbSQL is reused as a rejection flag. It is emptied here and set to "rejeita" only
            ' when the employee must be skipped.
            glbSQL = ""

            ' Only the first matching transfer row is checked. If its date falls after the first
            ' of the reference month, the employee is skipped, for example a transfer later in
            ' that month or in a later month of the same year.
            If snpWork.EOF = False Then
                If CDate6(LocDtInicio) < CDate6(snpWork!DtTransferencia.Value) Then
                    glbSQL = ("rejeita")
                End If
            End If
            snpWork.Close()

            ' A rejected employee jumps to PULA0. This skips the entry lists, totals, headcounts,
            ' LocRegLidos and leBases, and the loop moves to the next record.
            If glbSQL <> "" Then
                GoTo PULA0
            End If

            ' Shows the matricula through the "######-#" mask with the contract, the name and an
            ' "n de total" counter based on LocRegLidos.
            InstanciaProgressoAtualiza(
                       " ",
                       Format6(SnpRelatorio!cdMatricula.Value, "######-#") & "/" & SnpRelatorio!sqContrato.Value,
                       SnpRelatorio!nmFuncionario.Value,
                       LocRegLidos & " de " & SnpRelatorio.RecordCount,
                       0)

            DoEvents6()

            ' Loads the employee's entries joined to Verba for the same month, calculation type
            ' and habilitação as the EXISTS filter. All four value columns are selected because
            ' the value shown is picked by name at run time.
            glbSQL = ("SELECT cdMatricula, sqContrato, FichaFinanceira.cdVerba, FichaFinanceira.inRetificacao, ")
            glbSQL = (glbSQL & " FichaFinanceira.vlComplemento, vlMensal, vlIntegral, vlBaseCalculo, Verba.dsAbreviada, Verba.tpCategoria ")
            glbSQL = (glbSQL & " FROM FichaFinanceira, Verba")
            glbSQL = (glbSQL & " WHERE FichaFinanceira.cdMatricula = " & SnpRelatorio!cdMatricula.Value)
            glbSQL = (glbSQL & " AND   FichaFinanceira.sqContrato = " & SnpRelatorio!sqContrato.Value)
            'APRESENTA AS VERBAS DA FOLHA MENSAL
            glbSQL = (glbSQL & " AND   dtCompetencia = #" & Format6(locDataReferencia, "mm/dd/yyyy") & "#")
            glbSQL = (glbSQL & " AND   tpCalculo = " & locTpCalculo)
            If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
                glbSQL = glbSQL & " AND   sqHabilitacao = " & Val(cboSqCalculo.Text)
            End If
            glbSQL = (glbSQL & " AND Verba.cdVerba = FichaFinanceira.cdVerba ")
            ' Opens a parenthesized group for the verba filter. Each branch below must close it.
            glbSQL = (glbSQL & " and (")
            ' With all verbas, only categories P, D and V qualify. When Formadora is checked, F
            ' verbas linked to locTipoProcesso through VerbaTipoProcesso are added with OR. The
            ' final ")" closes the group opened by " and (".
            If optTodas.Value Then
                glbSQL = (glbSQL & " (tpCategoria = " & Chr(34) & "P" & Chr(34) & " OR  Verba.tpCategoria = " & Chr(34) & "D" & Chr(34) & " OR  Verba.tpCategoria = " & Chr(34) & "V" & Chr(34) & ")")
                If chkFormadora.Value = VBRUN.CheckBoxConstants.vbChecked Then
                    glbSQL = (glbSQL & " OR (tpCategoria = " & Chr(34) & "F" & Chr(34) & " AND FichaFinanceira.cdVerba IN (SELECT cdVerba FROM VerbaTipoProcesso WHERE cdTipoProcesso = " & locTipoProcesso & ")) ")
                End If
                glbSQL = (glbSQL & ")")
            Else
                ' In selected mode, each filled slot adds "cdVerba = n OR", and the final "OR" is
                ' overwritten with ") " to close the group. For example, verbas 10 and 20 give "(
                ' FichaFinanceira.cdVerba = 10 OR FichaFinanceira.cdVerba = 20) ".
                For I = 1 To UBound6(locVerbas, 1)
                    If locVerbas(I).campo1 <> "" Then
                        glbSQL = (glbSQL & " FichaFinanceira.cdVerba = " & Val(locVerbas(I).campo1) & " OR")
                    End If
                Next I
                Mid(glbSQL, Len6(glbSQL) - 1, 2) = ") "
            End If

            ' Orders by category then verba code, so the display list groups entries by category
            ' in that order.
            glbSQL = (glbSQL & " order by TpCategoria, Verba.cdVerba")

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, Snp) Then
                GoTo PULA01
            End If
            If Snp.EOF = False Then
                ' The query already restricts rows to this employee, so the condition holds on
                ' every row. The loop actually ends through the EOF test after MoveNext or a
                ' cancel.
                Do While (Snp!cdMatricula.Value = SnpRelatorio!cdMatricula.Value And Snp!sqContrato.Value = SnpRelatorio!sqContrato.Value)
                    If glbRelatorioCancelado Then
                        Exit Do
                    End If
                    ' Guarda Array de Verbas para aparecer as verbas que o funcionario possui na coluna de verbas pois o número será variável
                    ReDim Preserve locListaVerbas(UBound6(locListaVerbas, 1) + 1)
                    ReDim Preserve locListaVerbas(UBound6(locListaVerbas, 1) + 1)
                    ' campo1 holds the verba code. campo2 holds the retificação flag, and only
                    ' when it is not "B". campo3 holds the description cut to 22 characters.
                    ' campo4 holds the complement. campo5 holds the value.
                    locListaVerbas(UBound6(locListaVerbas, 1)).campo1 = Snp!cdVerba.Value
                    If Snp!inRetificacao.Value <> "B" Then
                        locListaVerbas(UBound6(locListaVerbas, 1)).campo2 = Snp!inRetificacao.Value
                    End If
                    locListaVerbas(UBound6(locListaVerbas, 1)).campo3 = Strings.Left(Snp!DsAbreviada.Value, 22)
                    locListaVerbas(UBound6(locListaVerbas, 1)).campo4 = Snp!vlComplemento.Value
                    ' LocTipoValor names the value column at run time. It must match one of the
                    ' columns selected above, or the field lookup fails.
                    locListaVerbas(UBound6(locListaVerbas, 1)).campo5 = funFormataValor(Snp(Trim(LocTipoValor)).Value, 2)
                    ' campo6 holds the label. Retificação "D" turns a P entry into DESC, "C" turns
                    ' a D entry into PROV, and V entries become DESC, PROV or VANT. Categories
                    ' outside P, D and V leave campo6 unset.
                    If Snp!TpCategoria.Value = "P" Then
                        If Snp!inRetificacao.Value = "D" Then
                            locListaVerbas(UBound6(locListaVerbas, 1)).campo6 = "DESC"
                        Else
                            locListaVerbas(UBound6(locListaVerbas, 1)).campo6 = "PROV"
                        End If

                    ElseIf Snp!TpCategoria.Value = "D" Then
                        If Snp!inRetificacao.Value = "C" Then
                            locListaVerbas(UBound6(locListaVerbas, 1)).campo6 = "PROV"
                        Else
                            locListaVerbas(UBound6(locListaVerbas, 1)).campo6 = "DESC"
                        End If

                    ElseIf Snp!TpCategoria.Value = "V" Then

                        If Snp!inRetificacao.Value = "D" Then
                            locListaVerbas(UBound6(locListaVerbas, 1)).campo6 = "DESC"
                        ElseIf Snp!inRetificacao.Value = "C" Then
                            locListaVerbas(UBound6(locListaVerbas, 1)).campo6 = "PROV"
                        Else
                            locListaVerbas(UBound6(locListaVerbas, 1)).campo6 = "VANT"
                        End If

                    End If

                    ' Base values in the main list use thousands separators, unlike the formadora
                    ' list, which uses plain "0.00".
                    locListaVerbas(UBound6(locListaVerbas, 1)).campo7 = Format6(funFormataValor(Snp!vlBaseCalculo.Value, 2), "###,###,##0.00")

                    ' Soma os valores no array das verbas que serão imprimidas no fechamento enquanto lê todos os funcionários
                    If (chkSepararDemitidos.Value And Not (IsDate6(SnpRelatorio!dtRescisao.Value))) Or chkSepararDemitidos.Value = 0 Then 'separar demitidos nao marcado ou n tem data de rescisao no cadastro
                        If SnpRelatorio!SituacaoFuncional.Value = "Ativo" Then
                            ' Code, description and category are rewritten on every entry. They
                            ' are the same for a given verba, so rewriting them is harmless.
                            LocVerbasNivelAt(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).cdverba = Snp!cdVerba.Value
                            LocVerbasNivelAt(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).dsVerba = Strings.Left(Snp!DsAbreviada.Value, 22)
                            LocVerbasNivelAt(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).tpVerba = Snp!TpCategoria.Value
                            ' qtVerba encodes two tests. Incidence for this verba and vínculo plus
                            ' process type 29 gives 4, incidence alone gives 3, type 29 alone
                            ' gives 2, and neither gives 1. Each entry overwrites it, so the last
                            ' entry processed for a verba and level decides the stored value.
                            If ProcuraIncidencia(Snp!cdVerba.Value, SnpRelatorio!cdVinculoEmpregaticio.Value) Then
                                If funProcuraTipoProcesso(Snp!cdVerba.Value, 29) Then
                                    LocVerbasNivelAt(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).qtVerba = 4
                                Else
                                    LocVerbasNivelAt(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).qtVerba = 3
                                End If
                            Else
                                If funProcuraTipoProcesso(Snp!cdVerba.Value, 29) Then
                                    LocVerbasNivelAt(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).qtVerba = 2
                                Else
                                    LocVerbasNivelAt(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).qtVerba = 1
                                End If
                            End If
                            ' Values are split by retificação flag. "B" adds to vlVerba, "D" adds
                            ' to vlRetificacao(1), and any other flag, such as "C", adds to
                            ' vlRetificacao(2).
                            If Snp!inRetificacao.Value = "B" Then
                                LocVerbasNivelAt(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlVerba = LocVerbasNivelAt(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlVerba + funFormataValor(Snp(Trim(LocTipoValor)).Value, 2)
                            Else
                                If Snp!inRetificacao.Value = "D" Then
                                    LocVerbasNivelAt(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlRetificacao(1) = LocVerbasNivelAt(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlRetificacao(1) + funFormataValor(Snp(Trim(LocTipoValor)).Value, 2)
                                Else
                                    LocVerbasNivelAt(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlRetificacao(2) = LocVerbasNivelAt(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlRetificacao(2) + funFormataValor(Snp(Trim(LocTipoValor)).Value, 2)
                                End If
                            End If
                            ' Guarda a verba complemento somente para as verbas do tipo informado
                            If vFINFORMADO Then
                                If funProcuraTipoProcesso(Snp!cdVerba.Value, 28) Then
                                    ' A non-numeric complement resets the running total to 0
                                    ' rather than skipping the entry. For example, 10 followed by
                                    ' a blank complement leaves 0, and a later "5" gives 5.
                                    If IsNumeric6(Trim(Snp!vlComplemento.Value)) Then
                                        ' The trimmed text is added to a number through implicit
                                        ' conversion, which is why IsNumeric6 is tested first.
                                        LocVerbasNivelAt(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlComplementoNr = LocVerbasNivelAt(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlComplementoNr + Trim(Snp!vlComplemento.Value)
                                    Else
                                        LocVerbasNivelAt(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlComplementoNr = 0
                                    End If
                                Else
                                    LocVerbasNivelAt(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlComplementoNr = 0
                                End If
                            Else
                                ' Without vFINFORMADO, every verba accumulates its numeric
                                ' complements, with the same reset to 0 on non-numeric text.
                                If IsNumeric6(Trim(Snp!vlComplemento.Value)) Then
                                    LocVerbasNivelAt(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlComplementoNr = LocVerbasNivelAt(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlComplementoNr + Trim(Snp!vlComplemento.Value)
                                Else
                                    LocVerbasNivelAt(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlComplementoNr = 0
                                End If
                            End If

                        End If


                        ' Same accumulation as the Ativo block, written to LocVerbasNivelAp for
                        ' employees whose situation is "Inativo".
                        If SnpRelatorio!SituacaoFuncional.Value = "Inativo" Then
                            LocVerbasNivelAp(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).cdverba = Snp!cdVerba.Value
                            LocVerbasNivelAp(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).dsVerba = Strings.Left(Snp!DsAbreviada.Value, 22)
                            LocVerbasNivelAp(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).tpVerba = Snp!TpCategoria.Value
                            If ProcuraIncidencia(Snp!cdVerba.Value, SnpRelatorio!cdVinculoEmpregaticio.Value) Then
                                If funProcuraTipoProcesso(Snp!cdVerba.Value, 29) Then
                                    LocVerbasNivelAp(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).qtVerba = 4
                                Else
                                    LocVerbasNivelAp(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).qtVerba = 3
                                End If
                            Else
                                If funProcuraTipoProcesso(Snp!cdVerba.Value, 29) Then
                                    LocVerbasNivelAp(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).qtVerba = 2
                                Else
                                    LocVerbasNivelAp(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).qtVerba = 1
                                End If
                            End If
                            If Snp!inRetificacao.Value = "B" Then
                                LocVerbasNivelAp(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlVerba = LocVerbasNivelAp(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlVerba + funFormataValor(Snp(Trim(LocTipoValor)).Value, 2)
                            Else
                                If Snp!inRetificacao.Value = "D" Then
                                    LocVerbasNivelAp(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlRetificacao(1) = LocVerbasNivelAp(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlRetificacao(1) + funFormataValor(Snp(Trim(LocTipoValor)).Value, 2)
                                Else
                                    LocVerbasNivelAp(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlRetificacao(2) = LocVerbasNivelAp(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlRetificacao(2) + funFormataValor(Snp(Trim(LocTipoValor)).Value, 2)
                                End If
                            End If

                            ' Guarda a verba complemento somente para as verbas do tipo informado
                            If vFINFORMADO Then
                                If funProcuraTipoProcesso(Snp!cdVerba.Value, 28) Then
                                    If IsNumeric6(Trim(Snp!vlComplemento.Value)) Then
                                        LocVerbasNivelAp(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlComplementoNr = LocVerbasNivelAp(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlComplementoNr + Trim(Snp!vlComplemento.Value)
                                    Else
                                        LocVerbasNivelAp(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlComplementoNr = 0
                                    End If
                                Else
                                    LocVerbasNivelAp(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlComplementoNr = 0
                                End If
                            Else
                                If IsNumeric6(Trim(Snp!vlComplemento.Value)) Then
                                    LocVerbasNivelAp(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlComplementoNr = LocVerbasNivelAp(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlComplementoNr + Trim(Snp!vlComplemento.Value)
                                Else
                                    LocVerbasNivelAp(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlComplementoNr = 0
                                End If
                            End If
                        End If

                        ' Same accumulation, written to LocVerbasNivelPe for "Pensionista". Any
                        ' other situation text adds to none of the three arrays.
                        If SnpRelatorio!SituacaoFuncional.Value = "Pensionista" Then
                            LocVerbasNivelPe(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).cdverba = Snp!cdVerba.Value
                            LocVerbasNivelPe(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).dsVerba = Strings.Left(Snp!DsAbreviada.Value, 22)
                            LocVerbasNivelPe(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).tpVerba = Snp!TpCategoria.Value
                            If ProcuraIncidencia(Snp!cdVerba.Value, SnpRelatorio!cdVinculoEmpregaticio.Value) Then
                                If funProcuraTipoProcesso(Snp!cdVerba.Value, 29) Then
                                    LocVerbasNivelPe(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).qtVerba = 4
                                Else
                                    LocVerbasNivelPe(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).qtVerba = 3
                                End If
                            Else
                                If funProcuraTipoProcesso(Snp!cdVerba.Value, 29) Then
                                    LocVerbasNivelPe(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).qtVerba = 2
                                Else
                                    LocVerbasNivelPe(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).qtVerba = 1
                                End If
                            End If
                            If Snp!inRetificacao.Value = "B" Then
                                LocVerbasNivelPe(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlVerba = LocVerbasNivelPe(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlVerba + funFormataValor(Snp(Trim(LocTipoValor)).Value, 2)
                            Else
                                If Snp!inRetificacao.Value = "D" Then
                                    LocVerbasNivelPe(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlRetificacao(1) = LocVerbasNivelPe(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlRetificacao(1) + funFormataValor(Snp(Trim(LocTipoValor)).Value, 2)
                                Else
                                    LocVerbasNivelPe(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlRetificacao(2) = LocVerbasNivelPe(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlRetificacao(2) + funFormataValor(Snp(Trim(LocTipoValor)).Value, 2)
                                End If
                            End If

                            ' Guarda a verba complemento somente para as verbas do tipo informado
                            If vFINFORMADO Then
                                If funProcuraTipoProcesso(Snp!cdVerba.Value, 28) Then
                                    If IsNumeric6(Trim(Snp!vlComplemento.Value)) Then
                                        LocVerbasNivelPe(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlComplementoNr = LocVerbasNivelPe(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlComplementoNr + Trim(Snp!vlComplemento.Value)
                                    Else
                                        LocVerbasNivelPe(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlComplementoNr = 0
                                    End If
                                Else
                                    LocVerbasNivelPe(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlComplementoNr = 0
                                End If
                            Else
                                If IsNumeric6(Trim(Snp!vlComplemento.Value)) Then
                                    LocVerbasNivelPe(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlComplementoNr = LocVerbasNivelPe(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlComplementoNr + Trim(Snp!vlComplemento.Value)
                                Else
                                    LocVerbasNivelPe(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlComplementoNr = 0
                                End If
                            End If
                        End If
                    End If

                    ' Terminated employees with separation checked go to the D arrays. These were
                    ' sized only under the same checkbox, so this branch never touches unsized
                    ' arrays.
                    If chkSepararDemitidos.Value And IsDate6(SnpRelatorio!dtRescisao.Value) Then 'separar demitidos marcado e   tem data de rescisao no cadastro
                        If SnpRelatorio!SituacaoFuncional.Value = "Ativo" Then
                            ' Same steps as the Ativo block above, written to LocVerbasNivelDAt.
                            LocVerbasNivelDAt(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).cdverba = Snp!cdVerba.Value
                            LocVerbasNivelDAt(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).dsVerba = Strings.Left(Snp!DsAbreviada.Value, 22)
                            LocVerbasNivelDAt(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).tpVerba = Snp!TpCategoria.Value
                            If ProcuraIncidencia(Snp!cdVerba.Value, SnpRelatorio!cdVinculoEmpregaticio.Value) Then
                                If funProcuraTipoProcesso(Snp!cdVerba.Value, 29) Then
                                    LocVerbasNivelDAt(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).qtVerba = 4
                                Else
                                    LocVerbasNivelDAt(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).qtVerba = 3
                                End If
                            Else
                                If funProcuraTipoProcesso(Snp!cdVerba.Value, 29) Then
                                    LocVerbasNivelDAt(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).qtVerba = 2
                                Else
                                    LocVerbasNivelDAt(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).qtVerba = 1
                                End If
                            End If
                            If Snp!inRetificacao.Value = "B" Then
                                LocVerbasNivelDAt(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlVerba = LocVerbasNivelDAt(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlVerba + funFormataValor(Snp(Trim(LocTipoValor)).Value, 2)
                            Else
                                If Snp!inRetificacao.Value = "D" Then
                                    LocVerbasNivelDAt(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlRetificacao(1) = LocVerbasNivelDAt(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlRetificacao(1) + funFormataValor(Snp(Trim(LocTipoValor)).Value, 2)
                                Else
                                    LocVerbasNivelDAt(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlRetificacao(2) = LocVerbasNivelDAt(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlRetificacao(2) + funFormataValor(Snp(Trim(LocTipoValor)).Value, 2)
                                End If
                            End If

                            ' Guarda a verba complemento somente para as verbas do tipo informado
                            If vFINFORMADO Then
                                If funProcuraTipoProcesso(Snp!cdVerba.Value, 28) Then
                                    If IsNumeric6(Trim(Snp!vlComplemento.Value)) Then
                                        LocVerbasNivelDAt(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlComplementoNr = LocVerbasNivelDAt(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlComplementoNr + Trim(Snp!vlComplemento.Value)
                                    Else
                                        LocVerbasNivelDAt(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlComplementoNr = 0
                                    End If
                                Else
                                    LocVerbasNivelDAt(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlComplementoNr = 0
                                End If
                            Else
                                If IsNumeric6(Trim(Snp!vlComplemento.Value)) Then
                                    LocVerbasNivelDAt(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlComplementoNr = LocVerbasNivelDAt(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlComplementoNr + Trim(Snp!vlComplemento.Value)
                                Else
                                    LocVerbasNivelDAt(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlComplementoNr = 0
                                End If
                            End If
                        End If

                        If SnpRelatorio!SituacaoFuncional.Value = "Inativo" Then
                            ' Same steps for inactive employees with a rescission date, written to
                            ' LocVerbasNivelDAp.
                            LocVerbasNivelDAp(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).cdverba = Snp!cdVerba.Value
                            LocVerbasNivelDAp(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).dsVerba = Strings.Left(Snp!DsAbreviada.Value, 22)
                            LocVerbasNivelDAp(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).tpVerba = Snp!TpCategoria.Value
                            If ProcuraIncidencia(Snp!cdVerba.Value, SnpRelatorio!cdVinculoEmpregaticio.Value) Then
                                If funProcuraTipoProcesso(Snp!cdVerba.Value, 29) Then
                                    LocVerbasNivelDAp(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).qtVerba = 4
                                Else
                                    LocVerbasNivelDAp(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).qtVerba = 3
                                End If
                            Else
                                If funProcuraTipoProcesso(Snp!cdVerba.Value, 29) Then
                                    LocVerbasNivelDAp(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).qtVerba = 2
                                Else
                                    LocVerbasNivelDAp(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).qtVerba = 1
                                End If
                            End If
                            If Snp!inRetificacao.Value = "B" Then
                                LocVerbasNivelDAp(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlVerba = LocVerbasNivelDAp(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlVerba + funFormataValor(Snp(Trim(LocTipoValor)).Value, 2)
                            Else
                                If Snp!inRetificacao.Value = "D" Then
                                    LocVerbasNivelDAp(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlRetificacao(1) = LocVerbasNivelDAp(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlRetificacao(1) + funFormataValor(Snp(Trim(LocTipoValor)).Value, 2)
                                Else
                                    LocVerbasNivelDAp(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlRetificacao(2) = LocVerbasNivelDAp(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlRetificacao(2) + funFormataValor(Snp(Trim(LocTipoValor)).Value, 2)
                                End If
                            End If

                            ' Guarda a verba complemento somente para as verbas do tipo informado
                            If vFINFORMADO Then
                                If funProcuraTipoProcesso(Snp!cdVerba.Value, 28) Then
                                    If IsNumeric6(Trim(Snp!vlComplemento.Value)) Then
                                        LocVerbasNivelDAp(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlComplementoNr = LocVerbasNivelDAp(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlComplementoNr + Trim(Snp!vlComplemento.Value)
                                    Else
                                        LocVerbasNivelDAp(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlComplementoNr = 0
                                    End If
                                Else
                                    LocVerbasNivelDAp(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlComplementoNr = 0
                                End If
                            Else
                                If IsNumeric6(Trim(Snp!vlComplemento.Value)) Then
                                    LocVerbasNivelDAp(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlComplementoNr = LocVerbasNivelDAp(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlComplementoNr + Trim(Snp!vlComplemento.Value)
                                Else
                                    LocVerbasNivelDAp(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlComplementoNr = 0
                                End If
                            End If
                        End If

                        If SnpRelatorio!SituacaoFuncional.Value = "Pensionista" Then
                            ' Same steps for pensioners with a rescission date, written to
                            ' LocVerbasNivelDPe.
                            LocVerbasNivelDPe(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).cdverba = Snp!cdVerba.Value
                            LocVerbasNivelDPe(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).dsVerba = Strings.Left(Snp!DsAbreviada.Value, 22)
                            LocVerbasNivelDPe(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).tpVerba = Snp!TpCategoria.Value
                            If ProcuraIncidencia(Snp!cdVerba.Value, SnpRelatorio!cdVinculoEmpregaticio.Value) Then
                                If funProcuraTipoProcesso(Snp!cdVerba.Value, 29) Then
                                    LocVerbasNivelDPe(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).qtVerba = 4
                                Else
                                    LocVerbasNivelDPe(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).qtVerba = 3
                                End If
                            Else
                                If funProcuraTipoProcesso(Snp!cdVerba.Value, 29) Then
                                    LocVerbasNivelDPe(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).qtVerba = 2
                                Else
                                    LocVerbasNivelDPe(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).qtVerba = 1
                                End If
                            End If
                            If Snp!inRetificacao.Value = "B" Then
                                LocVerbasNivelDPe(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlVerba = LocVerbasNivelDPe(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlVerba + funFormataValor(Snp(Trim(LocTipoValor)).Value, 2)
                            Else
                                If Snp!inRetificacao.Value = "D" Then
                                    LocVerbasNivelDPe(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlRetificacao(1) = LocVerbasNivelDPe(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlRetificacao(1) + funFormataValor(Snp(Trim(LocTipoValor)).Value, 2)
                                Else
                                    LocVerbasNivelDPe(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlRetificacao(2) = LocVerbasNivelDPe(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlRetificacao(2) + funFormataValor(Snp(Trim(LocTipoValor)).Value, 2)
                                End If
                            End If

                            ' Guarda a verba complemento somente para as verbas do tipo informado
                            If vFINFORMADO Then
                                If funProcuraTipoProcesso(Snp!cdVerba.Value, 28) Then
                                    If IsNumeric6(Trim(Snp!vlComplemento.Value)) Then
                                        LocVerbasNivelDPe(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlComplementoNr = LocVerbasNivelDPe(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlComplementoNr + Trim(Snp!vlComplemento.Value)
                                    Else
                                        LocVerbasNivelDPe(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlComplementoNr = 0
                                    End If
                                Else
                                    LocVerbasNivelDPe(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlComplementoNr = 0
                                End If
                            Else
                                If IsNumeric6(Trim(Snp!vlComplemento.Value)) Then
                                    LocVerbasNivelDPe(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlComplementoNr = LocVerbasNivelDPe(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlComplementoNr + Trim(Snp!vlComplemento.Value)
                                Else
                                    LocVerbasNivelDPe(Snp!cdVerba.Value, snpControleQuebra!nrNivel.Value).vlComplementoNr = 0
                                End If
                            End If
                        End If
                    End If

                    ' When Formadora is checked, F entries also go into their own list, labelled
                    ' "FORM". They still pass through the accumulation blocks above.
                    If chkFormadora.Value = VBRUN.CheckBoxConstants.vbChecked Then
                        If Snp!TpCategoria.Value = "F" Then
                            ReDim Preserve locListaVerbasF(UBound6(locListaVerbasF, 1) + 1)
                            locListaVerbasF(UBound6(locListaVerbasF, 1)).campo1 = Snp!cdVerba.Value
                            If Snp!inRetificacao.Value <> "B" Then
                                locListaVerbasF(UBound6(locListaVerbasF, 1)).campo2 = Snp!inRetificacao.Value
                            End If
                            locListaVerbasF(UBound6(locListaVerbasF, 1)).campo3 = Strings.Left(Snp!DsAbreviada.Value, 22)
                            locListaVerbasF(UBound6(locListaVerbasF, 1)).campo4 = Snp!vlComplemento.Value
                            locListaVerbasF(UBound6(locListaVerbasF, 1)).campo5 = funFormataValor(Snp(Trim(LocTipoValor)).Value, 2)
                            locListaVerbasF(UBound6(locListaVerbasF, 1)).campo6 = "FORM"
                            locListaVerbasF(UBound6(locListaVerbasF, 1)).campo7 = Format6(Snp!vlBaseCalculo.Value, "0.00")

                        End If
                    End If

                    ' After MoveNext, the EOF test that follows is the normal exit from this loop.
                    Snp.MoveNext()

                    If Snp.EOF Then Exit Do

                Loop
            End If

            ' Called once per employee, after both lists are complete and before the page-break
            ' check and the headcount updates.
            ClassificaArrayVerba()

            ' A page break requested during level processing is printed as a form feed, character
            ' 12, before this employee's output. Both flags are then cleared so the break happens
            ' only once.
            If locSaltarDePagina Then
                ImprimeLinhaDetalhe(Chr6(12S), "")
                glbSaltouPagina = 0
                locSaltarDePagina = 0
            End If

            ' Headcounts use the same split as the value totals. Outside the separated case, Ativo
            ' adds to reglidos, Inativo to valor1 and Pensionista to valor3, all at the current
            ' lotação row's level.
            If (chkSepararDemitidos.Value And Not (IsDate6(SnpRelatorio!dtRescisao.Value))) Or chkSepararDemitidos.Value = 0 Then 'separar demitidos nao marcado ou n tem data de rescisao no cadastro
                If SnpRelatorio!SituacaoFuncional.Value = "Ativo" Then
                    locTabNiveis(snpControleQuebra!nrNivel.Value).reglidos = locTabNiveis(snpControleQuebra!nrNivel.Value).reglidos + 1
                Else
                    If SnpRelatorio!SituacaoFuncional.Value = "Inativo" Then
                        locTabNiveis(snpControleQuebra!nrNivel.Value).valor1 = locTabNiveis(snpControleQuebra!nrNivel.Value).valor1 + 1
                    Else
                        If SnpRelatorio!SituacaoFuncional.Value = "Pensionista" Then
                            locTabNiveis(snpControleQuebra!nrNivel.Value).valor3 = locTabNiveis(snpControleQuebra!nrNivel.Value).valor3 + 1
                        End If
                    End If
                End If
            End If

            ' For terminated employees with separation checked, Ativo adds to qtde1, Inativo to
            ' valor2 and Pensionista to valor4.
            If chkSepararDemitidos.Value And IsDate6(SnpRelatorio!dtRescisao.Value) Then 'separar demitidos marcado e   tem data de rescisao no cadastro
                If SnpRelatorio!SituacaoFuncional.Value = "Ativo" Then
                    locTabNiveis(snpControleQuebra!nrNivel.Value).qtde1 = locTabNiveis(snpControleQuebra!nrNivel.Value).qtde1 + 1
                Else
                    If SnpRelatorio!SituacaoFuncional.Value = "Inativo" Then
                        locTabNiveis(snpControleQuebra!nrNivel.Value).valor2 = locTabNiveis(snpControleQuebra!nrNivel.Value).valor2 + 1
                    Else
                        If SnpRelatorio!SituacaoFuncional.Value = "Pensionista" Then
                            locTabNiveis(snpControleQuebra!nrNivel.Value).valor4 = locTabNiveis(snpControleQuebra!nrNivel.Value).valor4 + 1
                        End If
                    End If
                End If
            End If

            ' Counted only after the entries and headcounts are processed, so rejected employees
            ' are never included.
            LocRegLidos = LocRegLidos + 1

            ' Fecha a tabela de verbas do funcionário para abrir pro próximo loop
            Snp.Close()

            ' Checking the cancel flag again here stops before leBases and before moving to the
            ' next employee.
            If glbRelatorioCancelado Then Exit Do

            ' Runs once per processed employee, after its entry recordset is closed. Rejected
            ' employees skip it.
            leBases()

' Rejected employees land here and go straight to the next record.
PULA0:
            SnpRelatorio.MoveNext()

            ' Leaving on EOF here makes the loop's own EOF condition a second guard.
            If SnpRelatorio.EOF Then Exit Do
        Loop

        ' Reports level 0 once the last employee is done, so the open groups are processed before
        ' printing finishes.
        Analisar_Quebra_De_Nivel(0)

        ' If every employee was rejected or the loop stopped at once, the user is told there is no
        ' data. The cancel flag is set before supFinalizaRelatorio runs.
        If LocRegLidos = 0 Then
            supSMsgBox("Não existem dados para impressão.", vbExclamation)
            glbRelatorioCancelado = True
        End If

        ' The progress window is destroyed here and again in the PULA01 block, which also covers
        ' the exit paths that skip this line.
        InstanciaProgressoDestroi()

        ' Ends the report started by supInicializaRelatorio. Paths that jumped past the start of
        ' the report never reach this line.
        supFinalizaRelatorio()
' The labels below close resources in the reverse order they were opened. A jump to any label
' releases only what already exists, and falling through runs every step beneath it.
PULA04:
        SnpRelatorio.Close()
PULA03:
        snpFuncionario.Close()
' Reached after a lotação, report start or normal end. The work table is dropped only when one was
' generated, and then the lotação cursor is closed.
PULA02:
        ' logo abaixo apagamos a tabela de trabalho TMP para que não de erro da próxima vez que for usada
        If locTabWork <> "Funcionario" Then
            subTabWorkFuncionarioDelecao(locTabWork)
        End If
        snpControleQuebra.Close()

' Every path that got past the first query ends here. It restores the form and cursor, destroys
' the progress window and drops the temporary table.
PULA01:
        ' The second flip undoes the one made before CriaTabelaTemp, re-enabling the form.
        Me.Enabled = Not Me.Enabled
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        InstanciaProgressoDestroi()
        On Error Resume Next
        On Error GoTo 0
        ' Drops the table created by CriaTabelaTemp, so the next run starts without a leftover TMP
        ' table.
        DestroiTabelaTemp()
        ' Returns focus to the reference month field, ready for another run.
        supSelecionaCampo(mskdtRef)
        supVoltaCampo(mskdtRef)
    End Sub
End Class
