' Maintains the SiprevDependente rows that add a start date, start reason, end date and end reason
' to an employee's dependents. The employee is picked by matricula and contract through lookups,
' navigation buttons or typed fields, with most of that work handed to Objeto_ routines that
' receive the form itself. A dependent code is then chosen, typed or stepped through, and Leitura
' loads the Dependente row, the admission date, the mapped dependency type and any existing
' SiprevDependente row, filling defaults where nothing is stored. Grava and Exclui wrap
' GravaDependente or the delete between supBeginTrans and supCommitTrans or supRollBack. Every
' query is built in glbSQL and run by supCreateRecordset, and its result is read from glbSnapShot
' or snpDependente; each glbSnapShot result is closed before the next query is built.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary
Imports System

''' <summary>
''' Inherits frmBase, whose ActiveControl6 the dependent-code Leave handler uses to see where focus
''' is going.
''' </summary>
Friend Class frmSiprevDependente
    Inherits Torravo.GP.frmBase

    ''' <summary>
    ''' Matricula of the employee whose dependents are edited; the WHERE clauses pass it through
    ''' Val, while the INSERT and ReabreArquivo concatenate it as it stands.
    ''' </summary>
    Dim locCdMatricula As String
    ''' <summary>
    ''' Person code that scopes every Dependente query and navigation step; ReabreArquivo sets it
    ''' from Funcionario, and new SiprevDependente rows store it in CdPessoa.
    ''' </summary>
    Dim Loccdpessoa As Double
    ''' <summary>
    ''' Success flag shared by sbbButtonBar_Grava and GravaDependente: GravaDependente sets it to 0
    ''' first and to True (-1 as a Short) only after the write succeeds, and the caller commits on
    ''' non-zero and rolls back on 0.
    ''' </summary>
    Dim LocGravouDependente As Short

    ''' <summary>
    ''' Set to False by Leitura when the Dependente row exists and to True when it does not.
    ''' </summary>
    Dim LocInclui As Short
    Dim locContador As Short
    Dim locDescricaoLog As String
    Dim locLen As Short
    ''' <summary>
    ''' Receives the SiprevDependente rows when passed as the last argument of supCreateRecordset;
    ''' the other queries here read glbSnapShot instead.
    ''' </summary>
    Dim snpDependente As DAORecordset
    ''' <summary>
    ''' Admission date of the employee's contract as dd/mm/yyyy text, or Null when Leitura finds no
    ''' Funcionario row; Leitura uses it as the default start date for some dependency types.
    ''' </summary>
    Dim LocDtAdmissao As Object

    Private Sub mskSqContrato_ButtonClick() Handles mskSqContrato.ButtonClick
        On Error GoTo ErrorHandler

        Objeto_cmdBotaoConsultaContrato(Me)

        Exit Sub

ErrorHandler:
        supTrataErro(Err, vbNullString)
    End Sub

    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
        On Error GoTo ErrorHandler

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' A glbPlataforma of 1 identifies the lookup source by database name; any other value uses
        ' the ODBC connect string, and the other global is blanked.
        If glbPlataforma = 1 Then
            glbConnect = ""
            glbNomeDatabase = glbDataBaseEmpresa.Name
        Else
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
        End If

        ' The lookup is described entirely through globals read by supConsultaTabela: title,
        ' table, columns, headings, widths (10, 5 and 30 for matricula, contract and name) and
        ' glbRetorno, whose order, cdMatricula then sqContrato, is the order in which
        ' supRetiraRetorno returns the values below.
        glbTituloConsulta = "Dependentes"
        glbNomeTabela = "Dependente"
        glbCampo = "[CdMatricula][sqContrato]@[NmFuncionario]"
        glbNomeColunas = "[Matrícula] [Cont.] [Nome]"
        glbTamanhoColunas = "10 5 30"
        glbRetorno = "cdMatricula sqContrato"
        glbSQL = "SELECT cdMatricula, sqContrato, nmFuncionario"
        glbSQL = glbSQL & " FROM Dependente, Pessoa, funcionario"
        glbSQL = glbSQL & " WHERE Pessoa.cdPessoa = Dependente.cdPessoa"
        glbSQL = glbSQL & " AND   funcionario.cdPessoa = Dependente.cdPessoa"
        ' The GROUP BY collapses an employee with several dependents into a single line of the
        ' lookup.
        glbSQL = glbSQL & " GROUP BY cdMatricula, sqContrato, nmFuncionario"
        glbSQL = glbSQL & " ORDER BY nmFuncionario"

        supConsultaTabela("", Nothing)

        ' An empty glbItemSelect means nothing was selected, so the form is cleared instead.
        If glbItemSelect <> "" Then
            glbCdMatricula = supRetiraRetorno()
            ' The matricula is shown with a dash before its last digit, e.g. 1234567 becomes
            ' 123456-7.
            txtCdMatricula.Text = VB6Methods.Format6(glbCdMatricula, "######-#", 0, 0)

            glbSqContrato = supRetiraRetorno()
            mskSqContrato.Text = CStr(glbSqContrato)
            Call supVoltaCampo(mskSqContrato)
        Else
            txtCdMatricula.Text = ""
            supLimpaForm(Me)
        End If

        ' The button stays disabled until Limpa_form re-enables it together with the other
        ' employee navigation controls.
        CmdBotaoConsultaEspecifica.Enabled = False
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub
ErrorHandler:
        supTrataErro(Err, vbNullString)
    End Sub

    Private Sub txtCdMatricula_ButtonClick() Handles txtCdMatricula.ButtonClick
        On Error GoTo ErrorHandler

        Call Objeto_cmdBotaoConsultaMatricula(Me, 0, "Dependente SIPREV")

        Exit Sub

ErrorHandler:
        supTrataErro(Err, vbNullString)
    End Sub

    Private Sub txtNmFuncionario_ButtonClick() Handles txtNmFuncionario.ButtonClick
        On Error GoTo ErrorHandler

        Call Objeto_cmdBotaoConsultaPessoa(Me, False, -1, "Dependente SIPREV")

        Exit Sub

