' Manages the schedule form's two actions: stepping back to an earlier schedule record and
' deleting the current one. cmdEscalaAnterior_Click queries the Escala table for rows before the
' current code and date, copies one row into the form's controls, and then rebuilds the day grid
' through CarregaArray and MarcaDia. sbbButtonBar_Exclui checks for linked employees and monthly
' rows, asks for confirmation and permission, and then deletes from Escala, HistoricoCalendarioDia
' and TabelaEscala inside one transaction. Both handlers share the form's controls and module
' fields such as LocEscala, NumDia and the global recordset.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrEscala
    Inherits SULibrary.SUControlador

#Region "Escopo do Módulo"

#End Region

#Region "Propriedades dos Controles"

    Public WithEvents cmdEscalaAnterior As SUControls.ISUCommandButton
    Public WithEvents mskData As SUControls.ISUMask
    Public WithEvents optInJornadaCiclo As SUControls.ISUOptionButton
    Public WithEvents optInJornadaMovtoEscala As SUControls.ISUOptionButton
    Public WithEvents optHorario0 As SUControls.ISUOptionButton
    Public WithEvents optHorario1 As SUControls.ISUOptionButton
    Public WithEvents optHorario2 As SUControls.ISUOptionButton
    Public WithEvents msknrDiaInicioFalta As SUControls.ISUMask
    Public WithEvents msknrDiaInicioPonto As SUControls.ISUMask
    Public WithEvents optHorasEscalaFalta As SUControls.ISUOptionButton
    Public WithEvents optHorasPadraoDiaFalta As SUControls.ISUOptionButton
    Public WithEvents txtdsRevezamento As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

#End Region

