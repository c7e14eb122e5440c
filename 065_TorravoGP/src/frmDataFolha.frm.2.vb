' Runs a form for choosing a payroll competence month and for managing that month's calculation
' enablement and payment dates. Three buttons set the competence field to the earliest, next or
' latest month stored in HabilitacaoCalculo, and each then reloads the form's data through
' ReabreArquivo. A grid deletion routine uses ExisteFicha to refuse dropping a branch's payment
' date while employees of that branch have financial records for the calculation. Loading chooses
' between edit and consultation mode from the calculation-security checks and builds
' glfParametrosHabilitacao; unloading closes the recordsets, calls SegurancaVerbaDrop when the
' mode calls for it, and clears that container. subAtualizaDataPeriodo13S separately moves an
' employee's 13th-salary period start to the start of the reference year.
Imports SULibrary
Imports VBLibrary

Partial Public Class frmDataFolha
    Inherits frmBase

    ''' <summary>
    ''' Sets the competence field to the earliest month in HabilitacaoCalculo; the click is ignored
    ''' unless the window holding the keyboard focus is this button.
    ''' </summary>
    Private Sub cmdPrimeiroDataCompetencia_Click() Handles cmdPrimeiroDataCompetencia.Click
        '<EhHeader>
        On Error GoTo cmdPrimeiroDataCompetencia_Click_Error
        '</EhHeader>

        If modRotinas.GetFocus() <> Me.cmdPrimeiroDataCompetencia.hWnd Then Exit Sub
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' Ascending order with TOP 1 yields the earliest competence.
        glbSQL = "SELECT TOP 1 * FROM HabilitacaoCalculo ORDER BY dtCompetencia"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, _
                              glbPlataforma, snpHabilitacaoCalculo) Then
            ' When the query fails, the field is re-enabled and focused so the user can type a
            ' month instead.
            mskDataCompetencia.Enabled = True
            supVoltaCampo(mskDataCompetencia)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' EOF right after opening means the table has no rows.
        If snpHabilitacaoCalculo.EOF Then
            supSMsgBox("Tabela vazia.", vbExclamation)
            mskDataCompetencia.Enabled = True
            supVoltaCampo(mskDataCompetencia)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' The month is written as two-digit month then four-digit year; the next button reads it
        ' back through FormattedText with the mask separator.
        mskDataCompetencia.Text = VB6Methods.Format6(snpHabilitacaoCalculo("DtCompetencia").Value, _
                                              "mmyyyy", 0, 0)
        ' ReabreArquivo reloads the form for the new competence while the hourglass is still
        ' shown.
        ReabreArquivo()

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        '<EhFooter>
        Exit Sub

cmdPrimeiroDataCompetencia_Click_Error:
        Call supTrataErro(Err, Nothing)

        '</EhFooter>
    End Sub

    ''' <summary>
    ''' Moves to the first competence after the one shown; with an empty field it jumps to the
    ''' latest competence instead.
    ''' </summary>
    Private Sub cmdProximoDataCompetencia_Click() Handles cmdProximoDataCompetencia.Click
        '<EhHeader>
        On Error GoTo cmdProximoDataCompetencia_Click_Error
        '</EhHeader>

        If modRotinas.GetFocus() <> Me.cmdProximoDataCompetencia.hWnd Then Exit Sub
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        If mskDataCompetencia.Text <> "" Then
            ' Prefixing day 01 turns the month/year into the first day of that month, written as
            ' mm/dd/yyyy between # signs for a date literal; a competence dated exactly that day
            ' is excluded, so ascending order makes the first row the next later one.
            glbSQL = "SELECT * FROM HabilitacaoCalculo WHERE " & "dtCompetencia > #" & _
                     VB6Methods.Format6("01/" & mskDataCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & _
                     "# Order By dtCompetencia"
        Else
            glbSQL = "SELECT TOP 1 * FROM HabilitacaoCalculo ORDER BY dtCompetencia DESC"
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, _
                              glbPlataforma, snpHabilitacaoCalculo) Then
            mskDataCompetencia.Enabled = True
            supVoltaCampo(mskDataCompetencia)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' When no later month exists, the field is re-enabled without a message, unlike the first
        ' and last buttons.
        If snpHabilitacaoCalculo.EOF Then
            mskDataCompetencia.Enabled = True
            supVoltaCampo(mskDataCompetencia)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If snpHabilitacaoCalculo.EOF Then snpHabilitacaoCalculo.MoveLast(0)

        mskDataCompetencia.Text = VB6Methods.Format6(snpHabilitacaoCalculo("DtCompetencia").Value, _
                                              "mmyyyy", 0, 0)
        ReabreArquivo()

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        '<EhFooter>
        Exit Sub