ErrorHandler:
        supTrataErro(Err, vbNullString)
    End Sub

    Private Sub mskCdDependente_ButtonClick() Handles mskCdDependente.ButtonClick
        On Error GoTo ErrorHandler

        VB6Methods.DoEvents6()
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' glbParametro carries the current person code to ConsultaTabela, which is otherwise given
        ' only the table name.
        glbParametro = Loccdpessoa

        Call ConsultaTabela("Dependente", "")

        If glbItemSelect <> "" Then
            ' The chosen code goes straight into the field and Leitura loads it here, without this
            ' handler calling the field's Leave validation.
            mskCdDependente.Text = glbItemSelect
            Call Leitura()
        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

ErrorHandler:
        supTrataErro(Err, vbNullString)
    End Sub

    Private Sub cmdDependenteAnterior_Click() Handles cmdDependenteAnterior.Click
        On Error GoTo ErrorHandler

        ' Disabled while the queries run; both the normal path and SaiAnterior turn it back on.
        cmdDependenteAnterior.Enabled = False
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' This first query only checks that the person has any Dependente row; an empty result
        ' shows "Tabela Vazia" and leaves the form unchanged.
        glbSQL = "Select Top 1 CdDependente from Dependente where "
        glbSQL = glbSQL & "CdPessoa = " & Loccdpessoa

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
            GoTo SaiAnterior
        End If

        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            Call supSMsgBox("Tabela Vazia", vbExclamation)

            GoTo SaiAnterior

        End If

        glbSnapShot.Close()
        ' Previous means the largest code below the one shown: with codes 2, 5 and 9 and 5 on
        ' screen, max below 5 returns 2. From 2 the subquery yields Null, which matches nothing,
        ' so the form stays as is; an empty field counts as 0 through Val and finds nothing
        ' either.
        glbSQL = "Select * from Dependente where cdDependente in"
        glbSQL = glbSQL & " (Select max(cdDependente) from Dependente"
        glbSQL = glbSQL & " Where CdPessoa = " & Loccdpessoa
        glbSQL = glbSQL & " and CdDependente < " & Val(mskCdDependente.Text) & ")"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
            GoTo SaiAnterior

        End If

        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            GoTo SaiAnterior

        End If

        ' LimpaGrid clears the Siprev part of the previous dependent before the new code is placed
        ' in the field and read by Leitura.
        Call LimpaGrid()
        mskCdDependente.Text = glbSnapShot("CdDependente").Value
        glbSnapShot.Close()
        Call Leitura()

        ' Exclui and Grava availability is recomputed for the newly loaded dependent, while Limpa
        ' is always enabled.
        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
        sbbButtonBar.ButtonEnabled("Limpa") = True

        cmdDependenteAnterior.Enabled = True
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

SaiAnterior:
        cmdDependenteAnterior.Enabled = True
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' Focus returns to the code field only when it is enabled, since Leitura disables it once
        ' a dependent has been loaded.
        If mskCdDependente.Enabled = True Then
            Call supVoltaCampo(mskCdDependente)
        End If

        Exit Sub

ErrorHandler:
        supTrataErro(Err, vbNullString)
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        On Error GoTo ErrorHandler

        ' Nothing happens unless the user answers Yes; the authorization check then runs before
        ' the transaction opens, so a refusal leaves no transaction to undo.
        If supFMsgBox("Será excluído o Dependente confirma", vbQuestion + vbYesNo, 0) = vbNo Then
            Exit Sub

        Else
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' Both kinds of log entry and the delete run after supBeginTrans and before the commit
            ' or rollback.
            Call supBeginTrans()

            ' Logged before the SiprevDependente rows are looked up, so this entry is written even
            ' when no Siprev row exists.
            Call supLogAtualizacao(Me.sbbButtonBar.Menu, "EXC" & supDuplicaAspas(" DEPENDENTE" & "-" & "cdPessoa:" & Loccdpessoa & "; Nome Funcionário: " & BuscaInformacaoPessoa(Loccdpessoa, "nmFuncionario") & "; cdDependente: " & mskCdDependente.Text & "; Nome Dependente: " & Converte_Texto(Trim(txtNmDependente.Text)) & "; Data Nascimento: " & mskDtNascimento.Text))

            ' Rows are matched on matricula, contract and dependent code, the same key
            ' GravaDependente uses to choose between UPDATE and INSERT.
            glbSQL = "Select * from SiprevDependente where "
            glbSQL = glbSQL & "cdMatricula = " & Val(locCdMatricula)
            glbSQL = glbSQL & " and SqContrato = " & mskSqContrato.Text
            glbSQL = glbSQL & " and CdDependente = " & mskCdDependente.Text
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpDependente) Then
                ' If the lookup itself fails, the transaction is rolled back and control falls
                ' through to LimpaCampos without a commit.
                Call supRollBack()

            Else
                If Not snpDependente.EOF Then

                    ' One log entry per matching row; the text is built from the form fields, so
                    ' every entry for this key reads the same.
                    Do While Not snpDependente.EOF
                        Call supLogAtualizacao(Me.sbbButtonBar.Menu, "EXC" & supDuplicaAspas(" SIPREVDEPENDENTE" & "-" & "cdMatricula" & ":" & locCdMatricula & "; sqContrato: " & mskSqContrato.Text & "; Nome Funcionário: " & BuscaInformacaoPessoa(Loccdpessoa, "nmFuncionario") & "; cdDependente: " & mskCdDependente.Text & "; Nome Dependente: " & Converte_Texto(Trim(txtNmDependente.Text)) & "; Data Nascimento: " & mskDtNascimento.Text))
                        Call snpDependente.MoveNext()

                    Loop

                    Call snpDependente.close()

                    glbSQL = "Delete from SiprevDependente where "
                    glbSQL = glbSQL & "cdMatricula = " & Val(locCdMatricula)
                    glbSQL = glbSQL & " and SqContrato = " & mskSqContrato.Text
                    glbSQL = glbSQL & " and CdDependente = " & mskCdDependente.Text
                    ' The DELETE is sent with 4, the value this form also passes for its INSERT
                    ' and UPDATE; on failure the transaction is rolled back and the jump to
                    ' LimpaCampos skips the commit.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                        Call supRollBack()
                        GoTo LimpaCampos

                    End If

                Else
                    ' No SiprevDependente row: nothing is deleted, but the transaction is still
                    ' committed, keeping the Dependente log entry.
                    Call snpDependente.close()


                End If

                Call supCommitTrans()

            End If

