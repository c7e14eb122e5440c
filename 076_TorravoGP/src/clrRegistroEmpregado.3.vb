' Validates and switches on or off the fields of an employee registration screen. Several
' functions read the person's birth date and the bond's eSocial worker category from the company
' database, map the category through clseSocialValida, and combine the mapped code with an age in
' years. Leave handlers on the combos call these checks and then enable or disable the dependent
' masks, clearing whatever they disable. Two history checks reject admission or rescission dates
' that clash with service-time movements. Form events fill the Custom Action Data parameter row,
' run factory Init once on first paint and collect the messages raised by glfClasseFuncionario.
Option Strict Off
Option Explicit On


Imports VBLibrary
Imports VBLibrary.Extensoes
Imports SULibrary
Imports SUControls
Imports GP.Dominio
Imports GP.DAO
Imports GP.DAO.ModularPessoal
Imports GP.DAO.Tabelas
Imports GP.Comum
Imports GP.eSocial
Imports GP.Business.Rotinas
Imports GP.Dominio.eSocial

Partial Public Class clrRegistroEmpregado
    Inherits SUControlador


    '---------------------------------------------------------------------------
    'Sub do Custom Action Data

    '---------------------------------------------------------------------------
    Public WithEvents msknrProcessoJudicialAdmissao As ISUMask
    Public WithEvents mskEntEducativa As ISUMask
    Public WithEvents cboSituacaoFuncional As ISUComboBox
    Public WithEvents cboindAdmissao As ISUComboBox
    Public WithEvents mskDtRescisao As ISUMask
    Public WithEvents cbocdNaturezaAtividade As ISUComboBox
    Public WithEvents mksnrApoliceSeguroEstagio As ISUMask
    Public WithEvents mskvlBolsaEstagio As ISUMask
    Public WithEvents mskAgenteIntegracao As ISUMask
    Public WithEvents mskSupervisorEstagio As ISUMask
    Public WithEvents mskNrProcessoAdmissaoContrato As ISUMask
    Public WithEvents cbotpContr As ISUComboBox
    Public WithEvents mskdtFimContrato As ISUMask
    Public WithEvents chkinClauAssec As ISUCheckBox
    Public WithEvents mskObjDetContr As ISUMask
    Public WithEvents mskCdMatricula As ISUMask
    Public WithEvents TxtNmFuncionario As ISUMask
    Public WithEvents mskcdAgenteNocivo As ISUMask
    ''' <summary>
    ''' The disability combo drives this date box: cmbPossuiIncapacidade_Leave clears it on every
    ''' leave and enables it only for list index 1.
    ''' </summary>
    Public WithEvents mskDtRecIncapacidade As ISUMask
    Public WithEvents cmbPossuiIncapacidade As ISUComboBox

    ''' <summary>
    ''' Returns False when either query fails or the age and category rule is broken, after showing
    ''' a message. It returns True when the bond row is missing or the mapped category is anything
    ''' other than 103.
    ''' </summary>
    Public Function funValidaVinculoCategoria() As Boolean
        Dim rsVinculo As DAORecordset = Nothing, rsPessoa As DAORecordset = Nothing
        Dim intIdade As Short, intDeficiente As Short
        Dim blnRetorno As Boolean
        Dim strCategoria As String = ""
        Dim strCdCategoriaTrabalhador As String
        Dim locESocialValida As New clseSocialValida

        ' If the person row is missing, intIdade and intDeficiente stay 0. With category 103, an
        ' age of 0 is then rejected by the under-14 test.
        If Not modSUSQL.supCreateRecordset("SELECT CdDeficiente, dtNascimento " & vbCrLf & "                        FROM Pessoa" & vbCrLf & "                       WHERE cdPessoa =" & CStr(glfcdpessoa), 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma, rsPessoa) Then
            blnRetorno = False
        Else
            If Not rsPessoa.EOF Then
                ' Age is counted in months from birth to the last day of glbDtRef's month, found
                ' by adding one month and subtracting one day, then divided by 12. CShort rounds
                ' half to even, so 293 months (24.42) gives 24, 294 months (24.5) gives 24 and 295
                ' months (24.58) gives 25.
                intIdade = CShort(VB6VariantMethods.DateDiff6("m", rsPessoa("DtNascimento").Value, VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, modComum.glbDtRef)), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) / 12)
                intDeficiente = CShort(rsPessoa("CdDeficiente").Value)
            End If
            rsPessoa.Close()

            ' The LEFT JOIN keeps the bond row even with no matching CategoriaTrabalhador. The
            ' code compared below comes from VinculoEmpregaticio.cdCategoriaTrabalhador_eSocial,
            ' with null turned into "V" by TrataNulo.
            If Not modSUSQL.supCreateRecordset("SELECT VinculoEmpregaticio.cdCategoriaTrabalhador_eSocial, cdCategoriaTrabalhador " & vbCrLf & "                    FROM VinculoEmpregaticio LEFT JOIN CategoriaTrabalhador  " & vbCrLf & "                                                    ON CATEGORIATRABALHADOR.cdCategoria = VinculoEmpregaticio.cdCategoriaTrabalhador " & vbCrLf & "                   WHERE cdVinculoEmpregaticio = " & CStr(Val(mskCdVinculoEmpregaticio.Text)), 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma, rsVinculo) Then
                blnRetorno = False
            Else
                If Not rsVinculo.EOF Then
                    strCategoria = CStr(modComum.TrataNulo(rsVinculo("cdCategoriaTrabalhador_eSocial").Value, "V"))
                    strCdCategoriaTrabalhador = CStr(modComum.TrataNulo(rsVinculo("cdCategoriaTrabalhador").Value, "V"))
                    ' The stored eSocial category goes through Val and then through
                    ' RetornaCodigoCategoriaTrabalhador. Every later comparison uses the returned
                    ' code, not the stored one.
                    strCategoria = CStr(locESocialValida.RetornaCodigoCategoriaTrabalhador(CInt(Val(strCategoria))))

                    If Val(strCategoria) = 103 Then
                        If intIdade < 14 Then
                            modSULIB.supSMsgBox("A idade do Trabalhador é menor que 14 anos, verifique a Categoria do Trabalhador.", vbExclamation)
                            rsVinculo.Close()
                            Return False
                        End If
                        ' At this point the age is at least 14, so the message fires only for an
                        ' age above 24 when CdDeficiente is not 1. For example, age 30 with
                        ' CdDeficiente 0 returns False, while age 24, or age 30 with CdDeficiente
                        ' 1, passes.
                        If Not (intIdade >= 14 And intIdade <= 24) AndAlso intIdade >= 24 AndAlso Val(intDeficiente) <> 1 Then
                            modSULIB.supSMsgBox("Esta Categoria do Trabalhador só é permitida se a idade for entre 14 e 24 anos ou preenchida a informação de Deficiente.", vbExclamation)
                            rsVinculo.Close()
                            Return False
                        End If
                    End If
                End If
                rsVinculo.Close()
                blnRetorno = True
            End If
        End If

        Return blnRetorno
    End Function

    ''' <summary>
    ''' Sets the Enabled state of the judicial-process and educational-entity masks and clears each
    ''' one that ends up disabled. It returns True only when the age is 1 to 16, cboindAdmissao is
    ''' at index 0 and the process number box is blank. Any query failure returns False before the
    ''' masks are touched.
    ''' </summary>
    Public Function funValidaProcessoJudicialVinculo() As Boolean
        Dim blnRetorno As Boolean
        Dim rsVinculo As DAORecordset = Nothing, rsPessoa As DAORecordset = Nothing
        Dim strCategoria As String = ""
        Dim intIdade As Short
        Dim locESocialValida As New clseSocialValida

        blnRetorno = False

        If Not modSUSQL.supCreateRecordset(String.Format("SELECT dtNascimento " & vbCrLf & "                         FROM Pessoa " & vbCrLf & "                        WHERE cdPessoa = {0}", glfcdpessoa), 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma, rsPessoa) Then
            Return blnRetorno
        End If

        If Not rsPessoa.EOF Then
            ' Same month-based age as in funValidaVinculoCategoria. A missing person row leaves
            ' the age at 0, which fails the intIdade > 0 test below.
            intIdade = CShort(VB6VariantMethods.DateDiff6("m", rsPessoa("DtNascimento").Value, VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, modComum.glbDtRef)), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) / 12)
        End If
        rsPessoa.Close()

        If Not modSUSQL.supCreateRecordset(String.Format("SELECT VinculoEmpregaticio.cdCategoriaTrabalhador_eSocial " & vbCrLf & "                     FROM VinculoEmpregaticio LEFT JOIN CategoriaTrabalhador  " & vbCrLf & "                                                     ON CATEGORIATRABALHADOR.cdCategoria = VinculoEmpregaticio.cdCategoriaTrabalhador " & vbCrLf & "                    WHERE cdVinculoEmpregaticio = {0}", Val(mskCdVinculoEmpregaticio.Text)), 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma, rsVinculo) Then
            Return blnRetorno
        End If

        ' Both masks start disabled, so every path that doesn't re-enable them below ends with
        ' their text cleared.
        msknrProcessoJudicialAdmissao.Enabled = False
        mskEntEducativa.Enabled = False

        ' ListIndex 3 of the functional situation, or a missing bond row, skips the category logic
        ' entirely, leaving both masks disabled and the result False.
        If cboSituacaoFuncional.ListIndex <> 3 AndAlso Not rsVinculo.EOF Then
            strCategoria = CStr(modComum.TrataNulo(rsVinculo("cdCategoriaTrabalhador_eSocial").Value, "V"))
            strCategoria = CStr(locESocialValida.RetornaCodigoCategoriaTrabalhador(CInt(Val(strCategoria))))

            ' The educational entity is enabled only when the mapped category code is exactly the
            ' string "103".
            mskEntEducativa.Enabled = (strCategoria = "103")

            ' For mapped categories 103 and 901 the process mask stays disabled. The return value
            ' is still True here when the box text is blank, because the blank test runs on the
            ' text as it stands, before it is cleared below.
            If intIdade > 0 And intIdade <= 16 And cboindAdmissao.ListIndex = 0 Then
                If Not (Val(strCategoria) = 103 Or Val(strCategoria) = 901) Then
                    msknrProcessoJudicialAdmissao.Enabled = True
                End If
                If Trim(msknrProcessoJudicialAdmissao.Text) = "" Then
                    blnRetorno = True
                End If
            End If
        End If

        If Not msknrProcessoJudicialAdmissao.Enabled Then
            msknrProcessoJudicialAdmissao.Text = ""
            ' Tag is reset to "0" together with the text, as cboindAdmissao_Leave also does for
            ' its process mask.
            msknrProcessoJudicialAdmissao.Tag = "0"
        End If

        If Not mskEntEducativa.Enabled Then
            mskEntEducativa.Text = ""
        End If

        rsVinculo.Close()

        Return blnRetorno
    End Function

    ''' <summary>
    ''' Returns True only when both queries succeed, the bond row exists and its mapped category
    ''' code is 901. subHabilitaDesabilitaEstagio uses this result to decide whether the internship
    ''' fields may be edited.
    ''' </summary>
    Public Function funValidaEstagiario() As Boolean
        Dim blnRetorno As Boolean
        Dim rsVinculo As DAORecordset = Nothing, rsPessoa As DAORecordset = Nothing
        Dim strCategoria As String = ""
        Dim intIdade As Short
        Dim locESocialValida As New clseSocialValida

        blnRetorno = False

        If Not modSUSQL.supCreateRecordset(String.Format("SELECT dtNascimento " & vbCrLf & "                         FROM Pessoa " & vbCrLf & "                        WHERE cdPessoa = {0}", glfcdpessoa), 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma, rsPessoa) Then
            Return blnRetorno
        End If

        If Not rsPessoa.EOF Then
            ' The age is computed and the person row closed, but only the category decides the
            ' result.
            intIdade = CShort(VB6VariantMethods.DateDiff6("m", rsPessoa("DtNascimento").Value, VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, modComum.glbDtRef)), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) / 12)
        End If
        rsPessoa.Close()

        If Not modSUSQL.supCreateRecordset(String.Format("SELECT VinculoEmpregaticio.cdCategoriaTrabalhador_eSocial " & vbCrLf & "                     FROM VinculoEmpregaticio LEFT JOIN CategoriaTrabalhador " & vbCrLf & "                                                     ON CATEGORIATRABALHADOR.cdCategoria = VinculoEmpregaticio.cdCategoriaTrabalhador " & vbCrLf & "                    WHERE cdVinculoEmpregaticio = {0}", Val(mskCdVinculoEmpregaticio.Text)), 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma, rsVinculo) Then
            Return blnRetorno
        End If

        If Not rsVinculo.EOF Then
            strCategoria = CStr(modComum.TrataNulo(rsVinculo("cdCategoriaTrabalhador_eSocial").Value, "V"))
            strCategoria = CStr(locESocialValida.RetornaCodigoCategoriaTrabalhador(CInt(Val(strCategoria))))
            blnRetorno = (Val(strCategoria) = 901)
        End If
        rsVinculo.Close()

        Return blnRetorno
    End Function

    ''' <summary>
    ''' Looks for additional-service or reduction movements of this registration and contract whose
    ''' period contains the rescission date and ends after it. Any match shows a message and returns
    ''' False. An exception goes to supTrataErro and also returns False.
    ''' </summary>
    Private Function funValidaRescisaoTSAdicionalReducao() As Boolean
        Dim blnRetorno As Boolean
        Dim objHistorico As New clsHistoricoTSReversao
        Dim strFiltro As String = ""

        Try
            strFiltro = objHistorico.Campo_cdMatricula & "=" & CStr(glfcdMatricula)
            strFiltro = strFiltro & " AND " & objHistorico.Campo_sqContrato & "=" & CStr(Val(mskSqContrato.Text))
            ' funSQLAjustaData turns the rescission date into SQL text. The BETWEEN test and the
            ' DtFinal > date test together exclude a period that ends exactly on the rescission
            ' date.
            strFiltro = strFiltro & " AND " & modComum.funSQLAjustaData(mskDtRescisao.FormattedText) & " BETWEEN " & objHistorico.Campo_DtInicial & " AND " & objHistorico.Campo_DtFinal
            strFiltro = strFiltro & " AND " & objHistorico.Campo_DtFinal & " > " & modComum.funSQLAjustaData(mskDtRescisao.FormattedText)
            ' Movement types 1 and 4 are left out of the search, so they never block the
            ' rescission date.
            strFiltro = strFiltro & " AND " & objHistorico.Campo_TipoMovimento & " NOT IN ( " & CStr(1) & " , " & CStr(4) & " ) "

            ' The filter repeats the registration and contract, which are also passed as arguments
            ' to MovimentoPeriodoMatricula. A zero count means the date is accepted.
            If objHistorico.MovimentoPeriodoMatricula(glfcdMatricula, CShort(Val(mskSqContrato.Text)), strFiltro).Count > 0 Then
                modSULIB.supSMsgBox("A Data de Rescisão não pode ser inferior a Tempo de Serviço Adicional e Redução.", vbExclamation)
                Return False
            End If

            blnRetorno = True
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
            blnRetorno = False
        End Try

        Return blnRetorno
    End Function

    ''' <summary>
    ''' Rejects the admission date when any movement of this registration and contract, other than
    ''' types 1 and 4, starts before it. An exception goes to supTrataErro and returns False.
    ''' </summary>
    Private Function funValidaAdmissaoTSAdicionalReducao() As Boolean
        Dim blnRetorno As Boolean
        Dim objHistorico As New clsHistoricoTSReversao
        Dim strFiltro As String = ""

        Try
            strFiltro = objHistorico.Campo_cdMatricula & " = " & CStr(glfcdMatricula)
            strFiltro = strFiltro & " AND " & objHistorico.Campo_sqContrato & " = " & CStr(Val(mskSqContrato.Text))
            strFiltro = strFiltro & " AND " & objHistorico.Campo_DtInicial & " < " & modComum.funSQLAjustaData(mskDtAdmissao.FormattedText)
            strFiltro = strFiltro & " AND " & objHistorico.Campo_TipoMovimento & " NOT IN ( " & CStr(1) & " , " & CStr(4) & " ) "

            If objHistorico.MovimentoPeriodoMatricula(glfcdMatricula, CShort(Val(mskSqContrato.Text)), strFiltro).Count > 0 Then
                modSULIB.supSMsgBox("A Data de Admissão não pode ser superior a Tempo de Serviço Adicional e Redução.", vbExclamation)
                Return False
            End If

            blnRetorno = True
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
            blnRetorno = False
        End Try

        Return blnRetorno
    End Function

    ''' <summary>
    ''' cbocdNaturezaAtividade is enabled only when the bond's tpRegimeContrato, read through
    ''' BuscaDescricao, is "C". Otherwise its selection is cleared to -1, so no stale value stays
    ''' behind a disabled combo.
    ''' </summary>
    Public Sub subHabilitaNaturezaAtividade()
        cbocdNaturezaAtividade.Enabled = False

        If modComum.BuscaDescricao("VinculoEmpregaticio", CStr(Val(mskCdVinculoEmpregaticio.Text)), "cdVinculoEmpregaticio", "tpRegimeContrato", "") = "C" Then
            cbocdNaturezaAtividade.Enabled = True
        Else
            cbocdNaturezaAtividade.ListIndex = -1
        End If
    End Sub

    ''' <summary>
    ''' PEnabled is ByRef with default -1 (True). When the bond isn't an internship, the nature
    ''' combo is forced to index 0 and PEnabled is set to 0, which is written back to the caller's
    ''' variable.
    ''' </summary>
    Public Sub subHabilitaDesabilitaEstagio(Optional ByRef PEnabled As Short = -1)
        Dim blnEstagiario As Boolean = funValidaEstagiario()

        If Not blnEstagiario Then
            cbonatEstagio.ListIndex = 0
            PEnabled = 0
        End If

        cbonatEstagio.Enabled = blnEstagiario
        ' CBool maps -1 to True and 0 to False. Every internship detail field below follows the
        ' same flag.
        cbonivEstagio.Enabled = CBool(PEnabled)

        ' Nature index 0 means no internship nature is chosen, so the detail fields are emptied
        ' even when PEnabled is nonzero.
        If cbonatEstagio.ListIndex = 0 Then
            cbonivEstagio.Clear()
            mskareaEstagio.Clear()
            mksnrApoliceSeguroEstagio.Clear()
            mskvlBolsaEstagio.Clear()
            mskdtPrevistaTerminoEstagio.Clear()
            mskInstEnsino.Clear()
            mskAgenteIntegracao.Clear()
            mskSupervisorEstagio.Clear()
        End If

        mskareaEstagio.Enabled = CBool(PEnabled)
        mksnrApoliceSeguroEstagio.Enabled = CBool(PEnabled)
        mskvlBolsaEstagio.Enabled = CBool(PEnabled)
        mskdtPrevistaTerminoEstagio.Enabled = CBool(PEnabled)
        mskInstEnsino.Enabled = CBool(PEnabled)
        mskAgenteIntegracao.Enabled = CBool(PEnabled)
        mskSupervisorEstagio.Enabled = CBool(PEnabled)

        ' Not on a Short is bitwise: Not -1 is 0 and Not 0 is -1. With the values -1 and 0 used
        ' here, this block runs only when PEnabled is 0. It clears the level list and reloads its
        ' items from "nivEstagio" through CarregaItensList, then empties the other fields.
        If Not PEnabled Then
            cbonivEstagio.Clear()
            OBJeSocialValida.CarregaItensList(cbonivEstagio, "nivEstagio", True)
            mskareaEstagio.Clear()
            mksnrApoliceSeguroEstagio.Clear()
            mskvlBolsaEstagio.Clear()
            mskdtPrevistaTerminoEstagio.Clear()
            mskInstEnsino.Clear()
            mskAgenteIntegracao.Clear()
            mskSupervisorEstagio.Clear()
        End If

        ' DoEvents6 lets pending window messages run, so the enable and clear changes are shown
        ' before control returns.
        VB6Methods.DoEvents6()
    End Sub

    Public Sub cbocdNaturezaAtividade_Leave()
        Try
            modSULIB.supValidaCampo(cbocdNaturezaAtividade)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The process number mask is tied to the admission indicator. It is enabled only when the
    ''' selected item's code, found through ItemData and RetornaCampoItemCodigo, is "3". Any other
    ''' code disables it, clears it and resets its Tag to "0". An invalid or empty combo leaves the
    ''' mask as it was.
    ''' </summary>
    Public Sub cboindAdmissao_Leave()
        Try
            If Not modSULIB.supValidaCampo(cboindAdmissao) Then Exit Sub
            If Not modSULIB.supCampoPreenchido(cboindAdmissao) Then Exit Sub

            If OBJeSocialValida.RetornaCampoItemCodigo(cboindAdmissao.ItemData(cboindAdmissao.ListIndex)) <> "3" Then
                mskNrProcessoAdmissaoContrato.Enabled = False
                mskNrProcessoAdmissaoContrato.Clear()
                mskNrProcessoAdmissaoContrato.Tag = "0"
            ElseIf OBJeSocialValida.RetornaCampoItemCodigo(cboindAdmissao.ItemData(cboindAdmissao.ListIndex)) = "3" Then
                mskNrProcessoAdmissaoContrato.Enabled = True
                modSULIB.supVoltaCampo(mskNrProcessoAdmissaoContrato)
            End If
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cbonatEstagio_Leave()
        Try
            If Not modSULIB.supValidaCampo(cbonatEstagio) Then Exit Sub

            ' CShort of a Boolean gives -1 for True and 0 for False, which is the pair
            ' subHabilitaDesabilitaEstagio expects. Any nature above index 0 asks for the details
            ' to be enabled.
            Dim intHabilita As Short = CShort(cbonatEstagio.ListIndex > 0)
            subHabilitaDesabilitaEstagio(intHabilita)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cbonivEstagio_Leave()
        Try
            If Not modSULIB.supValidaCampo(cbonivEstagio) Then Exit Sub

            ' The level must be filled only when an internship nature (index above 0) is chosen.
            If cbonatEstagio.ListIndex > 0 Then
                modSULIB.supCampoPreenchido(cbonivEstagio)
            End If
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cbotpContr_Leave()
        Try
            If Not modSULIB.supValidaCampo(cbotpContr) Then Exit Sub

            ' Index 1 enables the end date and the clause check and moves to the clause, while the
            ' object description is disabled and cleared. Index 0 disables and resets all three.
            If cbotpContr.ListIndex = 1 Then
                mskdtFimContrato.Enabled = True
                chkinClauAssec.Enabled = True
                modSULIB.supVoltaCampo(chkinClauAssec)
                mskObjDetContr.Enabled = False
                mskObjDetContr.Clear()
            ElseIf cbotpContr.ListIndex = 0 Then
                mskdtFimContrato.Enabled = False
                mskdtFimContrato.Clear()
                chkinClauAssec.Enabled = False
                chkinClauAssec.Value = 0
                mskObjDetContr.Enabled = False
                mskObjDetContr.Clear()
            ElseIf cbotpContr.ListIndex = 2 Then
                If funehTrabalhadorSemVinculo() Then
                    modSULIB.supVoltaCampo(cbotpContr)
                    Exit Sub
                End If
                mskObjDetContr.Enabled = True
                modSULIB.supVoltaCampo(mskObjDetContr)
            End If
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cmbPossuiIncapacidade_Leave()
        Try
            ' The date box is cleared on every leave, before validation, so a previously typed
            ' date does not survive leaving this combo.
            mskDtRecIncapacidade.Clear()

            If Not modSULIB.supValidaCampo(cmbPossuiIncapacidade) Then Exit Sub

            If cmbPossuiIncapacidade.ListIndex = 1 Then
                mskDtRecIncapacidade.Enabled = True
            Else
                mskDtRecIncapacidade.Enabled = False
            End If

            ' Index 1 with no valid date in the box shows the warning and keeps the box enabled
            ' for input.
            If Not VB6Methods.IsDate6(mskDtRecIncapacidade.Text) And cmbPossuiIncapacidade.ListIndex = 1 Then
                modSULIB.supSMsgBox("Funcionário deve ter Data do Reconhecimento da Incapacidade para situação.", vbExclamation)
                mskDtRecIncapacidade.Enabled = True
            End If
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cmdExameTox_Click()
        Try
            ' The check reads the matrícula text box, but the exam form receives glfcdMatricula
            ' together with the contract sequence and the employee name.
            If Val(mskCdMatricula.Text) = 0 Then
                modSULIB.supSMsgBox("Informe a Matrícula.", vbExclamation)
                Exit Sub
            End If

            ' Permissions are loaded into the exam form's button bar menu before CadastraExames is
            ' called on that form.
            modSULIB.supLePermissoesFuncao(GPForms.frmExameToxicologico.sbbButtonBar.Menu)
            GPForms.frmExameToxicologico.CadastraExames(glfcdMatricula, CShort(Val(mskSqContrato.Text)), TxtNmFuncionario.Text)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Both factories are initialized before the parameter container is filled. A single row is
    ''' inserted first, and then eight string fields are added to it.
    ''' </summary>
    Protected Sub Form_Initialize()
        Try
            FactoryTriggerTCE_Initialize()
            FactoryCustom_Initialize()

            locParametrosCustomAD.Insert()
            locParametrosCustomAD.AddField("CdMatricula", enuContainerDataType.cdtString)
            locParametrosCustomAD.AddField("SqContrato", enuContainerDataType.cdtString)
            locParametrosCustomAD.AddField("cdPessoa", enuContainerDataType.cdtString)
            locParametrosCustomAD.AddField("nrCPF", enuContainerDataType.cdtString)
            locParametrosCustomAD.AddField("nmPessoa", enuContainerDataType.cdtString)
            locParametrosCustomAD.AddField("dtNascimento", enuContainerDataType.cdtString)
            locParametrosCustomAD.AddField("nmMae", enuContainerDataType.cdtString)
            locParametrosCustomAD.AddField("Form_Height", enuContainerDataType.cdtString)

            ' Each form initialization starts with a new vacancy table object and the
            ' cessation-movement saved flag set to False.
            glfQuadroVagas = New clsQuadroVagas
            glfFoiSalvoDadosMovimentoCedencia = False
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Paint()
        Try
            ' The "#PRIMEIRAVEZ#" tag marks the first paint. Clearing it before calling Init makes
            ' later paints skip the factory setup, so Init runs once per tagged form.
            If MyBase.Form.Tag = "#PRIMEIRAVEZ#" Then
                MyBase.Form.Tag = ""
                locFactoryCustomAD.Init(MyBase.Form)
                glfFactoryTriggerTCE.Init(MyBase.Form)
            End If
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub glfClasseFuncionario_Critica(ByVal mensagem As String, ByVal Interrompe As Object, ByRef Cancel As Boolean) Handles glfClasseFuncionario.Critica
        Try
            ' ReDim Preserve grows ArrayCritica by one element and puts the message in the new
            ' last slot, keeping earlier messages in arrival order.
            ReDim Preserve ArrayCritica(VB6ArrayMethods.UBound6(ArrayCritica, 1) + 1)
            ArrayCritica(VB6ArrayMethods.UBound6(ArrayCritica, 1)) = mensagem

            ' Cancel is only ever set to True, never back to False. A cancellation already
            ' requested by an earlier criticism therefore stays in force.
            If CBool(Interrompe) Then
                Cancel = True
            End If
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Each notification message from glfClasseFuncionario is passed to the progress display as its
    ''' main text, with the other fields empty and 0 as the value.
    ''' </summary>
    Public Sub glfClasseFuncionario_Notifica(ByVal mensagem As String) Handles glfClasseFuncionario.Notifica
        Try
            modComum.InstanciaProgressoAtualiza(mensagem, "", "", "", 0)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Looks for external-entity rows of the same person whose cdAgenteNocivo differs from the one
    ''' typed. If none exist, or the user answers No, it returns True without changing anything. A
    ''' failed select or update returns False.
    ''' </summary>
    Public Function AtualizaEntidadeExternaContrato() As Boolean
        Dim rsEntidade As DAORecordset = Nothing
        Dim blnRetorno As Boolean

        If Not modSUSQL.supCreateRecordset(String.Format("SELECT * " & vbCrLf & "                         FROM EntidadeExterna" & vbCrLf & "                        WHERE cdPessoa        = {0}" & vbCrLf & "                          AND cdAgenteNocivo <> {1}", glfcdpessoa, Val(mskcdAgenteNocivo.Text)), 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma, rsEntidade) Then
            blnRetorno = False
        Else
            If Not rsEntidade.EOF Then
                If modSULIB.supFMsgBox("Confirma atualização do Agente Nocivo da Entidade Externa com mesma Pessoa?", vbQuestion + vbYesNo, 0) = vbNo Then
                    rsEntidade.Close()
                    Return True
                End If

                ' The UPDATE filters only by cdPessoa, so every external-entity row of the person
                ' gets the new agent code, including rows that already held it. No recordset is
                ' passed for it.
                If Not modSUSQL.supCreateRecordset(String.Format("UPDATE EntidadeExterna " & vbCrLf & "                          SET cdAgenteNocivo = {0}" & vbCrLf & "                        WHERE cdPessoa       = {1}", Val(mskcdAgenteNocivo.Text), glfcdpessoa), 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, modSUSQL.glbPlataforma) Then
                    Return False
                End If
            End If
            rsEntidade.Close()
            blnRetorno = True
        End If

        Return blnRetorno
    End Function

End Class
