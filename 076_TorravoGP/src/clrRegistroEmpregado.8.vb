' Event handlers for an employee record screen covering salary band lookups, the substitute
' registration and contract for a copy, and checks on several date fields. Most handlers talk to
' the shared lookup and query routines through global variables: they set glbParametro, glbSQL and
' related globals, call ConsultaTabela or supConsultaTabela, and then read the choice back from
' glbItemSelect. The substitute registration uses form-level state (glfCdMatriculaSubsCopia,
' glfSqContratoSubsCopia, glfCdPessoaSubsCopia and the flag glfDarExitSubSubsCopia). The button
' lookup fills that state first, and the Leave handler later checks it or fills it again. Date
' handlers return focus to the field with supVoltaCampo whenever a check fails.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Class clrRegistroEmpregado
    Inherits SUControlador

    Public WithEvents mskCdFaixaSal As ISUMask
    Public WithEvents mskcdGrupoFaixaSalarial As ISUMask
    Public WithEvents mskCdFaixaSalLimite As ISUMask
    Public WithEvents mskcdMatriculaSubsCopia As ISUMask
    Public WithEvents msksqContSubsCopia As ISUMask
    Public WithEvents mskdsSalarioVariavel As ISUMask
    Public WithEvents mskdtAdmissaoCopia As ISUMask
    ''' <summary>
    ''' The copy date Leave handlers compare the form's active control with this button, so moving
    ''' to cancel does not trigger their date checks.
    ''' </summary>
    Public WithEvents cmdCancelCopia As ISUCommandButton
    Public WithEvents mskdtFimMovimentoCopia As ISUMask
    Public WithEvents mskdtFimSuplementar As ISUMask
    Public WithEvents mskdtNomeacao As ISUMask
    ''' <summary>
    ''' mskdtNomeacao_Leave reads this caption to decide whether the nomination date is required and
    ''' checked.
    ''' </summary>
    Public WithEvents lbltpRegimeContrato As ISULabel

    Public Sub mskCdFaixaSal_ButtonClick()

        '*****************************************************************************************************
        'Finalidade     : Consultar a faixa salarial do cargo.
        'Parâmetros     : Nenhum
        'Retorno        : Nenhum
        '*****************************************************************************************************
        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' The lookup key is a fixed-width concatenation of four zero-padded fields (4+5+4+4 =
            ' 17 characters). For example, structure 3, group 12, level 2 and cargo 45 give
            ' "0003"&"00012"&"0002"&"0045" = "00030001200020045". An empty field gives Val = 0, so
            ' it becomes "0000" or "00000".
            glbParametro = Format6(Val(mskcdEstruturaSalarial.Text), "0000", 0, 0) &
            Format6(Val(mskcdGrupoFaixaSalarial.Text), "00000", 0, 0) &
            Format6(Val(msknrNivelCargo.Text), "0000", 0, 0) &
            Format6(Val(mskCdCargo.Text), "0000", 0, 0)

            ' ConsultaTabela works from glbParametro and leaves the chosen code in glbItemSelect.
            ' An empty string means nothing was chosen.
            ConsultaTabela("CargoSalarioFaixa", "")

            If glbItemSelect <> "" Then
                mskCdFaixaSal.Text = glbItemSelect
                supVoltaCampo(mskCdFaixaSal)
                ' Focus returns to the field, and a TAB keystroke then moves it on once a value
                ' has been taken from the lookup.
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskCdFaixaSal)
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskCdFaixaSalLimite_ButtonClick()

        '*****************************************************************************************************
        'Finalidade     : Posicionar no campo CargoSalarioFaixa.cdFaixa, dando saída no campo de DE Descrição.
        'Parâmetros     : Nenhum
        'Retorno        : Nenhum
        '*****************************************************************************************************

        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Builds the same 17-character key as mskCdFaixaSal_ButtonClick; only the name of the
            ' lookup table passed to ConsultaTabela differs.
            glbParametro = Format6(Val(mskcdEstruturaSalarial.Text), "0000", 0, 0) &
                           Format6(Val(mskcdGrupoFaixaSalarial.Text), "00000", 0, 0) &
                           Format6(Val(msknrNivelCargo.Text), "0000", 0, 0) &
                           Format6(Val(mskCdCargo.Text), "0000", 0, 0)

            ConsultaTabela("CargoSalarioFaixaLimite", "")

            If glbItemSelect <> "" Then
                mskCdFaixaSalLimite.Text = glbItemSelect
                supVoltaCampo(mskCdFaixaSalLimite)
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskCdFaixaSalLimite)
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskcdMatriculaSubsCopia_ButtonClick()

        '*****************************************************************************************************
        'Finalidade: Consultar a Matricula.
        'Parâmetros: Nenhum
        'Retorno   : Nenhum
        '*****************************************************************************************************
        Dim DtRescisao As String

        Try

            ' Clears the substitute state first, so that a cancelled lookup leaves no registration
            ' or contract from an earlier search.
            glfCdMatriculaSubsCopia = ""
            glfSqContratoSubsCopia = 0
            glfDarExitSubSubsCopia = ""
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbTituloConsulta = "Substituindo a Matrícula"
            glbNomeTabela = "Funcionario"
            ' glbCampo, glbNomeColunas and glbTamanhoColunas match by position, with ten entries
            ' each. Adding or removing a column means changing all three lists in the same order.
            glbCampo = "@nmPessoa DtAdmissao DtRescisao cdMatricula sqContrato dsCargo cdLotacao cdVinculoEmpregaticio dsVinculoEmpregaticio cdPessoa "
            glbNomeColunas = "[Nome] [Admissão] [Rescisão] [Matrícula] [Contr] [Cargo] [Lotação] [Cód.] [Vínculo] [Cód.Pessoa]"
            glbTamanhoColunas = "51 12 12 8 5 30 12 04 30 12"
            ' After the lookup, the two supRetiraRetorno calls take cdMatricula and then
            ' sqContrato in this order, and what is left in glbItemSelect is read as cdPessoa.
            glbRetorno = "cdMatricula sqContrato cdPessoa"

            glbParametro = ""

            If Not glbHabiltaConsultaDemAtivos Then
                ' Unless dismissed employees may be searched, only contracts with no termination
                ' date, or a termination on or after the reference date glbDtRef, are listed. The
                ' date is written month-first between # delimiters, the Jet/Access date literal
                ' form.
                DtRescisao = String.Format(" AND (
                                          dtrescisao IS NULL 
                                          OR dtRescisao >= #{0}#
                                       )", Format6(glbDtRef, "mm/dd/yyyy", 0, 0))
                glbParametro &= DtRescisao
            End If

            ' The tables are joined through WHERE conditions added below. The Lotacao join is
            ' appended later, so the clauses must keep this order.
            glbSQL = "SELECT cdMatricula, sqContrato, Pessoa.cdPessoa AS cdPessoa, nmPessoa, 
                             dsCargo, dsApelido, cdLotacao, DtAdmissao, DtRescisao, 
                             Funcionario.cdVinculoEmpregaticio AS cdVinculoEmpregaticio, dsVinculoEmpregaticio 
                       FROM  funcionario, Pessoa, VinculoEmpregaticio, Cargo, Lotacao"

            ' The UsuarioLocal table is added to FROM here, and its join conditions are added
            ' below under the same LIB_UsuarioLocal() test. Both places must change together.
            If LIB_UsuarioLocal() Then
                glbSQL &= ", UsuarioLocal"
            End If

            glbSQL &= " WHERE Funcionario.cdPessoa = Pessoa.cdPessoa
                          AND Cargo.cdCargo        = Funcionario.cdCargo
                          AND VinculoEmpregaticio.cdVinculoEmpregaticio = Funcionario.cdVinculoEmpregaticio "

            If LIB_UsuarioLocal() Then
                glbSQL &= String.Format(" AND UsuarioLocal.cdUsuario = {0}
                             AND UsuarioLocal.cdLocal   = Funcionario.cdLocal ", glbCdUsuario)
            End If

            glbSQL &= String.Format(" AND Lotacao.cdLocal       = Funcionario.CdLocal 
                         AND Lotacao.CdOrganograma = {0}", glbcdOrganogramaPrincipal)

            ' The termination filter goes after all join conditions and before ORDER BY.
            glbSQL &= glbParametro

            glbSQL &= " ORDER BY NmPessoa, cdMatricula, sqContrato"
            glbNomeDatabase = ""
            ' Here the lookup runs on the company database's ODBC connect string, with an empty
            ' database name.
            glbConnect = glbDatabaseEmpresaODBC.Connect

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                glfCdMatriculaSubsCopia = supRetiraRetorno()
                ' CShort means the selected contract number has to fit in a Short.
                glfSqContratoSubsCopia = CShort(supRetiraRetorno())
                glfCdPessoaSubsCopia = CDbl(glbItemSelect)
                ' The mask puts a hyphen before the last digit. For example, "1234567" is shown as
                ' "123456-7".
                mskcdMatriculaSubsCopia.Text = Format6(glfCdMatriculaSubsCopia, "######-#", 0, 0)
                msksqContSubsCopia.Text = glfSqContratoSubsCopia
            Else
                glfCdMatriculaSubsCopia = ""
                glfSqContratoSubsCopia = 0
                glfCdPessoaSubsCopia = 0
                ' The "S" flag records that no valid substitute was picked, and the Leave handler
                ' later uses it to decide whether to send focus back.
                glfDarExitSubSubsCopia = "S"
                supVoltaCampo(mskcdMatriculaSubsCopia)
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskcdMatriculaSubsCopia_Enter()

        '*****************************************************************************************************
        'Finalidade: Retirar hífen, se houver, da matrícula.
        'Parâmetros: Nenhum
        'Retorno   : Nenhum
        '*****************************************************************************************************

        Try
            If InStr(1, mskcdMatriculaSubsCopia.Text, "-") Then
                ' Strips the hyphen by keeping everything except the last two characters and then
                ' adding back the last character. For example, "123456-7" (8 characters) gives
                ' "123456" & "7" = "1234567". The hyphen is expected to be the second-to-last
                ' character.
                mskcdMatriculaSubsCopia.Text = Mid(mskcdMatriculaSubsCopia.Text, 1, (Len6(mskcdMatriculaSubsCopia.Text)) - 2) & Mid(mskcdMatriculaSubsCopia.Text, Len6(mskcdMatriculaSubsCopia.Text), 1)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskcdMatriculaSubsCopia_KeyPress(ByRef KeyAscii As Short)

        '*****************************************************************************************************
        'Finalidade: Verificar se a tecla foi <BackSpace>
        'Parâmetros: Nenhum
        'Retorno   : Nenhum
        '*****************************************************************************************************
        Try
            ' Backspace (8) passes through unchanged.
            If KeyAscii = 8 Then Exit Sub
            ' Setting KeyAscii to 0 discards the key, so only the digits 0 to 9 reach the field.
            If KeyAscii < Asc("0") Or KeyAscii > Asc("9") Then KeyAscii = 0

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskcdMatriculaSubsCopia_Leave()
        '*****************************************************************************************************
        'Finalidade: Validar a matrícula com ou sem hífen.
        '            Pesquisar por Matrícula e Contrato a existência deste funcionário.
        'Parâmetros: Nenhum
        'Retorno   : Nenhum
        '*****************************************************************************************************

        Dim rdoFunc As DAORecordset
        Dim sSQL As String
        Dim nPosHifen As Short

        ' Validation runs only while the form still reports this field as its active control.
        ' Otherwise the handler returns at once.
        If Me.Form.ActiveControl6 IsNot mskcdMatriculaSubsCopia Then Exit Sub

        On Error Resume Next

        ' Under Resume Next, any error already pending at this point makes the handler return
        ' without validating.
        If Err.Number > 0 Then Exit Sub

        ' Unhyphenated input of 2 to 7 characters is given the mask. For example, "12345" becomes
        ' "1234-5", so the hyphen-stripping step below applies.
        If Len6(mskcdMatriculaSubsCopia.Text) > 1 And Len6(mskcdMatriculaSubsCopia.Text) < 8 Then
            If InStr(mskcdMatriculaSubsCopia.Text, "-") = 0 Then
                mskcdMatriculaSubsCopia.Text = Format6(mskcdMatriculaSubsCopia.Text, "######-#", 0, 0)
            End If
        End If

        If mskcdMatriculaSubsCopia.Text = "9999990" Then
            Exit Sub
        End If

        'Se a function supValidaCampo é testada no ButtonBar.Validar
        'o valor de Err.Number será modificado para 2 (no btnVoltar) e para 0 (no btnVoltar.Click)
        'Somente quando Err.Number é igual a 0 ou 2 é que é possível testar o enabled do botão btnSalvar
        If Me.Form.ActiveControl6 Is sbbButtonBar Then
            If Err.Number = 0 Then
                Exit Sub
            End If
        End If
        'Retorna o valor padrão para Err.Number para que a função supValidaCampo possa ser chamada
        Err.Number = 0

        If Not supValidaCampo(mskcdMatriculaSubsCopia) Then
            Exit Sub
        End If

        ' When the text has a hyphen, the global gets the bare digits. When it has none,
        ' glfCdMatriculaSubsCopia keeps whatever value it already had, such as the one set by the
        ' button lookup.
        nPosHifen = InStr(1, mskcdMatriculaSubsCopia.Text, "-")
        If nPosHifen Then
            glfCdMatriculaSubsCopia = Mid(mskcdMatriculaSubsCopia.Text, 1, (Len6(mskcdMatriculaSubsCopia.Text)) - 2) & Mid(mskcdMatriculaSubsCopia.Text, Len6(mskcdMatriculaSubsCopia.Text), 1)
        End If

        ' Clears the flag before the checks; each failing check below sets it back to "S".
        glfDarExitSubSubsCopia = ""

        'Verificar se matrícula foi digitada
        If glfCdMatriculaSubsCopia = "" Or Val(glfCdMatriculaSubsCopia) = 0 Then
            ' An empty value, or one whose numeric value is 0, is rejected, and focus goes back to
            ' the field.
            supSMsgBox("Informe o número da matrícula.", vbExclamation)
            glfDarExitSubSubsCopia = "S"
            supVoltaCampo(mskcdMatriculaSubsCopia)
            Exit Sub
        End If

        'Se Len(VarMatricula) é igual a 1 então é matrícula de novo empregado
        If Len6(glfCdMatriculaSubsCopia) = 1 Then
            ' A one-digit registration is treated as a new employee with nothing to look up, so it
            ' is reported as not registered.
            supSMsgBox("Número da matrícula não cadastrado.", vbExclamation)
            glfDarExitSubSubsCopia = "S"
            Exit Sub
        End If

        'Verificar se o número da Matricula digitado deve estar formatado.
        nPosHifen = InStr(1, glfCdMatriculaSubsCopia, "-")

        ' Without a hyphen, more than 7 characters cannot be a valid registration.
        If nPosHifen = 0 And Len6(glfCdMatriculaSubsCopia) > 7 Then
            supSMsgBox("Número da matrícula inválido.", vbExclamation)
            glfDarExitSubSubsCopia = "S"
            Exit Sub
        End If

        'Se a matrícula tiver formatação, vamos tirá-la para poder pesquisar
        If InStr(1, glfCdMatriculaSubsCopia, "-") Then
            glfCdMatriculaSubsCopia = Mid(glfCdMatriculaSubsCopia, 1, (Len6(glfCdMatriculaSubsCopia)) - 2) & Mid(glfCdMatriculaSubsCopia, Len6(glfCdMatriculaSubsCopia), 1)
        End If

        sSQL = "SELECT * 
                        FROM Funcionario"

        If LIB_UsuarioLocal() Then
            sSQL = sSQL & ", UsuarioLocal, Lotacao"
        End If

        ' Val turns the bare digits into a number, so leading zeros do not affect the match.
        sSQL = sSQL & " WHERE cdMatricula = " & Val(glfCdMatriculaSubsCopia)

        If Not glbHabiltaConsultaDemAtivos Then
            ' Applies the same termination filter as the button lookup, so both paths accept the
            ' same contracts.
            sSQL = sSQL + " AND (dtRescisao IS NULL OR dtRescisao >=#" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)"
        End If

        If LIB_UsuarioLocal() Then

            ' With local-user restriction on, the employee must belong to a location linked to the
            ' current user, and that location must belong to the main organizational chart.
            sSQL &= String.Format(" AND UsuarioLocal.cdUsuario = {0}
                         AND UsuarioLocal.cdLocal   = Funcionario.cdLocal
                         AND Lotacao.cdLocal        = Funcionario.CdLocal
                         AND Lotacao.CdOrganograma  = {1}", glbCdUsuario, glbcdOrganogramaPrincipal)
        End If

        sSQL = sSQL + " ORDER BY sqContrato"

        ' When the recordset cannot be created, the handler returns and leaves the field text and
        ' the globals as they are.
        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, rdoFunc) Then Exit Sub

        On Error Resume Next

        ' The row count is stored in the string global glbParametro and compared with "1" below.
        glbParametro = rdoFunc.RecordCount

        ' When no row is found, a message and the "S" flag appear only under local-user
        ' restriction. Otherwise the flag stays empty and no message is shown.
        If rdoFunc.EOF Then
            If LIB_UsuarioLocal() Then

                supSMsgBox("Funcionário não cadastrado ou Usuário com acesso restrito por lotação.", vbExclamation)
                glfDarExitSubSubsCopia = "S"
            End If
        ElseIf glbParametro = "1" Then
            ' With exactly one contract, that contract is taken directly and no contract lookup is
            ' shown.
            msksqContSubsCopia.Text = rdoFunc("sqContrato").Value
            glfSqContratoSubsCopia = rdoFunc("sqContrato").Value
        ElseIf Val(msksqContSubsCopia.Text) = 0 Then
            ' When there are several contracts and none has been typed, the Contrato lookup is
            ' keyed by the bare registration. Its choice, or 0 and the "S" flag when nothing is
            ' chosen, becomes the substitute contract.
            glbParametro = glfCdMatriculaSubsCopia
            ConsultaTabela("Contrato", "")
            If glbItemSelect <> "" Then
                glfSqContratoSubsCopia = glbItemSelect
                glfDarExitSubSubsCopia = ""
            Else
                glfSqContratoSubsCopia = 0
                glfDarExitSubSubsCopia = "S"
            End If

            If glbItemSelect <> "" Then
                msksqContSubsCopia.Text = glfSqContratoSubsCopia
            Else
                supVoltaCampo(mskcdMatriculaSubsCopia)
            End If
        End If

        rdoFunc.Close()

        ' An error anywhere in the block since Resume Next ends the handler here, before the field
        ' is reformatted.
        If Err.Number > 0 Then
            Exit Sub
        End If

        On Error GoTo 0

        ' Shows the registration in masked form again. For example, "1234567" is shown as
        ' "123456-7".
        mskcdMatriculaSubsCopia.Text = Format6(glfCdMatriculaSubsCopia, "######-#", 0, 0)

        If glfDarExitSubSubsCopia = "S" Then
            supVoltaCampo(mskcdMatriculaSubsCopia)
        End If

        ' The contract field always ends up showing glfSqContratoSubsCopia, which is 0 when no
        ' contract was resolved.
        msksqContSubsCopia.Text = glfSqContratoSubsCopia
    End Sub

    Public Sub mskcdMatriculaTit_KeyPress(ByRef KeyAscii As Short)

        Try
            ' Any keystroke in the holder's registration field clears the contract description.
            msksqContratoTit.Description = ""

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskdsSalarioVariavel_Leave()

        '*****************************************************************************************************
        'Finalidade : Verificar se foi informado algum valor no mskdsSalarioVariavel.
        'Parâmetros: Nenhum
        'Retorno   : Nenhum
        '*****************************************************************************************************
        Try
            ' The result of supValidaCampo is not used here; no further checks follow it.
            supValidaCampo(mskdsSalarioVariavel)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskdtAdmissaoCopia_Leave()

        '*****************************************************************************************************
        'Finalidade : Validar a data informada para o campo mskdtAdmissaoCopia
        'Parâmetros: Nenhum
        'Retorno   : Nenhum
        '*****************************************************************************************************
        Try
            If Me.Form.ActiveControl6 Is cmdCancelCopia Then Exit Sub

            ' The checks run in this order: generic field validation, then the required-field
            ' test, then ValidaData, and finally IsDate6. Each failure stops the checks that come
            ' after it.
            If Not supValidaCampo(mskdtAdmissaoCopia) Then Exit Sub
            If Not supCampoPreenchido(mskdtAdmissaoCopia) Then Exit Sub

            If Not ValidaData(mskdtAdmissaoCopia) Then Exit Sub

            If Not IsDate6(mskdtAdmissaoCopia.Text) Then
                supSMsgBox("Data de Admissão inválida.", vbInformation)
                supVoltaCampo(mskdtAdmissaoCopia)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskdtFimMovimentoCopia_Leave()
        '*****************************************************************************************************
        'Finalidade: Validar a data informada para o campo mskdtFimMovimentoCopia
        'Parâmetros: Nenhum
        'Retorno   : Nenhum
        '*****************************************************************************************************
        Try
            ' Moving focus to the cancel button ends the handler before any check on the end date
            ' runs.
            If Me.Form.ActiveControl6 Is cmdCancelCopia Then Exit Sub

            If Not supValidaCampo(mskdtFimMovimentoCopia) Then Exit Sub
            If Not supCampoPreenchido(mskdtFimMovimentoCopia) Then Exit Sub

            If Not ValidaData(mskdtFimMovimentoCopia) Then Exit Sub

            If Not IsDate6(mskdtFimMovimentoCopia.Text) Then
                supSMsgBox("Data de Admissão inválida.", vbInformation)
                supVoltaCampo(mskdtFimMovimentoCopia)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskdtFimSuplementar_Leave()

        '*****************************************************************************************************
        'Finalidade : Validar o preenchimento do campo mskdtFimSuplementar. Deve ser uma data válida que não pode ser
        '             menor que a Data de Admissão do funcionário.
        'Retorno    : Nenhum
        '*****************************************************************************************************

        Try

            ' After field validation, an empty date or the value 999999 makes the handler return
            ' without the date comparisons.
            If Not supValidaCampo(mskdtFimSuplementar) Then Exit Sub

            If mskdtFimSuplementar.Text = "" Then Exit Sub
            If Val(mskdtFimSuplementar.Text) = 999999 Then Exit Sub

            'Comparar a Data de Fim do Movimento Suplementar com a Data de Admissão.
            If Format6(mskdtFimSuplementar.Text, "yyyy/mm/dd", 0, 0) < Format6(mskDtAdmissao.Text, "yyyy/mm/dd", 0, 0) Then
                ' Both dates are formatted year-first before comparing, so a plain string
                ' comparison follows date order.
                supSMsgBox("A Data de Fim do Movimento Suplementar não pode ser menor que Data de Admissão.", vbExclamation)
                supVoltaCampo(mskdtFimSuplementar)
                Exit Sub
            End If

            'Verificar se data não é menor que data da folha.
            If Format6(mskdtFimSuplementar.Text, "yyyy/mm/dd", 0, 0) < Format6(glbDtRef, "yyyy/mm/dd", 0, 0) Then
                ' The second check compares the supplementary end date with glbDtRef, the payroll
                ' reference date.
                supSMsgBox("A Data de Fim do Movimento Suplementar não pode ser menor que a Data da Folha.", vbExclamation)
                supVoltaCampo(mskDtAdmissao)
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskdtNomeacao_ButtonClick()
        Try

            If mskdtNomeacao.Text <> "" Then
                ' A date already typed must pass supValidaData before the calendar opens.
                If Not supValidaData(mskdtNomeacao, Nothing) Then
                    supVoltaCampo(mskdtNomeacao)
                    Exit Sub
                End If
            End If

            ' The calendar form reads its start date from glbdtCalendario and writes the chosen
            ' date back to the same global.
            glbdtCalendario = mskdtNomeacao.Text

            If supAmbienteDesktop() Then
                ' The calendar's position is set only in the desktop environment, using the form's
                ' position plus the field's position.
                glbTopCalendario = CObj(Me.Form).Top + CObj(mskdtNomeacao).Top + 3200
                glbLeftCalendario = CObj(Me.Form).Left + CObj(mskdtNomeacao).Left
            End If

            ' Show with 1 opens the calendar modally, so the code below runs only after the
            ' calendar closes.
            CType(GPForms.frmCalendario, frmBase).Show(1, Nothing)

            ' If the calendar returns anything that is not a date, the field keeps its old text
            ' and gets focus back.
            If IsDate6(glbdtCalendario) Then
                mskdtNomeacao.Text = glbdtCalendario
            Else
                supVoltaCampo(mskdtNomeacao)
                Exit Sub
            End If

            SendKeys("{TAB}", False)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskdtNomeacao_Leave()
        '*****************************************************************************************************
        'Finalidade: Validar a data informada para o campo mskdtNomeacao, não podendo ser menor que a
        'Data de Nascimento do funcionário ou maior que a Data Atual.
        'Parâmetros: Nenhum
        'Retorno   : Nenhum
        '*****************************************************************************************************

        Try

            If Not supValidaCampo(mskdtNomeacao) Then Exit Sub

            ' The nomination date is required and checked only when the contract regime caption is
            ' exactly "Estatutário". For other regimes, only supValidaCampo runs.
            If lbltpRegimeContrato.Caption = "Estatutário" Then

                If Not supCampoPreenchido(mskdtNomeacao) Then Exit Sub
                If Not supValidaData(mskdtNomeacao, Nothing) Then
                    supVoltaCampo(mskdtNomeacao)
                    Exit Sub

                Else

                    ' This call has no recordset argument, and the birth date for glfcdpessoa is
                    ' read from glbSnapShot right after it.
                    If Not supCreateRecordset("SELECT dtNascimento 
                                FROM Pessoa 
                               WHERE cdPessoa =" & glfcdpessoa, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma) Then Exit Sub

                    ' A negative day difference from birth date to nomination means nomination
                    ' came before birth. The same day gives 0 and is accepted.
                    If VB6VariantMethods.DateDiff6("d", glbSnapShot!DtNascimento.Value, mskdtNomeacao.Text, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                        supSMsgBox("A Data de Nomeação deve ser maior que a data de Nascimento.", vbExclamation)
                        supVoltaCampo(mskdtNomeacao)
                        Exit Sub
                    End If

                    ' A positive day difference from now to nomination means a future date. Today
                    ' gives 0 and is accepted.
                    If VB6VariantMethods.DateDiff6("d", Now, mskdtNomeacao.Text, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
                        supSMsgBox("A Data de Nomeação deve ser menor ou igual a data Atual.", vbExclamation)
                        supVoltaCampo(mskdtNomeacao)
                        Exit Sub
                    End If
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