' Reached after the commit, the rollback or either failure; the dependent fields are cleared and
' the code field re-enabled so another dependent of the same employee can be chosen.
LimpaCampos:
            mskCdDependente.Text = ""
            txtNmDependente.Text = ""
            mskDtNascimento.Text = ""
            mskcdGrauDependencia.Text = ""
            lblDsGrauDependencia.Caption = ""
            optMasculino.Value = False
            optFeminino.Value = False
            Call LimpaGrid()
            mskCdDependente.Enabled = True

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End If

        Exit Sub

ErrorHandler:
        ' supVerificaErro decides: 1 retries the failing statement with Resume, 2 clears the whole
        ' form, and other results just leave the handler.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me)
        End Select
    End Sub

    Private Sub cmdFuncionarioAnterior_Click() Handles cmdFuncionarioAnterior.Click
        On Error GoTo ErrorHandler

        Call Objeto_cmdFuncionarioAnterior(Me, 0)

        Exit Sub

ErrorHandler:
        supTrataErro(Err, vbNullString)
    End Sub

    Private Sub cmdFuncionarioPrimeiro_Click() Handles cmdFuncionarioPrimeiro.Click
        On Error GoTo ErrorHandler

        Call Objeto_cmdFuncionarioPrimeiro(Me, 0)

        Exit Sub

ErrorHandler:
        supTrataErro(Err, vbNullString)
    End Sub

    Private Sub cmdFuncionarioProximo_Click() Handles cmdFuncionarioProximo.Click
        On Error GoTo ErrorHandler

        Call Objeto_cmdFuncionarioProximo(Me, 0)

        Exit Sub

ErrorHandler:
        supTrataErro(Err, vbNullString)
    End Sub

    Private Sub cmdFuncionarioUltimo_Click() Handles cmdFuncionarioUltimo.Click
        On Error GoTo ErrorHandler

        Call Objeto_cmdFuncionarioUltimo(Me, 0)

        Exit Sub

ErrorHandler:
        supTrataErro(Err, vbNullString)
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        ' The save is refused only when all four Siprev inputs are empty; any single one is enough
        ' to proceed, and a reason left unselected is then stored as -1 by GravaDependente.
        If (cboMotivoInicio.ListIndex = -1 And cboMotivoFinal.ListIndex = -1 And mskdtInicio.Text = "" And mskdtFinal.Text = "") Then
            Call supSMsgBox("Faltou dados para gravação", vbExclamation)
            Call supVoltaCampo(cboMotivoInicio)
            Exit Sub
        Else
            ' Order is checked only when both dates parse, e.g. a start of 10/05 and an end of
            ' 01/05 in the same year is rejected, while an end date with an unparseable start
            ' passes.
            If (VB6Methods.IsDate6(mskdtInicio.Text) And VB6Methods.IsDate6(mskdtFinal.Text)) Then
                If VB6Methods.CDate6(mskdtFinal.Text) < VB6Methods.CDate6(mskdtInicio.Text) Then
                    Call supSMsgBox("Data Final não deve ser menor", vbExclamation)
                    Call supVoltaCampo(mskdtFinal)
                    Exit Sub
                End If
            End If
        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' Preset before authorization; GravaDependente resets it to 0 at its start, so the value
        ' tested below is the one GravaDependente leaves.
        LocGravouDependente = True
        ' The handler is switched on only after validation, so the checks above run without it.
        On Error GoTo Trata
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        Call supBeginTrans()
        Call GravaDependente()

        ' 0 means GravaDependente returned before its last statement because a query failed; any
        ' non-zero value commits.
        If LocGravouDependente = 0 Then
            Call supRollBack()

        Else
            Call supCommitTrans()

        End If

        ' After commit or rollback the dependent detail fields are cleared, but the dependent code
        ' and employee stay and focus returns to the code field.
        txtNmDependente.Text = ""
        mskDtNascimento.Text = ""
        mskcdGrauDependencia.Text = ""
        lblDsGrauDependencia.Caption = ""
        optMasculino.Value = False
        optFeminino.Value = False
        Call LimpaGrid()
        mskCdDependente.Enabled = True
        Call supVoltaCampo(mskCdDependente)
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

Trata:
        ' Case 1 retries with Resume; Case 2 has no body and falls out of the Select to clear the
        ' flag and restore the pointer; any other result exits at once.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
            Case Else
                Exit Sub
        End Select
        LocGravouDependente = 0
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault


    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        On Error GoTo ErrorHandler

        ' Limpa_form does the actual clearing in two stages; glbCdAtivo is reset to 0 as in
        ' Form_Load.
        Call Limpa_form()
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        glbCdAtivo = 0

        Exit Sub

ErrorHandler:
        supTrataErro(Err, vbNullString)
    End Sub

    Private Sub cmdPessoaAnterior_Click() Handles cmdPessoaAnterior.Click
        On Error GoTo ErrorHandler

        Call Objeto_cmdPessoaAnterior(Me, 0)

        Exit Sub

ErrorHandler:
        supTrataErro(Err, vbNullString)
    End Sub

    Private Sub cmdPessoaPrimeira_Click() Handles cmdPessoaPrimeira.Click
        On Error GoTo ErrorHandler

        Call Objeto_cmdPessoaPrimeira(Me, 0)

        Exit Sub

ErrorHandler:
        supTrataErro(Err, vbNullString)
    End Sub

    Private Sub cmdPessoaProxima_Click() Handles cmdPessoaProxima.Click
        On Error GoTo ErrorHandler

        Call Objeto_cmdPessoaProxima(Me, 0)

        Exit Sub

ErrorHandler:
        supTrataErro(Err, vbNullString)
    End Sub

    Private Sub cmdPessoaUltima_Click() Handles cmdPessoaUltima.Click
        On Error GoTo ErrorHandler

        Call Objeto_cmdPessoaUltima(Me, 0)

        Exit Sub

