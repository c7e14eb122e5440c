' Maintains the temporary work-scale periods (MovimentoEscala rows) of one employee contract
' through a virtual grid backed by an in-memory array. After an employee is chosen through the
' selector or the lookup button, ReabreArquivo loads that contract's rows into LocMovimento,
' copies them into ArrayAnterior and appends a blank row for typing. CellValidate checks each
' edited cell and writes it into LocMovimento, and the grid reads it back through its Fetch event.
' Grava compares both arrays to log inclusions, changes and removals, then deletes and reinserts
' every row in one transaction. Exclui removes the rows starting in or after the reference month,
' and Imprime reports all employees' periods.
Imports GP.Comum
Imports GP.DAO
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports System.Windows.Forms

''' <summary>
''' Screen controller for the scale-movement form; the base class receives the form in New, and the
''' public controls below are the form's widgets that this controller drives.
''' </summary>
Public Class clrMovimentoEscala
    Inherits SUControlador

    ''' <summary>
    ''' Shared recordset opened by LeEscala for a single scale code; every caller reads from it and
    ''' must close it before the next LeEscala call.
    ''' </summary>
    Dim SnpEscala               As DAORecordset
    ''' <summary>
    ''' Recordset of the current employee's MovimentoEscala rows, opened by ReabreArquivo for
    ''' loading and reopened by Exclui for deletion.
    ''' </summary>
    Dim snpMovimentoEscala      As DAORecordset
    ''' <summary>
    ''' One entry per grid row, 1-based with index 0 unused: campo1 start date (dd/mm/yyyy text),
    ''' campo2 end date, campo3 scale code, campo4 scale description. Its upper bound is always the
    ''' grid row count.
    ''' </summary>
    Dim LocMovimento()          As typQualquer ' Array que contém as informações do grid
    ''' <summary>
    ''' Snapshot of the rows exactly as ReabreArquivo loaded them; Grava and Exclui match it to
    ''' LocMovimento by start date to decide what to log.
    ''' </summary>
    Dim ArrayAnterior()         As typQualquer ' Array que contém as informações originais antes das alterações
    ''' <summary>
    ''' Short used as a boolean so Form_Paint clears the form only on its first paint.
    ''' </summary>
    Dim locPrimeiraVez          As Short
    ''' <summary>
    ''' Employee's regular scale code, read in ReabreArquivo; CellValidate rejects it because a
    ''' movement must name a different scale.
    ''' </summary>
    Dim locEscalaTrabalho       As Short
    Dim locEscalaNrHorasDia     As Double       ' Nr de horas bases para o funcionário
    Dim locDescricaoLog         As String = ""
    Dim locLen                  As Short
    ''' <summary>
    ''' Matricula of the employee loaded in the form; it is concatenated into every MovimentoEscala
    ''' query and log text, so it must be set before ReabreArquivo runs.
    ''' </summary>
    Dim LoccdMatricula          As String = ""
    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario

    Public WithEvents CmdBotaoConsultaEspecifica As ISUCommandButton
    Public WithEvents txtCdMatricula As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents mskSqContrato As ISUMask
    Public WithEvents trgMovimentoEscala As ISUGrid
    Public WithEvents txtNmFuncionario As ISUMask

    ''' <summary>
    ''' Opens the generic lookup screen through the glb* globals, listing only employees whose
    ''' matricula and contract already have at least one MovimentoEscala row (the EXISTS subquery).
    ''' glbRetorno names three returned values: supRetiraRetorno is called twice, in that order, for
    ''' matricula and contract, and whatever is left in glbItemSelect becomes the person code. The
    ''' button is disabled while the lookup is open, so a second click cannot start another one.
    ''' </summary>
    Sub CmdBotaoConsultaEspecifica_Click()
        Try

            Me.CmdBotaoConsultaEspecifica.Enabled = False
            Screen6.MousePointer = 11
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Movimento Escala"
            glbNomeTabela = "MovimentoEscala"
            glbCampo = "@[nmFuncionario][cdMatricula][sqContrato]"
            glbNomeColunas = "[Nome] [Matr.] [Contr.]  "
            glbTamanhoColunas = "30 9 5 "
            glbRetorno = "cdmatricula sqContrato cdPessoa"
            glbSQL = "Select Funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.cdPessoa, Pessoa.nmFuncionario from Pessoa, Funcionario"
            glbSQL = glbSQL & " where Pessoa.cdPessoa = Funcionario.cdPessoa"
            glbSQL = glbSQL & " and EXISTS(select MovimentoEscala.cdMatricula from MovimentoEscala "
            glbSQL = glbSQL & "                   where (Funcionario.cdMatricula = MovimentoEscala.cdMatricula"
            glbSQL = glbSQL & "                      and Funcionario.sqContrato = MovimentoEscala.sqContrato))"
            supConsultaTabela("", Nothing)
            Me.CmdBotaoConsultaEspecifica.Enabled = True
            If glbItemSelect <> "" Then
                glbCdMatricula = supRetiraRetorno()
                glbSqContrato = supRetiraRetorno()
                glbCdPessoa = glbItemSelect
                LoccdMatricula = glbCdMatricula
                supVoltaCampo(txtCdMatricula)
                ' Hands the chosen employee to the selector, which fills the name, matricula and
                ' contract fields.
                SelecaoFuncionario.CarregarFuncionario(glbCdPessoa, glbCdMatricula, glbSqContrato)
            Else
                supVoltaCampo(txtCdMatricula)
            End If
            Screen6.MousePointer = 0

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Deletes the loaded employee's scale periods after a Yes/No confirmation (36 is the Yes/No
    ''' buttons plus the question icon). Rows that start before the first day of the month of
    ''' glbDtRef are neither deleted nor logged. For example, with a reference month of March, a
    ''' period starting in February stays, and one starting on any day of March or later is removed.
    ''' </summary>
    Sub sbbButtonBar_Exclui()
        Dim locCont As Integer
        Dim locCalculoFechado As Short

        If MsgBox6("Excluir todos os lançamentos? " & vbCr & "Para excluir individualmente, utilize as teclas shift+del", 36, "Mensagem") = vbNo Then
            Exit Sub
        End If
        ' The handler is installed only after the confirmation, so declining leaves without
        ' touching the error state.
        On Error GoTo L1
        glbSQL = "Select * from MovimentoEscala where cdMatricula = " & LoccdMatricula & " and sqContrato = " & mskSqContrato.Text
        ' Reopens the employee's rows from the database instead of using the grid, so unsaved grid
        ' edits have no effect on what is deleted.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SnpDynaset, glbPlataforma, snpMovimentoEscala) Then Exit Sub
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub
        Call supBeginTrans()

        ' Walks the rows as originally loaded. A period that falls on payroll data marks
        ' locCalculoFechado; if VerificaCalculoFechado then reports a closed calculation that
        ' blocks the change, the transaction is rolled back and nothing is deleted.
        For locCont = 1 To UBound6(ArrayAnterior, 1)
            If ArrayAnterior(locCont).campo1 <> "" Then
                If VerificaDataMovimentoFolha(ArrayAnterior(locCont).campo1, ArrayAnterior(locCont).campo2) Then
                    locCalculoFechado = True
                    If VerificaCalculoFechado(True, 9) Then
                        Screen6.MousePointer = 0
                        supRollback()
                        Exit Sub
                    End If
                End If
                'Gera Log somente se a data do movimento for maior que o mês/Ano de pagto atualizado.
                If CDate6(ArrayAnterior(locCont).campo1) >= CDate6("01/" & Format6(glbDtRef, "mm/yyyy", 0, 0)) Then
                    locDescricaoLog = "EXC MOVIMENTO ESCALA - Matricula:" & LoccdMatricula
                    locDescricaoLog = locDescricaoLog & " ;Contrato:" & mskSqContrato.Text
                    locDescricaoLog = locDescricaoLog & " ;Data Início:" & ArrayAnterior(locCont).campo1
                    locDescricaoLog = locDescricaoLog & " ;Data Fim:" & ArrayAnterior(locCont).campo2
                    locDescricaoLog = locDescricaoLog & " ;Escala:" & ArrayAnterior(locCont).campo3 & " - " & ArrayAnterior(locCont).campo4

                    supLogAtualizacao(sbbButtonBar.Menu, locDescricaoLog)
                End If
            End If
        Next

        'Rotina para excluir somente os movimentos com data maior ou igual ao mês/ano de pagamento.
        If snpMovimentoEscala.EOF = False Then snpMovimentoEscala.MoveFirst()
        ' Deletes one row per statement, keyed by matricula, contract and start date. The start
        ' date is written as a #mm/dd/yyyy# literal, which is the month-first date syntax this SQL
        ' dialect expects.
        While Not snpMovimentoEscala.EOF
            If snpMovimentoEscala("dtInicio").Value >= CDate6("01/" & Format6(glbDtRef, "mm/yyyy", 0, 0)) Then
                glbSQL = "DELETE from MovimentoEscala where cdMatricula = " & snpMovimentoEscala("cdMatricula").Value
                glbSQL = glbSQL & " and sqContrato = " & snpMovimentoEscala("Sqcontrato").Value
                glbSQL = glbSQL & " and dtInicio = #" & Format6(snpMovimentoEscala("dtInicio").Value, "mm/dd/yyyy", 0, 0) & "#"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SnpSomenteConsulta, glbPlataforma) Then
                    snpMovimentoEscala.Close()
                    Exit Sub
                End If
            End If
            snpMovimentoEscala.MoveNext()
        End While

        'Se tiver houve calculo fechado, deletar (apagar) o calculo do funcionário
        If locCalculoFechado Then
            Call DeletaCalculoMatricula(glbCdPessoa, LoccdMatricula, mskSqContrato.Text, glbDtRef, 9, 1, False, False, False, 0, True, 0)
        End If
        Call supCommitTrans()
        snpMovimentoEscala.Close()
        supLimpaForm(Form)
        Exit Sub
' supVerificaErro decides the outcome: 1 retries the failing statement with Resume, 2 clears the
' form, and any other result leaves the procedure.
L1:
        Screen6.MousePointer = 0
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
        End Select
    End Sub


    ''' <summary>
    ''' Saves the grid by replacing all of the contract's MovimentoEscala rows inside one
    ''' transaction. First it validates every typed row, then it logs the differences from
    ''' ArrayAnterior, and finally it deletes the stored rows and inserts each non-blank grid row.
    ''' </summary>
    Sub sbbButtonBar_Grava()
        Dim locCont1 As Short
        Dim locCont2 As Short
        Dim locMensagem As String
        Dim locCalculoFechado As Short
        Dim locIncAlterou As Short

        ' A grid holding only the blank typing row means there is nothing to save.
        If trgMovimentoEscala.Rows = 1 And Trim(LocMovimento(1).campo1) = "" Then
            supSMsgBox("Falta informar Movimento.", 48)
            supVoltaCampo(trgMovimentoEscala)
            Exit Sub
        End If

        On Error GoTo L1

        ' Verica se todos os campos estão preenchidos
        For locCont1 = 1 To UBound6(LocMovimento, 1)
            ' ReabreArquivo and IncluiNovaLinha keep the blank typing row at the end, so the first
            ' blank start date ends the validation.
            If Trim(LocMovimento(locCont1).campo1) = "" Then
                Exit For
            End If
            'valida se existe cálculo de folha fechado dentro do movimento de escala.
            If VerificaDataMovimentoFolha(LocMovimento(locCont1).campo1, LocMovimento(locCont1).campo2) Then
                locCalculoFechado = True
                If VerificaCalculoFechado(True, 9) Then
                    Exit Sub
                End If
            End If
            ' Evita da rotina dar erros quando todos os dados foram apagados
            locMensagem = Verificar_Intervalos_Grid(locCont1)
            If locMensagem <> "OK" Then
                supSMsgBox("Existe conflito entre os Intervalos (Grade).", 48)
                Exit Sub
            End If
        Next
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub
        Call supBeginTrans()

        ' Verificacao para gravar nos Logs as exclusoes
        locIncAlterou = 0
        ' Removal pass: locIncAlterou is set to 3 for each original row and reset to 0 when a grid
        ' row has the same start date. A row still at 3 no longer exists in the grid and is logged
        ' as EXC. The start date is the only key, so changing a row's start date is logged as a
        ' removal plus an inclusion.
        For locCont1 = 1 To UBound6(ArrayAnterior, 1)
            locIncAlterou = 3
            For locCont2 = 1 To UBound6(LocMovimento, 1)
                If ArrayAnterior(locCont1).campo1 = LocMovimento(locCont2).campo1 Then
                    locIncAlterou = 0
                    Exit For
                End If
            Next

            If locIncAlterou = 3 Then
                locDescricaoLog = "EXC MOVIMENTO ESCALA - Matricula:" & LoccdMatricula
                locDescricaoLog = locDescricaoLog & " ;Contrato:" & mskSqContrato.Text
                locDescricaoLog = locDescricaoLog & " ;Data Início:" & ArrayAnterior(locCont1).campo1
                locDescricaoLog = locDescricaoLog & " ;Data Fim:" & ArrayAnterior(locCont1).campo2
                locDescricaoLog = locDescricaoLog & " ;Escala:" & ArrayAnterior(locCont1).campo3 & " - " & ArrayAnterior(locCont1).campo4

                supLogAtualizacao(sbbButtonBar.Menu, locDescricaoLog)

                'valida se existe cálculo de folha fechado dentro do movimento de escala. Se existir, entra para excluir o cálculo.
                If VerificaDataMovimentoFolha(ArrayAnterior(locCont1).campo1, ArrayAnterior(locCont1).campo2) Then
                    locCalculoFechado = True
                    If VerificaCalculoFechado(True, 9) Then
                        Screen6.MousePointer = 0
                        supRollback()
                        Exit Sub
                    End If
                End If
            End If
        Next

        ' Verificacao para gravar nos Logs as inclusoes e alteracoes
        For locCont1 = 1 To UBound6(LocMovimento, 1)
            If (LocMovimento(locCont1).campo1 <> "") Then
                locIncAlterou = 1
                For locCont2 = 1 To UBound6(ArrayAnterior, 1)
                    If ArrayAnterior(locCont2).campo1 = LocMovimento(locCont1).campo1 Then
                        locIncAlterou = 0
                        If ArrayAnterior(locCont2).campo2 <> LocMovimento(locCont1).campo2 Then locIncAlterou = 2
                        If ArrayAnterior(locCont2).campo3 <> LocMovimento(locCont1).campo3 Then locIncAlterou = 2
                        If Trim(ArrayAnterior(locCont2).campo4) <> Trim(LocMovimento(locCont1).campo4) Then
                            locIncAlterou = 2
                            Exit For
                        End If
                        Exit For
                    End If
                Next

                If locIncAlterou = 1 Then
                    locDescricaoLog = "INC MOVIMENTO ESCALA - Matricula:" & LoccdMatricula
                    locDescricaoLog = locDescricaoLog & " ;Contrato:" & mskSqContrato.Text
                    locDescricaoLog = locDescricaoLog & " ;Data Início:" & LocMovimento(locCont1).campo1
                    locDescricaoLog = locDescricaoLog & " ;Data Fim:" & LocMovimento(locCont1).campo2
                    locDescricaoLog = locDescricaoLog & " ;Escala:" & LocMovimento(locCont1).campo3 & " - " & LocMovimento(locCont1).campo4
                    If supLogAtualizacao(sbbButtonBar.Menu, locDescricaoLog) = False Then
                    End If
                ElseIf locIncAlterou = 2 Then
                    ' The ALT log records the original values taken from ArrayAnterior through
                    ' locCont2, not the new ones.
                    locDescricaoLog = "ALT MOVIMENTO ESCALA - Matricula:" & LoccdMatricula
                    locDescricaoLog = locDescricaoLog & " ;Contrato:" & mskSqContrato.Text
                    locDescricaoLog = locDescricaoLog & " ;Data Início:" & ArrayAnterior(locCont2).campo1
                    locDescricaoLog = locDescricaoLog & " ;Data Fim:" & ArrayAnterior(locCont2).campo2
                    locDescricaoLog = locDescricaoLog & " ;Escala:" & ArrayAnterior(locCont2).campo3 & " - " & ArrayAnterior(locCont2).campo4
                    supLogAtualizacao(sbbButtonBar.Menu, locDescricaoLog)
                End If
            End If
        Next
        ' Apaga informacoes da pessoa caso redigitacao da mesma
        glbSQL = "DELETE * "
        glbSQL = glbSQL & " FROM MovimentoEscala "
        glbSQL = glbSQL & "WHERE MovimentoEscala.CdMatricula = " & LoccdMatricula & " and MovimentoEscala.SqContrato = " & mskSqContrato.Text
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SnpSomenteConsulta, glbPlataforma) Then Exit Sub

        For locCont1 = 1 To UBound6(LocMovimento, 1)
            If (Trim(LocMovimento(locCont1).campo1) <> "") Then
                glbSQL = "INSERT INTO MovimentoEscala ("
                glbSQL = glbSQL & "CdMatricula, "
                glbSQL = glbSQL & "sqContrato, "
                glbSQL = glbSQL & "dtInicio, "
                glbSQL = glbSQL & "dtFim, "
                glbSQL = glbSQL & "cdEscala) "
                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & LoccdMatricula
                glbSQL = glbSQL & ", " & mskSqContrato.Text
                ' Grid dates are held as dd/mm/yyyy text; CDate6 parses them and Format6 rewrites
                ' them month-first inside # delimiters for the INSERT.
                glbSQL = glbSQL & ", #" & Format6(CDate6(LocMovimento(locCont1).campo1), "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & ", #" & Format6(CDate6(LocMovimento(locCont1).campo2), "mm/dd/yyyy", 0, 0) & "#"
                ' Val turns the scale code text into a number, and non-numeric text becomes 0.
                glbSQL = glbSQL & ", " & Val(LocMovimento(locCont1).campo3)
                glbSQL = glbSQL & ")"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SnpSomenteConsulta, glbPlataforma) Then
                    Exit Sub
                End If
            End If
        Next
        'Se tiver houve calculo fechado, deletar (apagar) o calculo do funcionário
        If locCalculoFechado Then
            ' Same recalculation cleanup as in Exclui, triggered by a period touching payroll in
            ' either the validation pass or the removal pass.
            Call DeletaCalculoMatricula(glbCdPessoa, LoccdMatricula, mskSqContrato.Text, glbDtRef, 9, 1, False, False, False, 0, True, 0)
        End If
        Call supCommitTrans()

        supLimpaForm(Form)
        Exit Sub