cmdProximoDataCompetencia_Click_Error:
        Call supTrataErro(Err, Nothing)

        '</EhFooter>
    End Sub

    ''' <summary>
    ''' Same steps as the first button but in descending order, so it lands on the latest
    ''' competence.
    ''' </summary>
    Private Sub cmdUltimoDataCompetencia_Click() Handles cmdUltimoDataCompetencia.Click
        '<EhHeader>
        On Error GoTo cmdUltimoDataCompetencia_Click_Error
        '</EhHeader>

        If modRotinas.GetFocus() <> Me.cmdUltimoDataCompetencia.hWnd Then Exit Sub
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        glbSQL = "SELECT TOP 1 * FROM HabilitacaoCalculo ORDER BY dtCompetencia DESC"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, _
                              glbPlataforma, snpHabilitacaoCalculo) Then
            mskDataCompetencia.Enabled = True
            supVoltaCampo(mskDataCompetencia)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If snpHabilitacaoCalculo.EOF Then
            supSMsgBox("Tabela vazia.", vbExclamation)
            mskDataCompetencia.Enabled = True
            supVoltaCampo(mskDataCompetencia)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        mskDataCompetencia.Text = VB6Methods.Format6(snpHabilitacaoCalculo("DtCompetencia").Value, _
                                              "mmyyyy", 0, 0)
        ReabreArquivo()

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        '<EhFooter>
        Exit Sub