ErrorHandler:
        supTrataErro(Err, vbNullString)
    End Sub

    Private Sub cmdPrimeiroDependente_Click() Handles cmdPrimeiroDependente.Click
        On Error GoTo ErrorHandler

        cmdPrimeiroDependente.Enabled = False
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' The first dependent is the first row ordered by CdDependente; only its code is taken,
        ' and Leitura rereads the full row.
        glbSQL = "Select * from Dependente where "
        glbSQL = glbSQL & "CdPessoa = " & Loccdpessoa & " Order by CdDependente"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
            GoTo SaiPrimeiro
        End If


        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            Call supSMsgBox("Tabela Vazia", vbExclamation)

            GoTo SaiPrimeiro
        End If


        Call LimpaGrid()

        mskCdDependente.Text = glbSnapShot("CdDependente").Value
        glbSnapShot.Close()
        Call Leitura()
        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
        sbbButtonBar.ButtonEnabled("Limpa") = True

' Success also falls into SaiPrimeiro, which re-enables the button and restores the pointer.
SaiPrimeiro:
        cmdPrimeiroDependente.Enabled = True
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

ErrorHandler:
        supTrataErro(Err, vbNullString)
    End Sub

    Private Sub cmdProximoDependente_Click() Handles cmdProximoDependente.Click
        On Error GoTo ErrorHandler

        cmdProximoDependente.Enabled = False
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        glbSQL = "Select Top 1 CdDependente from Dependente where "
        glbSQL = glbSQL & "CdPessoa = " & Loccdpessoa

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
            GoTo SaiProximo
        End If


        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            Call supSMsgBox("Tabela Vazia", vbExclamation)

            GoTo SaiProximo
        End If
        glbSnapShot.Close()
        ' Next means the smallest code above the current one: with codes 2, 5 and 9 and 5 shown,
        ' min above 5 returns 9; an empty field is 0 through Val, so Next from a blank field loads
        ' the lowest code.
        glbSQL = "Select * from Dependente where cdDependente in"
        glbSQL = glbSQL & " (Select min(cdDependente) from Dependente"
        glbSQL = glbSQL & " Where CdPessoa = " & Loccdpessoa
        glbSQL = glbSQL & " and CdDependente > " & Val(mskCdDependente.Text) & ")"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
            GoTo SaiProximo

        End If

        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            GoTo SaiProximo

        End If
        Call LimpaGrid()
        mskCdDependente.Text = glbSnapShot("CdDependente").Value
        glbSnapShot.Close()
        Call Leitura()
        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
        sbbButtonBar.ButtonEnabled("Limpa") = True

SaiProximo:
        cmdProximoDependente.Enabled = True
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

ErrorHandler:
        supTrataErro(Err, vbNullString)
    End Sub

    Private Sub cmdUltimoDependente_Click() Handles cmdUltimoDependente.Click
        On Error GoTo ErrorHandler

        cmdUltimoDependente.Enabled = False
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        glbSQL = "Select * from Dependente where "
        ' Same as the first-dependent query but descending, so the highest code comes first.
        glbSQL = glbSQL & "CdPessoa = " & Loccdpessoa & " Order by CdDependente Desc"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
            GoTo SaiUltimo
        End If

        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            Call supSMsgBox("Tabela Vazia", vbExclamation)

            GoTo SaiUltimo
        End If

        Call LimpaGrid()


        mskCdDependente.Text = glbSnapShot("CdDependente").Value
        glbSnapShot.Close()
        Call Leitura()
        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
        sbbButtonBar.ButtonEnabled("Limpa") = True

SaiUltimo:
        cmdUltimoDependente.Enabled = True
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

ErrorHandler:
        supTrataErro(Err, vbNullString)
    End Sub

    Private Sub Form_Load()
        On Error GoTo ErrorHandler

        Call ajustaPropriedadesPadrao(Me)

        ' Item order matters: LeituraGrauDependencia sets cboTipo.ListIndex straight from
        ' cdGrauDependenciaSiprev, and Leitura's defaults test indices 0 to 8, so inserting or
        ' moving an item changes how stored codes are read.
        cboTipo.AddItem("Outros", -1)
        cboTipo.AddItem("Conjuge", -1)
        cboTipo.AddItem("Companheiro(a)", -1)
        cboTipo.AddItem("Filho(a) não emancipado menor de 21 anos", -1)
        cboTipo.AddItem("Filho(a) inválido(a)", -1)
        cboTipo.AddItem("Pai (Mãe) com dependência econômica", -1)
        cboTipo.AddItem("Irmão não emancipado menor de 21 anos com dependência econômica", -1)
        cboTipo.AddItem("Irmão inválido com dependência econômica", -1)
        cboTipo.AddItem("Enteado não emancipado menor 21 anos com dependência econômica", -1)
        cboTipo.AddItem("Enteado inválido com dependência econômica", -1)
        cboTipo.AddItem("menor tutelado não emancipado menor 21 anos com depend.econôm.", -1)
        cboTipo.AddItem("Menor tutelado inválido com dependência econômica", -1)

        ' cdMotivoInicio is stored as this list's ListIndex and read back the same way, e.g. index
        ' 7 is Casamento, the default Leitura picks for cboTipo index 1.
        cboMotivoInicio.AddItem("Outros", -1)
        cboMotivoInicio.AddItem("Nascimento", -1)
        cboMotivoInicio.AddItem("Adoção", -1)
        cboMotivoInicio.AddItem("Filho Póstumo", -1)
        cboMotivoInicio.AddItem("Tutelar do Menor", -1)
        cboMotivoInicio.AddItem("Decisão Judicial", -1)
        cboMotivoInicio.AddItem("Invalidez", -1)
        cboMotivoInicio.AddItem("Casamento", -1)
        cboMotivoInicio.AddItem("União Estável", -1)
        cboMotivoInicio.AddItem("Dependência Econômica", -1)

        ' cdMotivoFinal is likewise the ListIndex in this order, so a stored 4 selects Óbito.
        cboMotivoFinal.AddItem("Outros", -1)
        cboMotivoFinal.AddItem("Maioridade", -1)
        cboMotivoFinal.AddItem("Emancipação", -1)
        cboMotivoFinal.AddItem("Decisão Judicial", -1)
        cboMotivoFinal.AddItem("Óbito", -1)
        cboMotivoFinal.AddItem("Separação Judicial", -1)
        cboMotivoFinal.AddItem("Independência Econômica", -1)
        cboMotivoFinal.AddItem("Cessação de Invalidez", -1)

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        glbCdAtivo = 0

        Exit Sub

