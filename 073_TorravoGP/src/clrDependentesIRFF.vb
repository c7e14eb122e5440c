' Lets a user review and adjust the monthly count of income-tax dependents for one employee
' contract, covering the year before the reference date, and stores each month as a verba 1158 row
' in FichaFinanceira. Choosing an employee in the selector raises AposSelecaoCompleta, which runs
' ReabreArquivo. That fills LocDependentes slots 1 to 12 from dependent counts, saved
' FichaFinanceira rows, the IR table and payment dates. The grid reads those slots through Fetch
' and writes edited counts back through CellValidate. Saving walks the same twelve months inside
' one transaction, inserting, deleting or updating each month's row, and then clears the form.
Imports System.Windows.Forms
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUGRID
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Constants
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Public Class clrDependentesIRFF
    Inherits SUControlador

    ''' <summary>
    ''' Form_Load sets this to -1 so that only the first Form_Paint clears the form; that paint
    ''' resets it to 0.
    ''' </summary>
    Dim locPrimeiraVez As Short
    Dim locLen As Short

    ''' <summary>
    ''' After ReabreArquivo, slots 1 to 12 are the months and slot 0 is unused. campo1 holds the
    ''' month as MM/yyyy, campo2 the dependent count shown and saved, campo3 the stored monthly
    ''' value text, campo4 the per-dependent IR value and campo5 the payment date.
    ''' </summary>
    Private LocDependentes() As typQualquer

    ''' <summary>
    ''' Holds an instance only while subBuscaDtNbcasp runs.
    ''' </summary>
    Dim glfClasseHistorico As clsHistorico
    Dim glfDataBloqueio As String = ""
    ''' <summary>
    ''' Read once in Form_Load; trgDependentes_RowChange compares each month against it to decide
    ''' whether the grid can be edited.
    ''' </summary>
    Dim glfDataNBCASP As String = ""

    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario

    ''' <summary>
    ''' Reads the blocking date and the NBCASP date from a temporary clsHistorico instance and keeps
    ''' only the two strings.
    ''' </summary>
    Private Sub subBuscaDtNbcasp()

        ' Criando instância do Histórico
        Me.glfClasseHistorico = New clsHistorico
        Me.glfDataBloqueio = Me.glfClasseHistorico.DataBloqueio_Leitura()

        Me.glfDataNBCASP = Me.glfClasseHistorico.NBCASPData_Leitura()

        Me.glfClasseHistorico = Nothing

    End Sub
    ''' <summary>
    ''' Writes the twelve months held in LocDependentes back to FichaFinanceira. It uses the counts
    ''' in campo2, the per-dependent values in campo4 and the payment dates in campo5 that
    ''' ReabreArquivo and the grid left there.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim AntesOntem As Short
        Dim locAnoComparacao As Short


        ' Example: a glbDtRef in 2025 gives 2025, and every statement below uses locAnoComparacao
        ' - 1, so the rows written are months 01/2024 to 12/2024.
        locAnoComparacao = Year(CDate(glbDtRef))

        On Error GoTo TrataErro

        'inicia transação 
        supBeginTrans()

        ' Each pass first checks whether the month already has a row, then chooses insert, delete
        ' or update.
        For AntesOntem = 1 To 12
            glbSQL = "Select * from FichaFinanceira"

            glbSQL = glbSQL & " WHERE cdMatricula = " & Val(SelecaoFuncionario.Matricula)
            glbSQL = glbSQL & " AND sqContrato = " & Val(SelecaoFuncionario.Contrato)
            ' The row key is matrícula, contract, the first day of the month as a #mm/dd/yyyy#
            ' literal, calculation type 9, habilitação 1, verba 1158 and retificação 'B'. The
            ' delete and update below repeat this exact key, so they touch only the row this
            ' select checked.
            glbSQL = glbSQL & " AND dtCompetencia = #" & Format6("01/" & Format6(AntesOntem, "00") & "/" & locAnoComparacao - 1, "mm/dd/yyyy") & "#"

            glbSQL = glbSQL & " AND tpCalculo = 9"
            glbSQL = glbSQL & " AND sqHabilitacao = 1"
            glbSQL = glbSQL & " AND cdVerba = 1158"
            glbSQL = glbSQL & " AND inRetificacao = 'B'"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma) Then GoTo TrataErro 'cria recordset 
            ' No row yet: a row is inserted only for a count above zero, and a zero count with no
            ' row needs nothing.
            If glbSnapShot.EOF = True Then
                If Val(LocDependentes(AntesOntem).campo2) > 0 Then
                    glbSQL = "INSERT INTO FichaFinanceira "
                    glbSQL = glbSQL & "(cdMatricula, sqContrato, dtCompetencia, tpCalculo, sqHabilitacao, cdVerba, inRetificacao, dtPagamento, vlComplemento, vlBaseCalculo, vlIntegral, vlMensal, qtIntegral, qtMensal, inGerado, vlAuxiliar, qtHorasIntegral, qtHorasMensal, InHabilitadoMovto) VALUES ("
                    glbSQL = glbSQL & Val(SelecaoFuncionario.Matricula) & ", "
                    glbSQL = glbSQL & Val(SelecaoFuncionario.Contrato) & ", "
                    glbSQL = glbSQL & "#" & Format6("01/" & Format6(AntesOntem, "00") & "/" & locAnoComparacao - 1, "mm/dd/yyyy") & "#, "
                    glbSQL = glbSQL & 9 & ", "
                    glbSQL = glbSQL & 1 & ", "
                    glbSQL = glbSQL & 1158 & ", "
                    glbSQL = glbSQL & "'B', "
                    ' The payment date comes from campo5, which ReabreArquivo filled from
                    ' DataPagamento or with the first day of the month.
                    glbSQL = glbSQL & "#" & Format6(LocDependentes(AntesOntem).campo5, "mm/dd/yyyy") & "#, "

                    ' vlComplemento keeps the count as two-digit text, for example 2 becomes "02";
                    ' ReabreArquivo reads it back into campo2 on the next load.
                    glbSQL = glbSQL & "'" & Replace(Format6(LocDependentes(AntesOntem).campo2, "00"), "'", "''") & "', "
                    glbSQL = glbSQL & 0 & ", "
                    ' The amount is count times per-dependent value, for example 2 × 100.50 =
                    ' 201.00, written with a dot decimal separator. vlIntegral and vlMensal
                    ' receive the same amount.
                    glbSQL = glbSQL & supConverteNumeroFormatoAmericano(Val(LocDependentes(AntesOntem).campo2) * LocDependentes(AntesOntem).campo4) & ", "
                    glbSQL = glbSQL & supConverteNumeroFormatoAmericano(Val(LocDependentes(AntesOntem).campo2) * LocDependentes(AntesOntem).campo4) & ", "
                    glbSQL = glbSQL & 0 & ", "
                    glbSQL = glbSQL & 0 & ", "
                    glbSQL = glbSQL & "'S', "
                    glbSQL = glbSQL & 0 & ", "
                    glbSQL = glbSQL & 0 & ", "
                    glbSQL = glbSQL & 0 & ", "
                    glbSQL = glbSQL & "'S')"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AberturaExecutiva_LeituraEscrita, glbPlataforma) Then Exit Sub

                End If
                ' Skips ahead to close this month's select recordset.
                GoTo Prox_Mes
            End If

            ' A row exists but the count is now zero, so the row is removed instead of being kept
            ' with zero amounts.
            If Val(LocDependentes(AntesOntem).campo2) = 0 Then

                glbSQL = "Delete * from FichaFinanceira"
                glbSQL = glbSQL & " WHERE cdMatricula = " & Val(SelecaoFuncionario.Matricula)
                glbSQL = glbSQL & " AND sqContrato = " & Val(SelecaoFuncionario.Contrato)
                glbSQL = glbSQL & " AND dtCompetencia = #" & Format6("01/" & Format6(AntesOntem, "00") & "/" & locAnoComparacao - 1, "mm/dd/yyyy") & "#"
                glbSQL = glbSQL & " AND tpCalculo = 9"
                glbSQL = glbSQL & " AND sqHabilitacao = 1"
                glbSQL = glbSQL & " AND cdVerba = 1158"
                glbSQL = glbSQL & " AND inRetificacao = 'B'"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AberturaExecutiva_LeituraEscrita, glbPlataforma) Then GoTo TrataErro 'cria recordset 
                GoTo Prox_Mes
            End If

            ' A row exists and the count is nonzero: this rewrites only the text count and the two
            ' amounts, leaving the other stored columns as they were.
            glbSQL = "UPDATE FichaFinanceira SET "

            glbSQL = glbSQL & " vlComplemento ='" & Replace(Format6(LocDependentes(AntesOntem).campo2, "00"), "'", "''") & "', "
            glbSQL = glbSQL & " vlIntegral = " & supConverteNumeroFormatoAmericano(Val(LocDependentes(AntesOntem).campo2) * LocDependentes(AntesOntem).campo4) & ", "
            glbSQL = glbSQL & " vlMensal =" & supConverteNumeroFormatoAmericano(Val(LocDependentes(AntesOntem).campo2) * LocDependentes(AntesOntem).campo4)

            glbSQL = glbSQL & " WHERE cdMatricula = " & Val(SelecaoFuncionario.Matricula)
            glbSQL = glbSQL & " AND sqContrato = " & Val(SelecaoFuncionario.Contrato)
            glbSQL = glbSQL & " AND dtCompetencia = #" & Format6("01/" & Format6(AntesOntem, "00") & "/" & locAnoComparacao - 1, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & " AND tpCalculo = 9"
            glbSQL = glbSQL & " AND sqHabilitacao = 1"
            glbSQL = glbSQL & " AND cdVerba = 1158"
            glbSQL = glbSQL & " AND inRetificacao = 'B'"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AberturaExecutiva_LeituraEscrita, glbPlataforma) Then GoTo TrataErro 'cria recordset 

