' Recalculates the accounting incidence of two fixed verba codes for each selected employee
' contract and each month of a chosen range. It then rewrites the matching FichaFinanceira rows
' and can also print a report comparing stored and new values. Form_Load fills the calculation
' type and sequence combos and sets the default range, and cmdSeleciona_Click lets the user refine
' dadosSelecaoFuncionario. The button bar's "Executa" event runs Executa, which wraps
' AtualizaIncidenciasContabeis with busy indicators. The processing loop checks
' glbRelatorioCancelado, set by the cancel button, after each DoEvents6 call, and the shared
' globals glbSQL, glbSnapShot and glcDtPagto carry queries, inner result sets and the payment date
' between steps.
Imports GP.Comum
Imports SUControls
Imports GP
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6FileMethods

''' <summary>
''' Form that holds the employee filter and the user's options for the incidence update; all
''' database and report work goes through shared sup* helpers and global state.
''' </summary>
Friend Class frmAtualizaIncidencias15
    Inherits frmBase
    ''' <summary>
    ''' Employee filter filled in Form_Load and by the selection form; its SQL fragment and its dtDe
    ''' value are both used by the main query.
    ''' </summary>
    Private dadosSelecaoFuncionario As Seleciona
    ''' <summary>
    ''' Numeric calculation type taken from the first two characters of cboTpCalculo when that combo
    ''' loses focus.
    ''' </summary>
    Private locTpCalculo As Short
    ''' <summary>
    ''' Created at the start of each run to read the cutoff date, and set back to Nothing on both
    ''' the normal exit path and the error path.
    ''' </summary>
    Private glfHistorico As clsHistorico
    Private locSQL As String

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        Label = New VB6ControlArray(Of SULabel)(New SULabel() {Label_013, Label_001})
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Builds the month list and walks each employee/verba pair, computing the incidence for each
    ''' month. It can print a line comparing the new value with the stored one, and when updating is
    ''' enabled it replaces the stored row for months before the cutoff date. Errors jump to
    ''' Trata_Erro, where supVerificaErro decides whether to retry the failing statement or clear
    ''' the form.
    ''' </summary>
    Private Sub AtualizaIncidenciasContabeis()
        ' Sum of vlMensal already stored for the current month and verba; it is reset and filled
        ' only when the report option is checked.
        Dim vlVerba2 As Double
        Dim locCONTadorGlobal As Double
        Dim vlIncidenciaBaseIRRF As Double
        ' One-character flag written to inRetificacao: "B" by default, or "D" when a negative
        ' incidence has its sign flipped.
        Dim x As New VB6FixedString(1)
        Dim location As String
        Dim locAux As String
        Dim locConteudo As Short
        Dim locT As Short
        On Error GoTo Trata_Erro
        Dim locDtRefAnterior As String = ""

        ' 132-column print buffer; the supMontaLinha calls place each field at a fixed column
        ' position inside it.
        locAux = Space(132)

        ' Month difference between the two masks, each prefixed with day 01; a negative value
        ' means the start month is after the end month, so the run stops before touching any data.
        If DateDiff6("m", "01/" & mskDtDe.FormattedText, "01/" & mskdtAte.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
            supSMsgBox("Data (De) > Data (Até)", vbExclamation)
            Exit Sub
        End If

        pnlAviso.Caption = "Aguarde Processando..."

        ' Joins Funcionario with Pessoa and crosses the result with Verba limited to two codes, so
        ' each employee contract appears once per code, ordered by matricula, contract and verba.
        glbSQL = "Select cdMatricula,sqContrato,nmFuncionario,cdFilial,cdFormula, Verba.cdVerba from Funcionario,Pessoa,Verba "
        glbSQL = glbSQL & " where Pessoa.cdPessoa = Funcionario.cdPessoa"
        glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
        glbSQL = glbSQL & " and cdVerba in(3120,3121)"
        ' Keeps employees with no rescission date, or with one on or after the selection start
        ' date, written as an mm/dd/yyyy literal between # signs.
        glbSQL = glbSQL & " and (dtRescisao is null or dtRescisao >= #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & " order by cdmatricula,sqcontrato,cdVerba"

        ' The outer loop keeps its own recordset in snpWork1 because every inner query below
        ' reuses glbSnapShot.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TpSnapShot, glbPlataforma, snpWork1) Then Exit Sub

        ' The upper bound is the month difference plus one, and slots from 1 onward are used. For
        ' a range from month 1 to month 12 of the same year the difference is 11, so the bound is
        ' 12 and slots 1 to 12 are filled.
        Dim locT14(DateDiff6("m", "01/" & mskDtDe.FormattedText, "01/" & mskdtAte.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1) As typQualquer

        ' Slot 1 gets the first day of the start month, and each later slot adds one month to the
        ' previous date held in location, so every slot holds the first day of consecutive months.
        For locT = 1 To UBound6(locT14, 1)
            If locT = 1 Then
                locT14(locT).campo1 = "01/" & mskDtDe.FormattedText
                location = "01/" & mskDtDe.FormattedText
            Else
                locT14(locT).campo1 = DateAdd6("m", 1, location)
                location = DateAdd6("m", 1, location)
            End If
        Next

        ' When the report is wanted, its header with the company description, reference month and
        ' column titles is set up first; if that fails, the run leaves through Trata_Fim_Saida
        ' without processing anything.
        If chkRelatorio.Value = VBRUN.CheckBoxConstants.vbChecked Then
            'Inicializa o Relatório
            If supInicializaRelatorio(179, "<@" & BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "naEmpresa", "") & "@><@Listagem dos Funcionários @><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@Matric.    Nome                                        Ref.  Verba      Valor Ant.     Valor Calc.@>", Nothing) = False Then GoTo Trata_Fim_Saida
        End If

        glfHistorico = New clsHistorico
        ' Cutoff date: rows are rewritten only for months earlier than it, and report lines are
        ' printed only for those months.
        locDtRefAnterior = glfHistorico.NBCASPData_Leitura()

        ' One pass per employee/verba row. DoEvents6 lets the cancel button run, and once
        ' glbRelatorioCancelado is set the loop ends before the next record.
        Do While Not snpWork1.EOF
            DoEvents6()
            If glbRelatorioCancelado = True Then
                Exit Do
            End If

            For locT = 1 To UBound6(locT14, 1)
                If chkRelatorio.Value = VBRUN.CheckBoxConstants.vbChecked Then
                    ' Reads the value already stored for this contract, month, calculation type,
                    ' sequence and verba, so the report can show it next to the new figure; if
                    ' several rows match, their values are summed.
                    glbSQL = "Select * from FichaFinanceira "
                    glbSQL = glbSQL & " where cdMatricula = " & snpWork1!cdMatricula.Value
                    glbSQL = glbSQL & " and sqContrato = " & snpWork1!sqContrato.Value
                    glbSQL = glbSQL & " and dtCompetencia =#" & Format6(locT14(locT).campo1, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " and tpCalculo = " & Mid(cboTpCalculo.Text, 1, 2)
                    glbSQL = glbSQL & " and sqHabilitacao = " & cboSqCalculo.Text
                    glbSQL = glbSQL & " and cdVerba =" & snpWork1!cdVerba.Value

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TpSnapShot, glbPlataforma) Then Exit Sub
                    vlVerba2 = 0
                    Do While glbSnapShot.EOF = False

                        vlVerba2 += glbSnapShot!vlMensal.Value
                        glbSnapShot.MoveNext()
                    Loop

                    ' Closed right after reading, so the shared global recordset is free for the
                    ' next query in this pass.
                    glbSnapShot.Close()

                End If
                ' New incidence for this month from the employee's formula, rounded to two decimal
                ' places before it is compared, printed or stored.
                vlIncidenciaBaseIRRF = CalculaIncidenciaContabil_ES15(snpWork1("CdFormula").Value, snpWork1("cdMatricula").Value, snpWork1("sqContrato").Value, Mid(cboTpCalculo.Text, 1, 2), CShort(cboSqCalculo.Text), locT14(locT).campo1, True)
                vlIncidenciaBaseIRRF = funFormataValor(vlIncidenciaBaseIRRF, 2)

                x.Value = "B"
                ' The payment date is looked up only while glcDtPagto is not a valid date, and
                ' once found it is reused for later months and employees. The lookup tries the
                ' employee's branch with calculation type 9 first, then falls back to branch 0.
                If IsDate6(glcDtPagto) = False Then
                    glbSQL = "Select * from DataPagamento"
                    glbSQL = glbSQL & " where dtCompetencia =#" & Format6(locT14(locT).campo1, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " and tpCalculo = 9"
                    glbSQL = glbSQL & " and sqHabilitacao = " & cboSqCalculo.Text
                    glbSQL = glbSQL & " and cdFilial =" & snpWork1!cdFilial.Value

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TpSnapShot, glbPlataforma) Then Exit Sub
                    If glbSnapShot.EOF Then
                        glbSnapShot.Close()
                        glbSQL = "Select * from DataPagamento"
                        glbSQL = glbSQL & " where dtCompetencia =#" & Format6(locT14(locT).campo1, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL & " and tpCalculo = 9"
                        glbSQL = glbSQL & " and sqHabilitacao = " & cboSqCalculo.Text
                        glbSQL = glbSQL & " and cdFilial = 0"

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TpSnapShot, glbPlataforma) Then Exit Sub
                        ' If branch 0 has no row either, glcDtPagto stays unchanged.
                        If glbSnapShot.EOF Then
                        Else
                            glcDtPagto = glbSnapShot!DtPagamento.Value
                        End If

                        glbSnapShot.Close()
                    End If
                End If
                ' A negative result on one of the listed verba codes has its sign flipped and the
                ' flag set to "D"; any value still negative is then clamped to 0. For example, -50
                ' on a listed code becomes 50 with flag "D", while -50 on any other code becomes 0
                ' with flag "B".
                If vlIncidenciaBaseIRRF < 0 Then
                    locConteudo = 0
                    If snpWork1!cdVerba.Value = 1306 Or snpWork1!cdVerba.Value = 1308 Then
                        locConteudo = 1

                    End If
                    If snpWork1!cdVerba.Value = 1326 Or snpWork1!cdVerba.Value = 1327 Or snpWork1!cdVerba.Value = 1328 Then
                        locConteudo = 1

                    End If
                    If snpWork1!cdVerba.Value = 1361 Or snpWork1!cdVerba.Value = 1362 Or snpWork1!cdVerba.Value = 1363 Then
                        locConteudo = 1

                    End If
                    If snpWork1!cdVerba.Value = 1367 Or snpWork1!cdVerba.Value = 1368 Or snpWork1!cdVerba.Value = 1369 Then
                        locConteudo = 1

                    End If
                    If locConteudo = 0 Then
                        vlIncidenciaBaseIRRF = vlIncidenciaBaseIRRF
                    Else
                        vlIncidenciaBaseIRRF = vlIncidenciaBaseIRRF * -1
                        x.Value = "D"
                    End If

                    If vlIncidenciaBaseIRRF < 0 Then
                        vlIncidenciaBaseIRRF = 0
                    End If

                End If

                If chkRelatorio.Value = VBRUN.CheckBoxConstants.vbChecked Then
                    ' And binds tighter than Or, so the line is skipped when both the stored and
                    ' new values are zero, or when the month is on or after the cutoff; yyyymmdd
                    ' strings compare in date order.
                    If vlVerba2 = 0 And vlIncidenciaBaseIRRF = 0 Or Format6(locT14(locT).campo1, "yyyymmdd", 0, 0) >= Format6(locDtRefAnterior, "yyyymmdd", 0, 0) Then
                    Else
                        'Montando a Linha de detalhes
                        supMontaLinha(locAux, snpWork1!cdMatricula.Value & "/" & snpWork1!sqContrato.Value, 10, "E", 1)
                        supMontaLinha(locAux, snpWork1!nmFuncionario.Value, 30, "E", 12)
                        supMontaLinha(locAux, Format6(locT14(locT).campo1, "mm/yyyy", 0, 0), 10, "E", 53)
                        supMontaLinha(locAux, snpWork1!cdVerba.Value, 4, "E", 63)
                        supMontaLinha(locAux, Format6(vlVerba2, "0.00", 0, 0), 15, "D", 68)
                        supMontaLinha(locAux, Format6(vlIncidenciaBaseIRRF, "0.00", 0, 0), 15, "D", 84)
                        supImprimeLinha(locAux, "")
                    End If
                End If
                ' With updating off, the month loop ends after its first pass for each record, so
                ' only the first month is reported and nothing is written.
                If chkAtualiza.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
                    Exit For
                End If

                ' Only months strictly before the cutoff are rewritten. With a cutoff in month 7,
                ' months 1 to 6 are replaced and months 7 onward are left as they are.
                If Format6(locT14(locT).campo1, "yyyymmdd", 0, 0) < Format6(locDtRefAnterior, "yyyymmdd", 0, 0) Then
                    ' Delete and insert share one transaction, so the old row is removed even when
                    ' the new value is zero or less and no new row is inserted.
                    supBeginTrans()
                    glbSQL = "Delete from FichaFinanceira "
                    glbSQL = glbSQL & " where cdMatricula = " & snpWork1!cdMatricula.Value
                    glbSQL = glbSQL & " and sqContrato = " & snpWork1!sqContrato.Value
                    glbSQL = glbSQL & " and dtCompetencia =#" & Format6(locT14(locT).campo1, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " and tpCalculo = " & Mid(cboTpCalculo.Text, 1, 2)
                    glbSQL = glbSQL & " and sqHabilitacao = " & cboSqCalculo.Text
                    glbSQL = glbSQL & " and cdVerba =" & snpWork1!cdVerba.Value

                    ' TpExecuta runs the statement as a command instead of opening a recordset.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TpExecuta, glbPlataforma) Then Exit Sub

                    If vlIncidenciaBaseIRRF <= 0 Then
                    Else
                        ' Stores the new value in vlBaseCalculo, vlIntegral and vlMensal, along
                        ' with the flag from x, "S" for inHabilitadoMovto and InGerado, the cached
                        ' payment date, and zero quantities and hours.
                        glbSQL = "INSERT INTO FichaFinanceira ("
                        glbSQL = glbSQL & "CdMatricula, "
                        glbSQL = glbSQL & "SqContrato, "
                        glbSQL = glbSQL & "dtCompetencia, "
                        glbSQL = glbSQL & "tpCalculo, "
                        glbSQL = glbSQL & "sqHabilitacao, "
                        glbSQL = glbSQL & "CdVerba, "
                        glbSQL = glbSQL & "inRetificacao, "
                        glbSQL = glbSQL & "inHabilitadoMovto, "
                        glbSQL = glbSQL & "dtPagamento, "
                        glbSQL = glbSQL & "vlComplemento, "
                        glbSQL = glbSQL & "vlBaseCalculo, "
                        glbSQL = glbSQL & "vlIntegral, "
                        glbSQL = glbSQL & "vlMensal, "
                        glbSQL = glbSQL & "vlAuxiliar, "
                        glbSQL = glbSQL & "qtIntegral, "
                        glbSQL = glbSQL & "qtMensal, "
                        glbSQL = glbSQL & "InGerado, "
                        glbSQL = glbSQL & "qtHorasIntegral, "
                        glbSQL = glbSQL & "qtHorasMensal) "
                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & snpWork1!cdMatricula.Value
                        glbSQL = glbSQL & ", " & snpWork1!sqContrato.Value
                        glbSQL = glbSQL & ", #" & Format6(locT14(locT).campo1, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL & ", " & Mid(cboTpCalculo.Text, 1, 2)
                        glbSQL = glbSQL & ", " & cboSqCalculo.Text
                        glbSQL = glbSQL & ", " & snpWork1!cdVerba.Value
                        glbSQL = glbSQL & ", " & """" & supDuplicaAspas(x.Value) & """"
                        glbSQL = glbSQL & ", " & """" & supDuplicaAspas("S") & """"
                        glbSQL = glbSQL & ", #" & Format6(glcDtPagto, "mm/dd/yyyy", 0, 0) & "#"

                        glbSQL = glbSQL & ", " & """" & supDuplicaAspas(" ") & """"

                        ' supConverteNumeroFormatoAmericano renders the amount in the American
                        ' number format used by the SQL literal.
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(vlIncidenciaBaseIRRF)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(vlIncidenciaBaseIRRF)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(vlIncidenciaBaseIRRF)
                        glbSQL = glbSQL & ", 0"
                        glbSQL = glbSQL & ", 0"
                        glbSQL = glbSQL & ", 0"
                        glbSQL = glbSQL & ", " & """" & supDuplicaAspas("S") & """"
                        glbSQL = glbSQL & ", " & CStr(0)
                        glbSQL = glbSQL & ", " & CStr(0)
                        glbSQL = glbSQL & ")"

                        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TpExecuta, glbPlataforma)

                    End If
                    supCommitTrans()
                End If

            Next
            ' Progress text shows the employee name and position out of snpWork1.RecordCount,
            ' where each contract counts once per verba code.
            locCONTadorGlobal += 1
            pnlAviso.Caption = snpWork1!nmFuncionario.Value & " (" & locCONTadorGlobal & " de " & snpWork1.RecordCount & ")"
            snpWork1.MoveNext()
        Loop

        snpWork1.Close()
        locCONTadorGlobal = 0
        'Finalizar o Relatório
        If chkRelatorio.Value = VBRUN.CheckBoxConstants.vbChecked Then
            ' The report is closed only if it was started above.
            supFinalizaRelatorio(Nothing)
        End If
        Me.SetFocus()

' Both the normal exit and the early exit after a failed report header release glfHistorico here.
Trata_Fim_Saida:
        glfHistorico = Nothing
        Exit Sub

' Resets the cursor and lets supVerificaErro choose the outcome: 1 retries the failing statement
' with Resume, 2 clears the form and closes file number 1, and any other result simply ends the
' routine.
Trata_Erro:
        glfHistorico = Nothing
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err) 'Trata Erro
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
                FileClose6(1)
        End Select
    End Sub

    ''' <summary>
    ''' Returns one stored figure for a contract, month, calculation type, sequence, verba and
    ''' retification flag, chosen by PTipoValor as "QI", "QM", "VI", "VM" or "BC". It returns 0 when
    ''' no row matches, when the code is not one of these, or when the query cannot be created.
    ''' </summary>
    Private Function BuscaValorFicha(ByVal pInRetificacao As Object, ByVal PTipoValor As Object, ByVal PcdMatricula As Object, ByVal PsqContrato As Object, ByVal PData As Object, ByVal PtpCalculo As Object, ByVal PsqHabilitacao As Object, ByVal PVerba As Object, ByVal PFicha As Object) As Double
        Dim LocResultado As Double

        BuscaValorFicha = 0
        ' Any date in the month is moved to the first day of that month, matching how the main
        ' routine writes dtCompetencia.
        PData = Format6("01" & "/" & Month(CDate(PData)) & "/" & Year(CDate(PData)), "dd/mm/yyyy", 0, 0)
        glbSQL = "Select vlBaseCalculo, vlIntegral, vlMensal, qtIntegral, qtMensal, dtPagamento from FichaFinanceira "
        glbSQL = glbSQL & " Where (cdMatricula = " & PcdMatricula
        glbSQL = glbSQL & "    and sqContrato = " & PsqContrato & ")"
        glbSQL = glbSQL & "   and dtCompetencia = #" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & "   and (tpCalculo = " & PtpCalculo & " and sqHabilitacao = " & PsqHabilitacao & ")"
        glbSQL = glbSQL & "   and cdVerba = " & PVerba & " and inRetificacao = '" & pInRetificacao & "'"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TpSnapShot, glbPlataforma) Then Exit Function
        If Not glbSnapShot.EOF Then
            Select Case PTipoValor
                Case "QI"
                    LocResultado = glbSnapShot!qtIntegral.Value
                Case "QM"
                    LocResultado = glbSnapShot!QtMensal.Value
                Case "VI"
                    LocResultado = glbSnapShot!vlIntegral.Value
                Case "VM"
                    LocResultado = glbSnapShot!vlMensal.Value
                Case "BC"
                    LocResultado = glbSnapShot!vlBaseCalculo.Value
            End Select
            ' Side effect: the global payment date is overwritten with the date from the row
            ' found.
            glcDtPagto = glbSnapShot!DtPagamento.Value
        End If
        glbSnapShot.Close()
        BuscaValorFicha = LocResultado
    End Function

    ''' <summary>
    ''' Shows the wait panel, hourglass cursor and cancel button around the update, then hides them
    ''' again; errors follow the same supVerificaErro choices as the main routine.
    ''' </summary>
    Private Sub Executa()
        On Error GoTo Trata_Erro

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        pnlAviso.Visible = True
        cmdCancelaProcesso.Visible = True

        AtualizaIncidenciasContabeis()

        pnlAviso.Visible = False
        cmdCancelaProcesso.Visible = False
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Trata_Erro:
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        pnlAviso.Visible = False
        Select Case supVerificaErro(Err) 'Trata Erro
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
                FileClose6(1)
        End Select

    End Sub

    Private Sub cboSqCalculo_Leave() Handles cboSqCalculo.Leave
        Try
            If Not supValidaCampo(cboSqCalculo) Then Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cboTpCalculo_Leave() Handles cboTpCalculo.Leave
        Try
            If Not supValidaCampo(cboTpCalculo) Then Exit Sub

            ' Mid yields text such as "09", which is implicitly converted to Short on assignment.
            locTpCalculo = Mid(cboTpCalculo.Text, 1, 2)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub chkAtualiza_Leave() Handles chkAtualiza.Leave
        Try
            If Not supValidaCampo(chkAtualiza) Then Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub chkRelatorio_Leave() Handles chkRelatorio.Leave
        Try
            If Not supValidaCampo(chkRelatorio) Then Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the flag the main loop checks after each DoEvents6, so cancelling takes effect between
    ''' records.
    ''' </summary>
    Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click
        'Trata aqui a chamada do botão CMANCELARELATORIO
        Try
            glbRelatorioCancelado = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Restores the normal cursor over the cancel button, even while the rest of the screen shows
    ''' the hourglass during a run.
    ''' </summary>
    Private Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdCancelaProcesso.MouseMove
        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            supVoltaCampo(cmdCancelaProcesso)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the current value and a screen position to the modal calendar through globals. A
    ''' returned "0" means no date was chosen and the field keeps its value; otherwise the chosen
    ''' date is written back as mm/yyyy.
    ''' </summary>
    Private Sub mskDtAte_ButtonClick() Handles mskdtAte.ButtonClick
        'Exibe o formulário Calendário para que seja selecionada uma data
        'A data retornada é atribuída ao Mask que está sendo carregado
        Try
            glbdtCalendario = Format6(mskdtAte.Text, "dd/mm/yyyy", 0, 0)
            glbTopCalendario = mskdtAte.Top + Me.Top + 1700
            glbLeftCalendario = mskdtAte.Left + Me.Left - 100
            GPForms.frmCalendario.Show(1, Nothing)
            If glbdtCalendario = "0" Then
                supVoltaCampo(mskdtAte)
                Exit Sub
            End If
            mskdtAte.Text = Format6(glbdtCalendario, "mm/yyyy", 0, 0)
            supVoltaCampo(mskdtAte)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same calendar exchange as for the end month, applied to the start-month mask.
    ''' </summary>
    Private Sub mskDtDe_ButtonClick() Handles mskDtDe.ButtonClick
        Try
            glbdtCalendario = Format6(mskDtDe.Text, "dd/mm/yyyy", 0, 0)
            glbTopCalendario = mskDtDe.Top + Me.Top + 1700
            glbLeftCalendario = mskDtDe.Left + Me.Left - 100

            GPForms.frmCalendario.Show(1, Nothing)
            If glbdtCalendario = "0" Then
                supVoltaCampo(mskDtDe)
                Exit Sub
            End If
            mskDtDe.Text = Format6(glbdtCalendario, "mm/yyyy", 0, 0)
            supVoltaCampo(mskDtDe)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Dispatches the button bar's custom events by name, ignoring any other name; errors here are
    ''' shown as a translated message rather than passed to supTrataErro.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            Select Case parEvento
                Case "Seleciona"
                    Call cmdSeleciona_Click()
                Case "Executa"
                    Call Executa()
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            cmdCancelaProcesso.Visible = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the selection form on dadosSelecaoFuncionario and copies its start and end dates back
    ''' into the month masks, so the processed range matches the filter's dates.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        Try
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
            mskDtDe.Text = Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
            mskdtAte.Text = Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)

            dadosSelecaoFuncionario.inMostraOpcaoNovaPagina = 0
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same effect as cmdCancelaProcesso_Click, but no Handles clause attaches it to any control.
    ''' </summary>
    Private Sub Command1_Click()
        'Trata aqui a chamada do botão CMANCELARELATORIO
        Try
            glbRelatorioCancelado = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the calculation types in descending code order as "NN-description" and sets the
    ''' selection defaults. It also defaults the range and preselects "09-Folha Mensal" and sequence
    ''' 1.
    ''' </summary>
    Private Sub Form_Load()
        Try
            Call ajustaPropriedadesPadrao(Me)

            glbSQL = "SELECT * FROM TipoCalculo ORDER BY cdtipoCalculo DESC"

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TpSnapShot, glbPlataforma) Then Exit Sub
            If Not glbSnapShot.EOF Then
                glbSnapShot.MoveFirst()
            End If
            Do While Not glbSnapShot.EOF
                cboTpCalculo.AddItem(Format6(glbSnapShot!cdTipoCalculo.Value, "00", 0, 0) & "-" & glbSnapShot!dsTipoCalculo.Value, -1)
                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()

            ' The default range runs from January to December of the year before glbDtRef.
            mskDtDe.Text = "01/" & Year(CDate(glbDtRef)) - 1
            mskdtAte.Text = "12/" & Year(CDate(glbDtRef)) - 1

            'Monta o filtro para Seleção de Funcionários
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
            dadosSelecaoFuncionario.inopcaoQuebra = -1
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            dadosSelecaoFuncionario.inMostraOpcaoNovaPagina = 0
            dadosSelecaoFuncionario.dtDe = "01/" & mskDtDe.FormattedText
            ' The end date is built from day 31 of the end month and passed through AchaDataValida
            ' before being stored.
            dadosSelecaoFuncionario.dtAte = AchaDataValida("31/" & mskdtAte.FormattedText)

            cboTpCalculo.ListIndex = Procura_listindex(cboTpCalculo, "09-Folha Mensal")

            cboSqCalculo.AddItem("1", -1)
            cboSqCalculo.AddItem("2", -1)
            cboSqCalculo.AddItem("3", -1)
            ' ListIndex 0 selects "1", the first item added.
            cboSqCalculo.ListIndex = 0

            supTornaLabelTransparente(Me)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Form_Paint()
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
    End Sub

    Private Sub mskdtAte_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskdtAte.KeyDown
        Try
            Select Case KeyCode
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Rejects an empty end month, and any value that is not a date once prefixed with "01/",
    ''' returning focus to the field with a message.
    ''' </summary>
    Private Sub MskDtAte_Leave() Handles mskdtAte.Leave
        Try
            If Not supValidaCampo(mskdtAte) Then Exit Sub

            If mskdtAte.Text <> "" Then
                If Not IsDate6("01/" & mskdtAte.Text) Then
                    supSMsgBox("Data inválida " & mskdtAte.Text, vbExclamation)
                    supVoltaCampo(mskdtAte)
                    Exit Sub
                End If
            Else
                supSMsgBox("Informe a Data", vbExclamation)
                supVoltaCampo(mskdtAte)
                Exit Sub
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub mskDtDe_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskDtDe.KeyDown
        Try
            Select Case KeyCode
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same checks as for the end month, applied to the start month before the field can be left.
    ''' </summary>
    Private Sub mskDtDe_Leave() Handles mskDtDe.Leave
        Try
            If Not supValidaCampo(mskDtDe) Then Exit Sub

            If mskDtDe.Text <> "" Then
                If Not IsDate6("01/" & mskDtDe.Text) Then
                    supSMsgBox("Data inválida " & mskDtDe.Text, vbExclamation)
                    supVoltaCampo(mskDtDe)
                    Exit Sub
                End If
            Else
                supSMsgBox("Informe a Data", vbExclamation)
                supVoltaCampo(mskDtDe)
                Exit Sub
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
