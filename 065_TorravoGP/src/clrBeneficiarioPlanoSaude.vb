' Maintains, for one employee contract and one health-plan operator, the beneficiary periods
' stored in PlanoBeneficiarioDep: the holder has dependent number 0, and each dependent has its
' own number. The grid is virtual. trgBenef reads every cell through trgBenef_Fetch from the
' 1-based array glfArraybenef, and trgBenef_CellValidate checks each edit and writes it back to
' that array, which stays the working copy until Grava. The expected order is Form_Load, employee
' selection, then operator entry. Operator entry locks the header and stores
' glfinMensalidadeValor, and leaving the history check box then runs MontaGrid. Most queries
' return through the shared glbSnapShot recordset, so each new query replaces the previous result.
Imports VBLibrary.VB6StringMethods
Imports VBLibrary.VB6Methods
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.DAORecordset
Imports SULibrary.modSUOBJ
Imports SULibrary.modSUGRID
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUReportBuilder
Imports SULibrary
Imports VBLibrary.VB6FileMethods
Imports System.Windows.Forms
Imports VBLibrary.VBRUN
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary.modSUGRIDOLD
Imports Torravo.GP.modPLANOSAUDE

Public Class clrBeneficiarioPlanoSaude
    Inherits SUControlador
    ''' <summary>
    ''' Only its dtAte is set, to the reference date glbDtRef, in Form_Load.
    ''' </summary>
    Dim dadosSelecaoFuncionario As New Seleciona
    Dim locTabItens As String()
    ''' <summary>
    ''' Admission date of the selected contract, read again by MontaGrid every time the grid is
    ''' loaded.
    ''' </summary>
    Dim LocDtAdmissao As String = ""

    ''' <summary>
    ''' Filled by MontaGrid from the contract's dtCalcRescisao field.
    ''' </summary>
    Dim locdtRescisao As String = ""
    Dim locNrFaixa As String = ""
    Dim locDataHistoricoControle As String = ""
    ''' <summary>
    ''' Reset to False by MontaGrid after each load.
    ''' </summary>
    Dim locExcluiFicha As Boolean
    ''' <summary>
    ''' Set once in Form_Load from VerificaCalculoFechado. Grava and Exclui run that check again
    ''' themselves rather than reading this flag.
    ''' </summary>
    Dim locCalculoFechado As Boolean
    ''' <summary>
    ''' Operator's inMensalidadeValor for the month of glbDtRef, kept as text. An empty string means
    ''' the operator has no parameters for that month, and both mskcdOperadora_Leave and MontaGrid
    ''' stop on it. Where it is used as a Boolean, VB converts it, so "0" reads as False and "-1" as
    ''' True. That conversion hides or shows the plan and age-band columns and, in Grava, decides
    ''' whether plan and band are forced to 1.
    ''' </summary>
    Public glfinMensalidadeValor As String = ""

    ''' <summary>
    ''' Employee selector bound to the name, registration and contract boxes. Its Matricula,
    ''' Contrato and Codigo (the employee's person code) feed every query in this class. Its
    ''' AposSelecaoCompleta event runs SelecaoFuncionario_AposSelecao.
    ''' </summary>
    Public WithEvents SelecaoFuncionario As clsSelecionarFuncionario

    Private Declare Function GetSystemMetrics Lib "user32" (ByVal nIndex As Short) As Integer

    ''' <summary>
    ''' Working rows of the grid. Element 0 is a placeholder: every loop here starts at 1, and
    ''' trgBenef.Rows is always set to UBound6 of this array. As a result, an array sized (0) means
    ''' an empty grid and grid row n is element n.
    ''' </summary>
    Private glfArraybenef() As tyfBenef
    ''' <summary>
    ''' One-shot permission for CellValidate to accept an empty value in column 6 or 7.
    ''' trgBenef_CellWillChange sets it on a backward move, and CellValidate clears it when it uses
    ''' it.
    ''' </summary>
    Private glfVoltaCelulaSemPreencher As Boolean

    ''' <summary>
    ''' Grid column layout, as mapped in trgBenef_Fetch: 1 dependent number, 2 name, 3 kinship, 4
    ''' plan, 5 age band, 6 inSOS, 7 inInscricao, 8 inclusion date, 9 end date.
    ''' </summary>
    Public WithEvents trgBenef As SUControls.ISUGrid
    Public WithEvents txtCdMatricula As SUControls.ISUMask
    Public WithEvents mskSqContrato As SUControls.ISUMask
    Public WithEvents chkHistoricoCompleto As SUControls.ISUCheckBox
    Public WithEvents txtNmFuncionario As SUControls.ISUMask
    Public WithEvents mskcdOperadora As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    ''' <summary>
    ''' One grid row, all as display strings. cdPlano holds the plan code, while dsPlano holds
    ''' "code-description" for display. nrFaixaEtariaDe holds the band start, with "-1" marking
    ''' automatic progression, while nrFaixaEtariaCompleta holds the "start-end anos" text.
    ''' dtAnterior and dtAnteriorFim keep the dates read from the database, so overlap checks can
    ''' ignore the row's own stored period. dtValidacao is the earliest inclusion date the row may
    ''' take.
    ''' </summary>
    Friend Structure tyfBenef
        Public nrDependente As String
        Public nmDependente As String
        Public cdGrauParentesco As String
        Public cdPlano As String
        Public nrFaixaEtariaDe As String
        Public inSOS As String
        Public inInscricao As String
        Public dtInclusao As String
        Public dtFim As String
        Public dtValidacao As String
        Public dtAnterior As String
        Public dtAnteriorFim As String
        Public dsPlano As String
        Public cdPlanoDescricao As String
        Public nrFaixaEtariaCompleta As String
        ''' <summary>
        ''' True when the row's plan has automatic age-band progression. The column-5 handlers then
        ''' lock the band cell for this row.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VariantBool)> Public InControleFaixa As Boolean
    End Structure

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Removes the row under the cursor by shifting each later element down one place, then
    ''' shrinking the array by one. Example: with rows 1 to 3 and row 2 selected, element 3 moves
    ''' into slot 2 and the upper bound becomes 2. A RowIndex of 0 or less removes nothing.
    ''' </summary>
    Private Sub excluilinha()
        Dim intI As Short

        If trgBenef.RowIndex > 0 Then

            For intI = trgBenef.RowIndex + 1 To trgBenef.Rows
                glfArraybenef(intI - 1) = glfArraybenef(intI)
            Next

            ' ReDim Preserve drops the last slot, which now duplicates the element shifted into
            ' the slot before it.
            ReDim Preserve glfArraybenef(UBound6(glfArraybenef, 1) - 1)

            ' If only the placeholder is left, a blank row is appended so the grid keeps one
            ' editable line. Otherwise the row count is synced and the grid redrawn.
            If UBound6(glfArraybenef, 1) = 0 Then
                IncluiNovaLinha()
            Else
                trgBenef.Rows = UBound6(glfArraybenef, 1)
                Call trgBenef.Refresh(0)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Appends an empty row and keeps trgBenef.Rows equal to the new upper bound. ReDim Preserve
    ''' keeps the existing rows' values.
    ''' </summary>
    Public Sub IncluiNovaLinha()
        ReDim Preserve glfArraybenef(UBound6(glfArraybenef, 1) + 1)
        trgBenef.Rows = UBound6(glfArraybenef, 1)

    End Sub

    ''' <summary>
    ''' Sets dtValidacao of the row at trgBenef.RowIndex (not of any row passed by the caller) to
    ''' the earliest allowed inclusion date. It also copies that date into dtInclusao while
    ''' dtInclusao is not yet a date. For the holder (0) the date is the contract's admission date.
    ''' For a dependent it is DEPENDENTE.DtInicioRelacao, or the admission date when that is null.
    ''' Returns -1, including when a query fails, or 0 when no DEPENDENTE row exists. Callers test
    ''' it with Not, which is bitwise on Short: Not -1 is 0 (False) and Not 0 is -1 (True).
    ''' </summary>
    Public Function funDataInclusao(ByVal pnrdependente) As Short
        Dim pretorno As Short = -1

        If pnrdependente = 0 Then
            If Not supCreateRecordset("Select cdMatricula, SqContrato, DtAdmissao" & " from FUNCIONARIO" & " where cdMatricula = " & Val(txtCdMatricula.Text) & " and SqContrato = " & Val(mskSqContrato.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eSnapshot, glbPlataforma) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
            Else
                If Not IsDate6(glfArraybenef(trgBenef.RowIndex).dtInclusao) Then
                    glfArraybenef(trgBenef.RowIndex).dtInclusao = glbSnapShot("dtAdmissao").Value
                End If
                glfArraybenef(trgBenef.RowIndex).dtValidacao = glbSnapShot("dtAdmissao").Value
            End If
        Else
            If Not supCreateRecordset("Select CdDependente, CdPessoa, DtInicioRelacao" & " from DEPENDENTE" & " where CdDependente = " & Val(pnrdependente) & " and CdPessoa = " & SelecaoFuncionario.Codigo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eSnapshot, glbPlataforma) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
            ElseIf glbSnapShot.EOF Then
                pretorno = 0
                glbSnapShot.Close()
            ElseIf Not IsNull(glbSnapShot("dtInicioRelacao").Value) Then
                If Not IsDate6(glfArraybenef(trgBenef.RowIndex).dtInclusao) Then
                    glfArraybenef(trgBenef.RowIndex).dtInclusao = glbSnapShot("dtInicioRelacao").Value
                End If
                glfArraybenef(trgBenef.RowIndex).dtValidacao = glbSnapShot("dtInicioRelacao").Value
                glbSnapShot.Close()
            ElseIf Not supCreateRecordset("Select cdMatricula, SqContrato, DtAdmissao" & " from FUNCIONARIO" & " where cdMatricula = " & Val(txtCdMatricula.Text) & " and SqContrato = " & Val(mskSqContrato.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eSnapshot, glbPlataforma) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
            Else
                If Not IsDate6(glfArraybenef(trgBenef.RowIndex).dtInclusao) Then
                    glfArraybenef(trgBenef.RowIndex).dtInclusao = glbSnapShot("dtAdmissao").Value
                End If
                glfArraybenef(trgBenef.RowIndex).dtValidacao = glbSnapShot("dtAdmissao").Value
                glbSnapShot.Close()
            End If
        End If
        Return pretorno
    End Function

#Region " *** PONTO FIXO ***"

    ''' <summary>
    ''' Loads the grid when the history box is left with all four header fields filled. The box's
    ''' state then decides in MontaGrid whether periods that ended before the reference date are
    ''' listed too. Any failed check leaves the grid unchanged.
    ''' </summary>
    Public Sub chkHistoricoCompleto_Leave()
        Try
            If Not supValidaCampo(chkHistoricoCompleto) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(txtNmFuncionario) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(txtCdMatricula) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(mskSqContrato) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(mskcdOperadora) Then
                Exit Sub
            End If

            MontaGrid()

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub mskcdOperadora_Enter()
        Try
            supValidaCampo(mskcdOperadora)
        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the operator and, on success, switches the form from header entry to grid editing.
    ''' It enables Grava and Exclui, disables the registration, contract, name and operator boxes,
    ''' and enables the history box, whose Leave then loads the grid. The operator must exist in
    ''' OperadoraConvenio and have an OperadoraConvenioVerba row for the reference month. Otherwise
    ''' focus returns to the operator box.
    ''' </summary>
    Public Sub mskcdOperadora_Leave()
        Try
            Dim pMensalidadeValor As String = ""

            ' Lets pending focus changes settle so ActiveControl6 shows where focus went. Moving
            ' back to the registration box skips all validation, so the header can still be
            ' corrected.
            DoEvents6()

            If Me.Form.ActiveControl6 Is txtCdMatricula Then
                Exit Sub
            End If

            If Not supValidaCampo(mskcdOperadora) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(txtNmFuncionario) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(mskSqContrato) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(txtCdMatricula) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(mskcdOperadora) Then
                Exit Sub
            End If

            ' An empty description means no OperadoraConvenio row matched the code.
            mskcdOperadora.Description = BuscaDescricao("OperadoraConvenio", mskcdOperadora.Text, "cdOperadora", "dsOperadora", "")
            If mskcdOperadora.Description = "" Then
                supSMsgBox("Operadora não cadastrada.", vbExclamation)
                supVoltaCampo(mskcdOperadora)
                Exit Sub
            End If

            ' The month row is matched by comparing dtMesAno with glbDtRef formatted as
            ' month/day/year, so a parameter row must carry exactly that date.
            pMensalidadeValor = BuscaInformacaoTabela("GP", "OperadoraConvenioVerba", " cdOperadora = " & Val(mskcdOperadora.Text) & " and dtMesAno = '" & Format6(glbDtRef, "MM/DD/YYYY", 0, 0) & "'", "inMensalidadeValor")

            If Trim(pMensalidadeValor) = "" Then
                supSMsgBox("Operadora de convênio informada não possui parametrização para o mês " & Format6(glbDtRef, "MM/YYYY", 0, 0) & ".", vbInformation)
                supVoltaCampo(mskcdOperadora)
                Exit Sub
            End If

            ' Kept for MontaGrid, Grava and cell validation. MontaGrid reads the same value again
            ' at its end.
            glfinMensalidadeValor = pMensalidadeValor

            ' From here the header is frozen. sbbButtonBar_Limpa is the way back, since it
            ' re-enables the operator box and disables these buttons.
            sbbButtonBar.Buttons("Grava").Enabled = True
            sbbButtonBar.Buttons("Exclui").Enabled = True

            txtNmFuncionario.Enabled = False
            txtCdMatricula.Enabled = False
            mskSqContrato.Enabled = False
            mskcdOperadora.Enabled = False

            chkHistoricoCompleto.Enabled = True
            supVoltaCampo(chkHistoricoCompleto)

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Describes a lookup through the glb* globals (connection, title, table, fields, column names,
    ''' return field and query) that supConsultaTabela reads. A selection comes back in
    ''' glbItemSelect. Platform 1 passes the database name with an empty connect string, and the
    ''' other platforms pass the ODBC connect string with an empty name.
    ''' </summary>
    Public Sub mskcdOperadora_ButtonClick()
        Try

            If glbPlataforma = 1 Then 'DAO
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If
            glbTituloConsulta = "Operadora do Convênio"
            glbNomeTabela = "OperadoraConvenio"
            glbCampo = "[cdOperadora][dsOperadora]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdOperadora"
            glbSQL = "Select Distinct cdOperadora, dsOperadora from OperadoraConvenio "
            ' The lookup runs with the globals set above. Focus is returned to the operator box
            ' before any selection is applied.
            supConsultaTabela("", Nothing)

            supVoltaCampo(mskcdOperadora)

            If glbItemSelect <> "" Then
                mskcdOperadora.Text = glbItemSelect
                mskcdOperadora.Description = BuscaDescricao("OperadoraConvenio", mskcdOperadora.Text, "cdOperadora", "dsOperadora", "")
                ' The picked code and its description are placed in the box. TAB then moves focus
                ' out, so the operator box's Leave handler validates the code as if it had been
                ' typed.
                SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Deletes every stored PlanoBeneficiarioDep period of the selected contract for this operator,
    ''' ended periods included, whatever the history box says. Before that, the checks run in this
    ''' order: the calculation for the month must not be closed, the user must confirm, and the user
    ''' must be authorised for "Exclui". The delete and, for reference years after 2011,
    ''' DeletaCalculoMatricula run in one transaction before the form is cleared.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Dim pSQL As String = ""

        ' Checked before the error handler is installed, so this check and the confirmation are
        ' not handled by Trata_Erro.
        If VerificaCalculoFechado(0, 9) Then
            supSMsgBox("Não é possível excluir os dados dos beneficiários, pois o cálculo da competência " & Format6(glbDtRef, "MM/YYYY", 0, 0) & " já está fechado.", vbExclamation)
            Exit Sub
        End If

        On Error GoTo Trata_Erro

        ' Monta mensagem 
        If MsgBox6("Confirma a exclusão para os dados desta pessoa? ", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Mensagem") = MsgBoxResult.No Then
            Exit Sub
        End If

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

        supBeginTrans()

        pSQL = "DELETE * "
        pSQL = pSQL & " FROM PlanoBeneficiarioDep"
        ' Registration and operator go through Val, while the contract value from the selector is
        ' concatenated as it is.
        pSQL = pSQL & " WHERE CdMatricula = " & Val(SelecaoFuncionario.Matricula) & " and SqContrato = " & SelecaoFuncionario.Contrato & " and cdOperadora = " & Val(mskcdOperadora.Text)
        If Not supCreateRecordset(pSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eExecuteSQL, glbPlataforma) Then
            GoTo Trata_Erro
        End If

        ' The year of glbDtRef decides whether the contract's calculation for the month is also
        ' removed. The same condition guards the cleanup in Grava.
        If Year(CDate(glbDtRef)) > 2011 Then
            DeletaCalculoMatricula(0, Val(SelecaoFuncionario.Matricula), SelecaoFuncionario.Contrato, glbDtRef, 9, 1, False, False, False, 0, True, 0)
        End If

        supCommitTrans()

        supLimpaForm(Me.Form)

        Exit Sub

Trata_Erro:
        Screen6.MousePointer = MousePointerConstants.vbDefault
        ' supVerificaErro decides what happens next: 1 retries the failing statement with Resume,
        ' 2 falls out of the Select and clears the form, and any other value leaves the form as it
        ' is.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
            Case Else
                Exit Sub
        End Select

        supLimpaForm(Me.Form)
    End Sub

    ''' <summary>
    ''' Saves the grid for the selected contract and operator. First, every row's required cells are
    ''' checked, and the first gap stops the save with the cursor placed on it. Next come the
    ''' closed-calculation check and authorisation. Finally, inside one transaction, the stored
    ''' periods are deleted and one row is inserted per grid line that has a dependent number. The
    ''' cleanup of calculated data for the month follows, then the commit and a full clear of form
    ''' and grid.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim pcontador As Short
        Dim pSQL As String = ""
        Dim pMat As Integer

        For pcontador = 1 To UBound6(glfArraybenef, 1)
            ' The plan is required only while column 4 is visible, which MontaGrid ties to
            ' glfinMensalidadeValor, and only on a row that has a dependent number.
            If trgBenef.ColumnVisible(4) And glfArraybenef(pcontador).cdPlano = "" And glfArraybenef(pcontador).nrDependente <> "" Then
                supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(trgBenef)
                trgBenef.RowIndex = pcontador
                trgBenef.ColumnIndex = 4
                Exit Sub
            End If

            ' The band is required only when column 5 is visible, column 5 is editable at this
            ' moment, and the row has a plan. A row with automatic progression keeps an empty band
            ' here and receives "-1" further down.
            If trgBenef.Column(5).Editable And trgBenef.ColumnVisible(5) And glfArraybenef(pcontador).nrFaixaEtariaDe = "" And glfArraybenef(pcontador).cdPlano <> "" Then
                supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(trgBenef)
                trgBenef.RowIndex = pcontador
                trgBenef.ColumnIndex = 5
                Exit Sub
            End If
            ' inSOS and inInscricao are required on every row, with no condition on visibility or
            ' dependent number.
            If Trim(glfArraybenef(pcontador).inSOS) = "" Then
                supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(trgBenef)
                trgBenef.RowIndex = pcontador
                trgBenef.ColumnIndex = 6
                Exit Sub
            End If

            If Trim(glfArraybenef(pcontador).inInscricao) = "" Then
                supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(trgBenef)
                trgBenef.RowIndex = pcontador
                trgBenef.ColumnIndex = 7
                Exit Sub
            End If
        Next

        ' Validation comes before the closed-calculation check, so the user sees cell errors first
        ' even when the month is closed.
        If VerificaCalculoFechado(0, 9) Then
            supSMsgBox("Não é possível gravar a alteração do beneficiário, pois o cálculo da competência " & Format6(glbDtRef, "mm/yyyy", 0, 0) & " já está fechado.", vbExclamation)
            Exit Sub
        End If

        On Error GoTo Trata_Erro

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

        supBeginTrans()

        pSQL = "DELETE * "
        pSQL = pSQL & " FROM PlanoBeneficiarioDep"
        pSQL = pSQL & " WHERE CdMatricula = " & Val(SelecaoFuncionario.Matricula) & " and SqContrato = " & SelecaoFuncionario.Contrato & " and cdOperadora = " & Val(mskcdOperadora.Text)

        ' Same date filter as MontaGrid's load, so the set of periods deleted is the set that was
        ' loaded. With the box unticked, periods that ended before glbDtRef are kept. With it
        ' ticked, all periods are replaced.
        If chkHistoricoCompleto.Value <> 1 Then
            pSQL = pSQL & " and (DtFim IS NULL OR dtFim >= #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)"
        End If

        If Not supCreateRecordset(pSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eExecuteSQL, glbPlataforma) Then
            GoTo Trata_Erro
        End If
        ' Rows with a blank dependent number, such as the trailing blank line added by MontaGrid,
        ' are not inserted.
        For pcontador = 1 To UBound6(glfArraybenef, 1)
            If Trim(glfArraybenef(pcontador).nrDependente) <> "" Then

                pMat = 0

                ' Looks up the dependent's own person code. pMat stays 0 when no DEPENDENTE row
                ' matches. A cdPessoaDep of 0 is what MontaGrid, the report and the grid lookup
                ' treat as "use cdPessoa".
                pSQL = " Select D.cdPessoaDependente From DEPENDENTE D Where D.cdPessoa = " & SelecaoFuncionario.Codigo & " And CdDependente = " & Val(glfArraybenef(pcontador).nrDependente)

                If Not supCreateRecordset(pSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eSnapshot, glbPlataforma) Then
                    Exit Sub
                End If

                If Not glbSnapShot.EOF Then
                    pMat = glbSnapShot("CdPessoaDependente").Value
                End If

                ' With the setting "0", the hidden plan and band columns are filled with 1.
                ' Otherwise an empty band becomes "0" for plans without automatic progression, or
                ' "-1" for plans with it. The flag comes from BuscaDescricao_2 converted to
                ' Boolean.
                If glfinMensalidadeValor = "0" Then
                    glfArraybenef(pcontador).cdPlano = "1"
                    glfArraybenef(pcontador).nrFaixaEtariaDe = "1"
                Else
                    Dim pControleAutomaticoFaixa As Boolean
                    pControleAutomaticoFaixa = BuscaDescricao_2("OperadoraPlano", Me.mskcdOperadora.Text, "cdOperadora", glfArraybenef(pcontador).cdPlano, "cdPlano", "inProgressaoAutomaticaFaixaEtaria")
                    If pControleAutomaticoFaixa = False Then
                        If glfArraybenef(pcontador).nrFaixaEtariaDe = "" Then
                            glfArraybenef(pcontador).nrFaixaEtariaDe = "0"
                        End If
                    Else
                        If glfArraybenef(pcontador).nrFaixaEtariaDe = "" Then
                            glfArraybenef(pcontador).nrFaixaEtariaDe = "-1"
                        End If
                    End If
                End If

                pSQL = "INSERT INTO PlanoBeneficiarioDep ("
                pSQL = pSQL & "cdMatricula,"
                pSQL = pSQL & "sqContrato,"
                pSQL = pSQL & "cdPessoa,"
                pSQL = pSQL & "cdOperadora,"
                pSQL = pSQL & "nrDependente,"
                pSQL = pSQL & "cdPessoaDep,"
                pSQL = pSQL & "cdGrauParentesco,"
                pSQL = pSQL & "cdPlano,"
                pSQL = pSQL & "nrFaixaEtariaDe,"
                pSQL = pSQL & "inSOS,"
                pSQL = pSQL & "inInscricao,"
                pSQL = pSQL & "dtInclusao,"
                pSQL = pSQL & "dtFim)"

                pSQL = pSQL & "VALUES ("
                pSQL = pSQL & Val(SelecaoFuncionario.Matricula)
                pSQL = pSQL & ", " & SelecaoFuncionario.Contrato
                pSQL = pSQL & ", " & SelecaoFuncionario.Codigo
                pSQL = pSQL & ", " & Val(Me.mskcdOperadora.Text)
                pSQL = pSQL & ", " & Val(glfArraybenef(pcontador).nrDependente)
                pSQL = pSQL & ", " & Val(pMat)
                ' The kinship cell holds "code - text", and the code is the text before the first
                ' hyphen. Example: "0 - Titular" has the hyphen at position 3, so Mid takes 2
                ' characters, "0 ", and Val gives 0.
                pSQL = pSQL & ", " & Val(Mid(glfArraybenef(pcontador).cdGrauParentesco, 1, InStr(glfArraybenef(pcontador).cdGrauParentesco, "-") - 1))
                pSQL = pSQL & ", " & Val(glfArraybenef(pcontador).cdPlano)
                pSQL = pSQL & ", " & Val(glfArraybenef(pcontador).nrFaixaEtariaDe)
                pSQL = pSQL & ", " & Val(glfArraybenef(pcontador).inSOS)
                pSQL = pSQL & ", " & Val(glfArraybenef(pcontador).inInscricao)
                ' A blank date is stored as NULL. Any other date is written as a #mm/dd/yyyy#
                ' literal, as in every date condition in this class.
                pSQL = pSQL & ", " & If(glfArraybenef(pcontador).dtInclusao = "", "NULL", "#" & Format6(glfArraybenef(pcontador).dtInclusao, "mm/dd/yyyy", 0, 0) & "#")
                pSQL = pSQL & ", " & If(glfArraybenef(pcontador).dtFim = "", "NULL", "#" & Format6(glfArraybenef(pcontador).dtFim, "mm/dd/yyyy", 0, 0) & "#")
                pSQL = pSQL & ")"
                If Not supCreateRecordset(pSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eExecuteSQL, glbPlataforma) Then
                    GoTo Trata_Erro
                End If
            End If
        Next

        ' For reference years after 2011, the month's results for this contract are removed.
        ' DeletaCalculoMatricula clears the calculation. FichaFinanceiraPlanoSaudeBenef and
        ' FichaFinanceiraPlanoSaude rows for this operator and month are deleted. The expense
        ' instalments of the month marked inGerado -1 are set back to 0.
        If Year(CDate(glbDtRef)) > 2011 Then
            DeletaCalculoMatricula(0, Val(SelecaoFuncionario.Matricula), SelecaoFuncionario.Contrato, glbDtRef, 9, 1, False, False, False, 0, True, 0)

            pSQL = "DELETE * "
            pSQL = pSQL & " FROM FichaFinanceiraPlanoSaudeBenef"
            pSQL = pSQL & " where cdOperadora = " & Val(mskcdOperadora.Text)
            pSQL = pSQL & " AND cdMatricula = " & Val(SelecaoFuncionario.Matricula)
            pSQL = pSQL & " AND sqContrato = " & SelecaoFuncionario.Contrato
            pSQL = pSQL & " and dtMesAno = #" & Format6(glbDtRef, "MM/DD/YYYY", 0, 0) & "#"
            If Not supCreateRecordset(pSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eExecuteSQL, glbPlataforma) Then
                GoTo Trata_Erro
            End If

            pSQL = "DELETE * FROM FichaFinanceiraPlanoSaude "
            pSQL = pSQL & " where  cdOperadora = " & Val(mskcdOperadora.Text)
            pSQL = pSQL & " AND cdMatricula = " & Val(SelecaoFuncionario.Matricula)
            pSQL = pSQL & " AND sqContrato = " & SelecaoFuncionario.Contrato
            pSQL = pSQL & " and   dtMesAno = # " & Format6(glbDtRef, "MM/DD/YYYY", 0, 0) & "#"
            If Not supCreateRecordset(pSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eExecuteSQL, glbPlataforma) Then
                GoTo Trata_Erro
            End If

            ' This update is not limited to the operator, so every instalment of the contract for
            ' the month flagged -1 is reset.
            pSQL = "UPDATE LancamentoDespesaParcela"
            pSQL = pSQL & " SET inGerado = 0"
            pSQL = pSQL & " WHERE cdMatricula = " & Val(SelecaoFuncionario.Matricula)
            pSQL = pSQL & " AND sqContrato = " & SelecaoFuncionario.Contrato
            pSQL = pSQL & " AND dtCompetencia = # " & Format6(glbDtRef, "MM/DD/YYYY", 0, 0) & "#"
            pSQL = pSQL & " AND inGerado = -1 "
            If Not supCreateRecordset(pSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eExecuteSQL, glbPlataforma) Then
                Exit Sub
            End If
        End If

        supCommitTrans()
        supLimpaForm(Me.Form)

        Call Limpa_Grid()

        Exit Sub

