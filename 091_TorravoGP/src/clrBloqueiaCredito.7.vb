' Builds a temporary work table of blocked-credit history rows for the employees chosen on the
' form, then shows that table in a grid. It first validates the date fields and the two mode
' checkboxes, substitute and generate. If neither is ticked it runs in listing mode. It then
' empties the work table and selects active employees from Funcionario and Pessoa. For each
' employee it loads the matching HistoricoCreditoBloqueado rows into the LocMovimento array,
' applies form values in substitute mode, or creates one new row in generate mode, and inserts
' every array column into the work table. The loop yields with DoEvents and checks
' locCancelaProcesso, so a cancel jumps to cleanup that closes the outer recordset and clears the
' form.
Imports VBLibrary.DAORecordset
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary
Imports SUControls.SULibraryWinforms
Imports GP.Comum.ComumGP
Imports GP.Comum.ComumGP.enumSQL

Partial Public Class clrBloqueiaCredito
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Works entirely through the form's controls and the class fields glbSQL, locNomeTabela,
    ''' LocMovimento and locCancelaProcesso. Every validation failure shows a message, puts focus
    ''' back on the offending control and exits before the work table is touched.
    ''' </summary>
    Private Sub FuncionarioGeralTabela()

        ' Outer employee recordset that drives the main loop. It is closed after the loop ends, or
        ' at Fim when the user cancels.
        Dim locSn000 As VBLibrary.DAORecordset

        ' Per-employee history recordset, opened again on every pass of the loop. It is closed
        ' before Proximo, except when the open itself fails.
        Dim locSn001 As VBLibrary.DAORecordset

        Dim s As String

        ' Counts processed employees for the progress caption. It starts at zero, so the first
        ' employee shows as 1.
        Dim locRow As Double

        ' Cleared before the loop so that a cancel left over from an earlier run does not stop
        ' this one at once.
        locCancelaProcesso = 0

        Dim locInLogPortaria As VBLibrary.VB6FixedString

        Dim intQtd As Short

        locInLogPortaria = New VBLibrary.VB6FixedString(132)


        ''Verifica se a substituiçao estiver ok ,objeto chkSubstitui

        If chkSubstitui.Value = 1 Then

            ' In substitute mode the reference month is taken from Data De. A day/month/year entry
            ' becomes month/year text in the competence field.
            mskdtCompetencia.Text = VB6Methods.Format6(mskDtDe.Text, "mm/YYYY", 0, 0)

        End If

        ' When either bound is a valid date, at least one of the four date-column checkboxes must
        ' be ticked. The checkboxes are not exclusive, and each ticked one later adds its own
        ' condition on its own column.
        If VB6Methods.IsDate6((mskDtDe.Text)) Or VB6Methods.IsDate6(mskDtAte.Text) Then

            If chkData_000.Value = 0 And chkData_001.Value = 0 And chkData_002.Value = 0 And chkData_003.Value = 0 Then

                Call SULIBRARY.modSULIB.supSMsgBox("Indique a opção de busca pela Data De/Até.", vbExclamation)

                Call SULIBRARY.modSULIB.supVoltaCampo(chkData_000)

                Exit Sub

            End If

        End If

        If chkSubstitui.Value = 1 Then

            ' Substitute-mode checks run in order: Data De missing while the month is valid, then
            ' an invalid reference month, then a mismatch between the month of Data De and the
            ' reference month. Each failure re-enables the frmPara frame and the new-value fields
            ' so the user can correct them.
            If VB6Methods.IsDate6(mskDtDe.FormattedText) = False And VB6Methods.IsDate6("01/" & mskdtCompetencia.FormattedText) Then

                Call SULIBRARY.modSULIB.supSMsgBox("Informe a Data Referência DE.", vbExclamation)

                frmPara.Enabled = True

                mskDtInicio.Enabled = True

                mskDtFim.Enabled = True

                msknrOcorrencia.Enabled = True

                txtDsMotivo_000.Enabled = True

                Call SULIBRARY.modSULIB.supVoltaCampo(mskDtDe)

                Exit Sub

            ElseIf VB6Methods.IsDate6("01/" & mskdtCompetencia.FormattedText) = False Then

                Call SULIBRARY.modSULIB.supSMsgBox("Informe a Data Referência.", vbExclamation)

                frmPara.Enabled = True

                mskDtInicio.Enabled = True

                mskDtFim.Enabled = True

                msknrOcorrencia.Enabled = True

                txtDsMotivo_000.Enabled = True

                Call SULIBRARY.modSULIB.supVoltaCampo(mskDtDe)

                Exit Sub

            ElseIf chkData_000.Value = 1 AndAlso VB6Methods.IsDate6(mskDtDe.FormattedText) = True Then

                ' Only month and year are compared, because both sides are formatted as mm/yyyy
                ' before CDate6. A Data De on any day of the reference month passes.
                If VB6Methods.CDate6(VB6Methods.Format6((mskDtDe.Text), "mm/yyyy", 0, 0)) <> VB6Methods.CDate6(VB6Methods.Format6("01/" & mskdtCompetencia.FormattedText, "mm/yyyy", 0, 0)) Then

                    Call SULIBRARY.modSULIB.supSMsgBox("Data Referência não permite troca.", vbExclamation)

                    frmPara.Enabled = True

                    mskDtInicio.Enabled = True

                    mskDtFim.Enabled = True

                    msknrOcorrencia.Enabled = True

                    txtDsMotivo_000.Enabled = True

                    Call SULIBRARY.modSULIB.supVoltaCampo(mskDtDe)

                    Exit Sub

                End If

            End If

        End If

        ' Generate mode needs a valid reference month. The "01/" prefix turns the mm/yyyy text
        ' into a full date that IsDate6 can test.
        If chkgera.Value = 1 Then

            If VB6Methods.IsDate6("01/" & mskdtCompetencia.FormattedText) = False Then

                Call SULIBRARY.modSULIB.supSMsgBox("Informe a Data Referência.", vbExclamation)

                frmPara.Enabled = True

                mskdtCompetencia.Enabled = True

                CmdBotaoConsultaEspecificaData_000.Enabled = True

                mskDtInicio.Enabled = True

                mskDtFim.Enabled = True

                msknrOcorrencia.Enabled = True

                txtDsMotivo_000.Enabled = True

                Call SULIBRARY.modSULIB.supVoltaCampo(mskdtCompetencia)

                Exit Sub

            End If

        End If

        If chkSubstitui.Value = 1 Or chkgera.Value = 1 Then

            ' When the employee selection option is "T", every employee will be processed in
            ' either mode, so the user must confirm. Any answer other than Yes stops the method.
            If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" And (chkSubstitui.Value = 1 Or chkgera.Value = 1) Then

                If supFMsgBox("O seleciona indica que 'TODOS' foram selecionados para o processo - Confirma?", vbQuestion + vbYesNo, 0) <> vbYes Then

                    Exit Sub

                End If

            End If

        End If

        Dim locGrade(6, 0) As Object

        ' Clears the grid and shrinks LocMovimento to a single column, so rows from a previous run
        ' are not carried into this one.
        trgMovimento.Clear()

        ReDim LocMovimento(19, 1)

        ' TabelaTempCria is called for its effect on the work table. Its result does not stop the
        ' method.
        If Not TabelaTempCria Then

        End If

        ' Empties the work table in glbDatabaseWork before it is refilled. A failure here does not
        ' stop the method.
        glbSQL = "DELETE * from " & locNomeTabela

        If Not supCreateRecordset(glbSQL, dbFailOnError, glbDatabaseWork, glbDataBaseWorkODBC, glbRsDbTypeExec, glbPlataforma) Then

        End If


        ''SQL da Funcionario,tabela Temporaria para Situação Gerar/Lista

        If (chkgera.Value Or chkSubstitui.Value) = 0 Then

            glbSQL = "Select top 1 HistoricoCreditoBloqueado.* from Funcionario,HistoricoCreditoBloqueado "

            glbSQL = glbSQL & " WHERE (HistoricoCreditoBloqueado.cdMatricula = Funcionario.cdMatricula"

            glbSQL = glbSQL & " and HistoricoCreditoBloqueado.sqContrato = Funcionario.sqContrato)"

            ' Date filter rules: with both bounds, each ticked column gets BETWEEN De AND Até.
            ' With only De it gets >=, and with only Até it gets <=. For example, ticking
            ' chkData_000 and chkData_001 with both dates adds two BETWEEN conditions, one on
            ' DtCompetencia and one on dtInicioBloqueio. Input is day-first, but the literals are
            ' written as #mm/dd/yyyy#.
            If VB6Methods.IsDate6(mskDtDe.Text) And VB6Methods.IsDate6(mskDtAte.Text) Then

                If chkData_000.Value = 1 Then

                    glbSQL = glbSQL & " and (HistoricoCreditoBloqueado.DtCompetencia " & " between #" & VB6Methods.Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(mskDtAte.Text, "mm/dd/yyyy", 0, 0) & "#)"

                End If

                If chkData_001.Value = 1 Then

                    glbSQL = glbSQL & " and (HistoricoCreditoBloqueado.dtInicioBloqueio " & " between #" & VB6Methods.Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(mskDtAte.Text, "mm/dd/yyyy", 0, 0) & "#)"

                End If

                If chkData_002.Value = 1 Then

                    glbSQL = glbSQL & " and (HistoricoCreditoBloqueado.dtFimBloqueio " & " between #" & VB6Methods.Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(mskDtAte.Text, "mm/dd/yyyy", 0, 0) & "#)"

                End If

                If chkData_003.Value = 1 Then

                    glbSQL = glbSQL & " and (HistoricoCreditoBloqueado.dtEnvio " & " between #" & VB6Methods.Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(mskDtAte.Text, "mm/dd/yyyy", 0, 0) & "#)"

                End If

            ElseIf VB6Methods.IsDate6(mskDtDe.Text) Then

                If chkData_000.Value = 1 Then

                    glbSQL = glbSQL & " and (HistoricoCreditoBloqueado.DtCompetencia " & " >= #" & VB6Methods.Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0) & "#)"

                End If

                If chkData_001.Value = 1 Then

                    glbSQL = glbSQL & " and (HistoricoCreditoBloqueado.dtInicioBloqueio " & " >= #" & VB6Methods.Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0) & "#)"

                End If

                If chkData_002.Value = 1 Then

                    glbSQL = glbSQL & " and (HistoricoCreditoBloqueado.dtFimBloqueio " & " >= #" & VB6Methods.Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0) & "#)"

                End If

                If chkData_003.Value = 1 Then

                    glbSQL = glbSQL & " and (HistoricoCreditoBloqueado.dtEnvio " & " >= #" & VB6Methods.Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0) & "#)"

                End If

            ElseIf VB6Methods.IsDate6(mskDtAte.Text) Then

                If chkData_000.Value = 1 Then

                    glbSQL = glbSQL & " and (HistoricoCreditoBloqueado.DtCompetencia " & " <= #" & VB6Methods.Format6(mskDtAte.Text, "mm/dd/yyyy", 0, 0) & "#)"

                End If

                If chkData_001.Value = 1 Then

                    glbSQL = glbSQL & " and (HistoricoCreditoBloqueado.dtInicioBloqueio " & " <= #" & VB6Methods.Format6(mskDtAte.Text, "mm/dd/yyyy", 0, 0) & "#)"

                End If

                If chkData_002.Value = 1 Then

                    glbSQL = glbSQL & " and (HistoricoCreditoBloqueado.dtFimBloqueio " & " <= #" & VB6Methods.Format6(mskDtAte.Text, "mm/dd/yyyy", 0, 0) & "#)"

                End If

                If chkData_003.Value = 1 Then

                    glbSQL = glbSQL & " and (HistoricoCreditoBloqueado.dtEnvio " & " <= #" & VB6Methods.Format6(mskDtAte.Text, "mm/dd/yyyy", 0, 0) & "#)"

                End If

            End If

            ' Matches the reason exactly after trimming. The text goes through supDuplicaAspas
            ' before it is placed inside the double-quoted literal.
            If Trim(txtDsMotivo_001.Text) <> "" Then

                glbSQL = glbSQL & " and HistoricoCreditoBloqueado.dsMotivo = """ & supDuplicaAspas(Trim(txtDsMotivo_001.Text)) & """"

            End If

            ' Each status checkbox narrows the rows to cancelled ones, sent ones (dtEnvio not
            ' null) or blocked ones. An unticked box adds no condition at all; it does not mean
            ' "not cancelled".
            If chkCancela_001.Value = 1 Then

                glbSQL = glbSQL & " and HistoricoCreditoBloqueado.inCancelado = 1"

            End If

            If chkEnviado.Value = 1 Then

                glbSQL = glbSQL & " and HistoricoCreditoBloqueado.dtEnvio is not null"

            End If

            If chkBloqueado.Value = 1 Then

                glbSQL = glbSQL & " and HistoricoCreditoBloqueado.inBloqueado = 1"

            End If

            ' Appends the form's employee selection from dadosSelecaoFuncionario to the same WHERE
            ' clause.
            glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)

            If supCreateRecordset(glbSQL, FALSE0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbRsTypeSnapshot, glbPlataforma) Then

                ' This call passes no output recordset, so the result comes back in the shared
                ' glbSnapShot. No matching row shows a message, sets glbItemSelect to a marker and
                ' exits with the work table empty.
                If glbSnapShot.EOF() Then

                    Call SULIBRARY.modSULIB.supSMsgBox("Não há dados a serem consultados.", vbExclamation)

                    glbSnapShot.Close()

                    glbItemSelect = "XXXXXXXXX"

                    Exit Sub

                End If

                glbSnapShot.Close()

            End If

        End If

        ' Clears the marker set by the empty-probe exit, so later code sees a normal run.
        glbItemSelect = ""

        ' Main employee query. Employees with no dtRescisao, or with a termination on or after
        ' glbDtRef, are kept; those terminated before glbDtRef are left out.
        glbSQL = "SELECT Funcionario.*,Pessoa.nmFuncionario "

        glbSQL = glbSQL & " FROM Funcionario,Pessoa "

        glbSQL = glbSQL & " WHERE Funcionario.cdPessoa = Pessoa.cdPessoa "

        glbSQL = glbSQL & " AND ((Funcionario.dtRescisao is null) "

        glbSQL = glbSQL & " OR (Funcionario.dtRescisao >= #" & VB6Methods.Format6(VB6Methods.CDate6(glbDtRef), "mm/dd/yyyy", 0, 0) & "# ))"

        ' Substitute mode, and listing mode in the ElseIf branch, both require at least one
        ' history row that passes the same filters, through EXISTS. Generate mode adds no EXISTS,
        ' so it returns every selected active employee, including those with no history.
        If chkSubstitui.Value Then

            glbSQL = glbSQL & " and EXISTS(select HistoricoCreditoBloqueado.cdMatricula from HistoricoCreditoBloqueado "

            glbSQL = glbSQL & "                   where (Funcionario.cdMatricula = HistoricoCreditoBloqueado.cdMatricula"

            glbSQL = glbSQL & "                      and Funcionario.sqContrato = HistoricoCreditoBloqueado.sqContrato) "

            If VB6Methods.IsDate6(mskDtDe.Text) And VB6Methods.IsDate6(mskDtAte.Text) Then

                If chkData_000.Value = 1 Then

                    glbSQL = glbSQL & " and (HistoricoCreditoBloqueado.DtCompetencia " & " between #" & VB6Methods.Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(mskDtAte.Text, "mm/dd/yyyy", 0, 0) & "#)"

                End If

                If chkData_001.Value = 1 Then

                    glbSQL = glbSQL & " and (HistoricoCreditoBloqueado.dtInicioBloqueio " & " between #" & VB6Methods.Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(mskDtAte.Text, "mm/dd/yyyy", 0, 0) & "#)"

                End If

                If chkData_002.Value = 1 Then

                    glbSQL = glbSQL & " and (HistoricoCreditoBloqueado.dtFimBloqueio " & " between #" & VB6Methods.Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(mskDtAte.Text, "mm/dd/yyyy", 0, 0) & "#)"

                End If

                If chkData_003.Value = 1 Then

                    glbSQL = glbSQL & " and (HistoricoCreditoBloqueado.dtEnvio " & " between #" & VB6Methods.Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(mskDtAte.Text, "mm/dd/yyyy", 0, 0) & "#)"

                End If

            ElseIf VB6Methods.IsDate6(mskDtDe.Text) Then

                If chkData_000.Value = 1 Then

                    glbSQL = glbSQL & " and (HistoricoCreditoBloqueado.DtCompetencia " & " >= #" & VB6Methods.Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0) & "#)"

                End If

                If chkData_001.Value = 1 Then

                    glbSQL = glbSQL & " and (HistoricoCreditoBloqueado.dtInicioBloqueio " & " >= #" & VB6Methods.Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0) & "#)"

                End If

                If chkData_002.Value = 1 Then

                    glbSQL = glbSQL & " and (HistoricoCreditoBloqueado.dtFimBloqueio " & " >= #" & VB6Methods.Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0) & "#)"

                End If

                If chkData_003.Value = 1 Then

                    glbSQL = glbSQL & " and (HistoricoCreditoBloqueado.dtEnvio " & " >= #" & VB6Methods.Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0) & "#)"

                End If

            ElseIf VB6Methods.IsDate6(mskDtAte.Text) Then

                If chkData_000.Value = 1 Then

                    glbSQL = glbSQL & " and (HistoricoCreditoBloqueado.DtCompetencia " & " <= #" & VB6Methods.Format6(mskDtAte.Text, "mm/dd/yyyy", 0, 0) & "#)"

                End If

                If chkData_001.Value = 1 Then

                    glbSQL = glbSQL & " and (HistoricoCreditoBloqueado.dtInicioBloqueio " & " <= #" & VB6Methods.Format6(mskDtAte.Text, "mm/dd/yyyy", 0, 0) & "#)"

                End If

                If chkData_002.Value = 1 Then

                    glbSQL = glbSQL & " and (HistoricoCreditoBloqueado.dtFimBloqueio " & " <= #" & VB6Methods.Format6(mskDtAte.Text, "mm/dd/yyyy", 0, 0) & "#)"

                End If

                If chkData_003.Value = 1 Then

                    glbSQL = glbSQL & " and (HistoricoCreditoBloqueado.dtEnvio " & " <= #" & VB6Methods.Format6(mskDtAte.Text, "mm/dd/yyyy", 0, 0) & "#)"

                End If

            End If

            If Trim(txtDsMotivo_001.Text) <> "" Then

                glbSQL = glbSQL & " and HistoricoCreditoBloqueado.dsMotivo = """ & supDuplicaAspas(Trim(txtDsMotivo_001.Text)) & """"

            End If

            If chkCancela_001.Value = 1 Then

                glbSQL = glbSQL & " and HistoricoCreditoBloqueado.inCancelado = 1"

            End If

            If chkEnviado.Value = 1 Then

                glbSQL = glbSQL & " and HistoricoCreditoBloqueado.dtEnvio is not null"

            End If

            If chkBloqueado.Value = 1 Then

                glbSQL = glbSQL & " and HistoricoCreditoBloqueado.inBloqueado = 1"

            End If

            ' Closes the EXISTS subquery opened above.
            glbSQL = glbSQL & ")"

        ElseIf chkgera.Value = 0 Then

            glbSQL = glbSQL & " and EXISTS(select HistoricoCreditoBloqueado.cdMatricula from HistoricoCreditoBloqueado "

            glbSQL = glbSQL & "                   where (Funcionario.cdMatricula = HistoricoCreditoBloqueado.cdMatricula"

            glbSQL = glbSQL & "                      and Funcionario.sqContrato = HistoricoCreditoBloqueado.sqContrato) "

            If VB6Methods.IsDate6(mskDtDe.Text) And VB6Methods.IsDate6(mskDtAte.Text) Then

                If chkData_000.Value = 1 Then

                    glbSQL = glbSQL & " and (HistoricoCreditoBloqueado.DtCompetencia " & " between #" & VB6Methods.Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(mskDtAte.Text, "mm/dd/yyyy", 0, 0) & "#)"

                End If

                If chkData_001.Value = 1 Then

                    glbSQL = glbSQL & " and (HistoricoCreditoBloqueado.dtInicioBloqueio " & " between #" & VB6Methods.Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(mskDtAte.Text, "mm/dd/yyyy", 0, 0) & "#)"

                End If

                If chkData_002.Value = 1 Then

                    glbSQL = glbSQL & " and (HistoricoCreditoBloqueado.dtFimBloqueio " & " between #" & VB6Methods.Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(mskDtAte.Text, "mm/dd/yyyy", 0, 0) & "#)"

                End If

                If chkData_003.Value = 1 Then

                    glbSQL = glbSQL & " and (HistoricoCreditoBloqueado.dtEnvio " & " between #" & VB6Methods.Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(mskDtAte.Text, "mm/dd/yyyy", 0, 0) & "#)"

                End If

            ElseIf VB6Methods.IsDate6(mskDtDe.Text) Then

                If chkData_000.Value = 1 Then

                    glbSQL = glbSQL & " and (HistoricoCreditoBloqueado.DtCompetencia " & " >= #" & VB6Methods.Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0) & "#)"

                End If

                If chkData_001.Value = 1 Then

                    glbSQL = glbSQL & " and (HistoricoCreditoBloqueado.dtInicioBloqueio " & " >= #" & VB6Methods.Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0) & "#)"

                End If

                If chkData_002.Value = 1 Then

                    glbSQL = glbSQL & " and (HistoricoCreditoBloqueado.dtFimBloqueio " & " >= #" & VB6Methods.Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0) & "#)"

                End If

                If chkData_003.Value = 1 Then

                    glbSQL = glbSQL & " and (HistoricoCreditoBloqueado.dtEnvio " & " >= #" & VB6Methods.Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0) & "#)"

                End If

            ElseIf VB6Methods.IsDate6(mskDtAte.Text) Then

                If chkData_000.Value = 1 Then

                    glbSQL = glbSQL & " and (HistoricoCreditoBloqueado.DtCompetencia " & " <= #" & VB6Methods.Format6(mskDtAte.Text, "mm/dd/yyyy", 0, 0) & "#)"

                End If

                If chkData_001.Value = 1 Then

                    glbSQL = glbSQL & " and (HistoricoCreditoBloqueado.dtInicioBloqueio " & " <= #" & VB6Methods.Format6(mskDtAte.Text, "mm/dd/yyyy", 0, 0) & "#)"

                End If

                If chkData_002.Value = 1 Then

                    glbSQL = glbSQL & " and (HistoricoCreditoBloqueado.dtFimBloqueio " & " <= #" & VB6Methods.Format6(mskDtAte.Text, "mm/dd/yyyy", 0, 0) & "#)"

                End If

                If chkData_003.Value = 1 Then

                    glbSQL = glbSQL & " and (HistoricoCreditoBloqueado.dtEnvio " & " <= #" & VB6Methods.Format6(mskDtAte.Text, "mm/dd/yyyy", 0, 0) & "#)"

                End If

            End If

            If Trim(txtDsMotivo_001.Text) <> "" Then

                glbSQL = glbSQL & " and HistoricoCreditoBloqueado.dsMotivo = """ & supDuplicaAspas(Trim(txtDsMotivo_001.Text)) & """"

            End If

            If chkCancela_001.Value = 1 Then

                glbSQL = glbSQL & " and HistoricoCreditoBloqueado.inCancelado = 1"

            End If

            If chkEnviado.Value = 1 Then

                glbSQL = glbSQL & " and HistoricoCreditoBloqueado.dtEnvio is not null"

            End If

            If chkBloqueado.Value = 1 Then

                glbSQL = glbSQL & " and HistoricoCreditoBloqueado.inBloqueado = 1"

            End If

            glbSQL = glbSQL & ")"

        End If

        glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)

        ' Ordering by matricula and contract fills the work table in employee order.
        glbSQL = glbSQL & " ORDER BY cdMatricula, sqContrato"

        ' locSn000 receives the result. If the query fails, the method exits with the work table
        ' already emptied.
        If Not supCreateRecordset(glbSQL, FALSE0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbRsTypeSnapshot, glbPlataforma, locSn000) Then

            Exit Sub

        End If


        ' The cancel button is shown only once the loop is about to start. The loop polls
        ' locCancelaProcesso on every pass.
        cmdCancelaProcesso.Visible = True

        s = RetornaDiretorioEmpresa() & "\CritDIA.txt"


        Do While Not locSn000.EOF

            ' DoEvents lets the form handle clicks and repaint. The cancel flag is checked right
            ' after it. A cancel jumps to Fim and leaves the work table holding only the employees
            ' inserted so far.
            Call VB6Methods.DoEvents6()

            If locCancelaProcesso Then GoTo Fim

            ' An empty LocMovimento(1, 1) means "nothing to insert" for this employee. The insert
            ' loop tests that cell.
            LocMovimento(1, 1) = ""

            locRow = locRow + 1

            ' Progress text is shown only on the desktop and uses the record count of the employee
            ' snapshot.
            If supAmbienteDesktop Then pnlAviso.Caption = "Aguarde... Gerando Arquivo " & CStr(locRow) & " de " & locSn000.RecordCount

            Call VB6Methods.DoEvents6()


            ' Repeats the same filters per employee, so the rows inserted match what the EXISTS
            ' check accepted. Rows are ordered newest competence first.
            glbSQL = "Select * from HistoricoCreditoBloqueado "

            glbSQL = glbSQL & " where HistoricoCreditoBloqueado.cdMatricula = " & locSn000("cdMatricula").Value

            glbSQL = glbSQL & " AND HistoricoCreditoBloqueado.sqContrato = " & locSn000("sqContrato").Value

            If VB6Methods.IsDate6(mskDtDe.Text) And VB6Methods.IsDate6(mskDtAte.Text) Then

                If chkData_000.Value = 1 Then

                    glbSQL = glbSQL & " and (HistoricoCreditoBloqueado.DtCompetencia " & " between #" & VB6Methods.Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(mskDtAte.Text, "mm/dd/yyyy", 0, 0) & "#)"

                End If

                If chkData_001.Value = 1 Then

                    glbSQL = glbSQL & " and (HistoricoCreditoBloqueado.dtInicioBloqueio " & " between #" & VB6Methods.Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(mskDtAte.Text, "mm/dd/yyyy", 0, 0) & "#)"

                End If

                If chkData_002.Value = 1 Then

                    glbSQL = glbSQL & " and (HistoricoCreditoBloqueado.dtFimBloqueio " & " between #" & VB6Methods.Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(mskDtAte.Text, "mm/dd/yyyy", 0, 0) & "#)"

                End If

                If chkData_003.Value = 1 Then

                    glbSQL = glbSQL & " and (HistoricoCreditoBloqueado.dtEnvio " & " between #" & VB6Methods.Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(mskDtAte.Text, "mm/dd/yyyy", 0, 0) & "#)"

                End If

            ElseIf VB6Methods.IsDate6(mskDtDe.Text) Then

                If chkData_000.Value = 1 Then

                    glbSQL = glbSQL & " and (HistoricoCreditoBloqueado.DtCompetencia " & " >= #" & VB6Methods.Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0) & "#)"

                End If

                If chkData_001.Value = 1 Then

                    glbSQL = glbSQL & " and (HistoricoCreditoBloqueado.dtInicioBloqueio " & " >= #" & VB6Methods.Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0) & "#)"

                End If

                If chkData_002.Value = 1 Then

                    glbSQL = glbSQL & " and (HistoricoCreditoBloqueado.dtFimBloqueio " & " >= #" & VB6Methods.Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0) & "#)"

                End If

                If chkData_003.Value = 1 Then

                    glbSQL = glbSQL & " and (HistoricoCreditoBloqueado.dtEnvio " & " >= #" & VB6Methods.Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0) & "#)"

                End If

            ElseIf VB6Methods.IsDate6(mskDtAte.Text) Then

                If chkData_000.Value = 1 Then

                    glbSQL = glbSQL & " and (HistoricoCreditoBloqueado.DtCompetencia " & " <= #" & VB6Methods.Format6(mskDtAte.Text, "mm/dd/yyyy", 0, 0) & "#)"

                End If

                If chkData_001.Value = 1 Then

                    glbSQL = glbSQL & " and (HistoricoCreditoBloqueado.dtInicioBloqueio " & " <= #" & VB6Methods.Format6(mskDtAte.Text, "mm/dd/yyyy", 0, 0) & "#)"

                End If

                If chkData_002.Value = 1 Then

                    glbSQL = glbSQL & " and (HistoricoCreditoBloqueado.dtFimBloqueio " & " <= #" & VB6Methods.Format6(mskDtAte.Text, "mm/dd/yyyy", 0, 0) & "#)"

                End If

                If chkData_003.Value = 1 Then

                    glbSQL = glbSQL & " and (HistoricoCreditoBloqueado.dtEnvio " & " <= #" & VB6Methods.Format6(mskDtAte.Text, "mm/dd/yyyy", 0, 0) & "#)"

                End If

            End If

            If Trim(txtDsMotivo_001.Text) <> "" Then

                glbSQL = glbSQL & " and HistoricoCreditoBloqueado.dsMotivo = """ & supDuplicaAspas(Trim(txtDsMotivo_001.Text)) & """"

            End If

            If chkCancela_001.Value = 1 Then

                glbSQL = glbSQL & " and HistoricoCreditoBloqueado.inCancelado = 1"

            End If

            If chkEnviado.Value = 1 Then

                glbSQL = glbSQL & " and HistoricoCreditoBloqueado.dtEnvio is not null"

            End If

            If chkBloqueado.Value = 1 Then

                glbSQL = glbSQL & " and HistoricoCreditoBloqueado.inBloqueado = 1"

            End If

            glbSQL = glbSQL & " order by DtCompetencia DESC"

            ' If the history query fails, the employee is skipped through Proximo, with no insert
            ' and no close of locSn001.
            If Not supCreateRecordset(glbSQL, FALSE0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbRsTypeSnapshot, glbPlataforma, locSn001) Then

                GoTo Proximo

            End If

            ' Reset to one empty column. If there is no history and no generated row,
            ' LocMovimento(1, 1) stays empty and nothing is inserted.
            ReDim LocMovimento(19, 1)


            ' The array gets one column per history row, and column 0 is never filled. For
            ' example, three rows give ReDim(19, 3), and intQtd runs from 1 to 3.
            If Not (locSn001.EOF()) Then

                '''Insere movimentações
                ReDim LocMovimento(19, locSn001.RecordCount)

                intQtd = 0

                Do While Not locSn001.EOF
                    intQtd = intQtd + 1
                    ' Array rows hold the fields: 1 matricula, 2 contract, 3 name, 4 competence, 8
                    ' reason, 9 sent date, 10 blocked, 11 start, 12 end, 13 days, 14 recorded
                    ' date, 15 colour tag, 16 cancelled.
                    LocMovimento(1, intQtd) = locSn001("cdMatricula").Value


                    LocMovimento(2, intQtd) = locSn001("sqContrato").Value


                    ' The name is looked up through ProcuraPessoa for every history row and kept
                    ' in the locNomePessoa field before it is stored.
                    locNomePessoa = ProcuraPessoa(locSn001("cdMatricula").Value)


                    LocMovimento(3, intQtd) = locNomePessoa


                    ' Dates are stored as day-first text and converted back to mm/dd/yyyy literals
                    ' at insert time.
                    LocMovimento(4, intQtd) = VB6Methods.Format6(locSn001("DtCompetencia").Value, "dd/mm/yyyy", 0, 0)

                    LocMovimento(11, intQtd) = VB6Methods.Format6(locSn001("dtInicioBloqueio").Value, "dd/mm/yyyy", 0, 0)

                    LocMovimento(12, intQtd) = VB6Methods.Format6(locSn001("dtFimBloqueio").Value, "dd/mm/yyyy", 0, 0)

                    LocMovimento(13, intQtd) = locSn001("nrDias").Value

                    LocMovimento(8, intQtd) = locSn001("dsMotivo").Value

                    LocMovimento(9, intQtd) = VB6Methods.Format6(locSn001("dtEnvio").Value, "dd/mm/yyyy", 0, 0)

                    LocMovimento(10, intQtd) = locSn001("inBloqueado").Value

                    LocMovimento(16, intQtd) = locSn001("inCancelado").Value

                    LocMovimento(14, intQtd) = VB6Methods.Format6(locSn001("dtGravacao").Value, "dd/mm/yyyy", 0, 0)

                    ' In substitute mode, form values replace the stored ones. The reason is
                    ' replaced only when it is not empty. A start date sets blocked to "1" and an
                    ' end date sets it to "0". Because the end date is checked second, giving both
                    ' dates leaves blocked as "0".
                    If chkSubstitui.Value = 1 Then '' substituição

                        If (txtDsMotivo_000.Text <> "") Then LocMovimento(8, intQtd) = txtDsMotivo_000.Text

                        If VB6Methods.IsDate6(mskDtInicio.Text) Then

                            LocMovimento(11, intQtd) = VB6Methods.Format6(mskDtInicio.Text, "dd/mm/yyyy", 0, 0)

                            LocMovimento(10, intQtd) = "1"

                        End If

                        If VB6Methods.IsDate6(mskDtFim.Text) Then

                            LocMovimento(12, intQtd) = VB6Methods.Format6(mskDtFim.Text, "dd/mm/yyyy", 0, 0)

                            LocMovimento(10, intQtd) = "0"

                        End If

                        ' The day count is inclusive: DateDiff in days plus one. For example, a
                        ' start on day 1 and an end on day 10 give 9 + 1 = 10.
                        If VB6Methods.IsDate6(mskDtInicio.Text) And VB6Methods.IsDate6(mskDtFim.Text) Then

                            LocMovimento(13, intQtd) = VB6VariantMethods.DateDiff6("d", LocMovimento(11, intQtd), LocMovimento(12, 1), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1

                        End If

                        ' In substitute mode the cancelled flag follows chkCancela_000, whatever
                        ' the stored value was.
                        If chkCancela_000.Value = 1 Then

                            LocMovimento(16, intQtd) = "1"

                        Else

                            LocMovimento(16, intQtd) = "0"

                        End If


                    End If

                    ' Rows that already have a valid sent date get a tag in row 15. That tag is
                    ' written to dsCor in the work table.
                    If VB6Methods.IsDate6(LocMovimento(9, intQtd)) Then

                        LocMovimento(15, intQtd) = "Mov" ''*** MACETE troca cor linha grid 7

                    End If

                    locSn001.MoveNext()

                Loop

            Else

                ' Generate mode with no history under the filters. It checks for a row at exactly
                ' the first day of the reference month. locAchou stays -1 (True) unless a row is
                ' found, in which case it becomes 0.
                If chkgera.Value = 1 Then

                    Dim locAchou As Short

                    locAchou = -1

                    glbSQL = "Select * from HistoricoCreditoBloqueado where (cdMatricula = " & locSn000("cdMatricula").Value

                    glbSQL = glbSQL & " and sqContrato = " & locSn000("sqContrato").Value & ")"

                    If VB6Methods.IsDate6("01/" & mskdtCompetencia.FormattedText) Then

                        glbSQL = glbSQL & " and DtCompetencia = #" & VB6Methods.Format6("01/" & mskdtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"

                    End If

                    If supCreateRecordset(glbSQL, FALSE0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbRsTypeSnapshot, glbPlataforma) Then

                        If Not glbSnapShot.EOF() Then

                            locAchou = 0

                        End If

                        glbSnapShot.Close()

                    End If


                    ' -1 is True in VB, so the new row is built only when nothing was found. A
                    ' found row gives 0, and LocMovimento(1, 1) then stays empty, so nothing is
                    ' inserted.
                    If locAchou Then

                        '' É gera e não há algum lançamento...

                        LocMovimento(1, 1) = locSn000("cdMatricula").Value


                        LocMovimento(2, 1) = locSn000("sqContrato").Value


                        locNomePessoa = ProcuraPessoa(locSn000("cdMatricula").Value)


                        LocMovimento(3, 1) = locNomePessoa


                        ' A generated row's competence is the first day of the reference month.
                        LocMovimento(4, 1) = "01/" & mskdtCompetencia.FormattedText

                        If (txtDsMotivo_000.Text <> "") Then LocMovimento(8, 1) = txtDsMotivo_000.Text

                        If VB6Methods.IsDate6(mskDtInicio.Text) Then

                            LocMovimento(11, 1) = VB6Methods.Format6(mskDtInicio.Text, "dd/mm/yyyy", 0, 0)

                            LocMovimento(10, 1) = "1"

                        End If

                        If VB6Methods.IsDate6(mskDtFim.Text) Then

                            LocMovimento(12, 1) = VB6Methods.Format6(mskDtFim.Text, "dd/mm/yyyy", 0, 0)

                            LocMovimento(10, 1) = "0"

                        End If

                        If VB6Methods.IsDate6(mskDtInicio.Text) And VB6Methods.IsDate6(mskDtFim.Text) Then

                            LocMovimento(13, 1) = VB6VariantMethods.DateDiff6("d", LocMovimento(11, 1), LocMovimento(12, 1), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1

                        End If

                        ' The "Não" tag marks a generated row and is stored in dsCor.
                        LocMovimento(15, 1) = "Não"

                    End If

                End If

            End If

            ' Walks columns 1 to UBound. Emptiness is tested only on column 1's matricula. On the
            ' history path every column carries a matricula, so each one is inserted.
            For intQtd = 1 To VB6ArrayMethods.UBound6(LocMovimento, 2)


                If Trim(LocMovimento(1, 1)) <> "" Then

                    glbSQL = "INSERT INTO " & locNomeTabela & "("

                    glbSQL = glbSQL & "CdMatricula, "

                    glbSQL = glbSQL & "SqContrato, "

                    glbSQL = glbSQL & "nmFuncionario, "

                    glbSQL = glbSQL & "DtCompetencia, "

                    glbSQL = glbSQL & "DsMotivo, "

                    glbSQL = glbSQL & "dtInicioBloqueio, "

                    glbSQL = glbSQL & "dtFimBloqueio, "

                    glbSQL = glbSQL & "NrDias, "

                    glbSQL = glbSQL & "DtEnvio, "

                    glbSQL = glbSQL & "inBloqueado, "

                    glbSQL = glbSQL & "inCancelado, "

                    glbSQL = glbSQL & "dsCor "

                    glbSQL = glbSQL & ") VALUES ("

                    ' Matricula and contract are written as bare numbers. The name is
                    ' double-quoted after supDuplicaAspas.
                    glbSQL = glbSQL & LocMovimento(1, intQtd)

                    glbSQL = glbSQL & ", " & LocMovimento(2, intQtd)

                    glbSQL = glbSQL & ", """ & supDuplicaAspas(LocMovimento(3, intQtd)) & """"

                    glbSQL = glbSQL & ", #" & VB6Methods.Format6(LocMovimento(4, intQtd), "mm/dd/yyyy", 0, 0) & "#"

                    ' An empty reason is stored as a single space instead of an empty string.
                    glbSQL = glbSQL & ", """ & supDuplicaAspas(If(Trim(LocMovimento(8, intQtd)) <> "", Trim(LocMovimento(8, intQtd)), Space(1))) & """"

                    ' Start, end and sent dates that are empty or invalid are written as Null.
                    glbSQL = glbSQL & ", " & If(VB6Methods.IsDate6(LocMovimento(11, intQtd)) = True, "#" & VB6Methods.Format6(LocMovimento(11, intQtd), "mm/dd/yyyy", 0, 0) & "#", "Null")

                    glbSQL = glbSQL & ", " & If(VB6Methods.IsDate6(LocMovimento(12, intQtd)) = True, "#" & VB6Methods.Format6(LocMovimento(12, intQtd), "mm/dd/yyyy", 0, 0) & "#", "Null")

                    ' Val turns an empty day count into 0.
                    glbSQL = glbSQL & ", " & Val(LocMovimento(13, intQtd))

                    glbSQL = glbSQL & ", " & If(VB6Methods.IsDate6(LocMovimento(9, intQtd)) = True, "#" & VB6Methods.Format6(LocMovimento(9, intQtd), "mm/dd/yyyy", 0, 0) & "#", "Null")

                    ' Blocked and cancelled flags equal to 1 become "Sim". Any other value becomes
                    ' an empty string.
                    glbSQL = glbSQL & ", """ & supDuplicaAspas(If(LocMovimento(10, intQtd) = 1, "Sim", "")) & """"

                    glbSQL = glbSQL & ", """ & supDuplicaAspas(If(LocMovimento(16, intQtd) = 1, "Sim", "")) & """"

                    glbSQL = glbSQL & ", """ & supDuplicaAspas(LocMovimento(15, intQtd)) & """"


                    glbSQL = glbSQL & ")"


                    ' Each insert goes to the work database. A failed insert is ignored and the
                    ' loop continues.
                    If Not supCreateRecordset(glbSQL, FALSE0, glbDatabaseWork, glbDataBaseWorkODBC, glbRsDbTypeExec, glbPlataforma) Then

                    End If

                End If

            Next intQtd

            locSn001.Close()

Proximo:

            locSn000.MoveNext()


        Loop

        locSn000.Close()


        ' MontaGridDatacontrol fills the grid from the work table. On failure the mouse pointer is
        ' restored and the method exits without updating the buttons.
        If Not MontaGridDatacontrol Then

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Exit Sub

        End If

        ' Delete is always disabled in substitute mode. Otherwise it follows supPermiteExclusao
        ' for this form.
        If chkSubstitui.Value Then

            sbbButtonBar.Buttons("Exclui").Enabled = False

        Else

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(MyBase.Form, False, False)

        End If


        ' Save is enabled only when generate or substitute is ticked.
        If Me.chkgera.Value Or Me.chkSubstitui.Value Then

            sbbButtonBar.Buttons("Grava").Enabled = True

        Else

            sbbButtonBar.Buttons("Grava").Enabled = False

        End If

        Exit Sub

' Cancel path: closes the employee recordset and clears the form through supLimpaForm. The grid
' and the buttons are not refreshed.
Fim:


        locSn000.Close()

        supLimpaForm(MyBase.Form)

    End Sub

End Class