Prox_Mes:
            ' The insert, delete and update branches all arrive here after success, so the month's
            ' select recordset is closed before the next month opens another.
            glbSnapShot.Close()

        Next

        'Finaliza a transação
        supCommitTrans()


        ' After the commit the form is cleared, and Grava stays off until another employee is
        ' loaded.
        sbbButtonBar.Buttons("Grava").Enabled = False

        Call supLimpaForm(Me.Form)

        Exit Sub

TrataErro:
        '------------------------------------------------
        'Chamar a função supVerificaErro só para erros de banco de dados
        '-----------------------------------------------

        Select Case supVerificaErro(Err)
            ' A result of 1 resumes at the statement that raised the error, retrying it. A result
            ' of 2 clears the form, restores the pointer and leaves. Any other result falls
            ' through to End Sub.
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me.Form)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
        End Select

    End Sub
    ''' <summary>
    ''' Clear button: resets everything through Limpa_form.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            Limpa_form()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Counts the dependents registered for verba parcdVerba on the contract as of PData, which
    ''' ReabreArquivo passes as "01/MM/yyyy". The result is 0 when the query fails or finds nothing.
    ''' </summary>
    Private Function DependenteVerba(ByVal PMatricula, ByVal PContrato, ByVal PData, ByVal parcdVerba) As Short


        Dim locSnapDependentes As DAORecordset
        Dim locQtd As Short = 0

        ' On SQL Server a stored procedure does the counting, receiving verba, matrícula, contract
        ' and the date as a #mm/dd/yyyy# literal.
        If glbPlataforma = TipoPlataforma.SQLSERVER Then

            'Busca Dependentes por verba
            glbSQL = "EXEC sp_DependenteVerba "

            'Parâmetros: verba, matrícula, contrato, data de comparação
            glbSQL = glbSQL & parcdVerba
            glbSQL = glbSQL & ", " & Val(PMatricula)
            glbSQL = glbSQL & ", " & Val(PContrato)

            glbSQL = glbSQL & ", #" & Format6(PData, "mm/dd/yyyy") & "#"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma) Then Exit Function

            ' A null total leaves the function at its default of 0.
            If Not IsNull(glbSnapShot.Item("nrTotalDependenteVerba").Value) Then
                DependenteVerba = glbSnapShot.Item("nrTotalDependenteVerba").Value
            End If

            glbSnapShot.Close()

        Else

            ' Modificado porque há empresas com dependentes com idade limite atingida
            glbSQL = "Select InstalacaoDependente.InLimite, DependenteVerba.NrIdadeLimite,"
            ' On other platforms each dependent's birth date and age limit are fetched, and the
            ' counting is done in the loop below.
            glbSQL = glbSQL & " Pessoa.DtNascimento"
            glbSQL = glbSQL & " From DependenteVerba, Dependente, InstalacaoDependente, Pessoa"
            glbSQL = glbSQL & " Where ((DependenteVerba.cdMatricula =" & Val(PMatricula)
            glbSQL = glbSQL & " and DependenteVerba.sqContrato =" & Val(PContrato) & ")"
            glbSQL = glbSQL & " and DependenteVerba.cdVerba =" & parcdVerba & ")"
            glbSQL = glbSQL & " and (Pessoa.cdPessoa = DependenteVerba.cdPessoa"
            glbSQL = glbSQL & "  and Dependente.cdDependente = DependenteVerba.cdDependente)"
            glbSQL = glbSQL & " and (InstalacaoDependente.cdVerba = DependenteVerba.cdVerba)"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, locSnapDependentes) Then Exit Function

            Do While Not locSnapDependentes.EOF
                ' Rules are checked in order. A limit of 99 always counts. Otherwise age is months
                ' from birth to PData divided by 12 as a fraction: against a limit of 21, 251
                ' months gives 20.92 and counts, while 252 months gives exactly 21 and counts only
                ' when inLimite is not "A".
                If locSnapDependentes.Item("nrIdadeLimite").Value = 99 Then
                    locQtd = locQtd + 1
                ElseIf DateDiff6("m", locSnapDependentes.Item("dtNascimento").Value, PData) / 12 < locSnapDependentes.Item("nrIdadeLimite").Value Then
                    locQtd = locQtd + 1
                ElseIf DateDiff6("m", locSnapDependentes.Item("dtNascimento").Value, PData) / 12 = locSnapDependentes.Item("nrIdadeLimite").Value AndAlso locSnapDependentes.Item("inLimite").Value <> "A" Then
                    locQtd = locQtd + 1
                End If
                locSnapDependentes.MoveNext()
            Loop
            locSnapDependentes.Close()
            ' A contract with no matching dependents returns 0.
            DependenteVerba = locQtd

        End If
    End Function

    ''' <summary>
    ''' Creates the employee selector over the name, matrícula and contract fields, applies the
    ''' standard control properties and reads the NBCASP date. It then arms locPrimeiraVez so the
    ''' first paint clears the form.
    ''' </summary>
    Public Sub Form_Load()

        Try

            Me.SelecaoFuncionario = New clsSelecionarFuncionario(Me.Form, Me.txtNmFuncionario, Me.txtCdMatricula, Me.mskSqContrato, "", False)

            'Rotina que ajusta as Propriedades do formulário e dos controles
            Call ajustaPropriedadesPadrao(Me.Form)

            Call subBuscaDtNbcasp()
            Me.locPrimeiraVez = -1

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Clears the form on the first paint only; later repaints keep whatever is loaded.
    ''' </summary>
    Public Sub Form_Paint()

        Try

            If Me.locPrimeiraVez = -1 Then
                Me.locPrimeiraVez = 0
                Limpa_form()
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Releases the employee selector when the form closes.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)

        Try

            SelecaoFuncionario.Finalize()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Resets the form for a new employee and empties the grid.
    ''' </summary>
    Private Sub Limpa_form()

        Try
            ' When both employee fields are enabled, everything is cleared and focus goes to the
            ' name. Otherwise the fields are re-enabled and focus goes to the matrícula.
            If txtCdMatricula.Enabled And txtNmFuncionario.Enabled Then
                txtNmFuncionario.Clear()
                txtCdMatricula.Clear()
                mskSqContrato.Clear()
                lblDtAdmissao_002.Caption = ""
                lblDtRescisao_003.Caption = ""
                txtNmFuncionario.Enabled = True
                Call supVoltaCampo(txtNmFuncionario)
            Else
                txtNmFuncionario.Enabled = True
                txtCdMatricula.Enabled = True
                Call supVoltaCampo(txtCdMatricula)
            End If

            ' Shrinking the array and setting the grid to zero rows keeps Fetch from showing the
            ' previous employee's months.
            ReDim LocDependentes(0)


            trgDependentes.Rows = 0

            trgDependentes.Refresh(0)
            sbbButtonBar.Buttons("Grava").Enabled = False
        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Builds the twelve month slots for the selected contract, each reading its dependent count,
    ''' any saved row, IR value and payment date. It then trims months outside the employment period
    ''' and shows the grid.
    ''' </summary>
    Private Sub ReabreArquivo()

        'variáveis médias 
        Dim Ontem As Short
        ' Stays 0 unless some month has no IR table row, in which case it becomes -1 and the final
        ' permission check is skipped.
        Dim i As Short
        'String
        Dim locDtRescisao As String = ""
        Dim locDtAdmissao As String = ""
        Dim locAnoComparacao As Short

        locAnoComparacao = Year(CDate(glbDtRef))

        ' Indexes 1 to 12 are the months, matching grid rows 1 to 12.
        ReDim LocDependentes(12)

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Grava is switched on at the start of the load.
        sbbButtonBar.Buttons("Grava").Enabled = True

        locDtRescisao = BuscaInformacaoFuncionario(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, "dtRescisao")

        lblDtRescisao_003.Caption = locDtRescisao

        locDtAdmissao = BuscaInformacaoFuncionario(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, "dtAdmissao")

        lblDtAdmissao_002.Caption = locDtAdmissao

        For Ontem = 1 To 12

            ' Example: month 3 with a glbDtRef in 2025 gives "03/2024".
            LocDependentes(Ontem).campo1 = Format6(Ontem, "00") & "/" & locAnoComparacao - 1

            ' The starting count is the dependents registered for verba 1158 on the first day of
            ' the month.
            LocDependentes(Ontem).campo2 = DependenteVerba(SelecaoFuncionario.Matricula, SelecaoFuncionario.Contrato, "01/" & Format6(Ontem, "00") & "/" & locAnoComparacao - 1, 1158)

            LocDependentes(Ontem).campo3 = "0"

            glbSQL = "Select * from FichaFinanceira"

            glbSQL = glbSQL & " WHERE cdMatricula = " & Val(SelecaoFuncionario.Matricula)
            glbSQL = glbSQL & " AND sqContrato = " & Val(SelecaoFuncionario.Contrato)
            glbSQL = glbSQL & " AND dtCompetencia = #" & Format6("01/" & Format6(Ontem, "00") & "/" & locAnoComparacao - 1, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & " AND tpCalculo = 9"
            glbSQL = glbSQL & " AND sqHabilitacao = 1"
            glbSQL = glbSQL & " AND cdVerba = 1158"
            glbSQL = glbSQL & " AND inRetificacao = 'B'"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma) Then GoTo TrataErro

            ' A saved row takes precedence: campo2 takes the stored text count, and campo3 shows
            ' the amount and count, such as "201.00 (02)".
            If glbSnapShot.EOF = False Then
                LocDependentes(Ontem).campo3 = Format6(glbSnapShot.Item("VlMensal").Value, "0.00") & " (" & Trim(glbSnapShot.Item("vlComplemento").Value) & ")"
                LocDependentes(Ontem).campo2 = Trim(glbSnapShot.Item("vlComplemento").Value)
            End If

            glbSnapShot.Close()

            ' The IR table 1 row for the same year and month supplies the per-dependent value. A
            ' missing month shows a warning and marks i.
            glbSQL = "Select * from IR"
            glbSQL = glbSQL & " where cdTabelaIr = 1"
            glbSQL = glbSQL & "   and year(DtReferencia) = " & locAnoComparacao - 1
            glbSQL = glbSQL & "   and month(DtReferencia) = " & Ontem

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma) Then GoTo TrataErro

            If glbSnapShot.EOF = False Then
                LocDependentes(Ontem).campo4 = glbSnapShot.Item("vlDependente").Value
            Else
                supSMsgBox("Mês " & Ontem & " sem Tabela IRRF", vbExclamation)
                i = -1
            End If

            ' The payment date is searched first under branch 0, then under the employee's own
            ' branch, and otherwise falls back to the first day of the month.
            glbSQL = "Select * from DataPagamento"
            glbSQL = glbSQL & " where dtCompetencia =#" & Format6("01/" & Format6(Ontem, "00") & "/" & locAnoComparacao - 1, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & "   and tpCalculo =9"
            glbSQL = glbSQL & "   and sqHabilitacao =1"
            glbSQL = glbSQL & "   and cdFilial = 0"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma) Then GoTo TrataErro

            If glbSnapShot.EOF = True Then
                glbSnapShot.Close()
                glbSQL = "Select * from DataPagamento"
                glbSQL = glbSQL & " where dtCompetencia =#" & Format6("01/" & Format6(Ontem, "00") & "/" & locAnoComparacao - 1, "mm/dd/yyyy") & "#"
                glbSQL = glbSQL & "   and tpCalculo =9"
                glbSQL = glbSQL & "   and sqHabilitacao =1"
                glbSQL = glbSQL & "   and cdFilial = " & BuscaInformacaoFuncionario(Val(SelecaoFuncionario.Matricula), SelecaoFuncionario.Contrato, "cdFilial")

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma) Then GoTo TrataErro
            End If
            If glbSnapShot.EOF = False Then
                LocDependentes(Ontem).campo5 = glbSnapShot.Item("DtPagamento").Value
            Else
                LocDependentes(Ontem).campo5 = "01/" & Format6(Ontem, "00") & "/" & locAnoComparacao - 1
            End If

            ' The yyyy/mm strings are fixed width, so string order follows calendar order. Only
            ' when admission falls in the comparison year: an admission on 15/05/2024 zeroes
            ' 01/2024 to 04/2024 and keeps 05/2024.
            If Format6("01/" & LocDependentes(Ontem).campo1, "yyyy/mm") < Format6(locDtAdmissao, "yyyy/mm") And Year(CDate(locDtAdmissao)) = locAnoComparacao - 1 Then
                LocDependentes(Ontem).campo2 = "0"
                LocDependentes(Ontem).campo3 = "0"
            End If
            ' Likewise a rescission on 10/09/2024 zeroes 10/2024 to 12/2024; the check is skipped
            ' when no valid rescission date exists.
            If IsDate6(locDtRescisao) Then
                If Format6("01/" & LocDependentes(Ontem).campo1, "yyyy/mm") > Format6(locDtRescisao, "yyyy/mm") And Year(CDate(locDtRescisao)) = locAnoComparacao - 1 Then
                    LocDependentes(Ontem).campo2 = "0"
                    LocDependentes(Ontem).campo3 = "0"
                End If
            End If

            glbSnapShot.Close()

        Next


        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' The grid shows 12 rows starting on row 1, keeps the current row number as text in Tag
        ' and places the cursor on the first editable column.
        trgDependentes.Rows = 12
        trgDependentes.RowIndex = 1

        trgDependentes.Tag = Trim(Str6(trgDependentes.RowIndex))
        trgDependentes.ColumnIndex = supTGRetornaPrimeiraColunaEditavel(trgDependentes)

        Call trgDependentes.Refresh(0)
        'Não permitir gravação no caso de não haver tabela de IR.
        If i = 0 Then
            ' The permission check runs only when every month found an IR row; otherwise Grava
            ' keeps the state set at the start of the load.
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
        End If

