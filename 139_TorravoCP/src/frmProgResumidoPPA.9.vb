' Handles leaving the filter fields of a summary PPA/LDO report form: the reference year or PPA
' key, the version, the update date, the level and the management-unit group. Each Leave handler
' validates its field against the database and locks the field once it is accepted. It then fills
' form-level globals (glfdtAno1 to glfdtAno4, glfDtInicio, glfVersaoPPA) and calls SubCriaFiltros.
' Later fields read those globals, so the year or PPA key must be settled first. A start year of
' 2010 or later unlocks the "considerar dados" and version options; earlier years keep them off.
Imports SULibrary
Imports VBLibrary

Partial Public Class frmProgResumidoPPA
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Checks the management-unit group code and stores its internal id in
    ''' objFiltro.UnidadeGestora. The PPA module checks it with the vigência from
    ''' funGrupoUnidadeGestoraVigencia and the PPA key. Other modules check it against the LDO year
    ''' through funBuscaUGVigenciaLDO. Both paths then run funLeRegistro_GrupoUnidadeGestora.
    ''' </summary>
    Private Sub mskCdGrupoUG_Leave() Handles mskcdGrupoUG.Leave
        With mskcdGrupoUG
            If supValidaCampo(mskcdGrupoUG) Then
                ' A blank code is turned into "0", so Val and the later lookups always get a
                ' number.
                If mskcdGrupoUG.Text = "" Then
                    mskcdGrupoUG.Text = "0"
                End If
                ' All lookups and messages are skipped while the "Limpa" button is executing.
                If Not sbbButtonBar.Buttons("Limpa").IsExecuting Then
                    If glbModuloPPA Then
                        clsPPAGrupoUnidadeGestora.dtVigencia = funGrupoUnidadeGestoraVigencia(Val(ocxcdChavePrimaria.Text), (If(mskcdGrupoUG.Text = "", 0, mskcdGrupoUG.Text)))
                        clsPPAGrupoUnidadeGestora.cdGrupoUnidadeGestora = Val(mskcdGrupoUG.Text)
                        ' When funCritica_GrupoUnidadeGestora fails, the handler exits silently
                        ' and leaves the field enabled. Any message is left to that function.
                        If clsPPAGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdGrupoUG, enuTipoPPAGrupoUnidadeGestora.enuPPAGrupoUnidadeGestoraAConsultar) Then
                            If clsPPAGrupoUnidadeGestora.ExisteRegistro Then
                                mskcdGrupoUG.Description = clsPPAGrupoUnidadeGestora.dsGrupoUnidadeGestora
                                mskcdGrupoUG.Text = clsPPAGrupoUnidadeGestora.cdGrupoUnidadeGestora
                            Else
                                mskcdGrupoUG.Clear()
                                supSMsgBox("Unidade Gestora não cadastrada.", vbExclamation)
                                supVoltaCampo(mskcdGrupoUG)
                                Exit Sub
                            End If
                        Else
                            Exit Sub
                        End If
                    Else
                        ' An empty description means funBuscaUGVigenciaLDO found no unit valid for
                        ' that LDO year. The text is normalised through Val first, so "007" is
                        ' stored as "7".
                        .Description = funBuscaUGVigenciaLDO(CShort(mskDtReferencia.Text), Val((CStr(.Text))))
                        .Text = CStr(Val(.Text))
                        If .Description = "" Then
                            supSMsgBox("Unidade Gestora não cadastrada ou sem vigência para esta LDO!", vbInformation)
                            supVoltaCampo(mskcdGrupoUG)
                            Exit Sub
                        End If
                    End If
                    ' Once the code passes its module's check, the field is locked. The vigência
                    ' is recomputed so the record read below uses the same date rule as the check
                    ' above.
                    .Enabled = False
                    If glbModuloPPA Then
                        clsPPAGrupoUnidadeGestora.dtVigencia = funGrupoUnidadeGestoraVigencia(Val(ocxcdChavePrimaria.Text), (If(mskcdGrupoUG.Text = "", 0, mskcdGrupoUG.Text)))
                    Else
                        clsPPAGrupoUnidadeGestora.dtVigencia = funBuscaDtVigenciaLDO(CShort(Val(mskDtReferencia.Text)), (If(mskcdGrupoUG.Text = "", 0, mskcdGrupoUG.Text)))
                    End If
                    clsPPAGrupoUnidadeGestora.cdGrupoUnidadeGestora = mskcdGrupoUG.Text
                    ' A failed read only returns focus to the field. A successful read that finds
                    ' no row shows the message below.
                    If Not clsPPAGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False) Then
                        supVoltaCampo(mskcdGrupoUG)
                        Exit Sub
                    End If
                    If Not clsPPAGrupoUnidadeGestora.ExisteRegistro Then
                        supSMsgBox("Unidade Gestora não cadastrada ou sem vigência.", vbExclamation)
                        supVoltaCampo(mskcdGrupoUG)
                        Exit Sub
                    End If
                    objFiltro.UnidadeGestora = clsPPAGrupoUnidadeGestora.inGrupoUnidadeGestora
                End If
            End If
        End With

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
        'Cancela processo em andamento
        glfinFimProcesso = True

    End Sub

    ''' <summary>
    ''' Opens the "LDOAnos" lookup. A chosen year is copied into the field, and glbItemSelect is
    ''' reset to null so the next lookup starts empty. The Tab key moves focus away, which fires
    ''' mskDtReferencia_Leave to validate the year.
    ''' </summary>
    Private Sub mskDtReferencia_ButtonClick() Handles mskDtReferencia.ButtonClick
        funConsultaTabela("LDOAnos", True)

        If glbItemSelect <> "" Then
            mskDtReferencia.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Accepts an LDO year and works out its version. It then finds the PPA whose range holds that
    ''' year and derives the four plan years. Last, it loads the LDO description and turns
    ''' year-dependent options on or off.
    ''' </summary>
    Private Sub mskDtReferencia_Leave() Handles mskDtReferencia.Leave
        Dim rsVersao As DAORecordset

        If supValidaCampo(mskDtReferencia) Then
            If supCampoPreenchido(mskDtReferencia) Then

                ' Only the numeric Val of the text goes into the SQL. For example, "2015" gives
                ' "... dtAnoReferencia = 2015".
                glbSQL = "SELECT * FROM LDO WHERE dtAnoReferencia = " & Val(mskDtReferencia.Text)
                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, supTIPORECORDSETLEITURA, glbPlataforma, rsVersao) Then
                    Exit Sub
                End If
                If rsVersao.EOF Then
                    supSMsgBox("Ano da LDO não cadastrado.", vbExclamation)
                    supVoltaCampo(mskDtReferencia)
                    Exit Sub
                Else
                    ' A year with one LDO version takes it directly. With several, the year is put
                    ' in glbItemSelect before the "LDOVersoes" lookup, and the chosen version is
                    ' read back from it. A null result means the user cancelled.
                    If rsVersao.RecordCount = 1 Then
                        mskNrVersao.Text = rsVersao("nrVersao").Value
                    Else
                        glbItemSelect = mskDtReferencia.Text
                        funConsultaTabela("LDOVersoes", True)
                        If IsNull(glbItemSelect) Then
                            supVoltaCampo(mskDtReferencia)
                            Exit Sub
                        Else
                            rsVersao.Close()
                            glbSQL = "SELECT * FROM LDO WHERE dtAnoReferencia = " & Val(mskDtReferencia.Text)
                            glbSQL = glbSQL & " AND nrVersao = " & Val(glbItemSelect)

                            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, supTIPORECORDSETLEITURA, glbPlataforma, rsVersao) Then
                                Exit Sub
                            End If
                            mskNrVersao.Text = rsVersao("nrVersao").Value
                        End If
                    End If
                End If

                rsVersao.Close()

                ' Finds the PPA whose start and end years hold the reference year, together with
                ' its highest version number.
                glbSQL = "SELECT ppa.cdChavePrimaria, PPA.dtInicioPPA, PPA.dtFinalPPA, MAX(PPAVersao.nrVersao) AS Versao"
                glbSQL = glbSQL & " FROM PPA INNER JOIN"
                glbSQL = glbSQL & " PPAVersao ON dbo.PPA.cdChavePrimaria = dbo.PPAVersao.cdChavePrimaria"
                glbSQL = glbSQL & " WHERE " & Val(Me.mskDtReferencia.Text) & " BETWEEN PPA.dtInicioPPA AND PPA.dtFinalPPA"
                glbSQL = glbSQL & " Group by PPA.cdChavePrimaria, PPA.dtInicioPPA, PPA.dtFinalPPA"
                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, supTIPORECORDSETLEITURA, glbPlataforma, rsVersao) Then
                    Exit Sub
                End If

                If Not rsVersao.EOF Then
                    glfVersaoPPA = CShort(rsVersao("Versao").Value)
                    ocxcdChavePrimaria.Text = CStr(rsVersao("cdChavePrimaria").Value)
                    ' The plan's four years are taken from its bounds. For example, a PPA from
                    ' 2014 to 2017 gives 2014, 2015, 2016 and 2017.
                    glfDtInicio = CShort(rsVersao("dtInicioPPA").Value)
                    glfdtAno1 = CShort(rsVersao("dtInicioPPA").Value)
                    glfdtAno2 = CShort(rsVersao("dtInicioPPA").Value + 1)
                    glfdtAno3 = CShort(rsVersao("dtFinalPPA").Value - 1)
                    glfdtAno4 = CShort(rsVersao("dtFinalPPA").Value)
                Else

                    ' With no PPA, only the PLLDO module continues. It sets all four years to the
                    ' reference year, so 2015 gives 2015, 2015, 2015, 2015.
                    If Not (glbIdModulo = "PLLDO") Then
                        supSMsgBox("Não existe PPA do ano de referência informado!", vbExclamation)
                        supVoltaCampo(mskDtReferencia)
                        Exit Sub
                    Else
                        glfdtAno1 = CShort(Val(mskDtReferencia.Text))
                        glfdtAno2 = CShort(Val(mskDtReferencia.Text))
                        glfdtAno3 = CShort(Val(mskDtReferencia.Text))
                        glfdtAno4 = CShort(Val(mskDtReferencia.Text))
                    End If
                End If

                rsVersao.Close()

                trgSelecao.Enabled = True
                FraAgrupamento.Enabled = True
                subInicializaCombos()

                ' Both branches set locColunas to one less than the upper bound of locAgrupamento.
                ' Years before 2010 also disable the resource-origin and action-detail checkboxes.
                If glfdtAno1 >= 2010 Then
                    locIndice = VB6ArrayMethods.UBound6(locAgrupamento, 1)
                    locColunas = locIndice - 1
                Else
                    locIndice = VB6ArrayMethods.UBound6(locAgrupamento, 1)
                    locColunas = locIndice - 1
                    chkImprimirOrigemRecursos.Enabled = False
                    chkImprimirDetalhamentoAcao.Enabled = False
                End If

                ' The nested IIF maps IdFundamentoLegal 1 to 9 to a legal-instrument name, with
                ' any other value shown as 'Outros'. idSituacao 1 reads 'Alterando'; every other
                ' value reads 'Aprovado'. Only dsLDO is used from this result, as the field's
                ' description.
                glbSQL = "SELECT nrFundamentoLegal, idSituacao, dsldo, "
                glbSQL = glbSQL & "iif(IdFundamentoLegal = 1, 'Decreto', "
                glbSQL = glbSQL & "iif(IdFundamentoLegal = 2, 'Portaria', "
                glbSQL = glbSQL & "iif(IdFundamentoLegal = 3, 'Resolução', "
                glbSQL = glbSQL & "iif(IdFundamentoLegal = 4, 'Edital', "
                glbSQL = glbSQL & "iif(IdFundamentoLegal = 5, 'Lei', "
                glbSQL = glbSQL & "iif(IdFundamentoLegal = 6, 'Convênio', "
                glbSQL = glbSQL & "iif(IdFundamentoLegal = 7, 'Medida Provisória', "
                glbSQL = glbSQL & "iif(IdFundamentoLegal = 8, 'Contrato', "
                glbSQL = glbSQL & "iif(IdFundamentoLegal = 9, 'Ato do Gestor', 'Outros'))))))))) "
                glbSQL = glbSQL & " AS Tipo, "
                glbSQL = glbSQL & " IIF(idSituacao= 1, 'Alterando', 'Aprovado') AS Situacao FROM LDO"
                glbSQL = glbSQL & " WHERE dtAnoReferencia = " & Val(mskDtReferencia.Text)
                glbSQL = glbSQL & " AND nrVersao = " & Val(mskNrVersao.Text)
                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, supTIPORECORDSETLEITURA, glbPlataforma, rsVersao) Then
                    Exit Sub
                End If

                If Not rsVersao.EOF Then
                    mskDtReferencia.Description = CStr(rsVersao("dsLDO").Value)
                End If

                rsVersao.Close()

                If glfdtAno4 = mskDtReferencia.Text Then
                    chkImprimeLDO.Enabled = False
                Else
                    chkImprimeLDO.Enabled = True
                End If

                chkImprimeLDO.Enabled = False
                ' Locks the year so the globals derived from it stay in step with the filters
                ' built next.
                mskDtReferencia.Enabled = False

                SubCriaFiltros()

                ' Before 2010 the "considerar dados" options are cleared and disabled. From 2010
                ' on, the version, accumulated-data and updated-reference-date controls are
                ' enabled.
                If Val(mskDtReferencia.Text) < 2010 Then
                    optConsiderarDados(0).Value = False
                    optConsiderarDados(1).Value = False
                    fraPosicaoDados.Enabled = False
                    fraConsiderarDados.Enabled = False
                    optConsiderarDados(0).Enabled = False
                    optConsiderarDados(1).Enabled = False
                Else
                    fraPosicaoDados.Enabled = True
                    fraConsiderarDados.Enabled = True
                    optConsiderarDados(0).Enabled = True
                    optConsiderarDados(1).Enabled = True
                    optPosicaoInicialEspecificaAtual(0).Enabled = True
                    optPosicaoInicialEspecificaAtual(1).Enabled = True
                    optPosicaoInicialEspecificaAtual(2).Enabled = True
                    fraDadosVersao.Enabled = True
                    mskNrVersao.Enabled = True
                    chkListarDadosAcumulados.Enabled = True
                    fraDadosReferencia.Enabled = True
                    mskDtReferenciaAtualizada.Enabled = True
                    fraPosicaoDados.Enabled = True
                    Me.optPosicaoInicialEspecificaAtual(0).TabStop = True
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' When the text is not a valid date, the calendar opens on the fixed literal date. It is
    ''' placed at the field's position offset by the form's Top and Left.
    ''' </summary>
    Private Sub mskDtReferenciaAtualizada_ButtonClick() Handles mskDtReferenciaAtualizada.ButtonClick
        Dim lcldtMes As Date

        With mskDtReferenciaAtualizada
            If Not IsDate(.Text) Then
                lcldtMes = #12/30/1899#
            Else
                lcldtMes = CDate(.Text)
            End If

            Call sugMostraCalendario(Top + mskDtReferenciaAtualizada.Top, Left + mskDtReferenciaAtualizada.Left, lcldtMes, Today)
        End With

    End Sub

    ''' <summary>
    ''' Brings the first tab to the front. An empty field defaults to today and is validated at once
    ''' through supValidaData with locdtReferencia.
    ''' </summary>
    Private Sub mskDtReferenciaAtualizada_Enter() Handles mskDtReferenciaAtualizada.Enter
        SSTab1.Tab = 0

        If mskDtReferenciaAtualizada.Text = "" Then
            mskDtReferenciaAtualizada.Text = Today
            supValidaData(mskDtReferenciaAtualizada, locdtReferencia)
        End If

    End Sub

    ''' <summary>
    ''' Rejects an updated reference date earlier than the last approved change (idStatusPPA = 1) of
    ''' the selected PPA.
    ''' </summary>
    Private Sub mskDtReferenciaAtualizada_Leave() Handles mskDtReferenciaAtualizada.Leave
        Dim rsAlteracao As DAORecordset

        If supValidaCampo(mskDtReferenciaAtualizada) Then
            If supCampoPreenchido(mskDtReferenciaAtualizada) Then
                If Not supValidaData(mskDtReferenciaAtualizada, locdtReferencia) Then
                    supVoltaCampo(mskDtReferenciaAtualizada)
                    Exit Sub
                End If

                glbSQL = "SELECT MAX(dtAlteracao) as DataAlteracao FROM PPAVersao"
                glbSQL = glbSQL & " WHERE idStatusPPA = 1"
                glbSQL = glbSQL & " AND cdChaveprimaria = " & Val(ocxcdChavePrimaria.Text)
                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, supTIPORECORDSETLEITURA, glbPlataforma, rsAlteracao) Then
                    ' When the query fails, the mouse pointer is reset to the default before
                    ' leaving.
                    VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                If Not rsAlteracao.EOF Then
                    If Not IsNull(rsAlteracao("DataAlteracao").Value) Then
                        ' DateDiff in days runs from the typed date to the last change, so a
                        ' positive result means the change is later. For example, a reference of
                        ' 10/03 with a change on 15/03 gives 5, which is rejected.
                        If VB6VariantMethods.DateDiff6("d", locdtReferencia, rsAlteracao("DataAlteracao").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
                            supSMsgBox("Data de Referência não poderá ser inferior a data da última alteração aprovada (" & rsAlteracao("DataAlteracao").Value & ")!", vbExclamation)
                            rsAlteracao.Close()
                            supVoltaCampo(mskDtReferenciaAtualizada)
                            Exit Sub
                        End If
                    End If
                End If
                rsAlteracao.Close()

            End If
        End If

    End Sub

    ''' <summary>
    ''' Allows levels from 1 to 7 that are not below locNivelMaisAnalitico. For example, with
    ''' locNivelMaisAnalitico = 3, typing 2 or 8 is rejected and the field is reset to 3.
    ''' </summary>
    Private Sub msknrNivel_Leave() Handles msknrNivel.Leave
        With msknrNivel
            If supValidaCampo(msknrNivel) Then
                If supCampoPreenchido(msknrNivel) Then
                    If .Text = "" Then
                        supSMsgBox("Informe um Nível!", vbExclamation)
                        supVoltaCampo(msknrNivel)
                        Exit Sub
                    ElseIf Val(.Text) < 1 OrElse Val(.Text) > 7 OrElse Val(.Text) < locNivelMaisAnalitico Then
                        supSMsgBox("Nível fora do intervalo permitido para impressão!", vbExclamation)
                        .Text = locNivelMaisAnalitico
                        supVoltaCampo(msknrNivel)
                    End If
                End If
            End If
        End With

    End Sub

    Private Sub mskNrVersao_ButtonClick() Handles mskNrVersao.ButtonClick

        ' AndAlso binds tighter than OrElse, so this reads as (LDO module and year before 2010) or
        ' (PPA module and PPA start before 2010). Those cases use the older version picker.
        If glbModuloLDO AndAlso Val(mskDtReferencia.Text) < 2010 OrElse glbModuloPPA AndAlso glfDtInicio < 2010 Then
            Call funTrataClickButtonNrVersao(mskNrVersao, Val(ocxcdChavePrimaria.Text))
            Exit Sub
        End If

        ' From 2010 on, versions come from frmParametroConsultaAlteracaoLegal. The choice is read
        ' through supRetiraRetorno, and the Tab key triggers mskNrVersao_Leave.
        frmParametroConsultaAlteracaoLegal.MostraJanela(Me, Val(ocxcdChavePrimaria.Text))

        If glbItemSelect <> "" Then
            mskNrVersao.Text = supRetiraRetorno()
            glbItemSelect = VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
        End If

    End Sub

    Private Sub mskNrVersao_Enter() Handles mskNrVersao.Enter
        SSTab1.Tab = 0

    End Sub

    Private Sub mskNrVersao_Leave() Handles mskNrVersao.Leave

        ' The version is checked against the PPA key in the PPA module and against the LDO year
        ' otherwise.
        If glbModuloPPA Then
            If Not funConsisteVersao(CShort(Val(ocxcdChavePrimaria.Text)), mskNrVersao, Nothing) Then
                Exit Sub
            End If
        Else
            If Not funConsisteVersao(CShort(mskDtReferencia.Text), mskNrVersao, Nothing) Then
                Exit Sub
            End If

        End If

        ' A version above 0 in a 2010-or-later context is checked by
        ' funVerificaFrameConsiderarDados. That call is keyed on the LDO year or the PPA key,
        ' using glfBuscaVersao. The result is then applied by subSetaVersaoLDOPPA.
        If Val(mskNrVersao.Text) > 0 Then
            If (glbModuloLDO AndAlso Val(mskDtReferencia.Text) >= 2010) OrElse (glbModuloPPA AndAlso glfDtInicio >= 2010) Then
                If Not funVerificaFrameConsiderarDados(Me, If(glbModuloLDO, mskDtReferencia.Text, Val(ocxcdChavePrimaria.Text)), glfBuscaVersao, 1) Then
                    Exit Sub
                End If
                subSetaVersaoLDOPPA(glbModuloPPA AndAlso Not (glfDtInicio < 2010), glfBuscaVersao)
            End If
        End If

        ' The accepted version becomes glfVersaoPPA before the filters are rebuilt. The field is
        ' then locked.
        glfVersaoPPA = mskNrVersao.Text
        SubCriaFiltros()
        mskNrVersao.Enabled = False
        trgSelecao.Enabled = True

    End Sub

    Private Sub ocxcdChavePrimaria_ButtonClick() Handles ocxcdChavePrimaria.ButtonClick

        Call funTrataClickButtonCdPPA(ocxcdChavePrimaria)


    End Sub

    ''' <summary>
    ''' Accepts a PPA key and reads its year range into the four plan-year globals. It then sets the
    ''' starting version from the selected position option. The handler skips its work while the
    ''' "Limpa" or "Imprime" button is executing.
    ''' </summary>
    Private Sub ocxcdChavePrimaria_Leave() Handles ocxcdChavePrimaria.Leave
        Dim rsIntervalo As DAORecordset

        If Not funTrataPreLostFocusCdPPA(ocxcdChavePrimaria, Nothing) Then
            Exit Sub
        End If

        If sbbButtonBar.Buttons("Limpa").IsExecuting Then
            Exit Sub
        End If
        If sbbButtonBar.Buttons("Imprime").IsExecuting Then
            Exit Sub
        End If

        glbSQL = "SELECT dsPPA, dtInicioPPA, dtFinalPPA FROM PPA"
        glbSQL = glbSQL & " WHERE cdChavePrimaria = " & Val(ocxcdChavePrimaria.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, supTIPORECORDSETLEITURA, glbPlataforma, rsIntervalo) Then
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' The plan years are derived here as in mskDtReferencia_Leave. For example, 2018 to 2021
        ' gives 2018, 2019, 2020 and 2021.
        glfDtInicio = CShort(rsIntervalo("dtInicioPPA").Value)
        glfdtAno1 = CShort(rsIntervalo("dtInicioPPA").Value)
        glfdtAno2 = CShort(rsIntervalo("dtInicioPPA").Value + 1)
        glfdtAno3 = CShort(rsIntervalo("dtFinalPPA").Value - 1)
        glfdtAno4 = CShort(rsIntervalo("dtFinalPPA").Value)

        If Not funTrataPosLostFocusCdPPA(ocxcdChavePrimaria, mskNrVersao) Then
            Exit Sub
        End If

        subInicializaCombos()

        If glfdtAno1 >= 2010 Then
            locIndice = VB6ArrayMethods.UBound6(locAgrupamento, 1)
            locColunas = locIndice - 1
        Else
            locIndice = VB6ArrayMethods.UBound6(locAgrupamento, 1)
            locColunas = locIndice - 1
            chkImprimirOrigemRecursos.Enabled = False
        End If

        ' Option 0 forces version 1, and option 1 takes the typed version. Option 2 leaves
        ' glfVersaoPPA unchanged.
        If optPosicaoInicialEspecificaAtual(0).Value = True Then
            mskNrVersao.Text = "1"
            glfVersaoPPA = 1
        ElseIf optPosicaoInicialEspecificaAtual(1).Value = True Then
            glfVersaoPPA = CShort(mskNrVersao.Text)
        End If

        SubCriaFiltros()

        trgSelecao.Enabled = True
        FraAgrupamento.Enabled = True
        ocxcdChavePrimaria.Enabled = False

        ' rsIntervalo is read again here, so it stays open until after this check.
        If rsIntervalo("dtInicioPPA").Value < 2010 Then
            chkListarDadosAcumulados.Enabled = False
            fraConsiderarDados.Enabled = False
            optConsiderarDados(0).Value = False
            optConsiderarDados(1).Value = False
            fraDadosVersao.Caption = "Dados da Versão"
        Else
            fraConsiderarDados.Enabled = True
            If (optPosicaoInicialEspecificaAtual(1).Value = True) Then
                chkListarDadosAcumulados.Enabled = True
            End If
            fraDadosVersao.Caption = "Dados da Alteração Legal"
            If Not funVerificaFrameConsiderarDados(Me, Val(ocxcdChavePrimaria.Text), 1, 0) Then
                rsIntervalo.Close()
                Exit Sub
            End If
        End If

        rsIntervalo.Close()

    End Sub

    ''' <summary>
    ''' Brings the first tab to the front when an option receives focus, as the other Enter handlers
    ''' do.
    ''' </summary>
    Private Sub optConsiderarDados_Enter(ByRef Index As Short)
        SSTab1.Tab = 0

    End Sub
End Class