cmdUltimoDataCompetencia_Click_Error:
        Call supTrataErro(Err, Nothing)

        '</EhFooter>
    End Sub

    ''' <summary>
    ''' Removes the selected payment-date row from locArrayDataPagamento, unless the calculation in
    ''' row locLinha is marked "Encerrado(Total)".
    ''' </summary>
    Private Sub excluilinha1()
        If locArrayHabilitacaoCalculo(locLinha).campo4 <> "Encerrado(Total)" Then
            If locArrayDataPagamento(trgDataPagamento.RowIndex).campo1 <> "" Then 'verifica se tem linha selecionada
                ' ExisteFicha returns -1 when a financial record exists, and then the deletion is
                ' refused and focus goes back to the grid.
                If ExisteFicha(locArrayDataPagamento(trgDataPagamento.RowIndex).campo1, _
                                locArrayHabilitacaoCalculo(locLinha).campo1, _
                                locArrayHabilitacaoCalculo(locLinha).campo2) = -1 Then
                    supSMsgBox("Filial possui funcionário com ficha financeira para este cálculo.", _
                                vbExclamation)
                    supVoltaCampo(trgDataPagamento)
                    Exit Sub
                End If
            End If

            ' Row index 0 is never removed.
            If trgDataPagamento.RowIndex > 0 Then
                ' Each later entry is copied one slot down over the removed one; the loop reads
                ' index Rows, so the array must reach at least the grid's row count.
                For locContador = trgDataPagamento.RowIndex + 1 To CShort(trgDataPagamento.Rows)
                    locArrayDataPagamento(locContador - 1).campo1 = locArrayDataPagamento(locContador).campo1
                    locArrayDataPagamento(locContador - 1).campo2 = locArrayDataPagamento(locContador).campo2
                    locArrayDataPagamento(locContador - 1).campo3 = _
                        locArrayDataPagamento(locContador).campo3
                Next locContador
                ReDim Preserve locArrayDataPagamento(VB6ArrayMethods.UBound6(locArrayDataPagamento, 1))

                ' With an upper bound of 0 a blank line is added through subIncluiNovaLinha;
                ' otherwise the grid row count is set to the upper bound and the grid is redrawn.
                If VB6ArrayMethods.UBound6(locArrayDataPagamento, 1) = 0 Then
                    subIncluiNovaLinha()
                Else
                    trgDataPagamento.Rows = VB6ArrayMethods.UBound6(locArrayDataPagamento, 1)
                    Call trgDataPagamento.Refresh(0)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns -1 when an employee of branch PFilial has a financial record in the competence month
    ''' shown, for habilitation sequence pseq and calculation type PTipo, and 0 otherwise, including
    ''' when the query cannot be opened. The join matches both matricula and contract sequence, so
    ''' only records of that employment contract count.
    ''' </summary>
    Private Function ExisteFicha(ByVal PFilial As Short, ByVal PTipo As Object, ByVal pseq As Object) As Short
        ExisteFicha = 0
        glbSQL = "SELECT FichaFinanceira.cdMatricula"
        glbSQL = glbSQL & " from FichaFinanceira, Funcionario"
        glbSQL = glbSQL & " WHERE Funcionario.cdMatricula = FichaFinanceira.cdMatricula"
        glbSQL = glbSQL & " AND   Funcionario.sqContrato  = FichaFinanceira.sqContrato"
        glbSQL = glbSQL & " AND   Funcionario.cdFilial = " & CStr(PFilial)
        glbSQL = glbSQL & " AND   FichaFinanceira.dtCompetencia = #" & _
                 VB6Methods.Format6("01/" & mskDataCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) _
                 & "#"
        glbSQL = glbSQL & " AND   FichaFinanceira.sqHabilitacao = " & pseq
        glbSQL = glbSQL & " AND   FichaFinanceira.tpCalculo = "

        ' Maps the type label to its tpCalculo code: "Adiantamento" is 8, "Mensal" is 9,
        ' "Complementar" is 10.
        Select Case PTipo
            Case "Adiantamento"
                glbSQL = glbSQL & " 8"
            Case "Mensal"
                glbSQL = glbSQL & " 9"
            Case "Complementar"
                glbSQL = glbSQL & " 10"
        End Select

        ' Not applied to a True result gives 0, so this body runs only when the recordset was
        ' created.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                              2, glbPlataforma, snpTrabalho)) = 0 Then
            If Not snpTrabalho.EOF Then
                ExisteFicha = -1
            End If
            ' snpTrabalho is closed here after each check and again in Form_Unload.
            snpTrabalho.Close()
        End If
    End Function

    Private Sub Form_Load() Handles MyBase.Load
        '<EhHeader>
        On Error GoTo Form_Load_Error
        '</EhHeader>

        supCentralizaForm(Me)
        ajustaPropriedadesPadrao(Me)

        locprivez = -1
        locProcessando = False

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' A nonzero SegurancaVerbaCreate result puts the form straight into consultation mode with
        ' no message; with 0, a non-empty Verifica_Seguranca_Calculo result (a calculation running
        ' or interrupted) does the same and warns the user.
        If SegurancaVerbaCreate() = 0 Then
            If Verifica_Seguranca_Calculo(dadosSelecaoFuncionario) <> "" Then
                ' Form_Unload looks for "(Consulta)" in the caption to decide whether to call
                ' SegurancaVerbaDrop, so this text must stay in the caption.
                Me.Caption = "Habilitação do Cálculo (Consulta)"
                sbbButtonBar.ButtonEnabled("Grava") = False
                sbbButtonBar.ButtonEnabled("Exclui") = False
                sbbButtonBar.ButtonEnabled("Cálculo OK") = False
                mskDataCompetencia.ForeColor = Color.Blue
                mskDataCompetencia.BackColor = VB6Support.FromOleColor6(&H80FFFF)
                supSMsgBox("Existe um Processo de Cálculo em andamento ou interrompido.", _
                           vbExclamation)
            Else
                Me.Caption = "Habilitação do Cálculo"
            End If
        Else
            Me.Caption = "Habilitação do Cálculo (Consulta)"
            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False
            sbbButtonBar.ButtonEnabled("Cálculo OK") = False
            mskDataCompetencia.ForeColor = Color.Blue
            mskDataCompetencia.BackColor = VB6Support.FromOleColor6(&H80FFFF)
        End If

        glbSQL = "SELECT * FROM HabilitacaoCalculo"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                              2, glbPlataforma, snpHabilitacaoCalculo) Then
            ' If the table cannot be opened, the rest of the setup is skipped.
            Exit Sub
        End If

        ' The competence field starts at the month of glbDtRef.
        mskDataCompetencia.Text = VB6Methods.Format6(glbDtRef, "mmyyyy", 0, 0)

        PesquisaRegimeIr()

        trgHabilitacaoCalculo.ColumnButton(1) = True
        trgDataPagamento.ColumnButton(1) = True
        trgDataPagamento.ColumnButton(3) = True

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' Fields are declared on the container before Insert is called.
        glfParametrosHabilitacao = New SULibrary.clsContainer
        glfParametrosHabilitacao.AddField("cdParametrosFolhaComp", _
                                enuContainerDataType.cdtNumeric)
        glfParametrosHabilitacao.AddField("cdIndEconomico", _
                                enuContainerDataType.cdtNumeric)
        glfParametrosHabilitacao.AddField("inSituacaoEncargosComp", _
                                enuContainerDataType.cdtNumeric)
        glfParametrosHabilitacao.AddField("inTransitaFolhaComp", _
                                enuContainerDataType.cdtNumeric)
        glfParametrosHabilitacao.AddField("inPagaCompJuntoFolha", _
                                enuContainerDataType.cdtNumeric)
        glfParametrosHabilitacao.AddField("inPagaDifCompAcumulada", _
                                enuContainerDataType.cdtNumeric)
        glfParametrosHabilitacao.AddField("inPrimeiraVez", enuContainerDataType.cdtBoolean)
        glfParametrosHabilitacao.AddField("inCalculoInterrompido", enuContainerDataType.cdtBoolean)

        glfParametrosHabilitacao.Insert()

        '<EhFooter>
        Exit Sub