' Same error dispatch as Exclui: 1 retries, 2 clears the form.
L1:
        Screen6.MousePointer = 0
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
        End Select
    End Sub


    ''' <summary>
    ''' Prints every employee's scale periods, not only the loaded one, ordered by name, matricula,
    ''' contract and start date so that each employee's rows are consecutive.
    ''' </summary>
    Sub sbbButtonBar_Imprime()
        Dim locSnpMovimentoEscala As DAORecordset
        Dim locData             As String = ""
        Dim locSqContrato       As Short = 0

        Try

            glbSQL = "SELECT MovimentoEscala.*, Pessoa.Nmfuncionario"
            glbSQL = glbSQL & " FROM Funcionario, MovimentoEscala, Pessoa "
            glbSQL = glbSQL & " WHERE Funcionario.CdMatricula = MovimentoEscala.CdMatricula"
            glbSQL = glbSQL & " AND   Funcionario.SqContrato = MovimentoEscala.SqContrato"
            glbSQL = glbSQL & " AND   Funcionario.CdPessoa = Pessoa.CdPessoa "
            glbSQL = glbSQL & " ORDER BY Pessoa.Nmfuncionario, MovimentoEscala.cdMatricula, MovimentoEscala.SqContrato, MovimentoEscala.DtInicio "

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SnpDynaset, glbPlataforma, locSnpMovimentoEscala) Then
                Exit Sub
            End If

            If locSnpMovimentoEscala.EOF Then
                supSMsgBox("Tabela Vazia.", 48)
            Else

                locData = ""
                Screen6.MousePointer = 11
                ' Report layout 105 receives the company name and reference date as @-delimited
                ' parameters; if it cannot start, nothing is printed.
                If Not supInicializaRelatorio(105, "<@" & glbNomeEmpresa & "@><@" & glbDtRef & "@>", Nothing) Then Exit Sub
                ' The loop also stops when the user cancels the report through
                ' glbRelatorioCancelado.
                While (Not glbRelatorioCancelado) And (Not locSnpMovimentoEscala.EOF)
                    ' Fills the employee heading columns 1–4 only when the matricula or contract
                    ' differs from the previous row. The & "" makes a null matricula compare as an
                    ' empty string, and locSqContrato starts at 0 so that the first row always
                    ' opens a heading.
                    If (locData <> (locSnpMovimentoEscala("cdMatricula").Value & "")) Or (locSqContrato <> locSnpMovimentoEscala("Sqcontrato").Value) Then
                        locData = locSnpMovimentoEscala("cdMatricula").Value
                        locSqContrato = locSnpMovimentoEscala("Sqcontrato").Value
                        glbColunas(1).dsTexto = locSnpMovimentoEscala("nmFuncionario").Value
                        glbColunas(2).dsTexto = " "
                        ' The @ pattern places a hyphen before the matricula's last character,
                        ' followed by /contract.
                        glbColunas(3).dsTexto = Format6(locSnpMovimentoEscala("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & locSnpMovimentoEscala("Sqcontrato").Value
                        glbColunas(4).dsTexto = " "
                    End If
                    ' Scale code padded to three digits, joined to the description that
                    ' BuscaDescricao looks up in the Escala table.
                    glbColunas(5).dsTexto = Format6(locSnpMovimentoEscala("cdEscala").Value, "000", 0, 0) & "-" & BuscaDescricao("Escala", locSnpMovimentoEscala("cdEscala").Value, "cdEscala", "dsEscala", "")
                    glbColunas(6).dsTexto = " "
                    glbColunas(7).dsTexto = locSnpMovimentoEscala("dtInicio").Value
                    glbColunas(8).dsTexto = " "
                    glbColunas(9).dsTexto = locSnpMovimentoEscala("dtFim").Value
                    supMontaImprimeLinhaDetalhe()

                    locSnpMovimentoEscala.MoveNext()
                End While
                supFinalizaRelatorio(Nothing)
            End If
            locSnpMovimentoEscala.Close()

            Screen6.MousePointer = 0
            If txtCdMatricula.Enabled Then
                supVoltaCampo(txtCdMatricula)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' The Limpa button only resets the screen; nothing is written to the database.
    ''' </summary>
    Sub sbbButtonBar_Limpa()
        Try

            Call Limpa_form()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Removes the grid's current row from LocMovimento by shifting every later entry down one slot
    ''' and shrinking the array. For example, with rows 1–3 and row 2 selected, row 3 moves into
    ''' slot 2 and the array is reduced to bound 2.
    ''' </summary>
    Private Sub excluilinha()
        Dim locLinhaAtu As Short
        If trgMovimentoEscala.RowIndex > 0 Then
            For locLinhaAtu = trgMovimentoEscala.RowIndex + 1 To trgMovimentoEscala.Rows
                LocMovimento(locLinhaAtu - 1) = LocMovimento(locLinhaAtu)
            Next
            ReDim Preserve LocMovimento(UBound6(LocMovimento, 1) - 1)
            ' With bound 0 only the unused slot is left, so a blank row is added to keep one
            ' editable line in the grid.
            If UBound6(LocMovimento, 1) = 0 Then
                Call IncluiNovaLinha()
            Else
                trgMovimentoEscala.Rows = UBound6(LocMovimento, 1)
                trgMovimentoEscala.Refresh(0)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Creates the employee selector bound to the name, matricula and contract fields, whose
    ''' completion event drives ReabreArquivo. It also turns on the help buttons of the start, end
    ''' and scale columns, which raise ButtonClick.
    ''' </summary>
    Sub Form_Load()
        Try
            SelecaoFuncionario = New clsSelecionarFuncionario(Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", True)
            Call ajustaPropriedadesPadrao(Form)
            Screen6.MousePointer = 11
            locPrimeiraVez = True
            trgMovimentoEscala.Column(1).HelpButton = True
            trgMovimentoEscala.Column(2).HelpButton = True
            trgMovimentoEscala.Column(3).HelpButton = True
            Screen6.MousePointer = 0
            'zera o código do menu
            glbCdAtivo = 0

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Clearing waits for the first paint, when the controls exist; the locPrimeiraVez flag keeps
    ''' later repaints from wiping the user's data.
    ''' </summary>
    Sub Form_Paint()
        Try

            If locPrimeiraVez = True Then
                locPrimeiraVez = 0
                Call Limpa_form()
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Releases the selector when the form closes.
    ''' </summary>
    Sub Form_Unload(ByRef Cancel As Short)
        Try
            SelecaoFuncionario.Finalize()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Appends one empty entry and makes the grid row count equal to the new upper bound, which is
    ''' the number of data rows because index 0 is unused.
    ''' </summary>
    Private Sub IncluiNovaLinha()
        ReDim Preserve LocMovimento(UBound6(LocMovimento, 1) + 1)
        trgMovimentoEscala.Rows = UBound6(LocMovimento, 1)
    End Sub


    ''' <summary>
    ''' Opens SnpEscala for the given scale code. Callers check EOF and read nrHorasDia or dsEscala
    ''' from it, and they must close it themselves.
    ''' </summary>
    Private Sub LeEscala(ByVal PEscala As Object)
        glbSQL = "Select * from Escala where cdEscala = " & PEscala
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SnpDynaset, glbPlataforma, SnpEscala) Then
            Exit Sub
        End If
    End Sub


    ''' <summary>
    ''' Resets the screen for a new employee. If the name and matricula fields are both enabled they
    ''' are emptied and focus goes to the name; otherwise the lookup fields and the lookup button
    ''' are re-enabled and focus goes to the matricula.
    ''' </summary>
    Private Sub Limpa_form()
        Try

            ' Habilita os botoes de consulta
            If txtCdMatricula.Enabled And txtNmFuncionario.Enabled Then
                txtNmFuncionario.Clear()
                txtCdMatricula.Clear()
                mskSqContrato.Clear()
                txtNmFuncionario.Enabled = True
                supVoltaCampo(txtNmFuncionario)
            Else
                txtNmFuncionario.Enabled = True
                txtCdMatricula.Enabled = True
                CmdBotaoConsultaEspecifica.Enabled = True
                supVoltaCampo(txtCdMatricula)
            End If

            ' segundo passo - desabilita botao GRAVA pois, se o usuario mudar de MATRICULA
            ' e nao gravar o sistema NAO vai avisar para o usuario gravar
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            ' Leaves only the unused slot 0, so the grid shows no rows until an employee is
            ' loaded.
            ReDim LocMovimento(0)
            trgMovimentoEscala.Rows = 0
            trgMovimentoEscala.Refresh(0)
            'zera o código do menu
            glbCdAtivo = 0

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Loads the selected employee's periods into the grid. It must run after LoccdMatricula and
    ''' the contract field are set, which AposSelecaoCompleta does.
    ''' </summary>
    Private Sub ReabreArquivo()
        Me.CmdBotaoConsultaEspecifica.Enabled = False
        ' Grava follows the save permission; Exclui stays off unless stored rows exist, and that
        ' also blocks Shift+Del row deletion through RowDelete.
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
        sbbButtonBar.Buttons("Exclui").Enabled = False
        ReDim LocMovimento(0)
        ReDim ArrayAnterior(0)

        ' The employee's regular scale is remembered so CellValidate can reject it, and its daily
        ' hours are read from the Escala table.
        locEscalaTrabalho = SelecaoFuncionario.InformacaoDoFuncionario("cdEscalaTrabalho")

        LeEscala(locEscalaTrabalho)
        locEscalaNrHorasDia = SnpEscala("nrHorasDia").Value
        SnpEscala.Close()

        glbSQL = "Select * from MovimentoEscala where cdMatricula = " & LoccdMatricula & " and sqContrato = " & mskSqContrato.Text
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SnpDynaset, glbPlataforma, snpMovimentoEscala) Then
            Exit Sub
        End If

        If snpMovimentoEscala.EOF = False Then
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        End If

        If Not snpMovimentoEscala.EOF Then
            ' A DAO recordset reports its full RecordCount only after it has been moved to the
            ' last record, so the move comes before sizing the arrays from it.
            snpMovimentoEscala.MoveLast(0)
            snpMovimentoEscala.MoveFirst()
            ReDim LocMovimento(snpMovimentoEscala.RecordCount)
            ReDim ArrayAnterior(snpMovimentoEscala.RecordCount)

            ' Each row's scale description comes from its own LeEscala call, closed again before
            ' the next record. ArrayAnterior receives an identical copy to serve as the baseline
            ' for Grava's logs.
            For num_contador As Short = 1 To snpMovimentoEscala.RecordCount
                LeEscala(snpMovimentoEscala("cdEscala").Value)
                LocMovimento(num_contador).campo1 = Format6(snpMovimentoEscala("dtInicio").Value, "dd/mm/yyyy", 0, 0)
                LocMovimento(num_contador).campo2 = Format6(snpMovimentoEscala("dtFim").Value, "dd/mm/yyyy", 0, 0)
                LocMovimento(num_contador).campo3 = snpMovimentoEscala("cdEscala").Value
                LocMovimento(num_contador).campo4 = SnpEscala("dsEscala").Value

                ArrayAnterior(num_contador).campo1 = LocMovimento(num_contador).campo1
                ArrayAnterior(num_contador).campo2 = LocMovimento(num_contador).campo2
                ArrayAnterior(num_contador).campo3 = LocMovimento(num_contador).campo3
                ArrayAnterior(num_contador).campo4 = LocMovimento(num_contador).campo4

                SnpEscala.Close()
                snpMovimentoEscala.MoveNext()
            Next num_contador
        End If
        ' Adds the blank row at the end where the user types a new period; the cursor is then
        ' placed on it.
        Call IncluiNovaLinha()

        trgMovimentoEscala.Rows = UBound6(LocMovimento, 1)
        If UBound6(LocMovimento, 1) > 0 Then
            supTGPosicionaUltimaLinha(trgMovimentoEscala)
        End If

        snpMovimentoEscala.Close()
    End Sub


    ''' <summary>
    ''' Moves the cursor to the start-date column on a row with no start date. Column 4
    ''' (description) is redirected to the scale column, because the description is filled only from
    ''' the chosen scale.
    ''' </summary>
    Sub trgMovimentoEscala_Click()
        Try

            ' Coloca a coluna de data Inicial na fila para digitacao
            If LocMovimento(trgMovimentoEscala.RowIndex).campo1 = "" Then
                trgMovimentoEscala.ColumnIndex = 1
            End If
            If trgMovimentoEscala.ColumnIndex = 4 Then
                trgMovimentoEscala.ColumnIndex = 3
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Help-button handler. Columns 1 and 2 open the modal calendar, passing the cell's current
    ''' date in and reading the chosen one back through glbdtCalendario. Column 3 opens the generic
    ''' lookup on the Escala table, which returns cdEscala in glbItemSelect.
    ''' </summary>
    Sub trgMovimentoEscala_ButtonClick()
        Try

            glbItemSelect = ""
            Select Case trgMovimentoEscala.ColumnIndex
                Case 1
                    ' inicio verificar se a linha comecou vazia (nunca foi preenchida)
                    glbdtCalendario = Format6(LocMovimento(trgMovimentoEscala.RowIndex).campo1, "dd/mm/yyyy", 0, 0)

                    If supAmbienteDesktop() Then
                        ' On the desktop the calendar is placed next to the active cell, offset
                        ' from the form's origin.
                        glbTopCalendario = CObj(Form).Top + CObj(trgMovimentoEscala).CellRectTop + 120
                        glbLeftCalendario = CObj(Form).Left + CObj(trgMovimentoEscala).CellRectLeft + 1400
                    End If

                    GPForms.frmCalendario.Show(vbModal, Nothing)

                    If IsDate6(glbdtCalendario) Then
                        LocMovimento(trgMovimentoEscala.RowIndex).campo1 = Format6(glbdtCalendario, "dd/mm/yyyy", 0, 0)
                        ' A valid date is written both to LocMovimento and to the grid's edit
                        ' text, so the cell and the array agree.
                        trgMovimentoEscala.Text = LocMovimento(trgMovimentoEscala.RowIndex).campo1
                        trgMovimentoEscala.Refresh(trgMovimentoEscala.RowIndex)
                    End If
                    ' Deixa a coluna de data Inicial na fila para digitacao
                    trgMovimentoEscala.ColumnIndex = 1
                    trgMovimentoEscala.Refresh(0)
                Case 2
                    glbdtCalendario = Format6(LocMovimento(trgMovimentoEscala.RowIndex).campo2, "dd/mm/yyyy", 0, 0)

                    If supAmbienteDesktop() Then
                        glbTopCalendario = CObj(Form).Top + CObj(trgMovimentoEscala).CellRectTop + 120
                        glbLeftCalendario = CObj(Form).Left + CObj(trgMovimentoEscala).CellRectLeft + 1400
                    End If

                    GPForms.frmCalendario.Show(vbModal, Nothing)

                    If IsDate6(glbdtCalendario) Then
                        LocMovimento(trgMovimentoEscala.RowIndex).campo2 = Format6(glbdtCalendario, "dd/mm/yyyy", 0, 0)
                        trgMovimentoEscala.Text = LocMovimento(trgMovimentoEscala.RowIndex).campo2
                        trgMovimentoEscala.Refresh(trgMovimentoEscala.RowIndex)
                    End If
                    ' Deixa a coluna de data Final na fila para digitacao
                    trgMovimentoEscala.ColumnIndex = 2
                    trgMovimentoEscala.Refresh(0)
                Case 3
                    ' Chama tela de consulta especifica
                    glbTituloConsulta = "Escala"
                    glbNomeTabela = "Escala"
                    glbCampo = "[cdEscala][dsEscala]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "cdEscala"
                    glbSQL = ""
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    supConsultaTabela("", Nothing)

                    trgMovimentoEscala.ColumnIndex = 3
                    trgMovimentoEscala.Refresh(0)
            End Select

            ' glbItemSelect is cleared at the start, so only a scale chosen in the lookup reaches
            ' here. supTGItemSelect puts it into the current cell, and the TAB key moves off the
            ' cell so the entry is committed.
            If glbItemSelect <> "" Then
                supTGItemSelect(Me.trgMovimentoEscala)
                modRotinas.SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' The grid keeps no data of its own: for each visible cell it asks for text by row and column,
    ''' and this reads it from the matching LocMovimento field.
    ''' </summary>
    Sub trgMovimentoEscala_fetch(ByRef row As Integer, ByRef col As Short, ByRef value As String) Handles trgMovimentoEscala.Fetch

        Try

            Select Case col
                Case 1
                    value = LocMovimento(row).campo1
                Case 2
                    value = LocMovimento(row).campo2
                Case 3
                    value = LocMovimento(row).campo3
                Case 4
                    value = LocMovimento(row).campo4
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts always append a blank row at the end, whatever row the grid requested.
    ''' </summary>
    Sub trgMovimentoEscala_RowInsert(ByVal row As Integer)
        Try

            Call IncluiNovaLinha()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Row deletion is allowed only while Exclui is enabled, which means stored rows exist and the
    ''' user has delete permission.
    ''' </summary>
    Sub trgMovimentoEscala_RowDelete(ByVal row As Integer)
        Try

            If sbbButtonBar.Buttons("Exclui").Enabled = False Then Exit Sub
            Call excluilinha()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub trgMovimentoEscala_Leave()
        Try

            Call supValidaCampo(trgMovimentoEscala)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Validates one edited cell and stores it in LocMovimento. Setting Cancel keeps the user in
    ''' the cell, and the admission date is fetched once up front for the start-date check.
    ''' </summary>
    Sub trgMovimentoEscala_CellValidate(ByRef row As Integer, ByRef col As Short, ByRef value As String, ByRef Cancel As Boolean) Handles trgMovimentoEscala.CellValidate
        Dim cont As Short
        Dim locMensagem As String
        Dim locdtadms As String

        locdtadms = BuscaInformacaoFuncionario(glbCdMatricula, mskSqContrato.Text, "dtAdmissao")

        Try

            If supValidaCampo(trgMovimentoEscala) = False Then Exit Sub
            Select Case col
                Case 1
                    ' Val reads only the leading digits of a dd/mm/yyyy entry, so this rejects
                    ' blank and zero-leading input; such input clears the start date instead.
                    If Trim(value) <> "" And Val(value) > 0 Then
                        ' The value is stored before the checks because the duplicate and overlap
                        ' checks below read the row from the array.
                        LocMovimento(row).campo1 = value
                        If Not IsDate6(value) Then
                            supSMsgBox("Data de início inválida.", 48)
                            trgMovimentoEscala.Refresh(trgMovimentoEscala.RowIndex)
                            Cancel = True
                            Exit Sub
                        Else
                            If VerificarDataValida(value, True) = False Then
                                trgMovimentoEscala.Refresh(trgMovimentoEscala.RowIndex)
                                Cancel = True
                                Exit Sub
                            End If
                            ' Both dates are compared as YYYYMMDD strings, which sort in calendar
                            ' order, so a start before admission is refused.
                            If Format6(value, "YYYYMMDD", 0, 0) < Format6(locdtadms, "YYYYMMDD", 0, 0) Then
                                supSMsgBox("Data de início inválida." & vbCr & "Deve ser maior ou igual a data de admissão" & locdtadms, 48)
                                trgMovimentoEscala.Refresh(trgMovimentoEscala.RowIndex)
                                Cancel = True
                                Exit Sub
                            End If
                            ' Verificar se o dado Inicio ja nao existe no Array
                            For cont = 1 To UBound6(LocMovimento, 1)
                                If LocMovimento(cont).campo1 = LocMovimento(row).campo1 And cont <> row Then
                                    supSMsgBox("Movimento já informado.", 48)
                                    Cancel = True
                                    Exit Sub
                                End If
                            Next

                            ' Verificar se já existe algum intervalo cadastrado (GRADE) com período de início ou fim ou entre o período informado.
                            locMensagem = Verificar_Intervalos_Grid(row)
                            If locMensagem <> "OK" Then
                                supSMsgBox(locMensagem, 48)
                                trgMovimentoEscala.Refresh(trgMovimentoEscala.RowIndex)
                                Cancel = True
                                Exit Sub
                            End If
                            locMensagem = Verificar_Intervalos_Grid(row)
                            If locMensagem = "OK" Then
                            Else
                                supSMsgBox(locMensagem, 48)
                                trgMovimentoEscala.ColumnIndex = 1
                                trgMovimentoEscala.Refresh(trgMovimentoEscala.RowIndex)
                                Exit Sub
                            End If
                        End If
                    Else
                        LocMovimento(row).campo1 = ""
                    End If

                Case 2
                    If Trim(value) <> "" And Val(value) > 0 Then
                        LocMovimento(row).campo2 = value

                        If Not IsDate6(value) Then
                            supSMsgBox("Data de fim inválida.", 48)
                            trgMovimentoEscala.Refresh(trgMovimentoEscala.RowIndex)
                            Cancel = True
                            Exit Sub
                        End If
                        If VerificarDataValida(value, True) = False Then
                            Cancel = True
                            Exit Sub
                        End If
                        ' The end date must not precede this row's start date.
                        If CDate6(LocMovimento(trgMovimentoEscala.RowIndex).campo2) < CDate6(LocMovimento(trgMovimentoEscala.RowIndex).campo1) Then
                            supSMsgBox("A Data Fim não pode ser menor que a Data Início.", 48)
                            trgMovimentoEscala.Refresh(trgMovimentoEscala.RowIndex)
                            Cancel = True
                            Exit Sub
                        End If
                        ' Verificar se já existe algum intervalo cadastrado (GRADE) com período de início ou fim ou entre o período informado.
                        locMensagem = Verificar_Intervalos_Grid(row)
                        If locMensagem = "OK" Then
                        Else
                            supSMsgBox(locMensagem, 48)
                            trgMovimentoEscala.ColumnIndex = 1
                            trgMovimentoEscala.Refresh(trgMovimentoEscala.RowIndex)
                            Exit Sub
                        End If
                    Else
                        LocMovimento(row).campo2 = ""
                    End If
                Case 3
                    If value <> "" Then
                        ' Verifica se é a mesma escala atual do funcionário
                        If Val(value) = locEscalaTrabalho Then
                            supSMsgBox("Esta já é a escala de trabalho do funcionário.", 48)
                            Cancel = True
                            value = ""
                            Exit Sub
                        End If

                        ' Unknown codes are rejected and the cell emptied; a valid code also fills
                        ' the description column from the same lookup.
                        LeEscala(value)
                        If SnpEscala.EOF = True Then
                            supSMsgBox("Escala inválida.", 48)
                            Cancel = True
                            value = ""
                            SnpEscala.Close()
                            Exit Sub
                        Else
                            LocMovimento(row).campo3 = value
                            LocMovimento(row).campo4 = SnpEscala("dsEscala").Value
                            SnpEscala.Close()
                        End If
                    End If
            End Select

            ' Redraws the edited row and then the whole grid so the description and any cleared
            ' cells appear.
            trgMovimentoEscala.Refresh(trgMovimentoEscala.RowIndex)
            trgMovimentoEscala.Refresh(0)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs once the selector has resolved an employee: it takes the selector's matricula and
    ''' reloads the grid for it.
    ''' </summary>
    Sub SelecaoFuncionario_AposSelecaoCompleta(sender As Object, e As EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
        Try
            LoccdMatricula = SelecaoFuncionario.Matricula
            Call ReabreArquivo()
            SelecaoFuncionario.MostrarSituacao("", "", 242, 68)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Returns "OK" or a message when the period of row pLinha overlaps another row that has both
    ''' dates. The row's own end falls back to its start when it is not a valid date, so a
    ''' start-only row is tested as a single day. Dates are compared as yyyy/mm/dd strings, which
    ''' sort the same as the calendar because the year comes first.
    ''' </summary>
    Private Function Verificar_Intervalos_Grid(pLinha As Object) As String
        Dim locCont As Short

        Verificar_Intervalos_Grid = "OK"

        Dim locDtMovAux As Object

        locDtMovAux = Format6(LocMovimento(pLinha).campo1, "yyyy/mm/dd", 0, 0)

        Dim locDtMovAux2 As Object
        locDtMovAux2 = Nothing

        If IsDate6(LocMovimento(pLinha).campo2) Then
            locDtMovAux2 = Format6(LocMovimento(pLinha).campo2, "yyyy/mm/dd", 0, 0)
        Else
            locDtMovAux2 = Format6(LocMovimento(pLinha).campo1, "yyyy/mm/dd", 0, 0)
        End If

        Dim locDtMov As Object
        Dim locDtMov2 As Object
        locDtMov = Nothing
        locDtMov2 = Nothing

        For locCont = 1 To UBound6(LocMovimento, 1)
            If locCont <> pLinha Then
                If (LocMovimento(locCont).campo1 <> "" And LocMovimento(locCont).campo2 <> "") Then
                    locDtMov = Format6(LocMovimento(locCont).campo1, "yyyy/mm/dd", 0, 0)
                    locDtMov2 = Format6(LocMovimento(locCont).campo2, "yyyy/mm/dd", 0, 0)

                    ' Touching boundaries count as a conflict: a period may not start or end on
                    ' another row's start or end date.
                    If (locDtMovAux = locDtMov Or locDtMovAux = locDtMov2) Or (locDtMovAux2 = locDtMov Or locDtMovAux2 = locDtMov2) Then
                        Verificar_Intervalos_Grid = "O período deste lançamento já está informado."
                        Exit For
                    End If

                    ' Conflicting when this row's end falls inside the other period. For example,
                    ' days 10–20 against days 15–25: 20 is after 15 and not after 25.
                    If (locDtMovAux2 > locDtMov And locDtMovAux2 <= locDtMov2) Then
                        Verificar_Intervalos_Grid = "O período deste lançamento já está informado."
                        Exit For
                    End If

                    ' Conflicting when this row ends on or after the other's end but starts before
                    ' it, as with days 12–30 against days 10–20.
                    If (locDtMovAux2 >= locDtMov) And locDtMovAux2 >= locDtMov2 And locDtMovAux < locDtMov2 Then
                        Verificar_Intervalos_Grid = "O período deste lançamento já está informado."
                        Exit For
                    End If

                    ' Conflicting when this row starts on or before the other's start and ends
                    ' after it, so it covers the other's start, as with days 5–12 against days
                    ' 10–20.
                    If (locDtMovAux <= locDtMov2) And (locDtMovAux <= locDtMov) And (locDtMov < locDtMovAux2) Then
                        Verificar_Intervalos_Grid = "O período deste lançamento já está informado."
                        Exit For
                    End If
                End If
            End If
        Next
    End Function

    ''' <summary>
    ''' The controller is built for one form instance, which the base class keeps and which later
    ''' calls pass as Form.
    ''' </summary>
    Public Sub New(parForm As ISUForm)
        MyBase.New(parForm)
    End Sub
End Class