Trata_Erro:

        ' The rollback undoes the delete and every insert made so far before supVerificaErro
        ' classifies the error as in Exclui.
        supRollback()
        Screen6.MousePointer = MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
            Case Else
                Exit Sub
        End Select

        supLimpaForm(Me.Form)

    End Sub

    ''' <summary>
    ''' Writes a fixed-width text report to the GPG directory and opens it in the report viewer.
    ''' Answering No lists every beneficiary. Yes lists only beneficiaries of contracts whose
    ''' dtRescisao falls inside the fixed date range of the query. Rows come ordered by registration
    ''' and dependent number. A heading block is printed only when a row with dependent number 0
    ''' arrives, so dependents appear under their holder's heading only when the holder row exists.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Dim rsTemporaria As VBLibrary.DAORecordset

        Try
            Dim pFile As Short
            Dim locAux As String = ""
            Dim locNomeFuncionario As String = ""
            Dim pRelatorioCompleto As Boolean
            Dim pSQL As String = ""

            pRelatorioCompleto = False

            ' No means the full listing. Both choices write the same columns but use a different
            ' file name and title.
            If supFMsgBox("Confirma geração do relatório de Demitidos no Ano? Clicando em 'Não' serão emitidos todos os beneficiários do Plano de Saúde.", vbYesNo, 0) = vbNo Then
                pRelatorioCompleto = True
            End If

            pFile = FreeFile6(0)

            If Not pRelatorioCompleto Then
                ' The file is opened for output, so each run replaces the previous report of the
                ' same kind.
                FileOpen6(pFile, RetornaDiretorioGPG() & "\" & "RelatorioPlanoSaudeDemitidos.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
                FilePrintLine6(pFile, "Funcionários demitidos no Ano" & Space(46) & "Ano Ref. 2010")
            Else
                FileOpen6(pFile, RetornaDiretorioGPG() & "\" & "BeneficiariosPlanoSaude.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
                FilePrintLine6(pFile, "Beneficiários do Plano de Saúde" & Space(46) & "Ano Ref. 2010")
            End If

            FilePrintLine6(pFile, "")

            pSQL = "SELECT PES.Nmfuncionario, FUN.dtRescisao, DEP.cdMatricula, DEP.sqContrato, DEP.cdPessoa, DEP.cdPessoaDep, DEP.cdPlano,"
            pSQL = pSQL & "       DEP.cdGrauParentesco, GDE.DsGrauDependencia, DEP.nrDependente"
            pSQL = pSQL & "  FROM FUNCIONARIO FUN, PESSOA PES, "
            ' The left join keeps rows whose kinship code has no GrauDependencia entry. Those rows
            ' print "Titular" in the kinship column.
            pSQL = pSQL & "       PlanoBeneficiarioDep DEP LEFT JOIN GrauDependencia GDE ON GDE.CdGrauDependencia = DEP.cdGrauParentesco"
            pSQL = pSQL & " WHERE FUN.cdMatricula = DEP.cdMatricula"
            pSQL = pSQL & "   AND FUN.SqContrato = DEP.sqContrato"
            If Not pRelatorioCompleto Then
                pSQL = pSQL & "   AND NOT FUN.dtRescisao IS NULL"
                pSQL = pSQL & "   AND FUN.dtRescisao >= #01/01/2010# AND FUN.dtRescisao <= #12/31/2010#"
            End If
            ' Holder rows store cdPessoaDep 0, so the CASE joins them to the employee's person
            ' record and every other row to the dependent's own record.
            pSQL = pSQL & "   AND PES.CdPessoa = CASE WHEN DEP.cdPessoaDep = 0 THEN DEP.cdPessoa ELSE DEP.cdPessoaDep END"
            pSQL = pSQL & " ORDER BY DEP.cdMatricula, DEP.nrDependente"

            If Not supCreateRecordset(pSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eSnapshot, glbPlataforma, rsTemporaria) Then
                FilePrintLine6(pFile, "")
                FilePrintLine6(pFile, "Nenhum funcionário foi encontrado!")
                FilePrintLine6(pFile, "")
                FileClose6(pFile)
                Exit Sub
            End If

            ' With no rows, the file is closed and not shown. Only a failed query writes the "none
            ' found" text into the file, and that file is not shown either.
            If rsTemporaria.EOF Then
                supSMsgBox("Nenhum funcionário foi encontrado!", vbInformation)
                FileClose6(pFile)
                Exit Sub
            End If

            Do While Not rsTemporaria.EOF
                ' A dependent number of 0 starts a new holder block: a blank line, registration
                ' formatted with the check digit and contract, the name, and the column headings.
                If rsTemporaria("nrDependente").Value = 0 Then
                    FilePrintLine6(pFile, " ")
                    FilePrintLine6(pFile, "Titular: " & Format6(rsTemporaria("cdMatricula").Value, "######-#", 0, 0) & "/" & Format6(rsTemporaria("Sqcontrato").Value, "00", 0, 0) & " " & rsTemporaria("nmFuncionario").Value)
                    FilePrintLine6(pFile, " ")
                    FilePrintLine6(pFile, "NOME                                     GRAU PARENTESCO         PLANO")
                End If

                ' Each field is cut and padded to a fixed width: name 40 plus a space, kinship 23
                ' plus a space, plan 22, giving 87 characters. For example, a 12-character name
                ' gets 28 spaces of padding.
                locAux = Mid(Trim(rsTemporaria("nmFuncionario").Value), 1, 40)
                locNomeFuncionario = locAux & Space(40 - Len6(locAux)) & Space(1)

                If IsNull(rsTemporaria("DsGrauDependencia").Value) Then
                    locAux = "Titular"
                Else
                    locAux = Mid(Trim(rsTemporaria("DsGrauDependencia").Value), 1, 23)
                End If

                locNomeFuncionario = locNomeFuncionario & locAux & Space(23 - Len6(locAux)) & Space(1)

                ' The plan description is looked up by cdPlano alone, without the operator, so the
                ' first OperadoraPlano match is used.
                locAux = Mid(Trim(BuscaDescricao("OperadoraPlano", rsTemporaria("cdPlano").Value, "cdPlano", "dsPlano", "")), 1, 22)
                locNomeFuncionario = locNomeFuncionario & locAux & Space(22 - Len6(locAux))

                FilePrintLine6(pFile, locNomeFuncionario)
                rsTemporaria.MoveNext()
            Loop

            FileClose6(pFile)

            If Not pRelatorioCompleto Then
                supVisualizacaoRelatorio(True, RetornaDiretorioGPG() & "\" & "RelatorioPlanoSaudeDemitidos.txt")
            Else
                supVisualizacaoRelatorio(True, RetornaDiretorioGPG() & "\" & "BeneficiariosPlanoSaude.txt")
            End If

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
            rsTemporaria.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Handles the extra toolbar buttons; only "Carga Inicial" is acted on. It needs at least one
    ''' OperadoraConvenio row and an OperadoraConvenioVerba row for the reference date, then asks up
    ''' to three questions that set the arguments of funCargaInicialBeneficiariosPlanoSaude. Cancel
    ''' at any prompt stops the load, and so does a blank plan code. The Finally block clears the
    ''' form on every exit, including early exits and errors.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        Dim pBenificiarioBase675 As Boolean
        Dim poperadora As String = ""
        Dim pPlano As Short = 0

        Try

            ' Any other event name falls straight through to Finally, which still clears the form.
            If parEvento = "Carga Inicial" Then
                If Not supCreateRecordset("SELECT * FROM OperadoraConvenio ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eSnapshot, glbPlataforma) Then
                    Exit Sub
                End If
                If glbSnapShot.EOF Then
                    supSMsgBox("Operadora de Plano de Saúde não cadastrada.", vbInformation)
                    glbSnapShot.Close()
                    Exit Sub
                Else
                    glbSnapShot.Close()
                    ' Any operator code above 0 with a parameter row dated on glbDtRef is enough
                    ' to continue.
                    If Not supCreateRecordset("Select * from OperadoraConvenioVerba where cdOperadora > " & 0 & " AND dtMesAno = #" & Format6(glbDtRef, "YYYY/MM/DD", 0, 0) & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eSnapshot, glbPlataforma) Then
                        Exit Sub
                    End If
                    If glbSnapShot.EOF Then
                        supSMsgBox("Operadora de Plano de Saúde não possui parametrização para o mês de competência da Folha (" & Format6(glbDtRef, "MM/YYYY", 0, 0) & ").", vbInformation)
                        glbSnapShot.Close()
                        Exit Sub
                    Else
                        glbSnapShot.Close()
                        If supFMsgBox("Deseja efetuar a carga inicial dos beneficiários do plano de saúde? Este processo poderá levar alguns minutos e não poderá ser desfeito automaticamente! Deseja continuar?", vbQuestion + vbYesNo, 0) = vbYes Then

                            ' Yes (holders only) sets pBenificiarioBase675. No continues to the
                            ' plan question for dependents. The message box result is compared
                            ' with the vbYes, vbNo and vbCancel constants after conversion to
                            ' Short.
                            Dim plogica As Short = CShort(supFMsgBox("Deseja importar somente os titulares? Clique em ""Não"" para importar os dependentes também.", vbQuestion + vbYesNoCancel, 0))
                            If plogica = vbNo Then

                                ' Yes keeps pPlano at 0, so dependents get their holder's plan. No
                                ' asks for one plan code used for every dependent.
                                Dim pOperadoraIgual1 As Short = CShort(supFMsgBox("Deseja que os dependentes tenham o mesmo plano de convênio que o seu respectivo titular?", vbQuestion + vbYesNoCancel, 0))
                                If pOperadoraIgual1 = vbNo Then

                                    ' Repeats until the code names a plan of operator 1. Blank or
                                    ' non-numeric input gives Val 0, which cancels the load
                                    ' instead of asking again.
                                    Do
                                        poperadora = Trim(InputBox6("Informe o código do plano para os dependentes.", "Plano dos Dependentes", "", -1, -1))
                                        If Val(poperadora) = 0 Then
                                            supSMsgBox("Geração cancelada!", vbInformation)
                                            Exit Sub
                                        ElseIf BuscaDescricao_2("OperadoraPlano", 1, "cdOperadora", Val(poperadora), "cdPlano", "dsplano") <> "" Then
                                            Exit Do
                                        Else
                                            supSMsgBox("Este plano não existe na operadora de código 1. Informe um plano válido!", vbInformation)
                                        End If
                                    Loop
                                    pPlano = Val(poperadora)

                                ElseIf pOperadoraIgual1 = vbYes Then
                                ElseIf pOperadoraIgual1 = vbCancel Then
                                    Exit Sub
                                End If

                            ElseIf plogica = vbYes Then
                                pBenificiarioBase675 = True

                            ElseIf plogica = vbCancel Then
                                Exit Sub
                            End If

                            Screen6.MousePointer = MousePointerConstants.vbHourglass

                            If funCargaInicialBeneficiariosPlanoSaude(SelecaoFuncionario.Codigo, pPlano, pBenificiarioBase675) Then
                                supSMsgBox("A carga inicial dos beneficiários do plano de saúde foi efetuada com sucesso!", vbInformation)
                            Else
                                supSMsgBox("Operadora de Plano de Saúde possui parametrização incompleta para o mês de competência da Folha (" & Format6(glbDtRef, "MM/YYYY", 0, 0) & ").", vbInformation)
                            End If
                        Else
                            Exit Sub
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
            Exit Sub
        Finally
            ' Runs after every path, so a successful load also ends with sbbButtonBar_Limpa
            ' stepping the form back.
            Screen6.MousePointer = MousePointerConstants.vbDefault

            sbbButtonBar_Limpa()

        End Try

    End Sub

#End Region


#Region " *** GRADE ***"

    ''' <summary>
    ''' Keeps column 5 in step with the clicked row. Editable belongs to the whole column, so rows
    ''' with InControleFaixa lock it and other rows unlock it. Clicking the plan column replaces
    ''' dsPlano with the bare cdPlano, so the cell shows the code while it is edited. Clicking the
    ''' band column shows only the band start for editing.
    ''' </summary>
    Public Sub trgBenef_Click()
        Try

            Select Case trgBenef.ColumnIndex
                Case 4
                    If glfArraybenef(trgBenef.RowIndex).InControleFaixa Then
                        trgBenef.Column(5).Editable = False
                        glfArraybenef(trgBenef.RowIndex).dsPlano = glfArraybenef(trgBenef.RowIndex).cdPlano
                    Else
                        trgBenef.Column(5).Editable = True
                        glfArraybenef(trgBenef.RowIndex).dsPlano = glfArraybenef(trgBenef.RowIndex).cdPlano
                    End If
                    trgBenef.Refresh(trgBenef.RowIndex)
                Case 5
                    If glfArraybenef(trgBenef.RowIndex).InControleFaixa Then
                        trgBenef.Column(5).Editable = False
                        ' A locked band cell sends the cursor back to the previous editable
                        ' column.
                        trgBenef.ColumnIndex = supTGRetornaPreviaColunaEditavel(trgBenef)
                    Else
                        trgBenef.Column(5).Editable = True
                        glfArraybenef(trgBenef.RowIndex).nrFaixaEtariaCompleta = glfArraybenef(trgBenef.RowIndex).nrFaixaEtariaDe
                    End If
                    trgBenef.Refresh(trgBenef.RowIndex)
            End Select
            ' Column 8 is left editable whatever was clicked.
            trgBenef.Column(8).Editable = True

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Sets up the lookup for the current column: dependents of the selected person for column 1,
    ''' or plans of the operator that have an OperadoraPlanoMes row for the reference date for
    ''' column 4. Column 5 shows age bands of the row's plan for that date, but only once the row
    ''' has a plan. A selection is put into the current cell by supTGItemSelect, then TAB is sent to
    ''' move on.
    ''' </summary>
    Public Sub trgBenef_ButtonClick()
        Try

            ' Cleared first so a lookup that returns nothing writes nothing into the cell.
            glbItemSelect = ""
            Select Case trgBenef.ColumnIndex
                Case 1
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Dependente"
                    glbNomeTabela = "Dependente"
                    glbCampo = "[cdDependente] [nmPessoa]"
                    glbTamanhoColunas = "8 60"
                    glbNomeColunas = "[Código] [Nome]"
                    glbRetorno = "cdDependente"
                    glbSQL = "Select D.cdDependente, PD.nmPessoa "
                    glbSQL = glbSQL & "  From DEPENDENTE D,  PESSOA PD "
                    glbSQL = glbSQL & " Where D.cdPessoa = " & SelecaoFuncionario.Codigo
                    glbSQL = glbSQL & "   and D.cdPessoaDependente = PD.CdPessoa "
                    glbSQL = glbSQL & " ORDER BY D.cdDependente "

                ' Same plan query as the column-4 check in CellValidate, so a plan picked here
                ' passes that check.
                Case 4
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Plano de Convênio"
                    glbNomeTabela = "operadoraplano"
                    glbCampo = "cdPlano @dsPlano"
                    glbNomeColunas = "[Código] [Descrição] "
                    glbTamanhoColunas = "6 30"
                    glbRetorno = "cdPlano"

                    glbSQL = "Select Distinct op.cdPlano as cdplano, op.dsPlano "
                    glbSQL = glbSQL & " FROM OperadoraPlano OP "
                    glbSQL = glbSQL & " INNER JOIN OperadoraPlanoMes OPM ON (OP.cdOperadora = OPM.cdOperadora and OP.cdPlano = OPM.cdPlano )"
                    glbSQL = glbSQL & " WHERE OP.cdOperadora = " & Val(mskcdOperadora.Text)
                    glbSQL = glbSQL & " and OPM.dtMesAno = #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " order by dsPlano"

                Case 5
                    ' Without a plan the band list would be empty, so the cursor goes back to the
                    ' plan column instead.
                    If Val(glfArraybenef(trgBenef.RowIndex).cdPlano) = 0 Then
                        supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation)
                        trgBenef.ColumnIndex = 4
                        supVoltaCampo(trgBenef)

                        Exit Sub
                    Else

                        glbConnect = glbDatabaseEmpresaODBC.Connect
                        glbTituloConsulta = "Faixa Etária"
                        glbNomeTabela = "OperadoraPlanoFaixas"
                        glbCampo = "@nrFaixaEtariaDe nrFaixaEtariaAte"
                        glbNomeColunas = "[Faixa Etária De] [Faixa Etária Até]"
                        glbTamanhoColunas = "20 20"
                        glbRetorno = "nrFaixaEtariaDe"
                        glbSQL = "select nrFaixaEtariaDe, nrFaixaEtariaAte from OperadoraPlanoFaixas"
                        glbSQL = glbSQL & " where cdOperadora = " & Val(mskcdOperadora.Text)
                        glbSQL = glbSQL & " and cdPlano = " & Val(glfArraybenef(trgBenef.RowIndex).cdPlano)
                        glbSQL = glbSQL & " and dtMesAno = #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL & " order by nrFaixaEtariaDe"
                    End If

            End Select

            ' Runs with whatever the glb* globals hold for the current column.
            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                Call supTGItemSelect(trgBenef)
                SendKeys("{TAB}", False)
                glbItemSelect = Null6
            End If

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Applies the same column-4 and column-5 rules as trgBenef_Click when the current column
    ''' changes. Here a locked band cell moves the cursor straight to column 6.
    ''' </summary>
    Public Sub trgBenef_ColumnChange()
        Try
            Select Case trgBenef.ColumnIndex
                Case 4
                    If glfArraybenef(trgBenef.RowIndex).InControleFaixa Then
                        trgBenef.Column(5).Editable = False
                        glfArraybenef(trgBenef.RowIndex).dsPlano = glfArraybenef(trgBenef.RowIndex).cdPlano
                    Else
                        trgBenef.Column(5).Editable = True
                        glfArraybenef(trgBenef.RowIndex).dsPlano = glfArraybenef(trgBenef.RowIndex).cdPlano
                    End If
                    Call trgBenef.Refresh(trgBenef.RowIndex)
                Case 5
                    If glfArraybenef(trgBenef.RowIndex).InControleFaixa Then
                        trgBenef.Column(5).Editable = False
                        ' Moves forward to inSOS, whereas a click on a locked band cell moves back
                        ' to the previous editable column.
                        trgBenef.ColumnIndex = 6
                    Else
                        trgBenef.Column(5).Editable = True
                        glfArraybenef(trgBenef.RowIndex).nrFaixaEtariaCompleta = glfArraybenef(trgBenef.RowIndex).nrFaixaEtariaDe
                    End If
                    Call trgBenef.Refresh(trgBenef.RowIndex)
            End Select

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Row deletion follows the Exclui button, so it is allowed only after an operator has been
    ''' accepted. The deleted row comes from trgBenef.RowIndex, not from Row. ColumnChange then
    ''' reapplies the column-5 lock for the row now under the cursor.
    ''' </summary>
    Public Sub trgBenef_RowDelete(ByVal Row As Integer)
        Try

            If Not sbbButtonBar.Buttons("Exclui").Enabled Then
                Exit Sub
            End If
            Call excluilinha()
            Call trgBenef_ColumnChange()

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Virtual-grid callback: the grid asks for each cell's text, which is read from glfArraybenef.
    ''' Changing the array and calling Refresh is therefore how the display is updated. Column 4
    ''' shows dsPlano and column 5 shows nrFaixaEtariaCompleta, not the stored codes.
    ''' </summary>
    Public Sub trgBenef_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgBenef.Fetch
        Try

            ' Negative rows are ignored. Row 0 would read the placeholder element.
            If Row < 0 Then
                Exit Sub
            End If

            Select Case col
                Case 1
                    Value = glfArraybenef(Row).nrDependente
                Case 2
                    Value = glfArraybenef(Row).nmDependente
                Case 3
                    Value = glfArraybenef(Row).cdGrauParentesco
                Case 4
                    Value = glfArraybenef(Row).dsPlano
                Case 5
                    Value = glfArraybenef(Row).nrFaixaEtariaCompleta
                Case 6
                    Value = glfArraybenef(Row).inSOS
                Case 7
                    Value = glfArraybenef(Row).inInscricao
                Case 8
                    Value = glfArraybenef(Row).dtInclusao
                Case 9
                    Value = glfArraybenef(Row).dtFim
            End Select

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' New rows always go to the end of the array, whatever position Row names.
    ''' </summary>
    Public Sub trgBenef_RowInsert(ByVal Row As Integer)
        Try

            IncluiNovaLinha()

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Only digits and Backspace reach the plan and band cells; any other key is swallowed by
    ''' setting KeyAscii to 0. Keys.D0 to Keys.D9 equal the ASCII codes 48 to 57 of the digits, and
    ''' Keys.Back equals 8.
    ''' </summary>
    Public Sub trgBenef_keyPress(ByRef KeyAscii As Short)
        Try

            If trgBenef.ColumnIndex = 4 AndAlso (KeyAscii < Keys.D0 Or KeyAscii > Keys.D9) AndAlso KeyAscii <> Keys.Back Then KeyAscii = 0

            If trgBenef.ColumnIndex = 5 AndAlso (KeyAscii < Keys.D0 Or KeyAscii > Keys.D9) AndAlso KeyAscii <> Keys.Back Then KeyAscii = 0

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try

    End Sub
    Public Sub trgBenef_Leave()
        Try

            Call supValidaCampo(trgBenef)

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Reapplies the column-5 lock when the cursor moves to another row, because Editable belongs
    ''' to the whole column while InControleFaixa belongs to each row. For an unlocked row, columns
    ''' 4 and 5 are made editable.
    ''' </summary>
    Public Sub trgBenef_RowChange() Handles trgBenef.RowChange
        Try
            Select Case trgBenef.ColumnIndex
                Case 4
                    If glfArraybenef(trgBenef.RowIndex).InControleFaixa Then
                        trgBenef.Column(5).Editable = False
                        glfArraybenef(trgBenef.RowIndex).dsPlano = glfArraybenef(trgBenef.RowIndex).cdPlano
                    Else
                        glfArraybenef(trgBenef.RowIndex).dsPlano = glfArraybenef(trgBenef.RowIndex).cdPlano
                        ' Only this handler re-enables column 4 by row. CellValidate also sets it
                        ' editable before each check.
                        trgBenef.Column(4).Editable = True
                        trgBenef.Column(5).Editable = True
                    End If
                    Call trgBenef.Refresh(trgBenef.RowIndex)
                Case 5
                    If glfArraybenef(trgBenef.RowIndex).InControleFaixa Then
                        trgBenef.Column(5).Editable = False
                        trgBenef.ColumnIndex = 6
                    Else
                        trgBenef.Column(5).Editable = True
                        glfArraybenef(trgBenef.RowIndex).nrFaixaEtariaCompleta = glfArraybenef(trgBenef.RowIndex).nrFaixaEtariaDe
                    End If
                    Call trgBenef.Refresh(trgBenef.RowIndex)
            End Select

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Checks a committed cell value and copies it into glfArraybenef(Row); setting Cancel rejects
    ''' the edit and keeps the cell open. The queries leave their results in glbSnapShot, and
    ''' Finally closes it once for the whole call. Each column branch ends at the Refresh after the
    ''' Select, unless it exits early.
    ''' </summary>
    Public Sub trgBenef_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgBenef.CellValidate
        Try

            Dim locRot As Short
            Dim c As Short
            Dim locTotalItensLista As Short
            Dim locNrFaixaEtaria As String = ""

            ' When supValidaCampo returns False, the value is neither checked nor copied into the
            ' array.
            If Not supValidaCampo(trgBenef) Then
                Exit Sub
            End If

            ' Reset on every validation. The column-5 lock is set separately by the plan branch
            ' and the row and column handlers.
            trgBenef.Column(4).Editable = True
            trgBenef.Column(8).Editable = True

            Select Case col
                Case 1
                    If Trim(Value) = "" Then
                        Cancel = True
                        Exit Sub
                    End If

                    ' Rejects a number with no DEPENDENTE row. As a side effect, funDataInclusao
                    ' fills the minimum and default inclusion dates of the current row.
                    If Not funDataInclusao(Value) Then
                        supSMsgBox("Dependente não cadastrado.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Re-entering the row's current number ends validation early and keeps its
                    ' name, kinship and dates.
                    If glfArraybenef(Row).nrDependente = Value Then
                        Exit Sub
                    End If

                    ' Rejects a number that another row already uses. The text check later in this
                    ' branch repeats this test before the number is stored.
                    For locRot = 1 To UBound6(glfArraybenef, 1)
                        If (glfArraybenef(locRot).nrDependente = Value) And (locRot <> trgBenef.RowIndex) Then
                            supSMsgBox("Titular já foi informado!", vbInformation)
                            Cancel = True
                            Exit Sub
                        End If
                    Next

                    ' Number 0 is the holder. The name comes from the employee box, and kinship is
                    ' fixed to "0 - Titular"; the cursor is placed on column 3. The lookups below
                    ' still run for the holder.
                    If Value = "0" Then   'titular
                        glfArraybenef(Row).nrDependente = Val(Value)
                        glfArraybenef(Row).nmDependente = Trim(txtNmFuncionario.Text)
                        glfArraybenef(Row).cdGrauParentesco = "0 - Titular"
                        Call trgBenef.Refresh(Row)

                        trgBenef.ColumnIndex = 3
                        Call supVoltaCampo(trgBenef)

                    End If

                    ' The name is first taken from a saved beneficiary row with this number for
                    ' the contract. The CASE maps a holder row's cdPessoaDep of 0 to cdPessoa.
                    If Not supCreateRecordset("Select distinct pessoa.nmPessoa " & " From planobeneficiariodep, Pessoa" & " WHERE planobeneficiariodep.cdMatricula = " & Val(Me.SelecaoFuncionario.Matricula) & " AND planobeneficiariodep.sqContrato = " & Val(mskSqContrato.Text) & " and pessoa.cdpessoa  = case when planobeneficiariodep.cdpessoadep = 0 then planobeneficiariodep.cdpessoa else planobeneficiariodep.cdpessoadep end" & " AND planobeneficiariodep.nrDependente = " & Val(Value), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eSnapshot, glbPlataforma) Then
                        Screen6.MousePointer = MousePointerConstants.vbDefault
                        Exit Sub
                    End If

                    If Not glbSnapShot.EOF Then
                        'is not null
                        glfArraybenef(Row).nmDependente = glbSnapShot("NmPessoa").Value
                    Else

                        'tratando para o caso do Dependente não ter Plano de Beneficiário Amarrado ainda......
                        If Not supCreateRecordset("Select D.cdDependente, PD.nmPessoa " & "  From DEPENDENTE D,  PESSOA PD " & " Where D.cdPessoa = " & SelecaoFuncionario.Codigo & "   and D.cdPessoaDependente = PD.CdPessoa " & "   and D.cdDependente = " & Val(Value) & " ORDER BY D.cdDependente ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eSnapshot, glbPlataforma) Then
                            Screen6.MousePointer = MousePointerConstants.vbDefault
                            Exit Sub
                        End If


                        If Not glbSnapShot.EOF Then
                            'is not null
                            glfArraybenef(Row).nmDependente = glbSnapShot("NmPessoa").Value
                        Else
                            'cdPlano e dtInclusao provavelmente vai ser nulo
                            If Value <> "0" Then
                                supSMsgBox("Não foi encontrado o dependente informado!", vbInformation)
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                    End If

                    ' Kinship is read from DEPENDENTE joined to GrauDependencia and stored as
                    ' "code - text". With no match, a positive number is rejected for missing
                    ' kinship, a negative one is rejected as not found, and 0 keeps "0 - Titular".
                    If Not supCreateRecordset("select DEPENDENTE.CdGrauDependencia, GrauDependencia.DsGrauDependencia" & " from DEPENDENTE" & " inner join GrauDependencia on GrauDependencia.CdGrauDependencia = DEPENDENTE.CdGrauDependencia" & " where DEPENDENTE.CdDependente = " & Val(Value) & " and CdPessoa = " & SelecaoFuncionario.Codigo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eSnapshot, glbPlataforma) Then
                        Screen6.MousePointer = MousePointerConstants.vbDefault
                        Exit Sub
                    End If

                    If Not glbSnapShot.EOF Then
                        glfArraybenef(Row).cdGrauParentesco = glbSnapShot("cdGrauDependencia").Value & " - " & glbSnapShot("DsGrauDependencia").Value
                    Else
                        If Val(Value) > 0 Then
                            supSMsgBox("Não foi informado o Grau de Dependência do Dependente!", vbInformation)
                            Cancel = True
                            Exit Sub
                        ElseIf Val(Value) <> 0 Then
                            supSMsgBox("Não foi encontrado o dependente informado!", vbInformation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    locTotalItensLista = UBound6(glfArraybenef, 1)

                    For c = 1 To locTotalItensLista
                        If glfArraybenef(c).nrDependente = Value And c <> trgBenef.RowIndex Then
                            supSMsgBox("Dependente já foi informado!", vbInformation)
                            Cancel = True
                            Exit Sub
                        End If
                    Next

                    ' The number is stored through Val, so an entry of " 02" is kept as "2".
                    glfArraybenef(Row).nrDependente = Val(Value)
                    Call trgBenef.Refresh(Row)

                Case 3

                    For locRot = 1 To trgBenef.VListCount
                        If trgBenef.VListData(locRot) = Value Then
                            glfArraybenef(Row).cdGrauParentesco = trgBenef.VListText(locRot)
                            Exit For
                        End If
                    Next locRot

                    glfArraybenef(Row).cdGrauParentesco = trgBenef.VListText(CShort(trgBenef.Text))

                    glfArraybenef(Row).cdGrauParentesco = Value

                ' The plan must be non-zero and have an OperadoraPlanoMes row for the operator and
                ' the reference date. Choosing a different plan clears the band so it has to be
                ' picked again. On success, dsPlano becomes "code-description", so plan 3
                ' described as X shows "3-X".
                Case 4
                    If Val(Value) = 0 Then
                        supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    Else
                        ' Compared through Val, so "03" and "3" count as the same plan and keep
                        ' the band.
                        If Val(Value) <> Val(glfArraybenef(Row).cdPlano) Then
                            glfArraybenef(Row).nrFaixaEtariaDe = ""
                        End If

                        If Not supCreateRecordset("Select Distinct op.cdPlano as cdplano, op.dsPlano as dsPlano" & " FROM OperadoraPlano OP " & " INNER JOIN OperadoraPlanoMes OPM ON (OP.cdOperadora = OPM.cdOperadora and OP.cdPlano = OPM.cdPlano )" & " WHERE OP.cdOperadora = " & Val(mskcdOperadora.Text) & " and OP.cdPlano = " & Val(Value) & " and OPM.dtMesAno = #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#" & " order by dsPlano", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eSnapshot, glbPlataforma) Then
                            Screen6.MousePointer = MousePointerConstants.vbDefault
                            Exit Sub
                        End If
                        If Not glbSnapShot.EOF Then
                            glfArraybenef(Row).dsPlano = glbSnapShot("dsPlano").Value
                        End If


                        If Trim(glfArraybenef(Row).dsPlano) = "" Then
                            supSMsgBox("Plano não cadastrado.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                        ' cdPlano is set both inside this branch and right after it.
                        glfArraybenef(Row).dsPlano = Val(Value) & "-" & glfArraybenef(Row).dsPlano

                        glfArraybenef(Row).cdPlano = Val(Value)

                    End If

                    glfArraybenef(Row).cdPlano = Val(Value)

                    ' A plan with inProgressaoAutomaticaFaixaEtaria = -1 uses automatic banding.
                    ' Column 5 is locked, the band text is cleared, nrFaixaEtariaDe is set to "-1"
                    ' and InControleFaixa to True. Any other plan unlocks column 5 and clears
                    ' InControleFaixa.
                    If Not supCreateRecordset("select * from OperadoraPlano" & " where cdOperadora = " & Val(Me.mskcdOperadora.Text) & " and cdPlano = " & Val(glfArraybenef(trgBenef.RowIndex).cdPlano) & " and inProgressaoAutomaticaFaixaEtaria = -1", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eSnapshot, glbPlataforma) Then
                        Screen6.MousePointer = MousePointerConstants.vbDefault
                        Exit Sub
                    End If

                    If Not glbSnapShot.EOF Then
                        trgBenef.Column(5).Editable = False

                        glfArraybenef(Row).nrFaixaEtariaCompleta = ""

                        glfArraybenef(Row).nrFaixaEtariaDe = "-1"
                        glfArraybenef(Row).InControleFaixa = True
                    Else

                        trgBenef.Column(5).Editable = True
                        glfArraybenef(Row).InControleFaixa = False

                    End If

                ' Rows with automatic banding skip all band checks. For other rows, the entered
                ' start age must match an OperadoraPlanoFaixas row for the operator, the plan and
                ' the reference date.
                Case 5

                    If glfArraybenef(Row).InControleFaixa Then
                        Exit Sub
                    End If

                    If Trim(Value) = "" Then
                        supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    Else

                        ' The band's upper age comes back as text, and an empty result means no
                        ' such band.
                        locNrFaixaEtaria = BuscaInformacaoTabela("GP", "OperadoraPlanoFaixas", " cdOperadora = " & Val(Me.mskcdOperadora.Text) & " and cdPlano = " & Val(glfArraybenef(trgBenef.RowIndex).cdPlano) & " and nrFaixaEtariaDe = " & Val(Value) & " and dtMesAno = '" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "'", "nrFaixaEtariaAte")

                        If Trim(locNrFaixaEtaria) = "" Then
                            supSMsgBox("Faixa Etária não cadastrada.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        Else

                            ' Builds the display text. Start 19 with end 23 gives "19-23 anos".
                            ' End 1 or less uses the singular, so start 0 with end 1 gives "0-1
                            ' ano".
                            glfArraybenef(Row).nrFaixaEtariaCompleta = RTrim(Value) & "-" & Val(locNrFaixaEtaria) & If(Val(locNrFaixaEtaria) > 1, " anos", " ano")
                            glfArraybenef(Row).nrFaixaEtariaDe = Val(Value)

                            If Trim(glfArraybenef(Row).nrFaixaEtariaDe) = "" Then
                                supSMsgBox("Faixa Etária não cadastrada.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        End If

                    End If

                ' An empty value is accepted once when CellWillChange has set
                ' glfVoltaCelulaSemPreencher for a backward move. The flag is cleared on use, so
                ' the next empty entry is rejected.
                Case 6
                    If glfVoltaCelulaSemPreencher Then
                        glfVoltaCelulaSemPreencher = False
                        Exit Sub
                    End If
                    If Trim(Value) = "" Then
                        supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    glfArraybenef(Row).inSOS = Value
                    Call trgBenef.Refresh(trgBenef.RowIndex)
                Case 7
                    If glfVoltaCelulaSemPreencher Then
                        glfVoltaCelulaSemPreencher = False
                        Exit Sub
                    End If
                    If Trim(Value) = "" Then
                        supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    glfArraybenef(Row).inInscricao = Value

                ' Inclusion date. It must be a valid date, and it must not fall inside another
                ' stored period of this dependent. It must not be later than the row's end date,
                ' and it must not be earlier than the minimum date. For the holder, and for
                ' dependents without DtInicioRelacao, the minimum is the first day of
                ' dtValidacao's month. For example, admission on 15 March allows inclusion from 1
                ' March. For other dependents the minimum is DtInicioRelacao itself.
                Case 8

                    If trgBenef.ColumnIndex = 8 Then
                        If Not supValidaData(trgBenef, Value) Then
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    ' Overlap check against the stored periods of this dependent, for this
                    ' contract and operator.
                    If IsDate6(Value) Then
                        Dim pSQL As String = "Select nrDependente, dtInclusao" & " from PlanoBeneficiarioDep" & " where CdPessoa = " & SelecaoFuncionario.Codigo
                        pSQL = pSQL & " and cdMatricula = " & Val(SelecaoFuncionario.Matricula)
                        pSQL = pSQL & " and cdOperadora = " & Val(Me.mskcdOperadora.Text)
                        pSQL = pSQL & " and sqContrato = " & Val(Me.mskSqContrato.Text)
                        pSQL = pSQL & " and nrDependente = " & Val(glfArraybenef(Row).nrDependente)

                        If trgBenef.ColumnVisible(4) = False Then
                            If Trim(glfArraybenef(Row).cdPlano) = "" Then
                                glfArraybenef(Row).cdPlano = "1"
                            End If
                        End If

                        ' Leaving out the row's own stored start date (dtAnterior) stops the
                        ' period being edited from matching itself. Any other period whose range
                        ' contains the new date rejects it.
                        pSQL = pSQL & " and dtInclusao <> #" & Format6(glfArraybenef(Row).dtAnterior, "mm/dd/yyyy", 0, 0) & "#"
                        pSQL = pSQL & " and #" & Format6(Value, "mm/dd/yyyy", 0, 0) & "# between dtInclusao and dtFim"
                        If Not supCreateRecordset(pSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eSnapshot, glbPlataforma) Then
                            Screen6.MousePointer = MousePointerConstants.vbDefault
                            Exit Sub
                        End If

                        If Not glbSnapShot.EOF Then
                            supSMsgBox("Dependente já possui plano de convênio cadastrado para este período.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    ' Called again with the row's number to refresh dtValidacao before the
                    ' minimum-date checks.
                    If Not funDataInclusao(glfArraybenef(Row).nrDependente) Then
                        supSMsgBox("Não foi encontrado o dependente informado!", vbInformation)
                        Cancel = True
                        Exit Sub
                    Else

                        If glfArraybenef(Row).nrDependente = "" Then
                            supSMsgBox("Número de dependente é obrigatório.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                    End If

                    ' The start may equal the end date but may not be later.
                    If IsDate6(glfArraybenef(Row).dtFim) And Value <> "" Then
                        If CDate6(Value) > CDate6(glfArraybenef(Row).dtFim) Then
                            supSMsgBox("Data inválida", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    If Value = "" Then
                        supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    If trgBenef.ColumnIndex = 8 Then
                        If Not supValidaData(trgBenef, Value) Or glfArraybenef(Row).nrDependente = "" Then
                            Cancel = True
                            Exit Sub
                        Else

                            If glfArraybenef(Row).nrDependente = "0" Then

                                ' "01/" plus dtValidacao formatted as mm/yyyy builds the first day
                                ' of that month, so any day in the admission month is accepted.
                                If CDate6(Value) < CDate6("01/" & Format6(glfArraybenef(Row).dtValidacao, "mm/yyyy", 0, 0)) Then
                                    supSMsgBox("Data de inclusão no plano de saúde não pode ser menor do que data de início de relação do dependente ou que o primeiro dia do mês da admissão do titular.", vbExclamation)
                                    Cancel = True
                                    Exit Sub
                                End If
                            Else
                                If Not supCreateRecordset("Select CdDependente, CdPessoa, DtInicioRelacao" & " from DEPENDENTE" & " where CdDependente = " & Val(glfArraybenef(Row).nrDependente) & " and CdPessoa = " & SelecaoFuncionario.Codigo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eSnapshot, glbPlataforma) Then
                                    Screen6.MousePointer = MousePointerConstants.vbDefault
                                    Cancel = True
                                    Exit Sub
                                Else

                                    If Not glbSnapShot.EOF Then

                                        If IsNull(glbSnapShot("dtInicioRelacao").Value) Then
                                            ' A dependent with no DtInicioRelacao falls back to
                                            ' the first day of the month held in dtValidacao,
                                            ' which funDataInclusao set from the admission date.
                                            If CDate6(Value) < CDate6("01/" & Format6(glfArraybenef(Row).dtValidacao, "mm/yyyy", 0, 0)) Then
                                                supSMsgBox("Data de inclusão no plano de saúde não pode ser menor do que data de início de relação do dependente ou que o primeiro dia do mês da admissão do titular.", vbExclamation)
                                                Cancel = True
                                                Exit Sub
                                            End If
                                        Else
                                            ' With DtInicioRelacao present, the exact date is the
                                            ' minimum, so there is no rounding to the first of the
                                            ' month here.
                                            glfArraybenef(trgBenef.RowIndex).dtValidacao = glbSnapShot("dtInicioRelacao").Value
                                            If CDate6(Value) < CDate6(glfArraybenef(Row).dtValidacao) Then
                                                supSMsgBox("Data de inclusão no plano de saúde não pode ser menor do que data de início de relação do dependente ou que o primeiro dia do mês da admissão do titular.", vbExclamation)
                                                Cancel = True
                                                Exit Sub
                                            End If
                                        End If
                                    End If

                                End If
                            End If
                        End If
                    End If

                    glfArraybenef(Row).dtInclusao = Value

                ' End date. It must not be earlier than the inclusion date, the row must already
                ' have its required cells, and a date inside another stored period of this
                ' dependent is rejected. An empty end date is allowed and is saved as NULL by
                ' Grava.
                Case 9
                    If glfArraybenef(Row).dtInclusao <> "" And Value <> "" Then
                        If CDate6(Value) < CDate6(glfArraybenef(Row).dtInclusao) Then
                            supSMsgBox("Data inválida.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    ' glfinMensalidadeValor is converted to Boolean here. With "0" (False), only
                    ' inSOS and inInscricao are required; with a true setting, the plan is
                    ' required too. These checks set Cancel without leaving, so the later checks
                    ' still run.
                    If Not glfinMensalidadeValor Then
                        If Trim(glfArraybenef(Row).inSOS) = "" Or Trim(glfArraybenef(Row).inInscricao) = "" Then
                            supSMsgBox("Existem campos obrigatórios.", vbExclamation)
                            Cancel = True
                        End If
                    Else
                        If glfArraybenef(Row).cdPlano = "" Or glfArraybenef(Row).inSOS = "" Or glfArraybenef(Row).inInscricao = "" Then
                            supSMsgBox("Existem campos obrigatórios.", vbExclamation)
                            Cancel = True
                        End If
                    End If

                    ' Empty end dates skip date validation. Filled ones go through supValidaData.
                    If Trim(Value) <> "" Then
                        If Not supValidaData(trgBenef, Value) Then
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    If IsDate6(Value) And Not IsNull(glfArraybenef(Row).dtAnteriorFim) Then
                        Dim pSQL As String = "Select nrDependente" & " from PlanoBeneficiarioDep" & " where CdPessoa = " & SelecaoFuncionario.Codigo
                        pSQL = pSQL & " and cdMatricula = " & Val(SelecaoFuncionario.Matricula)
                        pSQL = pSQL & " and cdOperadora = " & Val(Me.mskcdOperadora.Text)
                        pSQL = pSQL & " and sqContrato = " & Val(Me.mskSqContrato.Text)
                        pSQL = pSQL & " and nrDependente = " & Val(glfArraybenef(Row).nrDependente)

                        If trgBenef.ColumnVisible(4) = False Then
                            If Trim(glfArraybenef(Row).cdPlano) = "" Then
                                glfArraybenef(Row).cdPlano = "1"
                            End If
                        End If

                        ' Leaving out the row's own stored end date (dtAnteriorFim) stops the
                        ' period being edited from matching itself in the range test.
                        pSQL = pSQL & " and dtFim <> #" & Format6(glfArraybenef(Row).dtAnteriorFim, "mm/dd/yyyy", 0, 0) & "#"
                        pSQL = pSQL & " and #" & Format6(Value, "mm/dd/yyyy", 0, 0) & "# between dtInclusao and dtFim"
                        If Not supCreateRecordset(pSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eSnapshot, glbPlataforma) Then
                            Screen6.MousePointer = MousePointerConstants.vbDefault
                            Exit Sub
                        End If

                        If Not glbSnapShot.EOF Then
                            supSMsgBox("Dependente já possui plano de convênio cadastrado para este período.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    glfArraybenef(Row).dtFim = Value
            End Select

            Call trgBenef.Refresh(trgBenef.RowIndex)

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        Finally
            glbSnapShot.Close()
        End Try

    End Sub


    ''' <summary>
    ''' Decides whether the next validation of column 6 or 7 may accept an empty value. The flag is
    ''' set only for a backward move (Proxima False) within the current row, from a column between 4
    ''' and 7 to a lower column. The row's dependent number must also read as 0, either the holder
    ''' or a blank row, because Val("") is 0. A move to another row, or a forward move, clears it.
    ''' </summary>
    Public Sub trgBenef_CellWillChange(ByRef lin As Integer, ByRef col As Short, ByRef Proxima As Boolean, ByRef Cancel As Boolean)
        Try
            If Not Proxima And Val(glfArraybenef(lin).nrDependente) = 0 Then

                'voltando célula
                If lin = trgBenef.RowIndex Then
                    ' For example, moving from column 6 back to column 5 sets the flag. Moving
                    ' from column 6 to column 8 does not, and leaves the flag unchanged.
                    If (trgBenef.ColumnIndex = 5 And col < 5) Or (trgBenef.ColumnIndex = 4 And col < 4) Or (trgBenef.ColumnIndex = 6 And col < 6) Or (trgBenef.ColumnIndex = 7 And col < 7) Then
                        glfVoltaCelulaSemPreencher = True
                    End If
                ElseIf lin <> trgBenef.RowIndex Then
                    glfVoltaCelulaSemPreencher = False
                End If
            Else
                glfVoltaCelulaSemPreencher = False
            End If

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try

    End Sub

#End Region

#Region " *** ROTINAS ***"

    ''' <summary>
    ''' Clears the form one stage at a time, depending on which fields are still enabled. With the
    ''' operator box disabled (grid editing), it reopens the operator, empties the grid and disables
    ''' Grava and Exclui. With the operator enabled but the employee fields locked, it unlocks them
    ''' and clears the operator. With everything enabled, it empties all header fields and returns
    ''' before the common reset.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            'ABA CADASTRO
            If mskcdOperadora.Enabled = True Then
                ' The first stage returns early, so only the later stages reach the reset of
                ' glbCdAtivo, Carga Inicial and the history box below.
                If txtCdMatricula.Enabled = True And txtNmFuncionario.Enabled = True Then
                    txtNmFuncionario.Clear()
                    txtCdMatricula.Clear()
                    mskSqContrato.Clear()
                    mskcdOperadora.Clear()
                    supVoltaCampo(txtNmFuncionario)
                    Exit Sub
                Else
                    txtNmFuncionario.Enabled = True
                    txtCdMatricula.Enabled = True
                    mskcdOperadora.Clear()
                    supVoltaCampo(txtCdMatricula)
                End If
            Else
                mskcdOperadora.Enabled = True
                Limpa_Grid()
                supVoltaCampo(mskcdOperadora)
                'Atribui valores default para o flag da mensalidade
                sbbButtonBar.Buttons("Grava").Enabled = False
                sbbButtonBar.Buttons("Exclui").Enabled = False
            End If

            ' Common reset: glbCdAtivo goes back to 0, Carga Inicial is enabled again, and the
            ' history box is unticked and disabled until an operator is accepted.
            glbCdAtivo = 0
            HabilitaBotaoImporta()
            chkHistoricoCompleto.Enabled = False
            chkHistoricoCompleto.Value = 0

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The only place that enables the Carga Inicial button. It is called from Form_Load and
    ''' sbbButtonBar_Limpa.
    ''' </summary>
    Private Sub HabilitaBotaoImporta()

        sbbButtonBar.Buttons("Carga Inicial").Enabled = True

    End Sub

    ''' <summary>
    ''' Prepares the form. It creates the employee selector over the three header boxes and runs the
    ''' PlanoBeneficiarioDep key adjustment. It then turns on FetchAttributes for every grid column,
    ''' loads the kinship list through Limpa_Grid and records whether the month's calculation is
    ''' closed.
    ''' </summary>
    Public Sub Form_Load()
        Try

            ' Binding the selector to these boxes is what later raises AposSelecaoCompleta and
            ' supplies Matricula, Contrato and Codigo.
            SelecaoFuncionario = New clsSelecionarFuncionario(Me.Form, Me.txtNmFuncionario, Me.txtCdMatricula, Me.mskSqContrato, "Beneficiários Plano Saúde", False)

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ajustaPropriedadesPadrao(Me.Form)
            subAjustaTabela()

            Dim pCount As Short
            For pCount = 1 To trgBenef.Columns
                ' Column indexes run from 1 to Columns, matching the 1-based columns used by
                ' Fetch.
                trgBenef.Column(pCount).FetchAttributes = True
            Next

            dadosSelecaoFuncionario.dtAte = glbDtRef

            Call Limpa_Grid()

            ' Uses the same check as Grava and Exclui.
            If VerificaCalculoFechado(0, 9) Then
                locCalculoFechado = True
            Else
                locCalculoFechado = False
            End If

            Call HabilitaBotaoImporta()

            chkHistoricoCompleto.Enabled = False

            glfVoltaCelulaSemPreencher = False

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub


    Public Sub Form_Unload(ByRef Cancel As Short)
        Try
            SelecaoFuncionario.Finalize()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Empties the rows and rebuilds column 3's value list from GrauDependencia. glbSQL keeps this
    ''' query afterwards, and MontaGrid runs it again for each loaded row. Finally closes
    ''' glbSnapShot even when the query fails.
    ''' </summary>
    Private Sub Limpa_Grid()
        Dim pcontador As Short

        Try
            ' Only the placeholder is kept, and the grid is set to 0 rows.
            ReDim glfArraybenef(0)

            trgBenef.Rows = 0

            glbSQL = "Select cdGrauDependencia, dsGrauDependencia from GrauDependencia"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eSnapshot, glbPlataforma) Then
                Exit Sub
            End If

            trgBenef.VListCount = 0
            trgBenef.VListColumn = 3
            trgBenef.VListStyle = 1

            If Not glbSnapShot.EOF Then
                ' RecordCount + 1 slots: slot 1 is "Titular" with code "0", and the rest follow
                ' query order. VListData takes the description and VListText the code. With 4
                ' kinship records, the list holds 5 entries.
                trgBenef.VListCount = glbSnapShot.RecordCount + 1
                trgBenef.VListStyle = 1
                trgBenef.VListData(1) = "Titular"
                trgBenef.VListText(1) = "0"
                Do While Not glbSnapShot.EOF
                    For pcontador = 2 To trgBenef.VListCount
                        trgBenef.VListStyle = 1
                        trgBenef.VListData(pcontador) = glbSnapShot("DsGrauDependencia").Value
                        trgBenef.VListText(pcontador) = glbSnapShot("cdGrauDependencia").Value
                        glbSnapShot.MoveNext()
                    Next pcontador
                Loop
            End If

        Catch ex As Exception
            Call supTrataErro(Err(), Nothing)
        Finally
            glbSnapShot.Close()

        End Try

    End Sub
    ''' <summary>
    ''' Loads the stored periods of the selected contract for this operator and appends a blank row
    ''' for new entries. Each row's display texts are built from lookups: the person's name, kinship
    ''' as "code - text", plan as "code-description", and, for plans without automatic progression,
    ''' the band as "start-end ano(s)". It ends by reloading glfinMensalidadeValor and showing
    ''' columns 4 and 5 according to it.
    ''' </summary>
    Private Sub MontaGrid()
        Dim pSQL As String = ""

        Dim rsTemporariaDependentes As VBLibrary.DAORecordset

        Dim pIdadeAtual As Short

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        ' Starts from an empty array and grid so rows of a previous employee or operator never
        ' remain.
        Call Limpa_Grid()

        SelecaoFuncionario.MostrarSituacao("", "", 242, 68)

        LocDtAdmissao = BuscaInformacaoFuncionario(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, "dtAdmissao")

        locdtRescisao = BuscaInformacaoFuncionario(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, "dtCalcRescisao")

        DoEvents6()
        ReDim glfArraybenef(0)

        pSQL = "Select PD.*  from PlanoBeneficiarioDep PD "
        pSQL = pSQL & " where PD.CdMatricula = " & Val(SelecaoFuncionario.Matricula)
        pSQL = pSQL & " and PD.SqContrato = " & SelecaoFuncionario.Contrato
        pSQL = pSQL & " and PD.cdOperadora = " & Val(Me.mskcdOperadora.Text)

        ' Unticked shows periods open on glbDtRef, meaning no end date or an end on or after that
        ' date. Ticked shows every period, latest end date first. Grava deletes using the same
        ' filter.
        If chkHistoricoCompleto.Value <> 1 Then
            pSQL = pSQL & " and (PD.DtFim IS NULL OR PD.dtFim >= #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)"
        Else
            pSQL = pSQL & " ORDER BY PD.DtFim DESC"
        End If

        If Not supCreateRecordset(pSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eSnapshot, glbPlataforma, rsTemporariaDependentes) Then
            Exit Sub
        End If

        If Not rsTemporariaDependentes.EOF Then
            Do While Not rsTemporariaDependentes.EOF

                ' The array grows by one per record, so element n matches the nth record in query
                ' order.
                ReDim Preserve glfArraybenef(UBound6(glfArraybenef, 1) + 1)

                If glfinMensalidadeValor Then
                    glfArraybenef(UBound6(glfArraybenef, 1)).nrFaixaEtariaDe = BuscaInformacaoTabela("GP", _
                                   "OperadoraPlanoFaixas", " cdOperadora = " & Val(Me.mskcdOperadora.Text) & " and cdPlano = " & _
                                rsTemporariaDependentes("cdPlano").Value & " and nrFaixaEtariaDe = " & _
                                rsTemporariaDependentes("nrFaixaEtariaDe").Value, "nrFaixaEtariaDe")
                End If

                glfArraybenef(UBound6(glfArraybenef, 1)).nrDependente = rsTemporariaDependentes("nrDependente").Value

                ' cdPessoaDep 0 marks the holder, whose name is read through cdPessoa.
                glfArraybenef(UBound6(glfArraybenef, 1)).nmDependente = BuscaDescricao("Pessoa", If(rsTemporariaDependentes("cdPessoaDep").Value = 0, _
                    rsTemporariaDependentes("cdPessoa").Value, rsTemporariaDependentes("cdPessoaDep").Value), "cdPessoa", "nmPessoa", "")

                If IsNull(rsTemporariaDependentes("cdGrauParentesco").Value) Then
                    glfArraybenef(UBound6(glfArraybenef, 1)).cdGrauParentesco = ""
                Else
                    glfArraybenef(UBound6(glfArraybenef, 1)).cdGrauParentesco = rsTemporariaDependentes("cdGrauParentesco").Value
                End If

                glfArraybenef(UBound6(glfArraybenef, 1)).cdPlano = rsTemporariaDependentes("cdPlano").Value
                ' Plan display is "code-description" looked up for this operator, for example plan
                ' 3 described as X gives "3-X".
                glfArraybenef(UBound6(glfArraybenef, 1)).dsPlano = rsTemporariaDependentes("cdPlano").Value & "-" & BuscaInformacaoTabela("GP", "OperadoraPlano", " cdOperadora = " & Val(Me.mskcdOperadora.Text) & " and cdPlano = " & rsTemporariaDependentes("cdPlano").Value, "dsPlano")

                pSQL = "select * from OperadoraPlano"
                pSQL = pSQL & " where cdOperadora = " & Val(Me.mskcdOperadora.Text)
                pSQL = pSQL & " and cdPlano = " & rsTemporariaDependentes("cdPlano").Value
                pSQL = pSQL & " and inProgressaoAutomaticaFaixaEtaria = -1"

                If Not supCreateRecordset(pSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eSnapshot, glbPlataforma) Then
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub
                End If

                ' Plans with automatic progression keep the stored band start and show no band
                ' text. Other plans with a band start of 0 or more, under a setting that reads
                ' True, get a band text.
                If Not glbSnapShot.EOF Then
                    glfArraybenef(UBound6(glfArraybenef, 1)).nrFaixaEtariaCompleta = ""
                    glfArraybenef(UBound6(glfArraybenef, 1)).nrFaixaEtariaDe = rsTemporariaDependentes("nrFaixaEtariaDe").Value
                Else
                    If glfinMensalidadeValor And rsTemporariaDependentes("nrFaixaEtariaDe").Value >= 0 Then
                        ' Band tables dated up to the reference date are ordered newest first.
                        ' Example: start 24 with end 28 gives "24-28 anos".
                        pIdadeAtual = Val(BuscaInformacaoTabela("GP", "OperadoraPlanoFaixas", " cdOperadora = " & Val(Me.mskcdOperadora.Text) & " and cdPlano = " & rsTemporariaDependentes("cdPlano").Value & " and nrFaixaEtariaDe = " & rsTemporariaDependentes("nrFaixaEtariaDe").Value & " AND dtMesAno <= '" & Format6(glbDtRef, "MM/DD/YYYY", 0, 0) & "' ORDER BY dtMesAno DESC", "nrFaixaEtariaAte"))

                        glfArraybenef(UBound6(glfArraybenef, 1)).nrFaixaEtariaCompleta = rsTemporariaDependentes("nrFaixaEtariaDe").Value & "-" & pIdadeAtual & If(pIdadeAtual > 1, " anos", " ano")

                    End If

                End If

                glbSnapShot.Close()


                glfArraybenef(UBound6(glfArraybenef, 1)).inSOS = rsTemporariaDependentes("inSOS").Value
                glfArraybenef(UBound6(glfArraybenef, 1)).inInscricao = rsTemporariaDependentes("inInscricao").Value
                glfArraybenef(UBound6(glfArraybenef, 1)).dtInclusao = rsTemporariaDependentes("dtInclusao").Value
                ' dtAnterior and dtAnteriorFim keep the stored dates so CellValidate's overlap
                ' checks leave out this row's own period.
                glfArraybenef(UBound6(glfArraybenef, 1)).dtAnterior = rsTemporariaDependentes("dtInclusao").Value


                ' A null end date leaves both fields empty, and Grava then writes NULL again.
                If Not IsNull(rsTemporariaDependentes("dtFim").Value) Then
                    glfArraybenef(UBound6(glfArraybenef, 1)).dtFim = rsTemporariaDependentes("dtFim").Value
                    glfArraybenef(UBound6(glfArraybenef, 1)).dtAnteriorFim = rsTemporariaDependentes("dtFim").Value
                End If


                pSQL = "select GrauDependencia.DsGrauDependencia"
                pSQL = pSQL & " from GrauDependencia"
                pSQL = pSQL & " where GrauDependencia.CdGrauDependencia = " & Val(glfArraybenef(UBound6(glfArraybenef, 1)).cdGrauParentesco)


                If Not supCreateRecordset(pSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eSnapshot, glbPlataforma) Then
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub
                End If

                If Not glbSnapShot.EOF Then
                    glfArraybenef(UBound6(glfArraybenef, 1)).cdGrauParentesco &= " - " & glbSnapShot("DsGrauDependencia").Value
                End If

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eSnapshot, glbPlataforma) Then
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub
                End If
                glbSnapShot.Close()


                ' A kinship code of 0, or an empty one that Val also reads as 0, gets " - Titular"
                ' appended. An empty code therefore shows " - Titular".
                If Val(glfArraybenef(UBound6(glfArraybenef, 1)).cdGrauParentesco) = 0 Then
                    glfArraybenef(UBound6(glfArraybenef, 1)).cdGrauParentesco &= " - Titular"
                End If

                ' Any non-zero inProgressaoAutomaticaFaixaEtaria counts as automatic, and this
                ' flag drives the column-5 lock.
                glfArraybenef(UBound6(glfArraybenef, 1)).InControleFaixa = If(Val(BuscaInformacaoTabela("GP", "OperadoraPlano", " cdOperadora = " & Val(Me.mskcdOperadora.Text) & " and cdPlano = " & rsTemporariaDependentes("cdPlano").Value, "inProgressaoAutomaticaFaixaEtaria")) = 0, False, True)

                rsTemporariaDependentes.MoveNext()
            Loop
        End If
        rsTemporariaDependentes.Close()


        ' A trailing blank row is always added, so the grid has at least one row even with no
        ' stored periods.
        IncluiNovaLinha()

        trgBenef.Rows = UBound6(glfArraybenef, 1)

        locExcluiFicha = False

        ' Reloaded after the rows are built. An empty result returns focus to the history box
        ' before the column visibility is set.
        glfinMensalidadeValor = BuscaInformacaoTabela("GP", "OperadoraConvenioVerba", " cdOperadora = " & Val(Me.mskcdOperadora.Text) & " and dtMesAno = '" & Format6(glbDtRef, "MM/DD/YYYY", 0, 0) & "'", "inMensalidadeValor")

        If Trim(glfinMensalidadeValor) = "" Then
            supSMsgBox("Operadora de convênio informada não possui parametrização para o mês " & Format6(glbDtRef, "MM/YYYY", 0, 0) & ".", vbInformation)
            supVoltaCampo(chkHistoricoCompleto)
            Exit Sub
        End If

        ' The columns are visible only when the setting converts to True. With "0" they are
        ' hidden, and Grava then forces plan and band to 1.
        trgBenef.ColumnVisible(4) = glfinMensalidadeValor
        trgBenef.ColumnVisible(5) = glfinMensalidadeValor


        Screen6.MousePointer = MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Returns True when, for some operator, the selected contract has a FichaFinanceira entry with
    ''' competence year 2010 under the operator's employee or company verba. A verba of type "F" is
    ''' first expanded into the verba codes its formula lists. Any query failure or exception also
    ''' returns True. Only a full pass over all operators with no match returns False, and
    ''' SelecaoFuncionario_AposSelecao then stops.
    ''' </summary>
    Private Function FunVerificaVerbaExiste() As Boolean
        Dim pSQL As String = ""
        Dim hasVM As String
        Dim poperadora As Short
        Dim prsFichaFinanceira As VBLibrary.DAORecordset
        Dim prsOperadoraConvenio As VBLibrary.DAORecordset

        Dim pSQLListaVerba As String = ""
        Dim pFormula As String = ""
        Dim pcodVerbaBase As Short
        Dim pcdVerbaEmpresa As Short

        Dim pNovoSQLListaVerba As String = ""


        FunVerificaVerbaExiste = False

        Try

            ' Every operator is checked, whatever is in the operator box.
            pSQL = "Select distinct CDOPERADORA from OperadoraConvenio"
            If Not supCreateRecordset(pSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eSnapshot, glbPlataforma, prsOperadoraConvenio) Then
                FunVerificaVerbaExiste = True
                Exit Function
            End If

            While Not prsOperadoraConvenio.EOF

                poperadora = prsOperadoraConvenio("cdOperadora").Value


                ' Only the first parameter row of the operator is used, whatever its month.
                pSQL = "Select top 1 cdVerbaBaseFuncionario, cdVerbaEmpresa from OperadoraConvenioVerba"
                pSQL = pSQL & " WHERE cdOperadora = " & poperadora
                If Not supCreateRecordset(pSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eSnapshot, glbPlataforma) Then
                    FunVerificaVerbaExiste = True
                    Exit Function
                Else
                    If Not glbSnapShot.EOF Then
                        pcodVerbaBase = glbSnapShot("cdVerbaBaseFuncionario").Value 'lembrando que codBase pode receber tanto "VC" quando "final"
                        pcdVerbaEmpresa = glbSnapShot("cdVerbaEmpresa").Value
                    End If
                End If

                pSQLListaVerba = ""
                pSQL = "Select * from VERBA "
                pSQL = pSQL & " WHERE cdVerba = " & pcodVerbaBase
                If Not supCreateRecordset(pSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eSnapshot, glbPlataforma) Then
                    FunVerificaVerbaExiste = True
                    Exit Function
                Else
                    If Not glbSnapShot.EOF Then
                        ' The formula text is scanned for "VM" markers. The four characters after
                        ' each marker are read as a verba code, then the text is cut six
                        ' characters on. Example: "VM0012+VM0034" yields "12,34".
                        If glbSnapShot("tpVerba").Value = "F" Then

                            'Se é do tipo Lista de Verba,então deve-se buscar os códigos das verbas que a determinada
                            'LISTA aponta.
                            pSQL = "SELECT * from Formula WHERE  cdFormula = " & glbSnapShot("cdFormula").Value
                            If Not supCreateRecordset(pSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eSnapshot, glbPlataforma) Then
                                FunVerificaVerbaExiste = True
                                Exit Function
                            Else
                                If Not glbSnapShot.EOF Then
                                    pFormula = glbSnapShot("dsComposicaoFormula").Value

                                    ' The loop stops once five characters or fewer remain, so a
                                    ' trailing marker needs its four digits to be read.
                                    While Len6(pFormula) > 5
                                        hasVM = InStr(1, pFormula, "VM")

                                        If hasVM > 0 Then

                                            pFormula = Mid(pFormula, hasVM)

                                            If Trim(pSQLListaVerba) = "" Then
                                                pSQLListaVerba = pSQLListaVerba & CShort(Mid(pFormula, 3, 4))
                                            Else
                                                pSQLListaVerba = pSQLListaVerba & "," & CShort(Mid(pFormula, 3, 4))
                                            End If

                                        End If

                                        pFormula = Mid(pFormula, 7)
                                    End While

                                End If
                            End If
                        End If
                    End If
                End If

                pNovoSQLListaVerba = ""
                pSQL = "Select * from VERBA "
                pSQL = pSQL & " WHERE cdVerba = " & pcdVerbaEmpresa
                If Not supCreateRecordset(pSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eSnapshot, glbPlataforma) Then
                    FunVerificaVerbaExiste = True
                    Exit Function
                Else
                    If Not glbSnapShot.EOF Then
                        If glbSnapShot("tpVerba").Value = "F" Then

                            'Se é do tipo Lista de Verba,então deve-se buscar os códigos das verbas que a determinada
                            'LISTA aponta.
                            pSQL = "SELECT * from Formula WHERE  cdFormula = " & glbSnapShot("cdFormula").Value
                            If Not supCreateRecordset(pSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eSnapshot, glbPlataforma) Then
                                FunVerificaVerbaExiste = True
                                Exit Function
                            Else
                                If Not glbSnapShot.EOF Then
                                    pFormula = glbSnapShot("dsComposicaoFormula").Value

                                    While Len6(pFormula) > 5
                                        hasVM = InStr(1, pFormula, "VM")

                                        If hasVM > 0 Then

                                            pFormula = Mid(pFormula, hasVM)

                                            If Trim(pNovoSQLListaVerba) = "" Then
                                                pNovoSQLListaVerba = pNovoSQLListaVerba & CShort(Mid(pFormula, 3, 4))
                                            Else
                                                pNovoSQLListaVerba = pNovoSQLListaVerba & "," & CShort(Mid(pFormula, 3, 4))
                                            End If

                                        End If

                                        pFormula = Mid(pFormula, 7)
                                    End While

                                End If
                            End If
                        End If
                    End If
                End If

                ' One matching FichaFinanceira row is enough, hence top 1.
                pSQL = "Select top 1 * from FichaFinanceira"
                pSQL = pSQL & " WHERE FichaFinanceira.cdMatricula = " & Val(SelecaoFuncionario.Matricula)
                pSQL = pSQL & " and FichaFinanceira.sqcontrato = " & Val(mskSqContrato.Text)

                If Trim(pSQLListaVerba) = "" Then
                    pSQL = pSQL & " and (FichaFinanceira.cdVerba = " & pcodVerbaBase
                Else
                    pSQL = pSQL & " and (FichaFinanceira.cdVerba in (" & pSQLListaVerba & ")"
                End If

                ' Closes the parenthesis opened above. With a company verba list, or a positive
                ' company verba, the test becomes "base or company"; otherwise only the base verba
                ' is tested. Example: base 10 and company 20 give (cdVerba = 10 or cdVerba = 20).
                If Trim(pNovoSQLListaVerba) = "" And Val(pcdVerbaEmpresa) > 0 Then
                    pSQL = pSQL & " or FichaFinanceira.cdVerba = " & pcdVerbaEmpresa & ")"
                ElseIf Trim(pNovoSQLListaVerba) <> "" Then
                    pSQL = pSQL & " or FichaFinanceira.cdVerba in (" & pNovoSQLListaVerba & "))"
                Else
                    pSQL = pSQL & ")"
                End If
                ' The competence year is fixed in the query rather than taken from glbDtRef.
                pSQL = pSQL & " and YEAR(FichaFinanceira.dtCompetencia) = 2010 "

                If Not supCreateRecordset(pSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eSnapshot, glbPlataforma, prsFichaFinanceira) Then
                    FunVerificaVerbaExiste = True
                    Exit Function
                Else
                    If Not prsFichaFinanceira.EOF Then
                        FunVerificaVerbaExiste = True
                        Exit Function
                    End If
                End If


                prsOperadoraConvenio.MoveNext()
            End While

        Catch ex As Exception
            FunVerificaVerbaExiste = True
        End Try

    End Function
    ''' <summary>
    ''' Adjusts PlanoBeneficiarioDep's primary key in three independent steps, for cdPessoa,
    ''' cdPessoaDep and cdPlano, each run when AuditaBaseDados returns True for that column. Each
    ''' step drops PK_PlanoBeneficiarioDep, makes the column NOT NULL and recreates the key in the
    ''' current platform's syntax. The cdPlano step also makes dtInclusao NOT NULL and adds cdPlano
    ''' and dtInclusao to the key.
    ''' </summary>
    Private Sub subAjustaTabela()

        Dim pstrSQL As String = ""

        'Retira a chave primaria
        If AuditaBaseDados("GP", "PlanoBeneficiarioDep", "cdPessoa", "I", 0) Then

            ' The key must be dropped before a column inside it can be altered.
            pstrSQL = " ALTER TABLE PlanoBeneficiarioDep DROP CONSTRAINT PK_PlanoBeneficiarioDep "

            If Not supCreateRecordset(pstrSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eExecuteSQL, glbPlataforma) Then
                GoTo Trata_erro
            End If

            'Essa alteracao ja não tem itens dependentes que deveriam estar Null
            If glbPlataforma = 2 Then
                pstrSQL = " ALTER TABLE PlanoBeneficiarioDep ALTER COLUMN cdPessoa FLOAT NOT NULL "
            Else
                pstrSQL = " ALTER TABLE PlanoBeneficiarioDep ALTER COLUMN cdPessoa FLOAT  NOT NULL "
            End If

            If Not supCreateRecordset(pstrSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eExecuteSQL, glbPlataforma) Then
                GoTo Trata_erro
            End If

            ' Platform 1 builds the key as an index WITH PRIMARY, platform 2 as a clustered
            ' constraint, and the rest with plain ADD PRIMARY KEY.
            If glbPlataforma = 1 Then
                pstrSQL = "CREATE INDEX PrimaryKey ON PlanoBeneficiarioDep"
                pstrSQL = pstrSQL & "(cdMatricula, sqContrato, cdPessoa, cdOperadora, nrDependente, cdPessoaDep ) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                pstrSQL = "ALTER TABLE PlanoBeneficiarioDep WITH NOCHECK ADD"
                pstrSQL = pstrSQL & " CONSTRAINT PK_PlanoBeneficiarioDep PRIMARY KEY CLUSTERED"
                pstrSQL = pstrSQL & "(cdMatricula, sqContrato, cdPessoa, cdOperadora, nrDependente, cdPessoaDep )"
                pstrSQL = pstrSQL & " ON [PRIMARY]"
            Else
                'Oracle ou DB2
                pstrSQL = "ALTER TABLE PlanoBeneficiarioDep ADD PRIMARY KEY (cdMatricula, sqContrato, cdPessoa, cdOperadora, nrDependente, cdPessoaDep )"
            End If


            ' A failure to recreate the key does not stop the later steps. The statement and error
            ' are written to locFile, and glbRelatorioCancelado is set.
            If Not supCreateRecordset(pstrSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eExecuteSQL, glbPlataforma) Then
                FilePrintLine6(locFile, pstrSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())

                glbRelatorioCancelado = True
            Else
                ' On platform 1 the DAO TableDefs collection is refreshed, so later DAO calls see
                ' the changed index.
                If glbPlataforma = 1 Then
                    CType(glbDataBaseEmpresa.TableDefs, VBLibrary.DAOCollection(Of VBLibrary.DAOTableDef)).Refresh()
                End If
            End If
        End If

        'Retira a chave primaria
        If AuditaBaseDados("GP", "PlanoBeneficiarioDep", "cdPessoaDep", "I", 0) Then

            pstrSQL = " ALTER TABLE PlanoBeneficiarioDep DROP CONSTRAINT PK_PlanoBeneficiarioDep "

            If Not supCreateRecordset(pstrSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eExecuteSQL, glbPlataforma) Then
                GoTo Trata_erro
            End If

            'Essa alteracao ja não tem itens dependentes que deveriam estar Null
            If glbPlataforma = 2 Then
                pstrSQL = " ALTER TABLE PlanoBeneficiarioDep ALTER COLUMN cdPessoaDep FLOAT NOT NULL "
            Else
                pstrSQL = " ALTER TABLE PlanoBeneficiarioDep ALTER COLUMN cdPessoaDep FLOAT  NOT NULL "
            End If

            If Not supCreateRecordset(pstrSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eExecuteSQL, glbPlataforma) Then
                GoTo Trata_erro
            End If

            If glbPlataforma = 1 Then
                pstrSQL = "CREATE INDEX PrimaryKey ON PlanoBeneficiarioDep"
                pstrSQL = pstrSQL & "(cdMatricula, sqContrato, cdPessoa, cdOperadora, nrDependente, cdPessoaDep ) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                pstrSQL = "ALTER TABLE PlanoBeneficiarioDep WITH NOCHECK ADD"
                pstrSQL = pstrSQL & " CONSTRAINT PK_PlanoBeneficiarioDep PRIMARY KEY CLUSTERED"
                pstrSQL = pstrSQL & "(cdMatricula, sqContrato, cdPessoa, cdOperadora, nrDependente, cdPessoaDep )"
                pstrSQL = pstrSQL & " ON [PRIMARY]"
            Else
                'Oracle ou DB2
                pstrSQL = "ALTER TABLE PlanoBeneficiarioDep ADD PRIMARY KEY (cdMatricula, sqContrato, cdPessoa, cdOperadora, nrDependente, cdPessoaDep )"
            End If


            If Not supCreateRecordset(pstrSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eExecuteSQL, glbPlataforma) Then
                FilePrintLine6(locFile, pstrSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())

                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    CType(glbDataBaseEmpresa.TableDefs, VBLibrary.DAOCollection(Of VBLibrary.DAOTableDef)).Refresh()
                End If
            End If
        End If

        'Retira a chave primaria
        If AuditaBaseDados("GP", "PlanoBeneficiarioDep", "cdPlano", "I", 0) Then

            ' A failure while dropping or altering jumps to Trata_erro at the end of the method,
            ' skipping the rest of that step and any later step.
            pstrSQL = " ALTER TABLE PlanoBeneficiarioDep DROP CONSTRAINT PK_PlanoBeneficiarioDep "

            If Not supCreateRecordset(pstrSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eExecuteSQL, glbPlataforma) Then
                GoTo Trata_erro
            End If


            If glbPlataforma = 2 Then
                pstrSQL = " ALTER TABLE PlanoBeneficiarioDep ALTER COLUMN cdPlano SMALLINT NOT NULL "
            Else
                pstrSQL = " ALTER TABLE PlanoBeneficiarioDep ALTER COLUMN cdPlano INTEGER  NOT NULL "
            End If

            If Not supCreateRecordset(pstrSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eExecuteSQL, glbPlataforma) Then
                GoTo Trata_erro
            End If

            If glbPlataforma = 2 Then
                pstrSQL = " ALTER TABLE PlanoBeneficiarioDep ALTER COLUMN dtInclusao DATETIME NOT NULL "
            Else
                pstrSQL = " ALTER TABLE PlanoBeneficiarioDep ALTER COLUMN dtInclusao DATETIME  NOT NULL "
            End If

            If Not supCreateRecordset(pstrSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eExecuteSQL, glbPlataforma) Then
                GoTo Trata_erro
            End If

            ' This key also includes cdPlano and dtInclusao, so one dependent may have several
            ' periods and plans.
            If glbPlataforma = 1 Then
                pstrSQL = "CREATE INDEX PrimaryKey ON PlanoBeneficiarioDep"
                pstrSQL = pstrSQL & "(cdMatricula, sqContrato, cdPessoa, cdOperadora, nrDependente, cdPessoaDep, cdPlano, dtInclusao ) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                pstrSQL = "ALTER TABLE PlanoBeneficiarioDep WITH NOCHECK ADD"
                pstrSQL = pstrSQL & " CONSTRAINT PK_PlanoBeneficiarioDep PRIMARY KEY CLUSTERED"
                pstrSQL = pstrSQL & "(cdMatricula, sqContrato, cdPessoa, cdOperadora, nrDependente, cdPessoaDep, cdPlano, dtInclusao )"
                pstrSQL = pstrSQL & " ON [PRIMARY]"
            Else
                'Oracle ou DB2
                pstrSQL = "ALTER TABLE PlanoBeneficiarioDep ADD PRIMARY KEY (cdMatricula, sqContrato, cdPessoa, cdOperadora, nrDependente, cdPessoaDep,cdPlano, dtInclusao )"
            End If


            ' Unlike the first two steps, a failure here only sets glbRelatorioCancelado and
            ' writes nothing to locFile.
            If Not supCreateRecordset(pstrSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eExecuteSQL, glbPlataforma) Then
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    CType(glbDataBaseEmpresa.TableDefs, VBLibrary.DAOCollection(Of VBLibrary.DAOTableDef)).Refresh()
                End If
            End If
        End If

Trata_erro:

    End Sub

    ''' <summary>
    ''' Runs after an employee is picked and continues only when FunVerificaVerbaExiste returns
    ''' True. If the contract then has no PlanoBeneficiarioDep rows, the user is offered an
    ''' automatic load from the dependents registry. That load uses
    ''' funCargaInicialBeneficiariosPlanoSaude with plan 0, with dependents included. Unticked
    ''' history counts only rows with no end date, and all operators count.
    ''' </summary>
    Public Sub SelecaoFuncionario_AposSelecao(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta

        Dim pstrSQL As String = ""

        Try

            ' False means no matching FichaFinanceira entry was found for any operator, and then
            ' nothing is offered.
            If FunVerificaVerbaExiste() = False Then
                Exit Sub
            End If

            pstrSQL = "Select PD.*  from PlanoBeneficiarioDep PD "
            pstrSQL = pstrSQL & " where PD.CdMatricula = " & Val(SelecaoFuncionario.Matricula)
            pstrSQL = pstrSQL & " and PD.SqContrato = " & SelecaoFuncionario.Contrato

            ' Unlike MontaGrid's filter, an end date on or after glbDtRef does not count here.
            ' Only a null end date does.
            If chkHistoricoCompleto.Value <> 1 Then
                pstrSQL = pstrSQL & " and PD.DtFim IS NULL "
            Else
                pstrSQL = pstrSQL & " ORDER BY PD.DtFim DESC"
            End If

            If Not supCreateRecordset(pstrSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eSnapshot, glbPlataforma) Then
                Exit Sub
            End If

            ' Declining the offer, or a load that fails, leaves the contract without
            ' beneficiaries.
            If glbSnapShot.EOF Then
                If supFMsgBox("Deseja que o sistema alimente os dependentes automaticamente, de acordo com os cadastros efetuados na funcionalidade Dependentes (Verbas)?", vbQuestion + vbYesNo, 0) = vbYes Then
                    If Not funCargaInicialBeneficiariosPlanoSaude(SelecaoFuncionario.Codigo, 0, False) Then
                        supSMsgBox("Não foi possível realizar a carga dos beneficiários do plano de saúde deste funcionário!", vbInformation)
                        Exit Sub
                    End If
                Else
                    Exit Sub
                End If
            End If

        Catch ex As Exception
            ' Errors are swallowed here, without a message. Finally only restores the pointer.
            Exit Sub
        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault

        End Try

    End Sub


#End Region
End Class
