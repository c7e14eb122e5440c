' Supports the financial record form in four ways: it computes and checks modulo-10 check digits,
' it reads descriptions for a salary band, level, function and job title, it handles the delete,
' save, print and clear buttons, and it steps the record month back and forward. The lookups build
' their SQL in the shared glbSQL and read through the shared snpWork or glbSnapShot. Delete and
' save follow the same order: validation, authorization, transaction, an optional write of the
' system header data, then persist and commit. Any exception in those steps rolls the transaction
' back. Month navigation rewrites mskDtFicha, clears the rest of the form, revalidates and reloads
' the records.
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class frmFichaFinanceira
    Inherits frmBase

    'Array que armazena o que foi alterado no Header do evento alterar

    Private Function CalcDigito10(pNrBanco As Object, pNrDigito As Object, pNumero As Object, PPesos As Object, PResto As Object, pDeveDarErro As Short) As Short
        ' Builds a weighted sum by multiplying each digit of the zero-padded number by the weight
        ' digit at the same position in PPesos, then takes the remainder mod 10. For example,
        ' weights "21212121" and number 12345678 give 2+2+6+4+10+6+14+8 = 52, so the remainder is
        ' 2. With PResto true the digit is 10-2 = 8. pDeveDarErro switches the result between
        ' returning the digit and returning a match flag.
        Try 'PResto = true o resto é inverso
            'PResto = false
            'PDeveDarErro = true Deve dar Erro
            'pDeveDarErro = false Não deve dar Erro

            Dim locNumero As String
            Dim locResultado As Integer
            Dim locResto As Short
            Dim locDigitoVerificador As Short

            Dim locI As Short
            Dim locIntegerValue As Integer

            Dim locPesos As String
            locPesos = CStr(PPesos)

            ' The bank code sets how many positions are padded and weighted: 8 for 1, 15 for 104,
            ' and 10 for 756 and any other code. PPesos needs at least that many digit characters.
            ' Otherwise Mid returns "", CShort throws, and the catch takes over.
            Select Case pNrBanco
                Case 1
                    If pDeveDarErro Then
                        locNumero = Format6(Trim(pNumero), "00000000")
                    Else
                        ' The loop below reads only the first 8 positions, so the appended "0"
                        ' does not enter the sum.
                        locNumero = Format6(Trim(pNumero), "00000000") & CStr(0)
                    End If
                    locIntegerValue = 0

                    For locI = 1 To 8
                        locIntegerValue = locIntegerValue + CShort(Mid(locPesos, locI, 1)) * CShort(Mid(locNumero, locI, 1))
                    Next
                Case 104
                    If pDeveDarErro Then
                        locNumero = Format6(Trim(pNumero), "000000000000000")
                    Else
                        locNumero = Format6(Trim(pNumero), "000000000000000") & CStr(0)
                    End If
                    locIntegerValue = 0
                    For locI = 1 To 15
                        locIntegerValue = locIntegerValue + CShort(Mid(locPesos, locI, 1)) * CShort(Mid(locNumero, locI, 1))
                    Next
                Case 756
                    If pDeveDarErro Then
                        locNumero = Format6(Trim(pNumero), "0000000000")
                    Else
                        locNumero = Format6(Trim(pNumero), "0000000000") & CStr(0)
                    End If
                    locIntegerValue = 0
                    For locI = 1 To 10
                        locIntegerValue = locIntegerValue + CShort(Mid(locPesos, locI, 1)) * CShort(Mid(locNumero, locI, 1))
                    Next
                Case Else
                    If pDeveDarErro Then
                        locNumero = Format6(Trim(pNumero), "0000000000")
                    Else
                        locNumero = Format6(Trim(pNumero), "0000000000") & CStr(0)
                    End If
                    locIntegerValue = 0
                    For locI = 1 To 10
                        locIntegerValue = locIntegerValue + CShort(Mid(locPesos, locI, 1)) * CShort(Mid(locNumero, locI, 1))
                    Next
            End Select 'pNrBanco

            ' Int of the quotient followed by the subtraction gives the remainder 0 to 9 for the
            ' non-negative sums built above.
            locResultado = Int(locIntegerValue / 10)
            locResto = locIntegerValue - (locResultado * 10)

            ' With PResto, remainders 0 and 1 both give digit 0 and any other remainder r gives
            ' 10-r (51 gives 0, 57 gives 3). Without PResto the digit is the remainder itself.
            If PResto Then
                If locResto = 0 Or locResto = 1 Then
                    locDigitoVerificador = 0
                Else
                    locDigitoVerificador = 10 - locResto
                End If
            Else
                If locResto = 10 Then
                    locDigitoVerificador = 0
                Else
                    locDigitoVerificador = locResto
                End If
            End If

            ' In computing mode the caller gets the digit itself (0 to 9).
            If Not pDeveDarErro Then
                CalcDigito10 = locDigitoVerificador
                Exit Function
            End If

            ' In checking mode the result is -1 (True in VB) when the computed digit equals
            ' pNrDigito, and 0 otherwise.
            If locDigitoVerificador = pNrDigito Then
                CalcDigito10 = -1
            Else
                CalcDigito10 = 0
            End If

        Catch Exception As Exception
            ' After the error message the function returns its default 0, which reads as "digit 0"
            ' in computing mode and as "no match" in checking mode.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function
    ''' <summary>
    ''' Returns "" when the query fails or no SalarioFaixa row exists for the three codes. When a
    ''' row exists, the text comes from MontaFaixa, called with the same codes after Val, so
    ''' non-numeric text becomes 0.
    ''' </summary>
    Private Function funLeSqFaixa(parSqFaixa As String, parEstruturaSalarial As String, parFaixaSalarial As String, Optional parDataReferencia As String = "") As String
        funLeSqFaixa = ""

        glbSQL = "Select * from SalarioFaixa"
        glbSQL = glbSQL & " Where cdEstruturaSalarial =" & Val(parEstruturaSalarial)
        glbSQL = glbSQL & " and cdGrupoFaixaSalarial =" & Val(parFaixaSalarial)
        glbSQL = glbSQL & " and nrSequenciaFaixa =" & Val(parSqFaixa)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TpRs_Snapshot, glbPlataforma, snpWork) Then
            Exit Function
        End If
        If snpWork.EOF = False Then
            funLeSqFaixa = MontaFaixa(Val(parEstruturaSalarial), Val(parFaixaSalarial), Val(parSqFaixa), True, False, parDataReferencia)
        End If
        ' snpWork is shared with the other lookups, so it is closed before returning. The early
        ' exit above only happens when the recordset could not be created.
        snpWork.Close()
    End Function

    ''' <summary>
    ''' The job title code comes from header entry 11, not from a parameter. When that entry is
    ''' empty or zero, no query runs and the result is "".
    ''' </summary>
    Private Function funLeNivelSalarial(parNivel) As String
        funLeNivelSalarial = ""

        If Val(locArrayHeader(11).Valor) = 0 Then Exit Function

        glbSQL = "SELECT dsNivelCargo FROM CargoSalarioFaixa WHERE cdCargo = " & CStr(Val(locArrayHeader(11).Valor))
        glbSQL = glbSQL & " AND nrNivelCargo = " & CStr(Val(parNivel))
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TpRs_Snapshot, glbPlataforma, snpWork) Then
            Exit Function
        End If

        If snpWork.EOF = False Then
            ' A null description becomes "0", so the caller can tell an existing level without
            ' text apart from a missing level, which gives "".
            If IsNull(snpWork!dsNivelCargo.Value) Then
                funLeNivelSalarial = "0"
            Else
                funLeNivelSalarial = snpWork!dsNivelCargo.Value
            End If
        End If
        snpWork.Close()
    End Function
    ''' <summary>
    ''' The guard reads header entry 11, but the query filters by parCargo. supDuplicaAspas doubles
    ''' the embedded double quotes so the function code stays inside its quoted literal.
    ''' </summary>
    Private Function funLeFuncao(parCargo As Short, parFuncao As String) As String
        funLeFuncao = ""
        If Val(locArrayHeader(11).Valor) = 0 Then Exit Function

        glbSQL = "SELECT dsFuncao FROM CargoFuncao"
        glbSQL = glbSQL & " WHERE cdCargo = " & parCargo
        glbSQL = glbSQL & "   AND cdFuncao = """ & supDuplicaAspas(parFuncao) & """"

        ' This overload takes no recordset argument, and the result is read from glbSnapShot
        ' afterward.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TpRs_Snapshot, glbPlataforma) Then
            Exit Function
        End If

        If glbSnapShot.EOF = False Then
            funLeFuncao = glbSnapShot("dsFuncao").Value

        End If
        glbSnapShot.Close()
    End Function


    ''' <summary>
    ''' First reads the employee's termination date and contract situation for the current
    ''' registration and contract number. These decide the cutoff date for job titles that have been
    ''' deactivated.
    ''' </summary>
    Private Function funLeCargo(parValor As String, Optional parIgnoraCargoDesativado As Boolean = False) As String
        funLeCargo = ""

        glbSQL = "SELECT dtRescisao, cdSituacaoContrato FROM Funcionario"
        glbSQL = glbSQL & " WHERE cdMatricula = " & CStr(Val(locCdMatricula))
        glbSQL = glbSQL & " AND sqContrato = " & CStr(Val(mskSqContrato.Text))

        Dim snpFuncionario As DAORecordset
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                              TpRs_Snapshot, glbPlataforma, snpFuncionario) Then
            Exit Function
        End If

        glbSQL = "SELECT dsCargo FROM Cargo"
        glbSQL = glbSQL & " WHERE cdCargo =" & CStr(Val(parValor))

        ' Unless told to ignore deactivation, a job title matches only if it was never deactivated
        ' or was deactivated on or after the cutoff. The cutoff is the termination date when the
        ' contract situation is 6, and glbDtRef otherwise, also when no employee row exists. Dates
        ' go in mm/dd/yyyy between # delimiters.
        If Not parIgnoraCargoDesativado Then
            glbSQL = glbSQL & "   AND (dtDesativacao IS NULL "
            If snpFuncionario.EOF = False Then
                If snpFuncionario!cdSituacaoContrato.Value = 6 Then
                    glbSQL = glbSQL & " OR dtDesativacao >=#" & Format6(snpFuncionario!dtRescisao.Value, "mm/dd/yyyy") & "#)"
                Else
                    glbSQL = glbSQL & " OR dtDesativacao >=#" & Format6(glbDtRef, "mm/dd/yyyy") & "#)"
                End If
            Else
                glbSQL = glbSQL & " OR dtDesativacao >=#" & Format6(glbDtRef, "mm/dd/yyyy") & "#)"
            End If
        End If


        Dim snpCargo As DAORecordset
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                              TpRs_Snapshot, glbPlataforma, snpCargo) Then
            Exit Function
        End If
        ' Returns "" when no job title passes the filter.
        If snpCargo.EOF = False Then funLeCargo = snpCargo!DsCargo.Value
        snpCargo.Close()
        snpFuncionario.Close()
    End Function

    Private Sub trgHistorico_CellWillChange(ByRef lin As Integer, ByRef Col As Short, ByRef Proxima As Boolean, ByRef Cancel As Boolean) Handles trgHistorico.CellWillChange
        Try


            ' lin indexes locArrayHeader. Moving to an earlier row whose header entry allows
            ' JumpAnterior sets the go-back flag and clears Cancel. For any other move, Cancel is
            ' left as the grid passed it.
            If lin < trgHistorico.RowIndex And locArrayHeader(lin).JumpAnterior Then
                'voltando para linha anterior
                'testando o flag pode voltar linha
                glfPodeVoltarLinha = True
                Cancel = False
                Exit Sub
            End If


        Catch Exception As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub mskDtPgto_ButtonClick() Handles mskDtPgto.ButtonClick
        Try

            ' With an empty payment date, the calendar opens on the first day of the record month,
            ' because FormattedText carries month and year.
            If mskDtPgto.Text = "" Then
                glbdtCalendario = Format6("01/" + mskDtFicha.FormattedText, "dd/mm/yyyy")
            End If
            glbTopCalendario = mskDtPgto.Top + Me.Top
            glbLeftCalendario = mskDtPgto.Left + Me.Left - 1000

            ' The calendar is modal. It reports "0" when nothing was chosen, and in that case the
            ' field keeps its text.
            GPForms.frmCalendario.Show(1)
            If glbdtCalendario = "0" Then
                supVoltaCampo(mskDtPgto)
            Else
                mskDtPgto.Text = Format6(glbdtCalendario, "dd/mm/yyyy")
                supVoltaCampo(mskDtPgto)
            End If


        Catch exception As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Try

            ' An enabled save button means there are unsaved edits, so the user must confirm
            ' before deleting.
            If sbbButtonBar.ButtonEnabled("Grava") Then
                If supFMsgBox("Existem informações que não foram salvas." &
                          vbCr & vbCr & "Deseja continuar?",
                          vbYesNo + vbQuestion) <> vbYes Then
                    Exit Sub
                End If
            End If

            If Not FichaFinanceira.ValidarExclusaoFicha() Then
                Return
            End If

            If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then
                Exit Sub
            End If

            ' The transaction opens only after validation and authorization have passed, so the
            ' earlier early exits never need a rollback.
            supBeginTrans()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'se a data da ficha for menor ou igual a data de competencia
            'deverá excluir o sistema antes de excluir os dados da ficha
            If (Format6(mskDtFicha.FormattedText, "yyyymm") <= Format6(glbDtRef, "yyyymm")) Then
                Call zzzGravaDadosHeaderSistema()
            End If
            ' A failed delete shows a message and rolls back. Only a successful delete commits and
            ' then clears the form.
            If Not FichaFinanceira.ExcluirFicha Then
                supSMsgBox("Ocorreu um erro ao excluir a Ficha Financeira.", 48)
                supRollback()
                Exit Sub
            End If

            supCommitTrans()
            supLimpaForm(Me)

        Catch Exception As Exception
            ' Exceptions from any step inside the transaction, including the header write, are
            ' rolled back here.
            supRollback()
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Try


            Dim objHistorico As New clsHistorico
            ' The header check applies only to record months on or after the date returned by
            ' NBCASPData_Leitura. Earlier months skip it.
            Dim dtNovaAliquota As String = objHistorico.NBCASPData_Leitura

            If Format6(mskDtFicha.FormattedText, "YYYYMM") >= Format6(dtNovaAliquota, "YYYYMM") Then
                If Not CriticaHeader() Then
                    ' When the header check fails, focus goes back to the history grid on tab 0,
                    ' but only if the grid is shown.
                    If trgHistorico.Visible Then
                        supVoltaCampoComSSTab(picTabs, trgHistorico, 0)
                    End If
                    Exit Sub
                End If
            End If

            If Not FichaFinanceira.ValidarGravacao() Then
                Return
            End If

            If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then
                Exit Sub
            End If

            supBeginTrans()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' AndAlso evaluates the header write only for months up to the reference month. If
            ' that write fails, the exception carries glbMensagemErroODBC and the catch rolls
            ' back.
            If (Format6(mskDtFicha.FormattedText, "yyyymm") <= Format6(glbDtRef, "yyyymm")) AndAlso
                    (Not zzzGravaDadosHeaderSistema()) Then
                Throw New Exception(glbMensagemErroODBC)
            End If

            ' Exceptions thrown by Gravar also end in the catch rollback. The Finally restores the
            ' mouse pointer on every path, including the early exits.
            FichaFinanceira.Gravar()

            supCommitTrans()
            supLimpaForm(Me)

        Catch Exception As Exception
            supRollback()
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Try

            ' Defaults to including the contract registration data. The user is asked only when
            ' contract movements exist.
            locImpRegContrato = True

            'verifica se o funcionário possui movimento de contratos
            'na competência da ficha

            glbSQL = "SELECT * FROM MovimentoFuncao"
            glbSQL = glbSQL & " WHERE cdMatricula = " & CStr(Val(locCdMatricula))
            glbSQL = glbSQL & " and sqContrato = " & CStr(Val(mskSqContrato.Text))
            ' Finds contract movements active on the first day of the record month: started on or
            ' before that day, and ending on or after it or with no end date.
            glbSQL = glbSQL & " and dtInicio <=  #" & Format6("01/" & mskDtFicha.FormattedText, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & " and (dtFim >=  #" & Format6("01/" & mskDtFicha.FormattedText, "mm/dd/yyyy") _
                    & "# Or dtFim is null)"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TpRs_Snapshot, glbPlataforma, snpWork) Then
                Exit Sub
            End If

            If snpWork.EOF = False Then
                snpWork.Close()
                If MsgBox6("Funcionário com Movimento de Contrato." &
                               " Deseja emitir os dados cadastrais do registro de contrato?",
                              vbQuestion + vbYesNo, "Mensagem") = vbYes Then
                    locImpRegContrato = True
                Else
                    locImpRegContrato = False
                End If
            End If

            ' locImpRegContrato is settled before printing starts.
            Impressao()


        Catch Exception As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            Limpa_form()

        Catch Exception As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdMesFichaAnterior_Click() Handles cmdMesFichaAnterior.Click
        Try

            ' With an empty month, consult-only mode starts at the month before glbDtRef, while
            ' edit mode starts at glbDtRef itself. Otherwise the month steps back by one from its
            ' first day.
            If mskDtFicha.Text = "" Then
                If _somenteConsulta Then
                    mskDtFicha.Text = Format6(VB6VariantMethods.DateAdd6("m", -1, glbDtRef), "mmyyyy")
                Else
                    mskDtFicha.Text = Format6(glbDtRef, "mmyyyy")
                End If
            Else
                mskDtFicha.Text = Format6(VB6VariantMethods.DateAdd6("m", -1, "01/" & mskDtFicha.FormattedText), "mmyyyy")
            End If
            ' The rest of the form is cleared before the new month is validated, so invalid input
            ' does not leave the previous month's data on screen.
            Limpa_resto_form(True)

            If IsDate6("01/" & mskDtFicha.FormattedText) = False Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(mskDtFicha)
                Exit Sub
            End If

            subHabilitaDadosAlterados()

            If txtCdMatricula.Text = "" Or Val(txtCdMatricula.Text) = 0 Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(txtCdMatricula)
                Exit Sub
            End If

            If Val(locCdMatricula) > 0 Then
                cmdMesFichaAnterior.Enabled = False
                ' The period passed runs from the first day of the month to the day before the
                ' first of the next month. For a February, that ends on the 28th or the 29th.
                SelecaoFuncionario.MostrarSituacao("01/" & mskDtFicha.FormattedText,
                    VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & mskDtFicha.FormattedText)),
                    242, 68)
                ' The button stays disabled while the situation is shown and the records load, and
                ' is enabled again once loading returns.
                CarregarFichasFinanceiras()
                cmdMesFichaAnterior.Enabled = True
            End If

        Catch Exception As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdProximoMesFicha_Click() Handles cmdProximoMesFicha.Click
        Try
            ' Consult-only mode never reaches the reference month. An empty field is set to
            ' glbDtRef and then moved back one month, giving the same start as the previous-month
            ' button.
            If _somenteConsulta Then
                If mskDtFicha.Text = "" Then
                    mskDtFicha.Text = Format6(glbDtRef, "mmyyyy")
                    mskDtFicha.Text = Format6(VB6VariantMethods.DateAdd6("m", -1, "01/" & mskDtFicha.FormattedText), "mmyyyy")
                Else
                    Dim dtAnalise As String = Format6(VB6VariantMethods.DateAdd6("m", 1, "01/" & mskDtFicha.FormattedText), "mm/yyyy")
                    ' The candidate next month is compared as yyyy/mm text. A month equal to or
                    ' after the reference month is rejected and the field is left unchanged.
                    If Format6("01/" & dtAnalise, "yyyy/mm") >= Format6(glbDtRef, "yyyy/mm") Then
                        supSMsgBox("A data deverá ser inferior a data de competência atual " & Format6(glbDtRef, "mm/yyyy") & ".", vbExclamation)
                        mskDtFicha.Enabled = True
                        supVoltaCampo(mskDtFicha)
                        Exit Sub
                    Else
                        mskDtFicha.Text = Format6(VB6VariantMethods.DateAdd6("m", 1, "01/" & mskDtFicha.FormattedText), "mmyyyy")
                    End If
                End If
            Else
                ' Edit mode has no upper limit. An empty field starts at glbDtRef, and otherwise
                ' the month advances by one.
                If mskDtFicha.Text = "" Then
                    mskDtFicha.Text = Format6(glbDtRef, "mmyyyy")
                Else
                    mskDtFicha.Text = Format6(VB6VariantMethods.DateAdd6("m", 1, "01/" & mskDtFicha.FormattedText), "mmyyyy")
                End If
            End If

            Limpa_resto_form(True)

            If IsDate6("01/" & mskDtFicha.FormattedText) = False Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(mskDtFicha)
                Exit Sub
            End If

            subHabilitaDadosAlterados()

            If txtCdMatricula.Text = "" Or Val(txtCdMatricula.Text) = 0 Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(txtCdMatricula)
                Exit Sub
            End If

            ' The reload runs only when a registration is already loaded, using the same
            ' first-to-last-day period as the previous-month button.
            If Val(locCdMatricula) > 0 Then
                cmdProximoMesFicha.Enabled = False
                SelecaoFuncionario.MostrarSituacao("01/" & mskDtFicha.FormattedText,
                    VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & mskDtFicha.FormattedText)),
                    242, 68)
                CarregarFichasFinanceiras()
                cmdProximoMesFicha.Enabled = True
            End If

        Catch Exception As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