' Load errors are shown as a critical message with translated text rather than passed to
' supTrataErro.
Form_Load_Error:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        '</EhFooter>
    End Sub

    ''' <summary>
    ''' Keeps an employee's 13th-salary period start inside the reference year. PdtInicioPeriodo13s
    ''' is used when it is a valid date, otherwise the admission date; if that date falls in a
    ''' different year than PDataRef, Funcionario.dtInicioPeriodo13s is set to 1 January of
    ''' PDataRef's year. Example: a start in the year before the reference becomes 1 January of the
    ''' reference year, while a start in March of the reference year is left as it is.
    ''' </summary>
    Public Sub subAtualizaDataPeriodo13S(ByVal PDataRef As String, ByVal PcdMatricula As Integer,
                                         ByVal pSqContrato As Short, ByVal PdtInicioPeriodo13s As Object,
                                          ByVal Pdtadmissao As String)
        Dim lok_dtInicioPeriodo13s As String = ""
        Dim locdtInicioPeriodo13s As String = ""
        If VB6Methods.IsDate6(PdtInicioPeriodo13s) Then
            lok_dtInicioPeriodo13s = PdtInicioPeriodo13s
        Else
            lok_dtInicioPeriodo13s = Pdtadmissao
        End If

        locdtInicioPeriodo13s = VB6Methods.Format6("01/01/" & Year(CDate(PDataRef)), "mm/dd/yyyy", 0, 0)  'ini-ano da comp

        If Year(CDate(lok_dtInicioPeriodo13s)) = Year(CDate(PDataRef)) Then
            locdtInicioPeriodo13s = lok_dtInicioPeriodo13s
        End If

        ' The strings differ only when the year check failed, because on a match
        ' locdtInicioPeriodo13s was given the very same string.
        If locdtInicioPeriodo13s <> lok_dtInicioPeriodo13s Then
            ' atualiza dtInicioPeriodo13s
            glbSQL = "Update Funcionario set dtInicioPeriodo13s =#" & VB6Methods.Format6(VB6Methods.Format6(locdtInicioPeriodo13s, "dd/mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
            ' Both matricula and contract sequence are needed to select the single employment
            ' contract.
            glbSQL = glbSQL & " Where (cdMatricula = " & PcdMatricula
            glbSQL = glbSQL & "    and SqContrato = " & pSqContrato & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, _
                        glbPlataforma) Then
            End If
        End If
    End Sub

    ''' <summary>
    ''' Hides the form first, then ignores errors so that closing recordsets that were never opened
    ''' does not stop the unload.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        Me.Hide()
        On Error Resume Next

        snpHabilitacaoCalculo.Close()
        ' And binds tighter than Or, so SegurancaVerbaDrop runs when the caption lacks
        ' "(Consulta)", or when it has it and Verifica_Seguranca_Calculo still returns a non-empty
        ' result.
        If InStr(Me.Caption, "(Consulta)", CompareMethod.Binary) = 0 Or InStr(Me.Caption, "(Consulta)", CompareMethod.Binary) <> 0 And Verifica_Seguranca_Calculo(dadosSelecaoFuncionario) <> "" Then
            Call SegurancaVerbaDrop()
        End If

        snpDataPagamento.Close()
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        snpTrabalho.Close()
        ' Releases the container built in Form_Load.
        glfParametrosHabilitacao = Nothing
    End Sub
End Class
