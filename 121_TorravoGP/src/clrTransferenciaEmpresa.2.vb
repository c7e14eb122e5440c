' Validates every input of the transfer screen, then runs a transfer from the current company to a
' destination company, either simulated or updating, with a printed report. Validation follows a
' fixed order: mode options, destination company, the closed-calculation check, the initial
' sequence, termination and admission types in legal mode, the selection type and its grid rows,
' verba correspondences, destination defaults, salary band correspondences and employment bond.
' Most failures switch to the tab holding the field, show a message, focus the control and leave.
' Lookups write descriptions back into the shared glf arrays and controls. After confirmation, the
' report state is reset, a working table is created, and a transfer routine runs for each selected
' option before terminations are registered and the report is closed.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VBRUN
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT
Imports GP.Comum
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SUControls
Imports System.Windows.Forms

''' <summary>
''' <para name="description">Parte do controlador (arquivo clrTransferenciaEmpresa.vb) relativa ao controle de eventos/interação do usuário com a visão.</para>
''' <para name="see">SUControlador</para>
''' </summary>
Partial Public Class clrTransferenciaEmpresa
    Inherits SUControlador

#Region "Diversos"

    ''' <summary>
    ''' Every check runs before the report, the working table or any transfer routine starts. An
    ''' early exit can still leave some shared fields updated, such as glfCdEmpresa and descriptions
    ''' written into the grid arrays.
    ''' </summary>
    Private Sub cmdTransfere_click()
        'Variáveis locais
        Dim iLinhaX, iLinhaY As Short 'Para rodar os Matriz de Strings
        Dim iUbound, iUbound1 As Short
        Dim iUbound3 As Short
        Dim iUbound4 As Short
        Dim iUbound5 As Short

        ' Snapshot used only by the cross-check of destination verbas, and closed in the Finally
        ' that wraps its use.
        Dim TempRecordSet As DAORecordset

        Try

            'Inicializa variaveis
            glfNomeTabela = ""
            ' Work name built from Timer6 formatted with six zero-padded digits; for example,
            ' 3725.4 gives "wrk003725". glfNomeTabela is cleared at the start of each run.
            glfNomeWork = "wrk" & Format6(Timer6(), "000000")

            'Valida campos
            If OptSimular.Value = False And OptAtualizar.Value = False Then
                ' Most checks below send the user to the tab holding the field (0 to 3), show the
                ' message, focus the offending control and leave the method.
                TrocaTab(picTabs, 0) 'Abre primeiro TAB
                supSMsgBox("Faltou indicar a opção de simulação ou atualização.", vbExclamation)
                supVoltaCampo(OptSimular)
                Exit Sub
            End If

            ' No focus call here, so only the tab changes.
            If OptLegal.Value = False And OptAjuste.Value = False Then
                TrocaTab(picTabs, 0) 'Abre primeiro TAB
                supSMsgBox("Informe opção de tranferência Legal(SEFIP) ou Ajuste.", vbExclamation)
                Exit Sub
            End If

            ' A blank code becomes "0", which the next test rejects as a missing company.
            If mskcdEmpresa.Text = "" Then
                mskcdEmpresa.Text = "0"
            End If

            If Val(mskcdEmpresa.Text) = 0 Then
                TrocaTab(picTabs, 0) 'Abre primeiro TAB
                supSMsgBox("Empresa deverá ser informada.", vbExclamation)
                supVoltaCampo(mskcdEmpresa)
                Exit Sub
            End If

            ' The destination must differ from the current company glbCdEmpresa; the comparison is
            ' made on the text as typed.
            If glbCdEmpresa = mskcdEmpresa.Text Then
                TrocaTab(picTabs, 0) 'Abre primeiro TAB
                supSMsgBox("Empresa Destino deve ser diferente da Empresa Origem!", vbExclamation)
                supVoltaCampo(mskcdEmpresa)
                Exit Sub
            End If

            ' glfCdEmpresa takes the typed code before the lookup, so it keeps the value even when
            ' the lookup then fails; an empty description from LeituraEmpresa means the company is
            ' unknown.
            glfCdEmpresa = mskcdEmpresa.Text
            mskcdEmpresa.Description = LeituraEmpresa(mskcdEmpresa.Text)
            If mskcdEmpresa.Description = "" Then
                TrocaTab(picTabs, 0) 'Abre primeiro TAB
                supSMsgBox("Empresa não cadastrada.", vbExclamation)
                supVoltaCampo(mskcdEmpresa)
                Exit Sub
            End If

            ' Any nonzero result stops the run, with no message issued at this point.
            If VerificaCalculoFechadoTrans(True) <> 0 Then
                Exit Sub
            End If

            'Se for por matricula não peça
            If OptMatricula.Value = False Then
                'Valida Matricula Inicial, para vêr se ela já existe
                If (txtCdMatriculaIni.Text = "" AndAlso Val(CStr(glfCdMatriculaInicial)) > 0) Then
                    ' A blank field with a positive glfCdMatriculaInicial is filled from that
                    ' value minus its last character: "12345" gives Mid("12345", 1, 4) = "1234",
                    ' shown as 1234. A one-character value gives length 0, an empty Mid and Val 0,
                    ' so the check below is then skipped.
                    txtCdMatriculaIni.Text = Val(Mid(Trim(glfCdMatriculaInicial), 1, Len6(Trim(glfCdMatriculaInicial)) - 1))
                End If

                If Val(txtCdMatriculaIni.Text) > 0 Then
                    ' False from VerificaMatricula means the sequence is already taken; the call
                    ' uses glfCdMatriculaInicial, not the field text.
                    If Not VerificaMatricula(glfCdMatriculaInicial) Then
                        supSMsgBox("Sequência de Matrícula já cadastrada.", vbExclamation)
                        TrocaTab(picTabs, 0) 'Abre primeiro TAB
                        supVoltaCampo(txtCdMatriculaIni)
                        Exit Sub
                    End If
                End If
            End If

            'Valida campo tipo de desligamento
            If OptLegal.Value = True Then

                ' Legal (SEFIP) mode needs both a termination type and an admission type, each
                ' nonzero and found by its lookup; Ajuste mode skips both checks.
                If Val(MskCdTipoDesligamento.Text) = 0 Then
                    supSMsgBox("Informe o Tipo de Desligamento.", vbExclamation)
                    TrocaTab(picTabs, 0) 'Abre primeiro TAB
                    Exit Sub
                End If

                'Le Cadastro Tipo de Desligamento
                MskCdTipoDesligamento.Description = LeituraTipoDesligamento(MskCdTipoDesligamento.Text)
                If MskCdTipoDesligamento.Description = "" Then
                    supSMsgBox("Tipo de Desligamento não cadastrado.", vbExclamation)
                    TrocaTab(picTabs, 0) 'Abre primeiro TAB
                    supVoltaCampo(MskCdTipoDesligamento)
                    Exit Sub
                End If

                'Valida tipo de Admissao
                If Val(MskCdTipoAdmissao.Text) = 0 Then
                    supSMsgBox("Informe o código do Tipo de Admissão.", vbExclamation)
                    TrocaTab(picTabs, 0) 'Abre primeiro TAB
                    supVoltaCampo(MskCdTipoAdmissao)
                    Exit Sub
                End If

                MskCdTipoAdmissao.Description = LeituraMotivoAdmissao(MskCdTipoAdmissao.Text)
                If MskCdTipoAdmissao.Description = "" Then
                    TrocaTab(picTabs, 0) 'Abre primeiro TAB
                    supSMsgBox("Tipo de Admissão não cadastrado.", vbExclamation)
                    supVoltaCampo(MskCdTipoAdmissao)
                    Exit Sub
                End If
            End If

            ' At least one selection option must be set. The branches below test Matricula, then
            ' Filial, and send every other case to the Lotação branch, Geral included.
            If OptGeral.Value = False And optLotacao.Value = False And OptFilial.Value = False And OptMatricula.Value = False Then
                supSMsgBox("Faltou indicar qual é a Seleção.", vbExclamation)
                TrocaTab(picTabs, 1) 'Abre segundo TAB
                Exit Sub
            End If

            'Valida Matricula
            If OptMatricula.Value = True Then

                'Se não escolheu nenhum funcionário
                If TrgMatricula.Rows = 1 And TrgMatricula.ColumnText(1) = "" Then
                    ' These empty-cell tests only fire when the grid has a single row. Columns 1,
                    ' 5, 2, 3 and 4 are each required in that row.
                    supSMsgBox("Faltou selecionar a Matrícula.", vbExclamation)
                    TrocaTab(picTabs, 1)
                    supVoltaCampo(TrgMatricula)
                    Exit Sub
                End If

                If TrgMatricula.Rows = 1 And TrgMatricula.ColumnText(5) = "" Then
                    supSMsgBox("Faltou selecionar a Matrícula de Destino.", vbExclamation)
                    TrocaTab(picTabs, 1)
                    supVoltaCampo(TrgMatricula)
                    Exit Sub
                End If


                If TrgMatricula.Rows = 1 And TrgMatricula.ColumnText(2) = "" Then
                    supSMsgBox("Faltou selecionar a Sequência da Matrícula.", vbExclamation)
                    supVoltaCampo(TrgMatricula)
                    Exit Sub
                End If

                If TrgMatricula.Rows = 1 And TrgMatricula.ColumnText(3) = "" Then
                    supSMsgBox("Não há filial de origem da Matrícula.", vbExclamation)
                    supVoltaCampo(TrgMatricula)
                    Exit Sub
                End If

                If TrgMatricula.Rows = 1 And TrgMatricula.ColumnText(4) = "" Then
                    supSMsgBox("Não há local de origem da Matrícula.", vbExclamation)
                    supVoltaCampo(TrgMatricula)
                    Exit Sub
                End If

                'Verifica se as matriculas estão cadastradas, quando não for a volta, claro
                If chkVolta.Checked = False Then
                    ' With chkVolta checked, the rows go on without any of these database lookups.
                    iUbound = UBound6(glfMatricula, 1)
                    iLinhaX = 1
                    ' Rows whose campo1 is blank or "0" are skipped. When a row fails, the grid is
                    ' focused on row iLinhaX and on the column whose number matches the campo
                    ' field, e.g. campo7 at column 7.
                    Do While iLinhaX <= iUbound

                        If Trim(glfMatricula(iLinhaX).campo1) <> "" Then 'Excluiu a linha
                            If glfMatricula(iLinhaX).campo1 <> "0" Then 'Matricula informada

                                'Obtem o número da matricula e sequencia
                                If InStr(glfMatricula(iLinhaX).campo1, "-") Then
                                    ' Removes a hyphen sitting just before the last character:
                                    ' "1234-5" has length 6, so Mid(..., 1, 4) "1234" plus
                                    ' Mid(..., 6, 1) "5" gives "12345". A nonzero InStr position
                                    ' counts as True.
                                    glfCdMatricula = Mid(glfMatricula(iLinhaX).campo1, 1, Len6(glfMatricula(iLinhaX).campo1) - 2) & Mid(glfMatricula(iLinhaX).campo1, Len6(glfMatricula(iLinhaX).campo1), 1)
                                Else
                                    glfCdMatricula = glfMatricula(iLinhaX).campo1
                                End If
                                ' glfSqContrato from campo2 is replaced by ProcuraNumeroSequencia
                                ' once the person is found.
                                glfSqContrato = glfMatricula(iLinhaX).campo2

                                'Obtem o nome e registro do empregada
                                glfMatricula(iLinhaX).campo11 = ProcuraPessoa(glfCdMatricula)
                                ' ProcuraPessoa's result is kept in campo11; empty means no
                                ' person. A sequence result of "F" means no employee record.
                                If glfMatricula(iLinhaX).campo11 = "" Then
                                    supSMsgBox("Pessoa não cadastrada.", vbExclamation)
                                    TrocaTab(picTabs, 1)
                                    TrgMatricula.RowIndex = iLinhaX
                                    TrgMatricula.ColumnIndex = 1
                                    supVoltaCampo(TrgMatricula)
                                    Exit Sub
                                Else
                                    glfSqContrato = ProcuraNumeroSequencia(glfCdMatricula)
                                    If glfSqContrato = "F" Then
                                        supSMsgBox("Funcionário não cadastrado.", vbExclamation)
                                        TrocaTab(picTabs, 1)
                                        TrgMatricula.RowIndex = iLinhaX
                                        TrgMatricula.ColumnIndex = 1
                                        supVoltaCampo(TrgMatricula)
                                        Exit Sub
                                    End If
                                End If


                                '12/09/2014 Validação do campo destino
                                'Obtem o número da matricula
                                glfCdMatricula = LimpaString(glfMatricula(iLinhaX).campo5)
                                ' The destination check reuses glfCdMatricula and glfSqContrato,
                                ' now holding campo5 cleaned by LimpaString and campo6. A result
                                ' of -1 means the destination company already has that matricula.
                                glfSqContrato = glfMatricula(iLinhaX).campo6
                                'Validação se tem contrato na empresa de destino
                                If ProcuraFuncionarioDestino(CInt(glfCdMatricula), CShort(glfSqContrato)) = -1 Then
                                    supSMsgBox("Já existe um funcionário cadastrado com esta matrícula na empresa de destino.", vbExclamation)
                                    TrocaTab(picTabs, 1)
                                    TrgMatricula.RowIndex = iLinhaX
                                    TrgMatricula.ColumnIndex = 5
                                    supVoltaCampo(TrgMatricula)
                                    Exit Sub
                                End If

                                ' Val before CShort turns a blank campo7 into 0 rather than
                                ' raising. The description goes to campo8, and an empty result
                                ' means an unknown branch; campo9 and campo10 follow the same
                                ' pattern for the local.
                                glfMatricula(iLinhaX).campo8 = LeituraFilialDestino(CShort(Val(glfMatricula(iLinhaX).campo7)))
                                If glfMatricula(iLinhaX).campo8 = "" Then
                                    supSMsgBox("Filial de destino não cadastrada.", vbExclamation)
                                    TrocaTab(picTabs, 1)
                                    TrgMatricula.RowIndex = iLinhaX
                                    TrgMatricula.ColumnIndex = 7
                                    supVoltaCampo(TrgMatricula)
                                    Exit Sub
                                End If

                                glfMatricula(iLinhaX).campo10 = ProcuraLocalDestino(CShort(Val(glfMatricula(iLinhaX).campo9)))
                                If glfMatricula(iLinhaX).campo10 = "" Then
                                    supSMsgBox("Local de destino não cadastrado.", vbExclamation)
                                    TrocaTab(picTabs, 1)
                                    TrgMatricula.RowIndex = iLinhaX
                                    TrgMatricula.ColumnIndex = 9
                                    supVoltaCampo(TrgMatricula)
                                    Exit Sub
                                End If
                            End If
                        End If
                        iLinhaX = iLinhaX + 1
                    Loop
                End If

                'Valida Filial
            ElseIf OptFilial.Value = True Then
                ' Single-row checks for origin branch (column 1), destination branch (column 5)
                ' and destination local (column 7).
                If TrgFilial.Rows = 1 And TrgFilial.ColumnText(1) = "" Then
                    supSMsgBox("Faltou selecionar a Filial.", vbExclamation)
                    TrocaTab(picTabs, 1) 'Abre segundo TAB
                    supVoltaCampo(TrgFilial)
                    Exit Sub
                End If

                If TrgFilial.Rows = 1 And TrgFilial.ColumnText(5) = "" Then
                    supSMsgBox("Faltou selecionar a Filial Destino.", vbExclamation)
                    TrocaTab(picTabs, 1)
                    TrgFilial.RowIndex = 1
                    TrgFilial.ColumnIndex = 5
                    supVoltaCampo(TrgFilial)
                    Exit Sub
                End If

                If TrgFilial.Rows = 1 And TrgFilial.ColumnText(7) = "" Then
                    supSMsgBox("Faltou selecionar o Local Destino.", vbExclamation)
                    TrocaTab(picTabs, 1)
                    TrgFilial.RowIndex = 1
                    TrgFilial.ColumnIndex = 7
                    supVoltaCampo(TrgFilial)
                    Exit Sub
                End If

                iUbound = UBound6(glfFilial, 1)
                iLinhaX = 1
                Do While iLinhaX <= iUbound
                    ' For each row in use, campo2 (origin branch) and campo6 (destination branch)
                    ' must resolve. The local names in campo4 and campo8 are filled in, but an
                    ' empty result does not stop the run.
                    If Trim(glfFilial(iLinhaX).campo1) <> "" And glfFilial(iLinhaX).campo1 <> "0" Then

                        'Le Cadastro de Filial
                        glfFilial(iLinhaX).campo2 = LeituraFilial(glfFilial(iLinhaX).campo1)
                        If glfFilial(iLinhaX).campo2 = "" Then
                            supSMsgBox("Filial origem não cadastrada.", vbExclamation)
                            TrocaTab(picTabs, 1)
                            TrgFilial.RowIndex = iLinhaX
                            TrgFilial.ColumnIndex = 1
                            supVoltaCampo(TrgFilial)
                            Exit Sub
                        End If

                        'Le Cadastro de Local
                        glfFilial(iLinhaX).campo4 = ProcuraLocal(glfFilial(iLinhaX).campo3)

                        'Busca a filial de destino
                        glfFilial(iLinhaX).campo6 = LeituraFilialDestino(CShort(glfFilial(iLinhaX).campo5))
                        If glfFilial(iLinhaX).campo6 = "" Then
                            supSMsgBox("Filial destino não cadastrada.", vbExclamation)
                            TrocaTab(picTabs, 1)
                            TrgFilial.RowIndex = iLinhaX
                            TrgFilial.ColumnIndex = 5
                            supVoltaCampo(TrgFilial)
                            Exit Sub
                        End If

                        'Busca o local de destino
                        glfFilial(iLinhaX).campo8 = ProcuraLocalDestino(CShort(glfFilial(iLinhaX).campo7))
                    End If
                    iLinhaX = iLinhaX + 1
                Loop

                'Valida Lotacao
            Else
                ' AndAlso limits the empty-grid test to Lotação. Under Geral the loop below still
                ' runs over glfLotacao, but the ReDim further down discards that array.
                If optLotacao.Value = True AndAlso (trgLotacao.Rows = 1 And trgLotacao.ColumnText(1) = "") Then
                    supSMsgBox("Faltou selecionar a Lotação.", vbExclamation)
                    TrocaTab(picTabs, 1)
                    supVoltaCampo(trgLotacao)
                    Exit Sub
                End If

                iUbound1 = UBound6(glfLotacao, 1)
                iLinhaX = 1
                Do While iLinhaX <= iUbound1
                    ' campo2 must resolve through LeituraLotacao against
                    ' glbcdOrganogramaPrincipal. campo4 and campo6 are filled with branch and
                    ' local names without being checked.
                    If Trim(glfLotacao(iLinhaX).campo1) <> "" And glfLotacao(iLinhaX).campo1 <> "0" Then

                        'Le Cadastro de Lotacao
                        glfLotacao(iLinhaX).campo2 = LeituraLotacao(glfLotacao(iLinhaX).campo1, glbcdOrganogramaPrincipal)
                        If glfLotacao(iLinhaX).campo2 = "" Then
                            supSMsgBox("Lotação não cadastrada.", vbExclamation)
                            TrocaTab(picTabs, 1)
                            trgLotacao.RowIndex = iLinhaX
                            trgLotacao.ColumnIndex = 1
                            supVoltaCampo(trgLotacao)
                            Exit Sub
                        End If

                        ' Busca a filial de destino
                        glfLotacao(iLinhaX).campo4 = LeituraFilial(glfLotacao(iLinhaX).campo3)

                        ' Busca o local de destino
                        glfLotacao(iLinhaX).campo6 = ProcuraLocal(glfLotacao(iLinhaX).campo5)

                    End If
                    iLinhaX = iLinhaX + 1
                Loop
            End If


            'Ajuste do Filtro
            If OptGeral.Value = True Then
                ' Geral resets the three selection arrays to the single index 0; the loops in this
                ' method start at 1, so such an array holds no selection rows.
                ReDim glfMatricula(0)
                ReDim glfFilial(0)
                ReDim glfLotacao(0)
            End If


            'Consistencia do correspondência das Verbas ****************************
            '***********************************************************************
            iUbound3 = UBound6(glfVerbaCorr, 1)
            ' Each row with an origin code in campo1 must exist as a verba. glfX is a class field,
            ' so the loop index is shared state and not a local.
            For glfX = 1 To iUbound3
                ' Origem
                If glfVerbaCorr(glfX).campo1 <> "" Then
                    glfMsg = Procuraverba(glfVerbaCorr(glfX).campo1, "")
                    If glfMsg = "" Then
                        TrocaTab(picTabs, 2)
                        supSMsgBox("Verba Origem - " & glfVerbaCorr(glfX).campo1 & " - não cadastrada.", vbExclamation)
                        ' Before focusing, the combo index is set as given and the grid goes to
                        ' the failing row, column 1.
                        cboTabelas.ListIndex = 15
                        TrgCorr.RowIndex = glfX
                        TrgCorr.ColumnIndex = 1
                        supVoltaCampo(TrgCorr)
                        Exit Sub
                    End If
                End If
            Next glfX

            ' Destino
            iUbound4 = UBound6(glfVerbaCorr, 1)
            ' Destination codes in campo3 are checked with ProcuraVerbaDestino; rows without a
            ' destination code are skipped.
            For glfX = 1 To iUbound4
                If glfVerbaCorr(glfX).campo3 <> "" Then
                    glfMsg = ProcuraVerbaDestino(glfVerbaCorr(glfX).campo3)
                    If glfMsg = "" Then
                        TrocaTab(picTabs, 2)
                        supSMsgBox("Verba Destino - " & glfVerbaCorr(glfX).campo3 & " - não cadastrada.", vbExclamation)
                        cboTabelas.ListIndex = 15
                        TrgCorr.RowIndex = glfX
                        TrgCorr.ColumnIndex = 3
                        supVoltaCampo(TrgCorr)
                        Exit Sub
                    End If
                End If
            Next glfX


            'Consistencia de verbas cruzadas de origem e destino ****************************
            '*******************************************************************************
            iUbound5 = UBound6(glfVerbaCorr, 1)
            ' glfMsg works as a flag, with "*" meaning the destination was not found among the
            ' origins. For example, with rows 100→200 and 200→300, code 200 is an origin in row 2
            ' and is accepted, while 300 is not, so FichaFinanceira is searched for cdVerba 300.
            For glfX = 1 To iUbound5
                glfMsg = "*"
                If glfVerbaCorr(glfX).campo3 <> "" Then
                    For iLinhaY = 1 To UBound6(glfVerbaCorr, 1)
                        If glfVerbaCorr(glfX).campo3 = glfVerbaCorr(iLinhaY).campo1 Then 'Tem trocas
                            glfMsg = ""
                            Exit For
                        End If
                    Next iLinhaY
                    If glfMsg <> "" Then
                        ' The query runs on glbDataBaseEmpresa, the current company's database,
                        ' and TOP 1 is enough because any row triggers the rejection. CShort
                        ' converts the code before it is formatted into the text, and a
                        ' non-numeric code throws and ends in the outer Catch.
                        supCreateRecordset(String.Format("SELECT TOP 1 cdMatricula" & vbNewLine & _
                                           "                        FROM FichaFinanceira" & vbNewLine & _
                                           "                        WHERE cdVerba = {0}", CShort(glfVerbaCorr(glfX).campo3)), _
                                           0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                           TipoRecordset.snapShot, glbPlataforma, TempRecordSet)
                        Try
                            With TempRecordSet
                                If Not .EOF Then
                                    TrocaTab(picTabs, 2)
                                    supSMsgBox("Verba indicada para Destino " & glfVerbaCorr(glfX).campo3 & " também deve ser trocada " & _
                                               "porque existe na Ficha Financeira da Empresa Origem, e ela não consta na " & _
                                               "coluna de verba Origem, o que vai ocasionar registro duplicado na ficha. " & _
                                               "Nesse caso informe para qual código ela vai, ou exclua-a da relação.", vbExclamation)
                                    cboTabelas.ListIndex = 15
                                    TrgCorr.RowIndex = glfX
                                    TrgCorr.ColumnIndex = 3
                                    supVoltaCampo(TrgCorr)
                                    Exit Sub
                                End If
                            End With
                        Finally
                            ' Runs even when Exit Sub leaves from inside the With, so the snapshot
                            ' is closed on both outcomes.
                            TempRecordSet.Close()
                        End Try
                    End If
                End If
            Next glfX


            ' The destination defaults on tab 3 (branch, local, cargo, função, vínculo) all follow
            ' the same rule: blank becomes "0", which skips the lookup, and a positive code must
            ' resolve.
            If mskCdFilial.Text = "" Then
                mskCdFilial.Text = "0"
            End If
            If Val(mskCdFilial.Text) = 0 Then
                mskCdFilial.Text = "0"
            ElseIf Val(mskCdFilial.Text) > 0 Then
                mskCdFilial.Description = LeituraFilialDestino(mskCdFilial.Text)
                If mskCdFilial.Description = "" Then
                    supSMsgBox("Filial não cadastrada.", vbExclamation)
                    TrocaTab(picTabs, 3)
                    supVoltaCampo(mskCdFilial)
                    Exit Sub
                End If
            End If

            'Valida Local de trabalho destino
            If mskCdLocal.Text = "" Then
                mskCdLocal.Text = "0"
            End If
            If Val(mskCdLocal.Text) = 0 Then
                mskCdLocal.Text = "0"
            ElseIf Val(mskCdLocal.Text) > 0 Then
                mskCdLocal.Description = ProcuraLocalDestino(mskCdLocal.Text)
                If mskCdLocal.Description = "" Then
                    supSMsgBox("Local não cadastrado.", vbExclamation)
                    TrocaTab(picTabs, 3)
                    supVoltaCampo(mskCdLocal)
                    Exit Sub
                End If
            End If

            'Valida Cargo
            If mskCdCargo.Text = "" Then
                mskCdCargo.Text = "0"
            End If
            If Val(mskCdCargo.Text) = 0 Then
                mskCdCargo.Text = "0"
            ElseIf Val(mskCdCargo.Text) > 0 Then
                ' The cargo is looked up in the destination database, not the current one.
                mskCdCargo.Description = LeituraCargo(mskCdCargo.Text, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC)
                If mskCdCargo.Description = "" Then
                    supSMsgBox("Cargo não cadastrado.", vbExclamation)
                    TrocaTab(picTabs, 3)
                    supVoltaCampo(mskCdCargo)
                    Exit Sub
                End If
            End If

            'Valida Função
            If mskCdFuncao.Text = "" Then
                mskCdFuncao.Text = "0"
            End If
            If Val(mskCdFuncao.Text) = 0 Then
                mskCdFuncao.Text = "0"
            ElseIf Val(mskCdFuncao.Text) > 0 Then
                ' The função is validated with the same LeituraCargo call against the destination
                ' database as the cargo.
                mskCdFuncao.Description = LeituraCargo(mskCdFuncao.Text, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC)
                If mskCdFuncao.Description = "" Then
                    supSMsgBox("Função não cadastrada.", vbExclamation)
                    TrocaTab(picTabs, 3)
                    supVoltaCampo(mskCdFuncao)
                    Exit Sub
                End If
            End If

            'Consistencia do correspondência das Faixas ****************************
            '***********************************************************************
            For glfX = 1 To UBound6(glfFaixaCorr, 1)
                'Origem
                If Val(glfFaixaCorr(glfX).campo4) > 0 Then
                    ' Only rows with an origin group in campo4 greater than 0 are checked. The
                    ' BuscaCargoSalarioEstGrupo result is coerced with CBool, and MontaFaixa built
                    ' from campo4, campo5 and campo6 must return non-empty text. These messages
                    ' neither switch the tab nor move the focus.
                    glbParametro = BuscaCargoSalarioEstGrupo(0, Val(glfFaixaCorr(glfX).campo4), Val(glfFaixaCorr(glfX).campo5))
                    If Not CBool(glbParametro) Then
                        supSMsgBox("Grupo/Estrutura Origem inválida.", vbExclamation)
                        Exit Sub
                    End If
                    glbParametro = MontaFaixa(Val(glfFaixaCorr(glfX).campo4), Val(glfFaixaCorr(glfX).campo5), Val(glfFaixaCorr(glfX).campo6), 0, False, "")

                    If glbParametro = "" Then
                        supSMsgBox("Faixa Salarial Origem inválida.", vbExclamation)
                        Exit Sub
                    End If
                    'Destino
                    If Val(glfFaixaCorr(glfX).campo8) > 0 And Val(glfFaixaCorr(glfX).campo11) > 0 Then
                        ' The destination is checked only when campo8 and campo11 are both
                        ' positive. It is built from campo8, 10, 11, 12 and 13 against the
                        ' destination database, so campo9 is not part of the check.
                        glbParametro = MontaCargoFaixaForm(Val(glfFaixaCorr(glfX).campo8), Val(glfFaixaCorr(glfX).campo10), _
                            Val(glfFaixaCorr(glfX).campo11), Val(glfFaixaCorr(glfX).campo12), Val(glfFaixaCorr(glfX).campo13), _
                            0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC)
                        If glbParametro = "" Then
                            supSMsgBox("Faixa Salarial Destino inválida.", vbExclamation)
                            Exit Sub
                        End If
                    End If
                End If
            Next glfX

            'Valida Vinculo Empregaticio
            If mskCdVinculo.Text = "" Then
                mskCdVinculo.Text = "0"
            End If
            If Val(mskCdVinculo.Text) = 0 Then
                mskCdVinculo.Text = "0"
            Else
                If Val(mskCdVinculo.Text) > 0 Then
                    ' A positive vínculo code must exist in the destination, through
                    ' ProcuraVinculoEmpregaticioDestino.
                    mskCdVinculo.Description = ProcuraVinculoEmpregaticioDestino(mskCdVinculo.Text)
                    If mskCdVinculo.Description = "" Then
                        supSMsgBox("Vínculo não cadastrado.", vbExclamation)
                        TrocaTab(picTabs, 3)
                        supVoltaCampo(mskCdVinculo)
                        Exit Sub
                    End If
                End If
            End If

            'Inicio do Processo de Atualizacao ******************************************
            '******************************************************************************
            'Libera Carga
            glfCarga = -1 'libera inclusao de um novo

            ' Only update mode asks for confirmation; a simulation starts at once. Answering No
            ' exits before the correspondences are saved or the report is opened.
            If OptAtualizar.Value = True Then

                'Pergunta
                If supFMsgBox("Confirma o processo de ATUALIZAÇÃO de transferência?", vbQuestion + vbYesNo) = vbNo Then
                    Exit Sub
                End If
            End If

            'Salva opção de correspondências para usar no próximo cliclo, em um novo processo
            '******************************************************************************
            If chkGravaFiltro.Value Then
                ' Runs before the report is initialized, so the correspondences are saved even if
                ' the report setup fails or the run is cancelled.
                SalvaCorrespondencias()
            End If


            'Inicio do processo com relatório ******************************************
            '******************************************************************************
            glfAbriuRelatorio = 0
            ' Clears the flags that choose the final message. The report arrays are erased and
            ' redimensioned with their last dimension at 0, the only dimension ReDim Preserve can
            ' later resize, and the counters are zeroed.
            glfListarOcorrencia = False
            glfListarAdvertencia = False
            Erase6(glfOcorrencia)
            ReDim glfOcorrencia(3, 0)

            Erase6(glfAdvertencia)
            ReDim glfAdvertencia(3, 0)

            Erase6(glfResumo)
            ReDim glfResumo(5, 0)

            Erase6(glfTransferidos)
            ReDim glfTransferidos(8, 0)

            glfTotalTransferidos = 0
            glfTotal2 = 0
            glfTotal3 = 0
            glfTotal4 = 0

            glfTotalRejeitados = 0

            ' Imprime cabeçalho do relatório...
            If Not supInicializaRelatorio(56, "<@" & glbNomeEmpresa & "@><@" & Format6(glbDtRef, "mm/yyyy") & "@>") Then
                Exit Sub
            End If

            'Inicializa parâmetros
            glfProcesso = 0
            ' Locks the screen for the run: Transfere is disabled, Cancel is shown and focused,
            ' and glfCancela starts at 0. The field containers and the working table are created
            ' before the filter is loaded and the routines run.
            sbbButtonBar.Buttons("Transfere").Enabled = False
            cmdCancela.Visible = True
            cmdCancela.Enabled = True
            supVoltaCampo(cmdCancela)
            glfCancela = 0
            Call subCriaContainerCampoFK()
            Call CriaTabela()

            'Carga no Matriz de Strings para passar pelas linhas e preparar o filtro
            LeituraDoFiltro(0)

            pnlAviso.Visible = True
            pnlaviso1.Visible = True

            ' Four independent If statements, so each option that is set calls its own routine.
            If OptGeral.Value = True Then TransfereGeral()
            If optLotacao.Value = True Then TransfereLotacao()
            If OptFilial.Value = True Then TransfereFilial()
            If OptMatricula.Value = True Then TransfereEspecifico()

            ' Registers terminations after the transfer routines, in both simulation and update
            ' mode.
            Call RegistraDesligamentosNoESocial()

            ' Cancel and the progress panels are hidden before the print question, which is asked
            ' even after a cancellation.
            cmdCancela.Visible = False
            cmdCancela.Enabled = False

            pnlAviso.Visible = False
            pnlaviso1.Visible = False


            'Imprime tabela de correspondências
            If supFMsgBox("Imprime as tabelas de correspondência.", vbQuestion + vbYesNo) = vbYes Then
                ImprimeCorrespondecia()
            End If

            'Processo todo finalizado
            If glbRelatorioCancelado Or glfAbandona Or glfCancela Then
                ' glfCancela is numeric, and under Option Strict Off a nonzero value counts as
                ' True. Any of the three conditions prints the cancelled line and closes the
                ' report, skipping the completion message and LimpaTabelaCor.
                supImprimeLinha("PROCESSO CANCELADO", "")
                supFinalizaRelatorio()
            Else
                If OptAtualizar.Value Then
                    glfMsg = "(atualização)"
                Else
                    glfMsg = "(simulado)"
                End If

                ' Errors take precedence over warnings in the closing message; glfMsg is reused
                ' here to hold the mode word.
                If glfListarOcorrencia Then
                    supSMsgBox("Processo de transferência " & glfMsg & " concluído COM erros. Verifique relatório.", vbInformation)
                ElseIf glfListarAdvertencia = True Then
                    supSMsgBox("Processo de transferência " & glfMsg & " concluído sem erros, mas com advertência. Verifique relatório.", vbInformation)
                Else
                    supSMsgBox("Processo de transferência " & glfMsg & " concluído.", vbInformation)
                End If

                'Retira tabela de correspondência se houver
                LimpaTabelaCor()

                ' The report is closed only after the correspondence table has been removed, and
                ' only on the path that was not cancelled.
                supFinalizaRelatorio()
            End If

        Catch e As Exception
            ' Any exception goes to supTrataErro with Err. The Finally restores the mouse pointer
            ' on every exit, including the early validation exits.
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub

#End Region

End Class