' A failed query jumps here and ends the load, leaving only the months reached so far in
' LocDependentes.
TrataErro:
    End Sub

    Public Sub trgDependentes_CellChange()

        Try

            Call supTGCellChange(Me.trgDependentes)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try


    End Sub

    Public Sub trgDependentes_Click()

        Try

            With Me.trgDependentes
                If .ColumnIndex = 2 Then
                    .ColumnIndex = 1
                End If

            End With

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Only column 1 has a lookup. It is configured through glb variables that supConsultaTabela
    ''' reads, with Access using the database name and other platforms the ODBC connect string.
    ''' </summary>
    Public Sub trgDependentes_ButtonClick()

        Try

            Select Case Me.trgDependentes.ColumnIndex

                ' Campos da Célula <<Vínculo Empregatício>>
                Case 1
                    glbTituloConsulta = "Vínculo Empregatício"
                    glbNomeTabela = "VinculoEmpregaticio"
                    glbCampo = "[CdVinculoEmpregaticio][DsVinculoEmpregaticio]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbTamanhoColunas = "6 30"
                    glbRetorno = "CdVinculoEmpregaticio"
                    glbSQL = "Select * from VinculoEmpregaticio order by DsVinculoEmpregaticio"

                    If glbPlataforma = TipoPlataforma.Access Then
                        glbConnect = ""
                        glbNomeDatabase = glbDataBaseEmpresa.Name
                    Else
                        glbNomeDatabase = ""
                        glbConnect = glbDatabaseEmpresaODBC.Connect
                    End If
                Case Else

                    Exit Sub
            End Select

            supConsultaTabela("", Nothing)

            ' When an item was picked, it is copied into the cell and TAB moves on. glbItemSelect
            ' is then reset so the next lookup does not reuse the old choice.
            If glbItemSelect <> "" Then

                supTGItemSelect(Me.trgDependentes)

                SendKeys("{TAB}", False)

                glbItemSelect = Null6
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' The grid pulls text for columns 1 to 3 from the month slot with the same row number; other
    ''' columns leave Value unchanged.
    ''' </summary>
    Public Sub trgDependentes_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgDependentes.Fetch

        Try

            Select Case col

                Case 1
                    Value = Trim(LocDependentes(Row).campo1)

                Case 2
                    Value = Trim(LocDependentes(Row).campo2)

                Case 3
                    Value = Trim(LocDependentes(Row).campo3)

            End Select

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub trgDependentes_Enter()

        Try

            Call supTGGotFocus(Me.trgDependentes)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Both sides become yyyymm strings, so "202312" &lt; "202401" holds. Months before the NBCASP
    ''' month are editable, and later months are read-only.
    ''' </summary>
    Public Sub trgDependentes_RowChange() Handles trgDependentes.RowChange

        Try

            'Ordem de Grandeza:  200912<= 201001
            If Format6(LocDependentes(Me.trgDependentes.RowIndex).campo1, "yyyymm") < Format6(glfDataNBCASP, "yyyymm") Then
                trgDependentes.Editable = True
            Else
                trgDependentes.Editable = False
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Only edits in column 2 are kept, stored as typed into campo2. The save reads this value with
    ''' Val, so non-numeric text counts as zero and removes that month's row.
    ''' </summary>
    Public Sub trgDependentes_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgDependentes.CellValidate

        Try

            Select Case col
                Case 2

                    LocDependentes(Row).campo2 = Value
                    Call Me.trgDependentes.Refresh(0)

            End Select

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Runs once the selector reports a complete employee selection, reloading all twelve months
    ''' for that contract.
    ''' </summary>
    Public Sub SelecaoFuncionario_AposSelecao(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta

        ReabreArquivo()

    End Sub


    ''' <summary>
    ''' Passes the form to SUControlador.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Form_Load hands txtNmFuncionario, txtCdMatricula and mskSqContrato to the employee selector,
    ''' and the other handlers read and drive these controls directly.
    ''' </summary>
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public WithEvents txtCdMatricula As SUControls.ISUMask

    Public WithEvents txtNmFuncionario As SUControls.ISUMask

    Public WithEvents mskSqContrato As SUControls.ISUMask

    Public WithEvents lblDtAdmissao_002 As SUControls.ISULabel

    Public WithEvents lblDtRescisao_003 As SUControls.ISULabel

    Public WithEvents trgDependentes As SUControls.ISUGrid
End Class