ErrorHandler:
        supTrataErro(Err, vbNullString)
    End Sub


    Private Sub Form_Unload(ByRef Cancel As Short)
    End Sub

    Private Sub GravaDependente()

        ' Cleared first so any early Exit Sub leaves the failure value for sbbButtonBar_Grava.
        LocGravouDependente = 0


        ' An existing row for this matricula, contract and dependent code selects UPDATE;
        ' otherwise an INSERT is built.
        glbSQL = "Select * from SiprevDependente where "
        glbSQL = glbSQL & "CdMatricula = " & Val(locCdMatricula) & " And "
        glbSQL = glbSQL & "SqContrato = " & mskSqContrato.Text & " And "
        glbSQL = glbSQL & "CdDependente = " & Val(mskCdDependente.Text)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpDependente) Then
            Exit Sub
        End If

        If Not snpDependente.EOF Then

            glbSQL = "UPDATE SiprevDependente SET "
            ' The form shows day/month/year and the literal is #month/day/year#, so the 7th of
            ' April becomes #04/07/…#; an invalid or blank date is written as null.
            glbSQL = glbSQL & "DtInicio = " & If(VB6Methods.IsDate6(mskdtInicio.FormattedText), "#" & VB6Methods.Format6(mskdtInicio.FormattedText, "mm/dd/yyyy", 0, 0) & "#", " null ") & ", "
            ' Reasons are saved as combo indices, so an unselected combo stores -1.
            glbSQL = glbSQL & "cdMotivoInicio = " & cboMotivoInicio.ListIndex & ", "
            glbSQL = glbSQL & "DtFinal = " & If(VB6Methods.IsDate6(mskdtFinal.FormattedText), "#" & VB6Methods.Format6(mskdtFinal.FormattedText, "mm/dd/yyyy", 0, 0) & "#", " null ") & ", "
            glbSQL = glbSQL & "cdMotivoFinal = " & cboMotivoFinal.ListIndex & " "
            glbSQL = glbSQL & " WHERE "
            glbSQL = glbSQL & "CdMatricula = " & Val(locCdMatricula) & " And "
            glbSQL = glbSQL & "SqContrato = " & mskSqContrato.Text & " And "
            glbSQL = glbSQL & "CdDependente = " & Val(mskCdDependente.Text)

        Else

            ' New rows also carry Loccdpessoa in CdPessoa; matricula and dependent code are
            ' concatenated as typed here, whereas the WHERE clauses use Val.
            glbSQL = "insert into SiprevDependente (CdMatricula,SqContrato,"
            glbSQL = glbSQL & "CdPessoa,CdDependente,DtInicio,"
            glbSQL = glbSQL & "cdMotivoInicio,DtFinal, cdMotivoFinal) Values ("
            glbSQL = glbSQL & locCdMatricula & "," & mskSqContrato.Text & ","
            glbSQL = glbSQL & Loccdpessoa & "," & mskCdDependente.Text & ","

            If VB6Methods.IsDate6(mskdtInicio.Text) Then
                glbSQL = glbSQL & "#" & VB6Methods.Format6(mskdtInicio.FormattedText, "mm/dd/yyyy", 0, 0) & "#, "
            Else
                glbSQL = glbSQL & " null , "
            End If
            glbSQL = glbSQL & cboMotivoInicio.ListIndex & ","
            If VB6Methods.IsDate6(mskdtFinal.Text) Then
                glbSQL = glbSQL & "#" & VB6Methods.Format6(mskdtFinal.FormattedText, "mm/dd/yyyy", 0, 0) & "#, "
            Else
                glbSQL = glbSQL & " null , "
            End If
            glbSQL = glbSQL & cboMotivoFinal.ListIndex & ")"

        End If

        ' Write statements are sent with 4; a failure leaves the flag at 0 so the caller rolls
        ' back.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            Exit Sub
        End If
        LocGravouDependente = True

    End Sub

    Private Sub Leitura()
        Dim LocAdmissao(0) As Object

        ' The Dependente row is found by person and code; when it exists, the basic data,
        ' admission date, Siprev type and Siprev row are loaded in that order.
        glbSQL = "Select * from Dependente where cdPessoa =" & Loccdpessoa & " and "
        glbSQL = glbSQL & "CdDependente = " & mskCdDependente.Text

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
            Exit Sub
        End If

        If Not glbSnapShot.EOF Then
            LocInclui = False
            txtNmDependente.Text = CStr(glbSnapShot("nmDependente").Value)
            mskDtNascimento.Text = If(VB6Methods.IsDate6(glbSnapShot("DtNascimento").Value), glbSnapShot("DtNascimento").Value, "")
            ' A sex value other than F or M leaves both option buttons as they were.
            If glbSnapShot("TpSexoDependente").Value = "F" Then
                optFeminino.Value = True
            ElseIf glbSnapShot("TpSexoDependente").Value = "M" Then
                optMasculino.Value = True
            End If
            ' The grade code must be in the field before LeituraGrauDependencia runs, because both
            ' of its queries are built from this field's text.
            mskcdGrauDependencia.Text = glbSnapShot("cdGrauDependencia").Value
            glbSnapShot.Close()

            ' Reset to Null so a missing Funcionario row cannot carry over the admission date read
            ' for an earlier dependent.
            LocDtAdmissao = VB6VariantMethods.Null6
            glbSQL = "Select dtAdmissao from Funcionario where cdmatricula =" & Val(locCdMatricula) & " and "
            glbSQL = glbSQL & "sqcontrato = " & mskSqContrato.Text
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                GoTo SaiLeitura
            End If

            If Not glbSnapShot.EOF Then
                LocDtAdmissao = VB6Methods.Format6(glbSnapShot("dtAdmissao").Value, "dd/mm/yyyy", 0, 0)
            End If

            glbSnapShot.Close()

            ' Sets cboTipo.ListIndex, which the default rules further down depend on, so it has to
            ' run before them.
            Call LeituraGrauDependencia()

            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)

            glbSQL = "Select * from SiprevDependente Where "
            glbSQL = glbSQL & "CdMatricula = " & Val(locCdMatricula) & " And "
            glbSQL = glbSQL & "SqContrato = " & mskSqContrato.Text & " And "
            glbSQL = glbSQL & "CdDependente = " & Val(mskCdDependente.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpDependente) Then
                GoTo SaiLeitura
            End If

            ' The Siprev inputs are cleared before the row is applied, so without a Siprev row
            ' they remain blank and -1 and the defaults below take over.
            mskdtInicio.Text = ""
            mskdtFinal.Text = ""
            cboMotivoInicio.ListIndex = -1
            cboMotivoFinal.ListIndex = -1

            If Not snpDependente.EOF Then

                mskdtInicio.Text = If(VB6Methods.IsDate6(snpDependente("dtInicio").Value), VB6Methods.Format6(snpDependente("dtInicio").Value, "dd/mm/yyyy", 0, 0), "")
                mskdtFinal.Text = If(VB6Methods.IsDate6(snpDependente("DtFinal").Value), VB6Methods.Format6(snpDependente("DtFinal").Value, "dd/mm/yyyy", 0, 0), "")
                cboMotivoInicio.ListIndex = snpDependente("cdMotivoInicio").Value
                cboMotivoFinal.ListIndex = snpDependente("cdMotivoFinal").Value

            End If

            ' A blank start date is defaulted by type: indices 0, 1, 2, 5, 6 and 7 (others,
            ' spouse, partner, parent, siblings) take the admission date; 3, 4 and 8 to 11
            ' (children, stepchildren, wards) take the birth date. A stored start date is never
            ' replaced.
            Select Case cboTipo.ListIndex
                Case 0, 1, 2, 5, 6, 7
                    If mskdtInicio.Text = "" Then
                        mskdtInicio.Text = If(VB6Methods.IsDate6(LocDtAdmissao), VB6Methods.Format6(LocDtAdmissao, "dd/mm/yyyy", 0, 0), "")
                    End If
                Case Else
                    If mskdtInicio.Text = "" Then
                        mskdtInicio.Text = If(VB6Methods.IsDate6(mskDtNascimento.Text), VB6Methods.Format6(mskDtNascimento.Text, "dd/mm/yyyy", 0, 0), "")
                    End If
            End Select

            ' A reason is defaulted only when none was stored: type 1 gets 7 (Casamento), types 3,
            ' 4 and 8 get 1 (Nascimento), and every other type, including 9 to 11, falls back to 0
            ' (Outros).
            If cboMotivoInicio.ListIndex = -1 Then
                If cboTipo.ListIndex = 1 Then
                    cboMotivoInicio.ListIndex = 7
                End If
                If cboTipo.ListIndex = 3 Or cboTipo.ListIndex = 4 Or cboTipo.ListIndex = 8 Then
                    cboMotivoInicio.ListIndex = 1
                End If
                If cboMotivoInicio.ListIndex = -1 Then
                    cboMotivoInicio.ListIndex = 0
                End If

            End If

            snpDependente.close()
        Else
            ' Unknown code: the message is shown, focus returns to the code field and LocInclui is
            ' set, while the employee fields stay enabled.
            Call supSMsgBox("Dependente não Cadastrado", vbExclamation)
            Call supVoltaCampo(mskCdDependente)
            LocInclui = True
            glbSnapShot.Close()
            Exit Sub

        End If

        ' Reached only after a full load; locking the matricula, contract and code fields is what
        ' lets Limpa_form tell a loaded dependent from an empty form.
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

        txtCdMatricula.Enabled = False
        mskSqContrato.Enabled = False
        mskCdDependente.Enabled = False
