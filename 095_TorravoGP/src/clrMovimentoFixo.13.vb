' Builds the temporary work table that feeds the grid for entering one fixed payroll item (verba)
' for many employees at once, then loads the grid and sets the form's buttons.
' FuncionarioGeralTabela reads the selected employees from the company database, looks up each
' one's MovimentoFixo rows for the chosen verba, and writes one INSERT per row into the work table
' named by locNomeTabela. In generate mode it also writes a new row for an employee who has no
' matching movement. It relies on form-level state shared with the rest of the class (the mode
' checkboxes and their fields, glbDtRef, LocNomeTabela2, LocMovimentoDuplicado) and leaves
' LoccdMatricula, LocMovimento, LocInCalculoFechado and locSqlLeitura set for later steps.
' Employees found with a duplicated movement are collected in a local array and printed as a
' report at the end.
Imports GP
Imports VBLibrary
Imports VBLibrary.modCONVERSAO
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.CONTROLES
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUSQL
Imports SULibrary.VERSOES
Imports GP.Comum
Imports GP.DAO
Imports Torravo.GP.modCOMPACTAARQUIVO
Imports System.Math

Partial Public Class clrMovimentoFixo
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Runs in three stages: validation and reset, one pass over the employee recordset that writes
    ''' the work-table rows, then grid loading, button state and the duplicate report. Cancelling
    ''' from the progress window jumps to LBLCANCELA instead of finishing.
    ''' </summary>
    Private Sub FuncionarioGeralTabela()
        '*******************************************************************************************
        '* PROCEDIMENTO.: Funcionario
        '* OBJETIVO....:  Cria as tabela Temp que vai alimentar o gridControl para lançar o movimento FUnionario Geral
        '*******************************************************************************************
        Dim LocRsFuncionario, LocRsMovimento, LocRsMovimento2 As DAORecordset
        ' Fixed 132-character buffer for one report line; the widest column used ends at position
        ' 124 (starts at 115, width 10), so every column fits.
        Dim LocLinha As New VB6FixedString(132)
        ' Column index 0 is a placeholder and rows 1 to 6 hold one duplicate each, so UBound of
        ' the second dimension equals the number of duplicates found.
        Dim ArrayDuplicado(6, 0)
        ' Counts employees read. It drives the progress text and is written to the sequencia
        ' column, so all rows of one employee share the same value.
        Dim LocftAno As Double
        Dim LocContador As Double
        ' Holds True/False as -1/0 in a Short.
        Dim LocInPossuiMovimento As Short
        Dim LocIndice As Short
        ' LocHoraCadastro holds dates computed with DateAdd6; locPossueMovimento accumulates one
        ' complete INSERT statement; InsertCampos is the column-list prefix reused for every row.
        Dim LocHoraCadastro, locPossueMovimento, InsertCampos As String

        'verifica se verba esta preenchida
        If (chkGera.Value = 1 Or chkSubstitui.Value = 1) _
           AndAlso (mskcdVerba.Text = "" Or _
           funRetornaSituacao(cboSituacao.ListIndex) = "") Then
            ' In generate or substitute mode both a verba code and a situation are required; focus
            ' goes back to the verba field and nothing is rebuilt.
            Call supSMsgBox("Informe os dados da verba.", vbExclamation)
            Call supVoltaCampo(mskcdVerba)
            Exit Sub
        End If

        LocftAno = 0

        locCancelaProcesso = 0
        ' Per-run state is reset before reading anything; LocMovimento has rows 0 to 30 and is
        ' resized again for each employee.
        ReDim LocMovimento(30, 1)
        ReDim LocDtInicioValidade(0)
        ReDim locDtFimValidade(0)
        ReDim locInSuspenso(0)
        ReDim ArrayAnterior(30, 0)

        'Limpa tabela work
        glbSQL = "DELETE * from " & locNomeTabela

        ' Jet-style "DELETE *" empties the work table so the grid shows only the rows written by
        ' this run.
        If Not supCreateRecordset(glbSQL, , glbDatabaseWork, glbDataBaseWorkODBC, , glbPlataforma) Then
        End If

        '******************************************************
        'Verificar se o  MovimentoFixo esta(a verba) cadastrado
        '******************************************************
        If chkGera.Value <> 1 And chkSubstitui.Value <> 1 Then
            ' View-only mode (neither generate nor substitute): TOP 1 just tests whether any
            ' employee in the selection has the verba, so the user gets a message instead of an
            ' empty grid.
            glbSQL = "Select top 1 MovimentoFixo.* from Funcionario, MovimentoFixo "
            glbSQL = glbSQL & " WHERE (MovimentoFixo.cdMatricula = Funcionario.cdMatricula"
            glbSQL = glbSQL & " and  MovimentoFixo.sqContrato = Funcionario.sqContrato)"
            ' filtra verba
            glbSQL = glbSQL & " and MovimentoFixo.cdVerba = " & Val(mskcdVerba.Text)
            ' filtra valor
            If txtValorDe.Text > 0 Or _
               txtValorAte.Text < 999999999.99 Then
                ' The default range 0 to 999999999.99 means no value filter; only a narrower range
                ' adds the BETWEEN, with both bounds passed through
                ' supConverteNumeroFormatoAmericano before going into the SQL text.
                glbSQL = glbSQL & " and (MovimentoFixo.vlMovimento between " & supConverteNumeroFormatoAmericano(txtValorDe.Text) & " AND " & supConverteNumeroFormatoAmericano(txtValorAte.Text) & ")"
            End If
            If chkTodasVerbas.Value <> 1 Then
                ' Unless all verbas are requested, only movements whose validity period covers
                ' glbDtRef are counted; dates go in the #mm/dd/yyyy# literal form that Jet SQL
                ' expects regardless of regional settings.
                glbSQL = glbSQL & " AND (MovimentoFixo.dtInicioValidade <=" & " #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy") & "#)"
                glbSQL = glbSQL & " AND (MovimentoFixo.DtFinalValidade >=" & " #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy") & "#)"
            End If

            ' funSQLSelecao appends the user's employee-selection criteria held in
            ' dadosSelecaoFuncionario.
            glbSQL = glbSQL + funSQLSelecao("Funcionario", dadosSelecaoFuncionario)

            If supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSomenteLeitura, glbPlataforma) Then
                ' The snapshot is closed on both the empty and non-empty paths.
                If glbSnapShot.EOF Then
                    Call supSMsgBox("Não há dados a serem consultados!", vbExclamation)
                    glbSnapShot.Close()
                    Exit Sub
                End If
                glbSnapShot.Close()
            End If
        End If

        '*******************************************
        ' FUNCIONARIO
        '*******************************************
        glbSQL = "Select Pessoa.nmFuncionario, Funcionario.* from Funcionario, Pessoa "
        ' Employees are read if they have no termination date or were terminated on or after the
        ' reference date, so someone leaving after glbDtRef still appears.
        glbSQL = glbSQL & " WHERE Funcionario.cdPessoa = Pessoa.cdPessoa "
        'Verifica se funcionário esta ativo(sem  data de rescisao) ou se foi desativado a partir 
        'da data do calculo ou apos a data de calculo
        glbSQL = glbSQL & " and ((Funcionario.dtRescisao is null) "
        glbSQL = glbSQL & " OR (Funcionario.dtRescisao >= #" & VB6Methods.Format6(VB6Methods.CDate6(glbDtRef), "mm/dd/yyyy") & "# ))"

        ' Outside generate mode only employees who already have the verba are read; in generate
        ' mode every active employee is read so new rows can be created for those lacking it. A
        ' verba code of 0 or less drops the verba filter from the EXISTS.
        If chkGera.Value <> 1 Then
            'SOMENTE FUNCIONARIOS QUE TEM A VERBA CADASTRADA
            glbSQL = glbSQL & " and EXISTS(select MovimentoFixo.cdMatricula from MovimentoFixo "
            glbSQL = glbSQL & "                   where (Funcionario.cdMatricula = MovimentoFixo.cdMatricula"
            glbSQL = glbSQL & "                      and Funcionario.sqContrato = MovimentoFixo.sqContrato)"
            If Val(mskcdVerba.Text) > 0 Then 'filtra verba
                glbSQL = glbSQL & "                   and (MovimentoFixo.cdVerba = " & Val(mskcdVerba.Text) & ")"
            End If
            glbSQL = glbSQL & ")"
        End If
        glbSQL = glbSQL + funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
        ' Ordering by matricula and contract keeps the progress count and the sequencia numbering
        ' stable between runs.
        glbSQL = glbSQL & " order by cdMatricula, sqContrato"

        'joga o select para poder buscar o recordcount quando sair com a opção de Cancela (ALT+C)
        locSqlLeitura = glbSQL
        ' Everything that follows, including the LBLCANCELA label, sits inside this If, so a
        ' failed employee query does nothing further.
        If supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSomenteLeitura, glbPlataforma, LocRsFuncionario) = True Then
            ' Opens the template row of LocNomeTabela2 (matricula 0, contract 0) for the current
            ' GlbcdTipoMovimentoAto and GlbcdTipoEfetividade; its incidence flags become the
            ' defaults for rows created in generate mode.
            If LocNomeTabela2 <> "" Then
                glbSQL = "Select * from " & LocNomeTabela2
                glbSQL = glbSQL & " where cdMatricula =0"
                glbSQL = glbSQL & " and   sqContrato =0"
                glbSQL = glbSQL & " and   cdTipoMovimentoAto =" & GlbcdTipoMovimentoAto
                glbSQL = glbSQL & " and   cdTipoEfetividade =" & GlbcdTipoEfetividade

                If Not supCreateRecordset(glbSQL, , glbDatabaseWork, glbDataBaseWorkODBC, eSomenteLeitura, glbPlataforma, LocRsMovimento2) Then
                    Exit Sub
                End If
            End If
            ' The column list is built once; each row appends its 27 values in exactly this order,
            ' so adding or moving a column means changing both INSERT branches below.
            InsertCampos = "INSERT INTO " & locNomeTabela & "("
            InsertCampos = InsertCampos & "CdMatricula, "
            InsertCampos = InsertCampos & "SqContrato, "
            InsertCampos = InsertCampos & "sequencia, "
            InsertCampos = InsertCampos & "nmFuncionario, "
            InsertCampos = InsertCampos & "CdVerba, "
            InsertCampos = InsertCampos & "dsVerba, "
            InsertCampos = InsertCampos & "vlMovimento, "
            InsertCampos = InsertCampos & "DtInicioMovto, "
            InsertCampos = InsertCampos & "dtInicioValidade, "
            InsertCampos = InsertCampos & "DtFinalValidade, "
            InsertCampos = InsertCampos & "NrOcorrencia, "
            InsertCampos = InsertCampos & "NrOcorrido, "
            InsertCampos = InsertCampos & "VlAnterior, "
            InsertCampos = InsertCampos & "InSuspenso, "
            InsertCampos = InsertCampos & "dsCor, "
            InsertCampos = InsertCampos & "inIncidencia,"
            InsertCampos = InsertCampos & "inFerias,"
            InsertCampos = InsertCampos & "in13Slr, "
            InsertCampos = InsertCampos & "inRescisao, "
            InsertCampos = InsertCampos & "inVlIntegralProp, "
            InsertCampos = InsertCampos & "CdTipoDocumentoLegal, "
            InsertCampos = InsertCampos & "DsTipoDocumentoLegal, "
            InsertCampos = InsertCampos & "DtAnoDocumentoLegal, "
            InsertCampos = InsertCampos & "NrDocumentoLegal,"
            InsertCampos = InsertCampos & "cdAtoPessoal,"
            InsertCampos = InsertCampos & "dsSituacao,"
            InsertCampos = InsertCampos & "CdMatriculaFormatada)"
            InsertCampos = InsertCampos & "VALUES ("
            Do While Not LocRsFuncionario.EOF
                LocftAno = LocftAno + 1
                ' Progress text reads "n de total", using RecordCount of the employee recordset.
                Call InstanciaProgressoAtualiza("", CStr(LocftAno), " de " & LocRsFuncionario.RecordCount)
                ' DoEvents lets the progress window process a click on its cancel button before
                ' the flag is read.
                VB6Methods.DoEvents6()
                If glbInstanciaProgresso.Cancelado = True Then
                    ' Confirming jumps to LBLCANCELA; declining recreates the progress window,
                    ' which clears its Cancelado flag, and processing continues with the same
                    ' employee.
                    If supFMsgBox("M0001 - Confirma o cancelamento?", vbQuestion + vbYesNo) = vbYes Then
                        locCancelaProcesso = True
                        GoTo LBLCANCELA
                    Else
                        Call InstanciaProgressoDestroi()
                        Call InstanciaProgressoCria("Processando", 1, True)
                        locCancelaProcesso = False
                    End If
                End If

                If locCancelaProcesso Then
                    GoTo LBLCANCELA
                End If

                'Verifica se  MovimentoFixo da matricula não está interrompido
                glbSQL = "Select * from MovimentoFixo where cdVerba = " & Val(mskcdVerba.Text)
                ' filtra valor
                If txtValorDe.Text > 0 Or _
                   txtValorAte.Text < 999999999.99 Then
                    glbSQL = glbSQL & " AND (vlMovimento between " & supConverteNumeroFormatoAmericano(txtValorDe.Text) & " AND " & supConverteNumeroFormatoAmericano(txtValorAte.Text) & ")"
                End If

                ' Per-employee query: the verba plus the same value filter as above, restricted to
                ' this matricula and contract.
                glbSQL = glbSQL & " AND (MovimentoFixo.cdMatricula = " & LocRsFuncionario("cdMatricula").Value
                glbSQL = glbSQL & " AND" & " MovimentoFixo.sqContrato = " & LocRsFuncionario("sqContrato").Value & ")"
                If chkGera.Value = 1 Then
                    ' The date filter depends on the mode: generate matches the exact start date
                    ' typed, so an existing row with that start is shown instead of a new one;
                    ' substitute and plain view keep movements valid on glbDtRef; with
                    ' chkTodasVerbas in view mode no date filter is applied.
                    glbSQL = glbSQL & " AND (MovimentoFixo.dtInicioValidade =" & " #" & VB6Methods.Format6(mskDtInicioValidade.FormattedText, "mm/dd/yyyy") & "#)"
                ElseIf chkSubstitui.Value = 1 Then
                    glbSQL = glbSQL & " AND (MovimentoFixo.dtInicioValidade <=" & " #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy") & "#)"
                    glbSQL = glbSQL & " AND (MovimentoFixo.DtFinalValidade >=" & " #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy") & "#)"
                ElseIf chkTodasVerbas.Value <> 1 Then
                    glbSQL = glbSQL & " AND (MovimentoFixo.dtInicioValidade <=" & " #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy") & "#)"
                    glbSQL = glbSQL & " AND (MovimentoFixo.DtFinalValidade >=" & " #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy") & "#)"
                End If
                glbSQL = glbSQL & " order by cdMatricula, cdVerba, DtInicioMovto"
                If supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSomenteLeitura, glbPlataforma, LocRsMovimento) = True Then

                    ' Reset for each employee, then sized to that employee's record count when
                    ' rows exist.
                    ReDim LocMovimento(30, 1)

                    If Not LocRsMovimento.EOF Then  'FUNCIONARIO COM MOVIMENTO FIXO CADASTRADO
                        ReDim LocMovimento(30, LocRsMovimento.RecordCount)
                        LocIndice = 0
                        Do While Not LocRsMovimento.EOF
                            'Alimentação do Grid
                            locPossueMovimento = InsertCampos & LocRsMovimento("cdMatricula").Value
                            locPossueMovimento = locPossueMovimento & ", " & LocRsMovimento("sqContrato").Value
                            'seta variavel global para rotina de substituição funcionar
                            LoccdMatricula = LocRsMovimento("cdMatricula").Value
                            locPossueMovimento = locPossueMovimento & ", " & LocftAno
                            locPossueMovimento = locPossueMovimento & ", " & """" & supDuplicaAspas(LocRsFuncionario("nmFuncionario").Value) & """"
                            locPossueMovimento = locPossueMovimento & ", " & LocRsMovimento("cdVerba").Value
                            ' dsVerba is filled from the caption of lblNmFuncionario, the same
                            ' text for every row.
                            locPossueMovimento = locPossueMovimento & ", " & """" & supDuplicaAspas(lblNmFuncionario.Caption) & """"
                            If chkSubstitui.Value = 1 And chkValor.Value = 1 Then
                                ' Substitute with the value option writes the typed txtValor on
                                ' every row; otherwise the stored value is kept, and an empty
                                ' formatted value is written as 0.
                                locPossueMovimento = locPossueMovimento & ", " & supConverteNumeroFormatoAmericano(VB6Methods.Format6(txtValor.Text, "###,##0.00"))
                            Else
                                locPossueMovimento = locPossueMovimento + ", " + supConverteNumeroFormatoAmericano(If(VB6Methods.Format6(LocRsMovimento("vlMovimento").Value, "###,##0.00") = "", 0, VB6Methods.Format6(LocRsMovimento("vlMovimento").Value, "###,##0.00")))
                            End If
                            ' DtInicioMovto is normalised to the first day of its month: a
                            ' movement starting on the 15th is written with day 01 and the same
                            ' month and year, as a #mm/dd/yyyy# literal.
                            locPossueMovimento = locPossueMovimento & ", " & "#" & VB6Methods.Format6("01/" & VB6Methods.Format6(LocRsMovimento("dtInicioMovto").Value, "mm/yyyy"), "mm/dd/yyyy") & "#"
                            locPossueMovimento = locPossueMovimento & ", " & "#" & VB6Methods.Format6(LocRsMovimento("dtInicioValidade").Value, "mm/dd/yyyy") & "#"
                            If chkSubstitui.Value = 1 And chkOcorrencia.Value = 1 Then
                                ' glbSQL is reused here as a temporary: the new end date is the
                                ' typed start date plus the typed number of months, e.g. 12
                                ' occurrences gives the same day one year later, and NrOcorrencia
                                ' becomes that number.
                                glbSQL = VB6VariantMethods.DateAdd6("m", Val(msknrOcorrencia.Text), mskDtInicioValidade.FormattedText)
                                locPossueMovimento = locPossueMovimento & ", " & "#" & VB6Methods.Format6(glbSQL, "mm/dd/yyyy") & "#"
                                locPossueMovimento = locPossueMovimento & ", " & Val(msknrOcorrencia.Text)
                            Else
                                locPossueMovimento = locPossueMovimento & ", " & "#" & VB6Methods.Format6(LocRsMovimento("DtFinalValidade").Value, "mm/dd/yyyy") & "#"
                                locPossueMovimento = locPossueMovimento & ", " & LocRsMovimento("nrOcorrencia").Value
                            End If
                            ' NrOcorrido is copied as stored; a 0 stays 0.
                            locPossueMovimento = locPossueMovimento & ", " & If(LocRsMovimento("NrOcorrido").Value = 0, 0, LocRsMovimento("NrOcorrido").Value)
                            locPossueMovimento = locPossueMovimento & ", " & supConverteNumeroFormatoAmericano(VB6Methods.Format6(LocRsMovimento("vlAnterior").Value, "###,##0.00"))

                            If chkSubstitui.Value = 1 And chkSituacao.Value = 1 Then
                                ' Substitute with the situation option writes the combo's
                                ' situation, or "N" when it is blank; otherwise the stored
                                ' inSuspenso is kept.
                                locPossueMovimento = locPossueMovimento & ", " & """" & supDuplicaAspas(If(Trim(funRetornaSituacao(cboSituacao.ListIndex)) = "", "N", funRetornaSituacao(cboSituacao.ListIndex))) & """"
                            Else
                                locPossueMovimento = locPossueMovimento & ", " & """" & supDuplicaAspas(LocRsMovimento("inSuspenso").Value) & """"
                            End If

                            ' dsCor starts as "Mov" only in generate-without-substitute mode,
                            ' otherwise "Não"; the checks below may overwrite it in order, the
                            ' last match winning: closed payroll gives "Sim", substitute with more
                            ' than one row gives "Mov", verba 1280 without a function movement
                            ' gives "Sim".
                            If chkGera.Value = 1 Then
                                If chkSubstitui.Value = 1 Then
                                    glbItemSelect = "Não"
                                Else
                                    glbItemSelect = "Mov"
                                End If
                            Else
                                glbItemSelect = "Não"
                            End If

                            If chkSubstitui.Value = 1 And chkOcorrencia.Value = 1 Then
                                ' With substitute plus occurrences the period checked runs from
                                ' the stored start to that start plus the typed number of months;
                                ' VerificaCalculoFechado(0, 9) is consulted only when
                                ' VerificaDataMovimentoFolha returns True.
                                LocHoraCadastro = VB6VariantMethods.DateAdd6("m", Val(msknrOcorrencia.Text), LocRsMovimento("dtInicioValidade").Value)
                                If VerificaDataMovimentoFolha(LocRsMovimento("dtInicioValidade").Value, VB6Methods.Format6(LocHoraCadastro, "dd/mm/yyyy")) Then
                                    If VerificaCalculoFechado(0, 9) Then
                                        glbItemSelect = "Sim"
                                    End If
                                End If
                            Else
                                If VerificaDataMovimentoFolha(LocRsMovimento("dtInicioValidade").Value, LocRsMovimento("DtFinalValidade").Value) Then
                                    If VerificaCalculoFechado(0, 9) Then
                                        glbItemSelect = "Sim"
                                    End If
                                End If
                            End If

                            ' Example: generate without substitute, closed payroll, two rows:
                            ' "Mov" becomes "Sim" and stays so; with substitute on, two rows force
                            ' "Mov" whatever the payroll check gave.
                            If chkSubstitui.Value = 1 And LocRsMovimento.RecordCount > 1 Then
                                glbItemSelect = "Mov"
                            End If
                            ' Compared against the raw field text, so only the exact text "1280"
                            ' triggers the function-movement check at both the start and the end
                            ' of the period.
                            If mskcdVerba.Text = "1280" Then
                                If BuscaMovtoFuncao(LocRsMovimento("cdMatricula").Value, LocRsMovimento("sqContrato").Value, LocRsMovimento("dtInicioValidade").Value) = 0 Then
                                    glbItemSelect = "Sim"
                                End If
                                If chkSubstitui.Value = 1 And chkOcorrencia.Value = 1 Then
                                    ' End date is start plus n months minus one day: a start on
                                    ' the 1st with n = 3 ends on the last day of the third month.
                                    LocHoraCadastro = VB6VariantMethods.DateAdd6("m", Val(msknrOcorrencia.Text), mskDtInicioValidade.FormattedText)
                                    LocHoraCadastro = VB6VariantMethods.DateAdd6("d", -1, LocHoraCadastro)
                                    If BuscaMovtoFuncao(LocRsMovimento("cdMatricula").Value, LocRsMovimento("sqContrato").Value, VB6Methods.Format6(LocHoraCadastro, "dd/mm/yyyy")) = 0 Then
                                        glbItemSelect = "Sim"
                                    End If
                                Else
                                    If BuscaMovtoFuncao(LocRsMovimento("cdMatricula").Value, LocRsMovimento("sqContrato").Value, LocRsMovimento("DtFinalValidade").Value) = 0 Then
                                        glbItemSelect = "Sim"
                                    End If
                                End If
                            End If
                            locPossueMovimento = locPossueMovimento & ", " & """" & supDuplicaAspas(glbItemSelect) & """"
                            ' Stored booleans use -1 for True, so -1 is shown as "Sim" and any
                            ' other value, including 0, as "Não".
                            locPossueMovimento = locPossueMovimento & ", " & """" & supDuplicaAspas(If(LocRsMovimento("inIncidencia").Value = -1, "Sim", "Não")) & """"
                            locPossueMovimento = locPossueMovimento & ", " & """" & supDuplicaAspas(If(LocRsMovimento("inFerias").Value = -1, "Sim", "Não")) & """"
                            locPossueMovimento = locPossueMovimento & ", " & """" & supDuplicaAspas(If(LocRsMovimento("in13Slr").Value = -1, "Sim", "Não")) & """"
                            locPossueMovimento = locPossueMovimento & ", " & """" & supDuplicaAspas(If(LocRsMovimento("inRescisao").Value = -1, "Sim", "Não")) & """"
                            locPossueMovimento = locPossueMovimento & ", " & """" & supDuplicaAspas(If(LocRsMovimento("inVlIntegralProp").Value = -1, "Sim", "Não")) & """"
                            ' Zeros fill CdTipoDocumentoLegal, DsTipoDocumentoLegal,
                            ' DtAnoDocumentoLegal and NrDocumentoLegal, and a quoted "0" fills
                            ' cdAtoPessoal.
                            locPossueMovimento = locPossueMovimento + ", " + "0"

                            locPossueMovimento = locPossueMovimento + ", " + "0"
                            locPossueMovimento = locPossueMovimento + ", " + "0"
                            locPossueMovimento = locPossueMovimento + ", " + "0"
                            locPossueMovimento = locPossueMovimento & ", " & """" & supDuplicaAspas("0") & """"

                            'Situacao
                            VerificaSituacao(LocRsMovimento("cdMatricula").Value, LocRsMovimento("sqContrato").Value, glbDtRef, glbDtRef)
                            ' VerificaSituacao fills GlbSituacao for the reference date; element
                            ' 1, cut to its first 50 characters, becomes dsSituacao.
                            locPossueMovimento = locPossueMovimento & ", " & """" & supDuplicaAspas(Mid(GlbSituacao(1), 1, 50)) & """"

                            'Matricula Formatada
                            locPossueMovimento = locPossueMovimento & ", " & """" & supDuplicaAspas(VB6Methods.Format6(LocRsMovimento("cdMatricula").Value, "######-#")) & """"

                            ' Closes the VALUES list after the formatted matricula; "######-#"
                            ' turns 1234567 into 123456-7.
                            locPossueMovimento = locPossueMovimento & ")"
                            ' Runs the INSERT against the work database, not the company database.
                            If Not supCreateRecordset(locPossueMovimento, , glbDatabaseWork, glbDataBaseWorkODBC, , glbPlataforma) Then
                            End If

                            'Pega o valor registrado do movimento antes de ser substituido
                            LocMovimento(15, LocIndice) = LocRsMovimento("vlMovimento").Value

                            ' Advances to the next movement of the same employee; the outer loop
                            ' moves to the next employee.
                            Call LocRsMovimento.MoveNext()

                        Loop
                    ElseIf chkGera.Value = 1 Then  'FUNCIONARIO COM MOVIMENTO FIXO CADASTRADO SEM MOVIMENTO
                        ' Generate mode, and the employee has no row matching the per-employee
                        ' filter: a new row may be created from the values typed on the form.
                        LocInPossuiMovimento = True
                        ' With the default full value range the employee gets a new row. With a
                        ' narrower range the filter could hide an existing row of this verba, so
                        ' any MovimentoFixo row for the verba, whatever its value or dates, blocks
                        ' creation.
                        If CDbl(txtValorDe.Text) = 0 And _
                           CDbl(txtValorAte.Text) = 999999999.99 Then
                            LocInPossuiMovimento = True
                        Else
                            glbSQL = "Select * from MovimentoFixo where (cdMatricula = " & LocRsFuncionario("cdMatricula").Value
                            glbSQL = glbSQL & " and sqContrato = " & LocRsFuncionario("sqContrato").Value & ")"
                            glbSQL = glbSQL & " and cdVerba = " & Val(mskcdVerba.Text)
                            If supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSomenteLeitura, glbPlataforma) Then
                                If Not glbSnapShot.EOF Then
                                    LocInPossuiMovimento = False
                                End If
                                glbSnapShot.Close()
                            End If
                        End If
                        ' A new row also requires the lower value bound to be 0, so a non-zero
                        ' minimum never creates rows.
                        If LocInPossuiMovimento = True And CDbl(txtValorDe.Text) = 0 Then
                            locPossueMovimento = InsertCampos & LocRsFuncionario("cdMatricula").Value
                            locPossueMovimento = locPossueMovimento & ", " & LocRsFuncionario("sqContrato").Value
                            'seta variavel global para rotina de substituição funcionar
                            LoccdMatricula = LocRsFuncionario("cdMatricula").Value
                            locPossueMovimento = locPossueMovimento & ", " & LocftAno
                            locPossueMovimento = locPossueMovimento & ", " & """" & supDuplicaAspas(LocRsFuncionario("nmFuncionario").Value) & """"
                            ' CShort raises an error if the verba text is not a whole number
                            ' within Short range.
                            locPossueMovimento = locPossueMovimento & ", " & CShort(mskcdVerba.Text)
                            locPossueMovimento = locPossueMovimento & ", " & """" & supDuplicaAspas(lblNmFuncionario.Caption) & """"
                            ' The value is the typed txtValor; an empty formatted value is written
                            ' as 0.
                            locPossueMovimento = locPossueMovimento + ", " + _
                                        supConverteNumeroFormatoAmericano _
                                        (If(VB6Methods.Format6(txtValor.Text, "###,##0.00") = "", 0, VB6Methods.Format6(txtValor.Text, "###,##0.00")))

                            ' The movement month comes from mskDtMov when "01/" plus its text is a
                            ' valid date; otherwise from the start-of-validity month, in both
                            ' cases as the first day of that month.
                            If VB6Methods.IsDate6("01/" & mskDtMov.FormattedText) Then
                                locPossueMovimento = locPossueMovimento & ", " & "#" & VB6Methods.Format6("01/" & VB6Methods.Format6(mskDtMov.FormattedText, "mm/yyyy"), "mm/dd/yyyy") & "#"
                            Else
                                locPossueMovimento = locPossueMovimento & ", " & "#" & VB6Methods.Format6("01/" & VB6Methods.Format6(mskDtInicioValidade.FormattedText, "mm/yyyy"), "mm/dd/yyyy") & "#"
                            End If
                            locPossueMovimento = locPossueMovimento & ", " & "#" & VB6Methods.Format6(mskDtInicioValidade.FormattedText, "mm/dd/yyyy") & "#"

                            ' End of validity is the typed start plus the number of occurrences in
                            ' months, minus one day.
                            LocHoraCadastro = VB6VariantMethods.DateAdd6("m", Val(msknrOcorrencia.Text), mskDtInicioValidade.FormattedText)
                            LocHoraCadastro = VB6VariantMethods.DateAdd6("d", -1, LocHoraCadastro)
                            locPossueMovimento = locPossueMovimento & ", " & "#" & VB6Methods.Format6(LocHoraCadastro, "mm/dd/yyyy") & "#"
                            locPossueMovimento = locPossueMovimento & ", " & Val(msknrOcorrencia.Text)

                            ' NrOcorrido and VlAnterior start at 0 for a newly created movement.
                            locPossueMovimento = locPossueMovimento + ", " + "0"

                            locPossueMovimento = locPossueMovimento + ", " + supConverteNumeroFormatoAmericano(0)
                            ' Situation from the combo, or "N" when blank.
                            locPossueMovimento = locPossueMovimento & ", " & """" & supDuplicaAspas(If(Trim(funRetornaSituacao(cboSituacao.ListIndex)) = "", "N", funRetornaSituacao(cboSituacao.ListIndex))) & """"
                            glbItemSelect = "Não"

                            If mskcdVerba.Text = "1280" Then
                                ' For verba 1280 the start date is checked; the second check uses
                                ' start plus n months (no day subtracted) in
                                ' substitute-with-occurrence mode, otherwise the start again.
                                If BuscaMovtoFuncao(LocRsFuncionario("cdMatricula").Value, LocRsFuncionario("sqContrato").Value, mskDtInicioValidade.FormattedText) = 0 Then
                                    glbItemSelect = "Sim"
                                End If
                                If chkSubstitui.Value = 1 And chkOcorrencia.Value = 1 Then
                                    LocHoraCadastro = VB6VariantMethods.DateAdd6("m", Val(msknrOcorrencia.Text), mskDtInicioValidade.FormattedText)
                                    If BuscaMovtoFuncao(LocRsFuncionario("cdMatricula").Value, LocRsFuncionario("sqContrato").Value, VB6Methods.Format6(LocHoraCadastro, "dd/mm/yyyy")) = 0 Then
                                        glbItemSelect = "Sim"
                                    End If
                                Else
                                    If BuscaMovtoFuncao(LocRsFuncionario("cdMatricula").Value, LocRsFuncionario("sqContrato").Value, mskDtInicioValidade.FormattedText) = 0 Then
                                        glbItemSelect = "Sim"
                                    End If
                                End If
                            End If

                            ' When duplicate checking is on, a duplicated period (start to start
                            ' plus n months) marks the row "Mov" and records it for the report.
                            If LocMovimentoDuplicado Then
                                If VerificaMovtoDuplicado(LocRsFuncionario("cdMatricula").Value, LocRsFuncionario("sqContrato").Value, CStr(CShort(mskcdVerba.Text)), mskDtInicioValidade.FormattedText, VB6VariantMethods.DateAdd6("m", Val(msknrOcorrencia.Text), mskDtInicioValidade.FormattedText), False, "", "F") Then
                                    glbItemSelect = "Mov"
                                    ' ReDim Preserve can only grow the last dimension, which is
                                    ' why each duplicate is a column; the first one lands at index
                                    ' 1.
                                    ReDim Preserve ArrayDuplicado(6, VB6ArrayMethods.UBound6(ArrayDuplicado, 2) + 1)
                                    ArrayDuplicado(1, VB6ArrayMethods.UBound6(ArrayDuplicado, 2)) = LocRsFuncionario("nmFuncionario").Value
                                    ArrayDuplicado(2, VB6ArrayMethods.UBound6(ArrayDuplicado, 2)) = LocRsFuncionario("cdMatricula").Value
                                    ArrayDuplicado(3, VB6ArrayMethods.UBound6(ArrayDuplicado, 2)) = LocRsFuncionario("sqContrato").Value
                                    ArrayDuplicado(4, VB6ArrayMethods.UBound6(ArrayDuplicado, 2)) = CShort(mskcdVerba.Text)
                                    ArrayDuplicado(5, VB6ArrayMethods.UBound6(ArrayDuplicado, 2)) = mskDtInicioValidade.FormattedText
                                    ArrayDuplicado(6, VB6ArrayMethods.UBound6(ArrayDuplicado, 2)) = VB6VariantMethods.DateAdd6("m", Val(msknrOcorrencia.Text), mskDtInicioValidade.FormattedText)
                                End If
                            End If
                            locPossueMovimento = locPossueMovimento & ", " & """" & supDuplicaAspas(glbItemSelect) & """"
                            ' Incidence flags come from the template row when LocNomeTabela2 is
                            ' set and the row exists; otherwise the defaults are "Não" for
                            ' inIncidencia, inFerias and in13Slr and "Sim" for inRescisao and
                            ' inVlIntegralProp.
                            If LocNomeTabela2 <> "" Then
                                If Not LocRsMovimento2.EOF Then
                                    locPossueMovimento = locPossueMovimento & ", " & """" & supDuplicaAspas(If(LocRsMovimento2("inIncidencia").Value = -1, "Sim", "Não")) & """"
                                    locPossueMovimento = locPossueMovimento & ", " & """" & supDuplicaAspas(If(LocRsMovimento2("inFerias").Value = -1, "Sim", "Não")) & """"
                                    locPossueMovimento = locPossueMovimento & ", " & """" & supDuplicaAspas(If(LocRsMovimento2("in13Slr").Value = -1, "Sim", "Não")) & """"
                                    locPossueMovimento = locPossueMovimento & ", " & """" & supDuplicaAspas(If(LocRsMovimento2("inRescisao").Value = -1, "Sim", "Não")) & """"
                                    locPossueMovimento = locPossueMovimento & ", " & """" & supDuplicaAspas(If(LocRsMovimento2("inVlIntegralProp").Value = -1, "Sim", "Não")) & """"
                                Else
                                    locPossueMovimento = locPossueMovimento & ", " & """Não"""
                                    locPossueMovimento = locPossueMovimento & ", " & """Não"""
                                    locPossueMovimento = locPossueMovimento & ", " & """Não"""
                                    locPossueMovimento = locPossueMovimento & ", " & """Sim"""
                                    locPossueMovimento = locPossueMovimento & ", " & """Sim"""
                                End If
                            Else
                                locPossueMovimento = locPossueMovimento & ", " & """Não"""
                                locPossueMovimento = locPossueMovimento & ", " & """Não"""
                                locPossueMovimento = locPossueMovimento & ", " & """Não"""
                                locPossueMovimento = locPossueMovimento & ", " & """Sim"""
                                locPossueMovimento = locPossueMovimento & ", " & """Sim"""
                            End If
                            ' Five unquoted zeros fill the four legal-document columns and
                            ' cdAtoPessoal.
                            locPossueMovimento = locPossueMovimento + ", " + "0"
                            locPossueMovimento = locPossueMovimento + ", " + "0"
                            locPossueMovimento = locPossueMovimento + ", " + "0"
                            locPossueMovimento = locPossueMovimento + ", " + "0"
                            locPossueMovimento = locPossueMovimento + ", " + "0"

                            ' Same situation lookup as for existing rows, cut to 50 characters.
                            VerificaSituacao(LocRsFuncionario("cdMatricula").Value, LocRsFuncionario("sqContrato").Value, glbDtRef, glbDtRef)
                            locPossueMovimento = locPossueMovimento & ", " & """" & supDuplicaAspas(Mid(GlbSituacao(1), 1, 50)) & """"

                            'Matricula Formatada
                            locPossueMovimento = locPossueMovimento & ", " & """" & supDuplicaAspas(VB6Methods.Format6(LocRsFuncionario("cdMatricula").Value, "######-#")) & """"

                            locPossueMovimento = locPossueMovimento & ")"
                            ' Runs the INSERT against the work database.
                            If Not supCreateRecordset(locPossueMovimento, , glbDatabaseWork, glbDataBaseWorkODBC, , glbPlataforma) Then
                            End If


                            'Pega o valor registrado do movimento antes de ser substituido
                            LocMovimento(15, 1) = "0"

                        End If
                    End If
                    ' Closed only when the per-employee query opened.
                    Call LocRsMovimento.Close()
                End If
                LocRsFuncionario.MoveNext()
            Loop
            LocRsFuncionario.Close()

            If LocNomeTabela2 <> "" Then
                ' The template recordset exists only when LocNomeTabela2 is set, so it is closed
                ' under the same condition.
                LocRsMovimento2.Close()
            End If

            ' The hourglass is set only on desktop, but the pointer is reset to default further
            ' down.
            If supAmbienteDesktop Then
                Me.Form.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            End If
            'Carrega Grid
            Call MontaGridDatacontrol()

            ' LocInCalculoFechado uses the typed period (start to start plus n months minus one
            ' day) with VerificaCalculoFechado(-1, 9); it is only ever set to True here, never
            ' back to False.
            LocHoraCadastro = VB6VariantMethods.DateAdd6("m", Val(msknrOcorrencia.Text), mskDtInicioValidade.FormattedText)
            LocHoraCadastro = VB6VariantMethods.DateAdd6("d", -1, LocHoraCadastro)
            If VerificaDataMovimentoFolha(mskDtInicioValidade.Text, LocHoraCadastro) Then
                If VerificaCalculoFechado(-1, 9) Then
                    LocInCalculoFechado = True
                End If
            End If

            ' Deleting is disabled in substitute mode; saving is allowed only in generate or
            ' substitute mode, and in both cases also subject to the form's permission.
            If chkSubstitui.Value = 1 Then
                sbbButtonBar.Buttons("Exclui").Enabled = False
            Else
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form)
            End If
            If chkGera.Value = 1 Or chkSubstitui.Value = 1 Then
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form)
            Else
                sbbButtonBar.Buttons("Grava").Enabled = False
            End If

            ' The report is printed only when at least one duplicate was recorded.
            If VB6ArrayMethods.UBound6(ArrayDuplicado, 2) > 0 Then
                LocLinha.Value = ""
                ' The header carries the company name, the title, and the current month's name
                ' with the current year.
                If Not supInicializaRelatorio(179, "<@" + glbNomeEmpresa + "@><@Funcionários com movimento Duplicado" + _
                    "@><@" + Trim(MesExtenso(CShort(VB6Methods.Format6(Now, "mm")))) + _
                    "/" & VB6Methods.Format6(Now, "YYYY") + "@><@ @>") Then
                    Exit Sub
                End If
                ' Column layout per line: name at 1 (50 wide, left), matricula/contract at 52 (11,
                ' right), verba at 66 (34), start at 102 and end at 115 (10 each).
                For LocContador = 1 To VB6ArrayMethods.UBound6(ArrayDuplicado, 2)
                    Call supMontaLinha(LocLinha, ArrayDuplicado(1, LocContador), 50, "E", 1)
                    Call supMontaLinha(LocLinha, VB6Methods.Format6(ArrayDuplicado(2, LocContador), "@@@@@@-@") & "/" & ArrayDuplicado(3, LocContador), 11, "d", 52)
                    ' Verba code zero-padded to three digits, followed by the description returned
                    ' by Procuraverba.
                    Call supMontaLinha(LocLinha, VB6Methods.Format6(ArrayDuplicado(4, LocContador), "000") & "-" & Procuraverba(ArrayDuplicado(4, LocContador), "A"), 34, "E", 66)
                    Call supMontaLinha(LocLinha, ArrayDuplicado(5, LocContador), 10, "E", 102)
                    Call supMontaLinha(LocLinha, ArrayDuplicado(6, LocContador), 10, "E", 115)
                    Call supImprimeLinha(LocLinha.Value, "")
                    ' Stops printing if the user cancels the report.
                    If glbRelatorioCancelado Then
                        Exit For
                    End If
                Next
                supFinalizaRelatorio()
            End If

            Me.Form.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ' Keeps the normal path from falling into the cancel block below.
            Exit Sub

' Reached only by GoTo from the employee loop: rows already inserted stay in the work table, but
' the grid is not loaded and the form is cleared.
LBLCANCELA:

            LocRsFuncionario.Close()
            Call supLimpaForm(Me.Form)
        End If
    End Sub

End Class