#Region "Tratamento dos Eventos"


    ''' <summary>
    ''' Loads the nearest earlier schedule row into the form. The button stays disabled while the
    ''' query runs, so repeated clicks cannot start a second load.
    ''' </summary>
    Public Sub cmdEscalaAnterior_Click()

        Try

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            '   Escalas
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            cmdEscalaAnterior.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


            ' Takes rows with a lower code, or the same code and an earlier date, sorted by code
            ' ascending and date descending. For example, with current code 5 and rows for codes 3
            ' and 5, the last row after sorting is the code 5 row with the earliest date. If no
            ' code 5 row qualifies, it is the earliest-dated row of code 3.
            If Not supCreateRecordset("SELECT * " & _
                                "FROM Escala " & _
                                "WHERE CdEscala < " & Val(mskCdEscala.Text) & " OR (CdEscala = " & _
                                Val(mskCdEscala.Text) & " AND dtEscala < #" & _
                                VB6Methods.Format6(mskData.Text, "mm/dd/yyyy", 0, 0) & "#) " & _
                                "ORDER BY CdEscala,DtEscala Desc", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpConsult, glbPlataforma, SnpEscala) Then

                ' A failed query only restores the cursor and leaves the button disabled.
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub

            ElseIf SnpEscala.EOF Then
                SnpEscala.Close()
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdEscalaAnterior.Enabled = True
                If mskCdEscala.Enabled Then
                    supVoltaCampo(mskCdEscala)
                Else
                    supVoltaCampo(txtDsEscala)
                End If
                Exit Sub
            Else

                ' The ordering above makes the last row the one to show.
                SnpEscala.MoveLast(0)
                mskCdEscala.Text = SnpEscala("cdEscala").Value
                mskData.Text = SnpEscala("DtEscala").Value

                ' A row carrying this base date has no month. The month field is cleared and the
                ' day count can be edited; dated rows show month and year and lock the day count.
                If SnpEscala("DtEscala").Value = "01/01/1900" Then
                    mskDtEscala.Clear()
                    mskNrDias.Enabled = True
                Else
                    mskDtEscala.Text = VB6Methods.Format6(SnpEscala("DtEscala").Value, "mmyyyy", 0, 0)
                    mskNrDias.Enabled = False
                End If

                txtDsEscala.Text = SnpEscala("DsEscala").Value
                mskNrDias.Text = SnpEscala("NrDias").Value
                LocDsConteudo = SnpEscala("dsConteudo").Value & ""

                If SnpEscala("InAjusteMes30Dias").Value = True Then
                    chkInAjusteMes30Dias.Value = 1
                Else
                    chkInAjusteMes30Dias.Value = 0
                End If

                If SnpEscala("InJornadaMensal").Value Then
                    optInJornadaCiclo.Value = True
                Else
                    optInJornadaMovtoEscala.Value = True
                End If


                ' InHorario values 1 to 3 select the three time options in order. Any other value
                ' leaves the options as they were.
                If SnpEscala("InHorario").Value = 1 Then
                    optHorario0.Value = True
                ElseIf SnpEscala("InHorario").Value = 2 Then
                    optHorario1.Value = True
                ElseIf SnpEscala("InHorario").Value = 3 Then
                    optHorario2.Value = True
                End If

                If SnpEscala("InAjusteFev30Dias").Value = True Then
                    chkinAjusteFev30Dias.Value = 1
                Else
                    chkinAjusteFev30Dias.Value = 0
                End If

                If SnpEscala("InAjusteHorasJornada").Value = True Then
                    chkInAjusteHorasJornada.Value = 1
                Else
                    chkInAjusteHorasJornada.Value = 0
                End If

                msknrDiaInicioFalta.Text = SnpEscala("NrDiaInicioFalta").Value

                If SnpEscala("InMesAntFalta").Value = True Then
                    chkInMesAntFalta.Value = 1
                Else
                    chkInMesAntFalta.Value = 0
                End If

                msknrDiaInicioPonto.Text = SnpEscala("NrDiaInicioPonto").Value

                If SnpEscala("InMesAntPonto").Value = True Then
                    chkInMesAntPonto.Value = 1
                Else
                    chkInMesAntPonto.Value = 0
                End If

                ' -1 is the integer form of True, so a true rule flag selects the schedule-hours
                ' option.
                If SnpEscala("InRegraFaltasDias").Value = -1 Then
                    optHorasEscalaFalta.Value = True
                Else
                    optHorasPadraoDiaFalta.Value = True
                End If


                ' Joins the two start days and the two previous-month checkbox states into one
                ' string. For example, 21, 1, 16 and 0 give "211160". The checkboxes must already
                ' be set, because their values are read here.
                LocStringParametrosEscala = SnpEscala("NrDiaInicioFalta").Value & _
                    chkInMesAntFalta.Value & _
                    SnpEscala("NrDiaInicioPonto").Value & _
                    chkInMesAntPonto.Value


                If Trim(SnpEscala("dsRevezamento").Value) = "" Then
                    txtdsRevezamento.Text = Trim(SnpEscala("dsRevezamento").Value)
                Else
                    txtdsRevezamento.Text = SnpEscala("dsRevezamento").Value
                End If

                If SnpEscala("inContaDiasNaoTrabalhados").Value = True Then
                    chkContaDiasNaoTrabalhados.Value = 1
                Else
                    chkContaDiasNaoTrabalhados.Value = 0
                End If


                ''''''''''''''''''''''''''''''''''''''''''''
                '   Verifica Autorização de Disparo
                ''''''''''''''''''''''''''''''''''''''''''''
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                ' Save and delete are enabled from the permission checks. The eSocial call that
                ' follows may disable buttons again, so it must run after them.
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)

                eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)

                ' eSocial - Combos
                ' Regime de Jornada
                cboRegimeJornada.ListIndex = -1
                ' Both combos are cleared first, so a zero or empty code leaves them without a
                ' selection instead of keeping the previous record's choice.
                cboTipoJornada.ListIndex = -1
                If Val(SnpEscala("CdRegimeJornada").Value) > 0 Then
                    glfClsSocialValida.DefinirComboBoxIndexPorItemData(cboRegimeJornada, Val(SnpEscala("CdRegimeJornada").Value))
                End If

                If Val(SnpEscala("CdTpRegJor").Value) > 0 Then
                    glfClsSocialValida.DefinirComboBoxIndexPorItemData(cboTipoJornada, Val(SnpEscala("CdTpRegJor").Value))
                End If


                ' Tempo de trabalho em regime de Tempo Parcial
                cbotmpParc.ListIndex = -1
                ' The part-time combo is set only when the field is not null. Otherwise it stays
                ' cleared.
                If Not IsNull(SnpEscala("tmpParc").Value) Then
                    glfClsSocialValida.DefinirComboBoxIndexPorItemData(cbotmpParc, Val(SnpEscala("tmpParc").Value))
                End If


                ' The recordset is closed and NumDia reset before CarregaArray rebuilds the grid
                ' data in LocEscala.
                SnpEscala.Close()
                NumDia = 0
                CarregaArray()

                cmdEscalaAnterior.Enabled = True

                trgEscala.Enabled = True
                supVoltaCampo(trgEscala)
                ' With the grid at its first row there is no day to mark. A cdDia containing "/"
                ' sets no day. Otherwise the day number from the row above the current index is
                ' marked.
                If trgEscala.RowIndex = 0 Then
                    Exit Sub
                ElseIf InStr(LocEscala(trgEscala.RowIndex - 1).cdDia, "/") > 0 Then
                    NumDia = 0
                Else
                    NumDia = LocEscala(trgEscala.RowIndex - 1).cdDia
                    MarcaDia(NumDia)
                End If

            End If

        Catch ex As Exception

            ' Any exception goes to the shared error handler. In that case the button is not
            ' re-enabled here.
            supTrataErro(Err, Nothing)

        End Try

    End Sub


    ''' <summary>
    ''' Deletes the displayed schedule. An empty month field means the base schedule together with
    ''' all of its monthly rows; a filled month deletes only that month's row.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Dim LstrSQL As String

        ''''''''''''''''''''''''''''''''''''''''''''
        '   Verifica se Existe Funcionário Cadastrado
        '    para Esta Escala
        '''''''''''''''''''''''''''''''''''''''''''
        If mskDtEscala.Text = "" Then
            ' The employee check runs only for the base schedule. Deleting a single month skips
            ' it.
            If procuraEscalaFuncionarioEscala(mskCdEscala.Text) Then
                supSMsgBox("Existe funcionário cadastrado para esta Escala.", vbExclamation)
                Exit Sub
            End If
        End If

        ' With no month, this looks for dated rows other than the base row. With a month, it looks
        ' for that month's first-day row.
        LstrSQL = "Select * " & _
                    "FROM Escala " & _
                    "WHERE CdEscala = " & CInt(mskCdEscala.Text)

        If mskDtEscala.Text = "" Then
            LstrSQL = LstrSQL & " and DtEscala <> #01/01/1900#"
        Else
            LstrSQL = LstrSQL & " and DtEscala = #" & VB6Methods.Format6("01/" & mskDtEscala.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        End If

        If Not supCreateRecordset(LstrSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpConsult, glbPlataforma) Then
            Exit Sub
        End If

        ' The extra question is asked only when deleting the base schedule and monthly rows exist.
        ' Answering No cancels the whole deletion.
        If Not glbSnapShot.EOF Then
            If mskDtEscala.Text = "" Then
                If supFMsgBox("Existem Escalas Mensais Deseja Excluir Todas", vbQuestion + vbYesNo, 0) = vbNo Then
                    Exit Sub
                End If
            End If
        End If

        ' The check above fills the global snapshot, so it is closed before anything else opens
        ' one.
        glbSnapShot.Close()

        ' The empty Then branch means nothing happens unless the user confirms. Execution then
        ' still falls through to the form clear at the end.
        If Not supConfirmaExclusao() Then
        Else

            ' Errors raised from here on go to ErrorExclui instead of the caller.
            On Error GoTo ErrorExclui
            ''''''''''''''''''''''''''''''''''''''''''''
            '   eSocial - verifica exportação
            ''''''''''''''''''''''''''''''''''''''''''''
            If eSocial_TemFichaFinanceira_FolhaPagamento() Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ''''''''''''''''''''''''''''''''''''''''''''
            '   Verifica Autorização de Disparo
            ''''''''''''''''''''''''''''''''''''''''''''
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                Exit Sub
            End If

            ''''''''''''''''''''''
            '   Executa Exclusão
            ''''''''''''''''''''''
            supBeginTrans()

            'deleta da escala
            LstrSQL = "DELETE * " & _
                "FROM Escala " & _
                "WHERE CdEscala = " & CInt(mskCdEscala.Text)

            ' With no month there is no date filter, so every Escala row of this code is removed.
            If mskDtEscala.Text = "" Then
            Else
                LstrSQL = LstrSQL & " and DtEscala = #" & VB6Methods.Format6("01/" & mskDtEscala.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            End If

            ' log eSocial - Tabelas Parametros Calculo
            eSocial_LogParametrosCalculo_Grava("Escala de Horário", "EXC ESCALA - DtEscala: " & VB6Methods.Format6("01/" & mskDtEscala.FormattedText, "mm/dd/yyyy", 0, 0))

            ' Each of the three deletes runs only if the one before it succeeded. Any failure
            ' rolls back the whole transaction and skips the rest, including the commit.
            If Not supCreateRecordset(LstrSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecute, glbPlataforma) Then
                supRollback()
            Else

                LstrSQL = "Delete From HistoricoCalendarioDia"

                ' Calendar history rows with registration 0 and the contract number equal to the
                ' schedule code belong to the schedule. Only those from the reference year onward
                ' are removed: a reference year of N keeps rows from N-1 and earlier.
                LstrSQL = LstrSQL & " Where (cdMatricula = 0 and " & _
                                        "sqContrato =" & CInt(mskCdEscala.Text) & ")"

                LstrSQL = LstrSQL & " and (year(dtAfastAusen) >=" & Year(CDate(glbDtRef)) & ")"

                If Not supCreateRecordset(LstrSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecute, glbPlataforma) Then

                    supRollback()
                Else
                    eSocial_LogParametrosCalculo_Grava("Escala de Horário", "EXC HISTORICOCALENDARIODIA - " & _
                                                                  "WHERE (cdMatricula = 0 and " & _
                                                                    "sqContrato = " & CInt(mskCdEscala.Text) & ")" & _
                                                                       "  AND  (year(dtAfastAusen) >=" & Year(CDate(glbDtRef)) & ")")

                    'deleta da TabelaEscala técnica
                    LstrSQL = "DELETE * from TabelaEscala"

                    ' The technical table is cleared for the whole code, even when only one month
                    ' was deleted from Escala.
                    LstrSQL = LstrSQL & " where cdEscala =" & Val(mskCdEscala.Text)

                    If Not supCreateRecordset(LstrSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecute, glbPlataforma) Then
                        supRollback()
                    Else

                        supLogAtualizacao(sbbButtonBar.Menu, "EXC ESCALA" & "-" & "cdEscala" & ":" & mskCdEscala.Text)
                        eSocial_LogParametrosCalculo_Grava("Escala de Horário", "EXC   TABELAESCALA - " & "cdEscala : " & Val(mskCdEscala.Text))

                        '>>>>>>-------------------------------------------------------------------------------------------------
                        ' Exclui dos FILTROS que faz referencia a Escala...
                        '
                        Call modFILTRO.DeletaFiltroResultadoCod(0, 0, 5)
                        ' The filter results are cleared for selectors 5 and 6 before the commit.
                        Call modFILTRO.DeletaFiltroResultadoCod(0, 0, 6)
                        '>>>>>>-------------------------------------------------------------------------------------------------

                        supCommitTrans()
                    End If
                End If
            End If
        End If

        ' Reached after a commit, a rollback or a declined confirmation. In each case the form is
        ' cleared and the cursor restored.
        supLimpaForm(Form)
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

ErrorExclui:

        ' The shared error check decides what happens. A result of 1 retries the failing
        ' statement, 2 clears the form and leaves, and any other value ends the procedure without
        ' clearing.
        Select Case supVerificaErro(Err)

            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
        End Select

    End Sub
#End Region

End Class