' A failed Funcionario or SiprevDependente query jumps here, skipping the Grava enable and the
' field locking.
SaiLeitura:
    End Sub

    Private Sub LeituraGrauDependencia()

        ' The captions are cleared before each lookup so a missing row leaves them blank.
        lblDsGrauDependencia.Caption = ""

        glbSQL = "SELECT DsGrauDependencia FROM GrauDependencia where cdGrauDependencia = " & mskcdGrauDependencia.Text

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
            Exit Sub

        End If

        If Not glbSnapShot.EOF Then
            lblDsGrauDependencia.Caption = CStr(glbSnapShot("dsGrauDependencia").Value)

        End If

        glbSnapShot.Close()

        lbldsTipo.Caption = ""

        glbSQL = "SELECT CdGrauDependenciaSiprev FROM SiprevGrauDependencia where cdGrauDependencia = " & mskcdGrauDependencia.Text

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
            Exit Sub

        End If

        If Not glbSnapShot.EOF Then
            ' The Siprev code is used directly as a list index, e.g. 3 selects "Filho(a) não
            ' emancipado menor de 21 anos" and the caption becomes "3 - Filho(a) não emancipado
            ' menor de 21 anos".
            cboTipo.ListIndex = glbSnapShot("cdGrauDependenciaSiprev").Value
            lbldsTipo.Caption = glbSnapShot("cdGrauDependenciaSiprev").Value & " - " & cboTipo.Text
        Else
            ' With no mapping row the type falls back to index 0, Outros.
            cboTipo.ListIndex = 0
            lbldsTipo.Caption = "0 - " & cboTipo.Text
        End If

        glbSnapShot.Close()

    End Sub

    Private Sub Limpa_form()
        On Error GoTo ErrorHandler

        ' Two-stage clear: while the employee fields are still enabled (no dependent loaded), the
        ' employee is cleared and focus goes to the name; otherwise the employee and navigation
        ' controls are unlocked and focus goes to the dependent code, keeping the employee.
        If txtCdMatricula.Enabled = True And txtNmFuncionario.Enabled = True Then
            txtNmFuncionario.Text = ""
            txtCdMatricula.Text = ""
            mskSqContrato.Text = ""
            txtNmFuncionario.Enabled = True
            Call supVoltaCampo(txtNmFuncionario)

        Else
            txtNmFuncionario.Enabled = True
            txtCdMatricula.Enabled = True
            mskSqContrato.Enabled = True
            cmdPessoaAnterior.Enabled = True
            cmdPessoaPrimeira.Enabled = True
            cmdPessoaProxima.Enabled = True
            cmdPessoaUltima.Enabled = True
            CmdBotaoConsultaEspecifica.Enabled = True
            cmdFuncionarioAnterior.Enabled = True
            cmdFuncionarioPrimeiro.Enabled = True
            cmdFuncionarioProximo.Enabled = True
            cmdFuncionarioUltimo.Enabled = True
            mskCdDependente.Enabled = True
            Call supVoltaCampo(mskCdDependente)

        End If

        ' Both stages end by clearing the dependent fields and disabling Grava and Exclui until a
        ' dependent is read again.
        mskCdDependente.Text = ""
        txtNmDependente.Text = ""
        mskDtNascimento.Text = ""
        mskcdGrauDependencia.Text = ""
        lblDsGrauDependencia.Caption = ""
        optMasculino.Value = False
        optFeminino.Value = False
        Call LimpaGrid()
        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False

        Exit Sub
