' For a base year typed by the user, fills the FichaFinanceira table with worked-hours entries
' (verba 2200) for each month of that year that comes before the period returned by clsHistorico
' and has no matching HabilitacaoCalculo row. cmdGera_Click walks the twelve months and calls
' GeraVerbasFichaFinanceira for each month that qualifies. That function builds the month's
' calendar, loops over the employees active in the month and runs the Calendario routines to fill
' the shared arrayVerbaFicha. It prorates using the value of the verba linked to 2200, found by
' VerificaVinculoVerba, and inserts one row per employee. Much of the state is shared globals,
' such as glbSQL, sncFuncionario, arrayVerbaFicha, glcDataCalculo and glcDtRescisao, so the order
' of the calls matters.
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports SULibrary

Friend Class frmGeraHorasTrabalhadas

    Private locTpCalculo As Short
    ' Class para acesso ao Histórico do Movimento:
    Private glfHistorico As clsHistorico

    ''' <summary>
    ''' Handles the button bar's custom events. "Gera" starts the generation, and any error raised
    ''' inside is passed to supTrataErro.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Try

            Select Case parEvento
                ' "Cancela" matches but does nothing here, so that event is ignored.
                Case "Cancela"

                Case "Gera"

                    Call cmdGera_Click()

            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Runs the whole generation for the year in mskDtDe, one month at a time. If a month fails,
    ''' the remaining months are not processed and the work is rolled back.
    ''' </summary>
    Private Sub cmdGera_Click()

        ' Foi adicionado processo da 13. Para poder fazer os calculos de 13 temos que gerar a FF de janeiro a Dezembro 
        ' adicionando as Verbas no processo de calculo de 13:...
        Dim locSqHistorico As Short

        Dim locDtHistorico As DAORecordset

        Dim LocPeriodoCalc As String = ""

        Try
            ' The year field and report checkbox are locked while the run is in progress and
            ' unlocked only after every month has completed.
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            mskDtDe.Enabled = False
            chkRelatorio.Enabled = False

            ' Opens Critica.txt in the company directory as file number 1 in Output mode, which
            ' truncates any existing content. It stays open for the whole month loop.
            Call FileOpen6(1, RetornaDiretorioEmpresa() & "\Critica.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

            glfHistorico = New clsHistorico
            'ficha 15905 - evitar que exista FF de período futuro relacionado ao histórico aberto
            LocPeriodoCalc = glfHistorico.NBCASPData_Leitura()

            For locSqHistorico = 1 To 12

                ' Both dates are formatted as yyyymmdd so that the string comparison follows date
                ' order. For example, base year 2023, month 3 gives "20230301", which is less than
                ' a period of "20240101", so March is processed.
                If Format6("01/" & locSqHistorico & "/" & mskDtDe.FormattedText, "yyyymmdd", 0, 0) < Format6(LocPeriodoCalc, "yyyymmdd", 0, 0) Then
                    ' Looks for a calculation-enabling row with tpCalculo 9 and sqHabilitacao 1 at
                    ' this month's first day. The date uses the #mm/dd/yyyy# literal form.
                    glbSQL = "SELECT * FROM HabilitacaoCalculo "
                    glbSQL = glbSQL & " WHERE  dtCompetencia = #" & Format6("01/" & locSqHistorico & "/" & mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " AND tpCalculo = 9"
                    glbSQL = glbSQL & " AND sqHabilitacao = 1"  'sbmFolhaNormal

                    If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.vbUseClientBatch, glbPlataforma, locDtHistorico) Then
                        Exit Sub
                    End If

                    ' Only months with no such row get verbas generated. A month that already has
                    ' one is skipped entirely.
                    If locDtHistorico.EOF Then
                        ' Passes the first day of the month as dd/mm/yyyy. That string becomes
                        ' PData, which drives every date in the generation.
                        If Not GeraVerbasFichaFinanceira(Format6("01/" & locSqHistorico & "/" & mskDtDe.FormattedText, "dd/mm/yyyy", 0, 0)) Then
                            ' On failure the user is warned, the transaction is rolled back, the
                            ' progress window and file are released and the cursor is restored.
                            ' Then the loop stops for all later months.
                            MsgBox6("Processo finalizado com erros!", MsgBoxStyle.OkOnly, Nothing)
                            Call supRollback()
                            Call InstanciaProgressoDestroi()
                            Call FileClose6(1)
                            Screen6.MousePointer = MousePointerConstants.vbDefault
                            Exit Sub
                        End If
                    End If
                    ' The recordset is reopened on every qualifying month, so it is closed at the
                    ' end of each one.
                    locDtHistorico.Close()
                End If
            Next
            Call FileClose6(1)

            glfHistorico = Nothing

            Call supSMsgBox("Processo finalizado.", vbInformation + vbOKOnly)

            mskDtDe.Enabled = True

            chkRelatorio.Enabled = True

            Call InstanciaProgressoDestroi()

            'IM01313
            If chkRelatorio.Value = CheckBoxConstants.vbChecked Then
                ' The criticism report is opened only when the checkbox is ticked. It is called
                ' with the same 9 and 1 used in the HabilitacaoCalculo query, and only after
                ' Critica.txt has been closed.
                Call VerificaCriticas(9, 1, glbDtRef, "")
            End If
            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True only after every selected employee has been visited. If creating any recordset
    ''' fails, the function exits early and keeps the False set below, which makes cmdGera_Click
    ''' roll back.
    ''' </summary>
    Private Function GeraVerbasFichaFinanceira(ByVal PData As String) As Boolean
        'Cria ficha de um funcionário por Oficio
        Dim locSNCFichaFinanceira As DAORecordset
        Dim locSNCValorIntegral As DAORecordset
        Dim locVlNormalAusente As Decimal
        ' This local hides the class field of the same name, so the value chosen here affects only
        ' this function's inserts.
        Dim locTpCalculo As Short
        Dim locVlAuxiliar As Decimal

        locTpCalculo = 0

        GeraVerbasFichaFinanceira = False

        Call InstanciaProgressoCria("Processo de Atualização", 1, False, " ", " ", " ", " ", False)
        Call InstanciaProgressoAtualiza("Compet.:" & Format6(PData, "mm/yyyy", 0, 0), " ", "Atualizando a Ficha Financeira", "", 0)

        ' The month calendar and the verba array must be loaded before the per-employee Calendario
        ' calls, because those calls read and write this shared state.
        Call Calendario_A0_GeraEscala(PData, 0, 0, 0, False, True)
        Call CarregaArrayVerba()

        ' Ao passar pela SQL abaixo, para pegar somente funcionários em atividade, suas verbas devem ser geradas para a ficha financeira
        glbSQL = "Select distinct Funcionario.cdPessoa,Funcionario.cdMatricula,Funcionario.sqContrato,cdEscalaTrabalho,cdEscalaRepouso, inPagaDiaDesligamento,"
        ' The constant zero columns give the recordset the shape the calendar routines expect,
        ' without needing real data for those fields.
        glbSQL = glbSQL & "cdFilial,tpPagamento, dtAdmissao, dtReintegracao, DtRescisao, dtAvisoPrevio, 0 as TemMovtoCedenciaAberto, 0 as TemMovContrato,  0 as TemMovEscala, 0 as TemMediaLicencaPremio, CdVinculoEmpregaticio, "
        glbSQL = glbSQL & "0 as TemMovAfast  , 0 as TemMovFalta , 0 as cdAfastamentoSaldoFeriasInterrompidas "
        glbSQL = glbSQL & ", 0 as TemFeriasIntegralMesInicio , 0 as TemAlteracaoSlr " ' IM 012533 - Alteração de verba quando "movimento de Histórico SLR"
        glbSQL = glbSQL & " from Funcionario"
        ' Keeps employees admitted by the last day of the month and not dismissed before its first
        ' day. For PData 01/03/2023, adding one month and subtracting one day gives 03/31/2023 for
        ' admission, and the rescission date must be on or after 03/01/2023.
        glbSQL = glbSQL & " where  dtAdmissao <= #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, PData)), "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & "   and (dtRescisao is null or dtRescisao >= #" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#)"
        'IM01313
        If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.vbUseClientBatch, glbPlataforma, sncFuncionario) Then Exit Function

        Do Until sncFuncionario.EOF

            ' Checks whether this employee already has verba 2200 for the month. Rescission rows
            ' count too when the employee has a rescission date. Any match skips the employee, so
            ' running again does not create duplicates.
            glbSQL = "SELECT cdMatricula, sqContrato, dtCompetencia"
            glbSQL = glbSQL & " From FichaFinanceira"
            glbSQL = glbSQL & " Where dtCompetencia = #" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " AND ( tpCalculo  = " & TipoCalculo.FolhaMensal
            If Not IsNull(sncFuncionario("dtRescisao").Value) Then
                glbSQL = glbSQL & " or tpCalculo  = " & TipoCalculo.Rescisao
            End If
            glbSQL = glbSQL & " ) And sqHabilitacao = 1" 'sbmFolhaNormal
            glbSQL = glbSQL & " And cdVerba = 2200"
            glbSQL = glbSQL & " And cdmatricula = " & sncFuncionario("cdMatricula").Value
            glbSQL = glbSQL & " And sqContrato = " & sncFuncionario("sqContrato").Value

            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.vbUseClientBatch, glbPlataforma, locSNCFichaFinanceira) Then Exit Function

            InstanciaProgressoAtualiza("Compet.:" & Format6(PData, "mm/yyyy", 0, 0), "Matr.:" & sncFuncionario("cdMatricula").Value & "/" & sncFuncionario("sqContrato").Value, "Atualizando a Ficha Financeira", "", 0)
            ' Yields to the UI so the progress text repaints during long loops.
            DoEvents6()

            If locSNCFichaFinanceira.EOF Then

                'Não gerar ficha para funcionário sem escala de trabalho:
                If sncFuncionario("cdEscalaTrabalho").Value = 0 Then
                    ' An employee with scale 0 gets only a warning and no row, and the loop moves
                    ' on.
                    supSMsgBox("Matrícula => " & Format6(sncFuncionario("cdMatricula").Value, "@@@@@@@-@", 0, 0) & "/" & sncFuncionario("sqContrato").Value & " sem escala de trabalho", vbExclamation + vbOKOnly)
                Else

                    Calendario_A0_HrsEscala(CShort(sncFuncionario("cdEscalaTrabalho").Value))

                    ' These globals are read by the calendar routines. The rescission date is
                    ' passed only when it falls in the month being generated; otherwise an empty
                    ' string signals that there is no rescission in the month.
                    glcDataCalculo = PData
                    glcDtRescisao = ""
                    If Not IsNull(sncFuncionario("dtRescisao").Value) Then
                        If Format6(sncFuncionario("dtRescisao").Value, "mm/yyyy", 0, 0) = Format6(PData, "mm/yyyy", 0, 0) Then
                            glcDtRescisao = sncFuncionario("dtRescisao").Value
                        End If
                    End If

                    ' Computes the employee's hours for the month, and B7 turns them into
                    ' quantities in arrayVerbaFicha, including the 2200 slot located through
                    ' arrayVerbaApontador.
                    Calendario_B0_HrsFuncionario(sncFuncionario("cdMatricula").Value, sncFuncionario("sqContrato").Value, sncFuncionario("cdFilial").Value, CShort(sncFuncionario("cdEscalaTrabalho").Value), sncFuncionario("cdEscalaRepouso").Value, PData, PData, sncFuncionario("TpPagamento").Value, sncFuncionario("dtAdmissao").Value, sncFuncionario("DtReintegracao").Value, glcDtRescisao, sncFuncionario("dtAvisoPrevio").Value, False, sncFuncionario("inPagaDiaDesligamento").Value)

                    Calendario_B7_VerbasCalendario(sncFuncionario("cdMatricula").Value, sncFuncionario("sqContrato").Value, sncFuncionario("cdEscalaTrabalho").Value)

                    If Not IsNull(sncFuncionario("dtRescisao").Value) AndAlso Format6(sncFuncionario("dtRescisao").Value, "mm/yyyy", 0, 0) = Format6(PData, "mm/yyyy", 0, 0) Then
                        ' Prorates the monthly quantity to the rescission day on a 30-day basis.
                        ' For example, qtIntegral 220 and a rescission on the 15th give 220 / 30 *
                        ' 15 = 110.
                        arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).qtIntegral / 30 * Day(CDate(sncFuncionario("dtRescisao").Value))
                    End If

                    ' Finds the destination verba linked to origin 2200 for this employee's
                    ' employment bond, falling back to bond 0. The result is 0 if no link exists.
                    glbItemSelect = VerificaVinculoVerba(sncFuncionario("cdVinculoEmpregaticio").Value, 2200, "D")
                    locTpCalculo = Val(TipoCalculo.FolhaMensal)


                    ' verificar se existe ponto presente na verba para que seja ajustado proporcional a qtd do integral
                    'DM01313
                    glbSQL = "SELECT vlIntegral"
                    glbSQL = glbSQL & " From FichaFinanceira"
                    glbSQL = glbSQL & " Where dtCompetencia = #" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " AND tpCalculo  = " & TipoCalculo.FolhaMensal
                    glbSQL = glbSQL & " AND sqHabilitacao = 1" 'sbmFolhaNormal
                    glbSQL = glbSQL & " AND cdVerba = " & glbItemSelect
                    glbSQL = glbSQL & "AND cdmatricula = " & sncFuncionario("cdMatricula").Value
                    glbSQL = glbSQL & "AND sqContrato = " & sncFuncionario("sqContrato").Value

                    If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.vbUseClientBatch, glbPlataforma, locSNCValorIntegral) Then Exit Function

                    If Not locSNCValorIntegral.EOF Then
                        ' Value = full value / full quantity * monthly quantity. For example,
                        ' vlIntegral 2200.00, qtIntegral 220 and QtMensal 110 give 1100.00.
                        locVlAuxiliar = (locSNCValorIntegral("vlIntegral").Value / arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).qtIntegral) * arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).QtMensal
                        locVlNormalAusente = locSNCValorIntegral("vlIntegral").Value
                    Else
                        locVlAuxiliar = 0
                        locVlNormalAusente = 0
                        ' When there is no monthly-payroll value and the employee has a rescission
                        ' date, the rescission calculation is tried instead. If that row is found,
                        ' the inserted row is typed as Rescisao.
                        If Not IsNull(sncFuncionario("dtRescisao").Value) Then
                            'DM01313
                            glbSQL = "SELECT vlIntegral"
                            glbSQL = glbSQL & " From FichaFinanceira"
                            glbSQL = glbSQL & " Where dtCompetencia = #" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
                            glbSQL = glbSQL & " AND tpCalculo  = " & TipoCalculo.Rescisao
                            glbSQL = glbSQL & " AND sqHabilitacao = 1" 'sbmFolhaNormal
                            glbSQL = glbSQL & " AND cdVerba = " & glbItemSelect
                            glbSQL = glbSQL & "AND cdmatricula = " & sncFuncionario("cdMatricula").Value
                            glbSQL = glbSQL & "AND sqContrato = " & sncFuncionario("sqContrato").Value

                            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.vbUseClientBatch, glbPlataforma, locSNCValorIntegral) Then Exit Function
                            If Not locSNCValorIntegral.EOF Then
                                locVlAuxiliar = (locSNCValorIntegral("vlIntegral").Value / arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).qtIntegral) * arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).QtMensal
                                locVlNormalAusente = locSNCValorIntegral("vlIntegral").Value
                                locTpCalculo = Val(TipoCalculo.Rescisao)
                            Else
                                locVlAuxiliar = 0
                                locVlNormalAusente = 0
                            End If
                        End If
                    End If
                    locSNCValorIntegral.Close()

                    ' Inserts one 2200 row. The full linked value goes into vlBaseCalculo and the
                    ' prorated value into vlIntegral, while vlMensal is 0. The full and monthly
                    ' quantities are written both as quantities and as hours, and the row is
                    ' flagged as generated ('S').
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
                    glbSQL = glbSQL & sncFuncionario("cdMatricula").Value
                    glbSQL = glbSQL & ", " & sncFuncionario("sqContrato").Value
                    ' Both the competence and the payment date are the month's first day taken
                    ' from glcDataCalculo.
                    glbSQL = glbSQL & ", #" & Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & ", " & locTpCalculo
                    glbSQL = glbSQL & ", " & 1 'sbmFolhaNormal
                    glbSQL = glbSQL & ", " & 2200
                    glbSQL = glbSQL & ", '" & "B" & "'"
                    glbSQL = glbSQL & ", '" & "I" & "'"
                    glbSQL = glbSQL & ", #" & Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & ", ' '"
                    glbSQL = glbSQL & ", " & 0 'Campo IM:010218
                    ' Decimals are converted to use a point separator so they form valid numeric
                    ' literals in the SQL text.
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locVlNormalAusente)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locVlAuxiliar)
                    glbSQL = glbSQL & ", " & 0
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).qtIntegral)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).QtMensal)
                    glbSQL = glbSQL & ", '" & "S" & "'"
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).qtIntegral)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).QtMensal)

                    glbSQL = glbSQL & ")"

                    ' Runs as a command with no recordset. Its result is not checked, so the loop
                    ' continues whatever it returns.
                    Call supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.vbUseCommand, glbPlataforma)

                    ' Clears the array so the next employee's quantities start from zero instead
                    ' of carrying over.
                    Call LimpaArrayVerbaFicha()

                End If
            End If
            locSNCFichaFinanceira.Close()
            sncFuncionario.MoveNext()
        Loop
        sncFuncionario.Close()

        GeraVerbasFichaFinanceira = True

    End Function

    ''' <summary>
    ''' Maps a verba through VinculoEmpregaticioVerba. With "O", PVerba is matched as the
    ''' destination and the origin is returned; with any other value it is matched as the origin and
    ''' the destination is returned. The given bond is tried first, then bond 0, and the result is 0
    ''' when neither has a row.
    ''' </summary>
    Private Function VerificaVinculoVerba(PVinculo, PVerba, PRetorno) As Short

        Dim sncVinculoVerba As DAORecordset

        VerificaVinculoVerba = 0
        glbSQL = "Select cdVerbaOrigem, cdVerbadestino from VinculoEmpregaticioVerba"
        glbSQL = glbSQL & " where cdVinculoEmpregaticio =" & PVinculo
        If PRetorno = "O" Then
            glbSQL = glbSQL & " and cdVerbaDestino =" & PVerba
        Else
            glbSQL = glbSQL & " and cdVerbaOrigem =" & PVerba
        End If

        ' Not applied to True gives False, which equals 0, so this block runs only when the
        ' recordset was created successfully.
        If (Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.vbUseClientBatch, glbPlataforma, sncVinculoVerba)) = 0 Then
            'Se a verba não tem vínculo empregaticio então verificamos no vinculo "zero" (geral)

            If sncVinculoVerba.EOF Then

                ' The empty recordset is closed before the same variable is reused for the bond-0
                ' query.
                sncVinculoVerba.Close()
                glbSQL = "Select cdVerbaOrigem, cdVerbaDestino from VinculoEmpregaticioVerba"
                glbSQL = glbSQL & " where cdVinculoEmpregaticio = 0"
                If PRetorno = "O" Then
                    glbSQL = glbSQL & " and cdVerbaDestino =" & PVerba
                Else
                    glbSQL = glbSQL & " and cdVerbaOrigem =" & PVerba
                End If

                If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.vbUseClientBatch, glbPlataforma, sncVinculoVerba) Then Exit Function

                If Not sncVinculoVerba.EOF Then
                    If PRetorno = "O" Then
                        ' When several rows match, only the first row's value is used.
                        VerificaVinculoVerba = sncVinculoVerba("cdverbaOrigem").Value
                    Else
                        VerificaVinculoVerba = sncVinculoVerba("cdverbaDestino").Value
                    End If
                End If

            Else
                If PRetorno = "O" Then
                    VerificaVinculoVerba = sncVinculoVerba("cdverbaOrigem").Value
                Else
                    VerificaVinculoVerba = sncVinculoVerba("cdverbaDestino").Value
                End If
            End If
            sncVinculoVerba.Close()
        End If

    End Function

    Private Sub Form_Load()
        Try

            Call ajustaPropriedadesPadrao(Me)
            ' Defaults the base year to the year before the reference date. For example, glbDtRef
            ' 15/02/2024 gives 2023.
            mskDtDe.Text = CStr(Year(CDate(glbDtRef)) - 1)

            Call supTornaLabelTransparente(Me)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Validates the year when focus leaves the field. The two checks run one after the other with
    ''' no exit between them, so an empty field shows both messages, because Val("") is 0, which is
    ''' below 1753.
    ''' </summary>
    Private Sub mskDtDe_Leave() Handles mskDtDe.Leave
        Try

            If Not supValidaCampo(mskDtDe) Then Exit Sub

            If mskDtDe.Text = "" Then
                Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
                Call supVoltaCampo(mskDtDe)
            End If

            If Val(mskDtDe.Text) < 1753 Then
                Call supSMsgBox("Ano Base não pode ser menor que 1753 (" & Format6(mskDtDe.Text, "0000", 0, 0) & ").", vbExclamation + vbOKOnly)
                Call supVoltaCampo(mskDtDe)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