ErrorHandler:
        supTrataErro(Err, vbNullString)

    End Sub

    Private Sub LimpaGrid()
        ' Clears only the Siprev part of the screen (type caption, reasons, dates); callers clear
        ' the Dependente fields themselves.
        lbldsTipo.Caption = ""
        cboMotivoInicio.ListIndex = -1
        cboMotivoFinal.ListIndex = -1
        mskdtInicio.Text = ""
        mskdtFinal.Text = ""
    End Sub


    Private Sub mskCdDependente_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskCdDependente.KeyDown
        On Error GoTo ErrorHandler

        Select Case KeyCode
            Case 0
        End Select

        Exit Sub

ErrorHandler:
        supTrataErro(Err, vbNullString)
    End Sub


    Private Sub mskCdDependente_Leave() Handles mskCdDependente.Leave
        On Error GoTo ErrorHandler

        ' Leaving the code field for any employee or dependent navigation button, or for the
        ' matricula or contract field, skips validation so those controls work with an empty code.
        If MyBase.ActiveControl6 Is cmdFuncionarioPrimeiro Then
            Exit Sub
        ElseIf MyBase.ActiveControl6 Is cmdFuncionarioAnterior Then
            Exit Sub
        ElseIf MyBase.ActiveControl6 Is cmdFuncionarioProximo Then
            Exit Sub
        ElseIf MyBase.ActiveControl6 Is cmdFuncionarioUltimo Then
            Exit Sub
        ElseIf MyBase.ActiveControl6 Is cmdPessoaPrimeira Then
            Exit Sub
        ElseIf MyBase.ActiveControl6 Is cmdPessoaAnterior Then
            Exit Sub
        ElseIf MyBase.ActiveControl6 Is cmdPessoaProxima Then
            Exit Sub
        ElseIf MyBase.ActiveControl6 Is cmdPessoaUltima Then
            Exit Sub
        ElseIf MyBase.ActiveControl6 Is cmdPrimeiroDependente Then
            Exit Sub
        ElseIf MyBase.ActiveControl6 Is cmdDependenteAnterior Then
            Exit Sub
        ElseIf MyBase.ActiveControl6 Is cmdProximoDependente Then
            Exit Sub
        ElseIf MyBase.ActiveControl6 Is cmdUltimoDependente Then
            Exit Sub
        ElseIf MyBase.ActiveControl6 Is txtCdMatricula Then
            Exit Sub
        ElseIf MyBase.ActiveControl6 Is mskSqContrato Then
            Exit Sub
        ElseIf MyBase.ActiveControl6.hwnd = 0 Then
            mskCdDependente.Text = ""

        End If

        If Not supValidaCampo(mskCdDependente) Then Exit Sub

        ' Empty text, and anything Val reads as 0 such as "0" or letters, asks for a code; any
        ' other value is loaded by Leitura.
        If mskCdDependente.Text = "" Or Val(mskCdDependente.Text) = 0 Then
            Call supSMsgBox("Informe o Código do Dependente", vbExclamation)
            Call supVoltaCampo(mskCdDependente)
            Exit Sub
        Else
            Call Leitura()
        End If

        Exit Sub

ErrorHandler:
        supTrataErro(Err, vbNullString)
    End Sub

    Private Sub mskdtFinal_Leave() Handles mskdtFinal.Leave
        On Error GoTo ErrorHandler


        If Not supValidaCampo(mskdtFinal) Then Exit Sub

        ' A blank end date is accepted; a filled one must parse and, when a start date exists, may
        ' not be earlier, e.g. start 10/05 with end 09/05 is refused.
        If mskdtFinal.Text = "" Then Exit Sub

        If Not VB6Methods.IsDate6(mskdtFinal.Text) Then
            Call supSMsgBox("Data inválida", vbExclamation)
            Call supVoltaCampo(mskdtFinal)
            Exit Sub
        End If

        If mskdtInicio.Text = "" Then Exit Sub

        If VB6Methods.CDate6(mskdtFinal.Text) < VB6Methods.CDate6(mskdtInicio.Text) Then
            Call supSMsgBox("Data Final não deve ser menor", vbExclamation)
            Call supVoltaCampo(mskdtFinal)
            Exit Sub
        End If

        Exit Sub

ErrorHandler:
        supTrataErro(Err, vbNullString)
    End Sub

    Private Sub mskdtInicio_Leave() Handles mskdtInicio.Leave
        On Error GoTo ErrorHandler

        If Not supValidaCampo(mskdtInicio) Then Exit Sub

        If mskdtInicio.Text = "" Then Exit Sub

        If Not VB6Methods.IsDate6(mskdtInicio.Text) Then
            Call supSMsgBox("Data inválida", vbExclamation)
            Call supVoltaCampo(mskdtInicio)
            Exit Sub
        End If

        ' Same ordering rule as the end-date handler; a violation always sends focus to the
        ' end-date field, not this one.
        If mskdtFinal.Text = "" Then Exit Sub

        If VB6Methods.CDate6(mskdtFinal.Text) < VB6Methods.CDate6(mskdtInicio.Text) Then
            Call supSMsgBox("Data Final não deve ser menor", vbExclamation)
            Call supVoltaCampo(mskdtFinal)
            Exit Sub
        End If

        Exit Sub

ErrorHandler:
        supTrataErro(Err, vbNullString)
    End Sub

    Private Sub mskDtNascimento_Leave() Handles mskDtNascimento.Leave
        On Error GoTo ErrorHandler

        If Not supValidaCampo(mskDtNascimento) Then Exit Sub

        ' ValidaData runs before the blank check, and a parsed birth date later than Now is
        ' refused.
        If Not ValidaData(mskDtNascimento) Then Exit Sub

        If mskDtNascimento.Text = "" Then Exit Sub

        If VB6Methods.CDate6(mskDtNascimento.Text) > Now Then
            Call supSMsgBox("Data de Nascimento inválida", vbExclamation)
            Call supVoltaCampo(mskDtNascimento)
            Exit Sub
        End If

        Exit Sub

ErrorHandler:
        supTrataErro(Err, vbNullString)
    End Sub

    Private Sub mskSqContrato_Enter() Handles mskSqContrato.Enter
        On Error GoTo ErrorHandler

        Call Objeto_mskSqContrato_Enter(Me)

        Exit Sub

ErrorHandler:
        supTrataErro(Err, vbNullString)
    End Sub

    Private Sub msksqContrato_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskSqContrato.KeyDown
        On Error GoTo ErrorHandler

        Call Objeto_msksqContrato_KeyDown(Me, KeyCode)

        Exit Sub

ErrorHandler:
        supTrataErro(Err, vbNullString)
    End Sub

    Private Sub msksqContrato_Leave() Handles mskSqContrato.Leave
        On Error GoTo ErrorHandler

        If Not Objeto_msksqContrato_Leave(Me, "Dependente SIPREV") Then Exit Sub

        Exit Sub

ErrorHandler:
        supTrataErro(Err, vbNullString)
    End Sub

    Private Sub optFeminino_Leave() Handles optFeminino.Leave
        On Error GoTo ErrorHandler

        Call supValidaCampo(optFeminino)

        Exit Sub

ErrorHandler:
        supTrataErro(Err, vbNullString)
    End Sub

    Private Sub optMasculino_Leave() Handles optMasculino.Leave
        On Error GoTo ErrorHandler

        Call supValidaCampo(optMasculino)

        Exit Sub

ErrorHandler:
        supTrataErro(Err, vbNullString)
    End Sub

    Private Sub ReabreArquivo()

        ' Reset before the lookup so a matricula with no Funcionario row leaves 0 rather than the
        ' previous person's code.
        Loccdpessoa = 0

        glbSQL = "Select Cdpessoa from Funcionario where CdMatricula =" & locCdMatricula

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
            Exit Sub
        End If

        If Not glbSnapShot.EOF Then
            Loccdpessoa = glbSnapShot("cdPessoa").Value
        End If

        glbSnapShot.Close()
    End Sub


    Private Sub txtCdMatricula_Enter() Handles txtCdMatricula.Enter
        On Error GoTo ErrorHandler

        Call Objeto_txtCdMatricula_Enter(Me)

        Exit Sub

ErrorHandler:
        supTrataErro(Err, vbNullString)
    End Sub

    Private Sub txtCdMatricula_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtCdMatricula.KeyDown
        On Error GoTo ErrorHandler

        Call Objeto_txtCdMatricula_KeyDown(Me, KeyCode)

        Exit Sub

ErrorHandler:
        supTrataErro(Err, vbNullString)
    End Sub

    Private Sub txtCdMatricula_KeyPress(ByRef KeyAscii As Short) Handles txtCdMatricula.KeyPress
        On Error GoTo ErrorHandler

        ' Keystroke filter: backspace (8) passes, and any other non-digit is cancelled by setting
        ' KeyAscii to 0.
        If KeyAscii = 8 Then Exit Sub

        If KeyAscii < Asc("0") Or KeyAscii > Asc("9") Then KeyAscii = 0

        Exit Sub

ErrorHandler:
        supTrataErro(Err, vbNullString)
    End Sub


    Private Sub txtCdMatricula_Leave() Handles txtCdMatricula.Leave
        On Error GoTo ErrorHandler

        Call Objeto_Consistir_Campo_TxtCdMatricula(Me)

        Exit Sub

ErrorHandler:
        supTrataErro(Err, vbNullString)
    End Sub

    Private Sub txtNmDependente_Leave() Handles txtNmDependente.Leave
        On Error GoTo ErrorHandler

        Call supValidaCampo(txtNmDependente)

        Exit Sub

ErrorHandler:
        supTrataErro(Err, vbNullString)
    End Sub

    Private Sub txtNmFuncionario_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtNmFuncionario.KeyDown
        On Error GoTo ErrorHandler

        Call Objeto_txtNmFuncionario_KeyDown(Me, KeyCode)

        Exit Sub

ErrorHandler:
        supTrataErro(Err, vbNullString)
    End Sub

    Private Sub txtNmFuncionario_Leave() Handles txtNmFuncionario.Leave
        On Error GoTo ErrorHandler

        Call Objeto_TxtNmFuncionario(Me, 0, "Dependente SIPREV")

        Exit Sub

ErrorHandler:
        supTrataErro(Err, vbNullString)
    End Sub

    Private Function VerificaVerbaInformada(ByVal PVerba As Object) As Short


    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        Label1 = New VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Label1_001, Label1_000, Label1_010, Label1_005, Label1_004, Label1_003, Label1_002})
        Label7 = New VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Label7_001, Label7_000, Label7_011})
        LabelMatricula = New VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {LabelMatricula_000})
        LabelPessoa = New VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {LabelPessoa_053})
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
