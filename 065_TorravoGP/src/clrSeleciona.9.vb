' Event handlers for a selection screen: they validate the organogram, level, and date fields as
' focus leaves them, and show or hide the calculation-type controls for the chosen filter. Each
' Enter handler disables a command button and the matching Leave handler enables it again. Some
' Enter handlers save a value (LocNivelAnt, LocDtDe) that the Leave handler compares to detect a
' change. Database checks go through supCreateRecordset, which fills the shared glbSnapShot; that
' recordset is closed on every path that opened it. Lookups that fail show a message and return
' focus with supVoltaCampo.
Imports SULibrary.clsSUBD
Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.clsSUMascara
Imports SULibrary.clsSUTrace
Imports SULibrary.clsSUClipBoard
Imports SULibrary.clsSUMensagem
Imports SULibrary.clsSUListView
Imports SULibrary.clsSUComboBox
Imports GP.Dominio
Imports VBLibrary

Partial Public Class clrSeleciona
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Shows the calculation-type controls only when the filter in mskcdFiltro has a condition on
    ''' the FichaFinanceira table. If supCreateRecordset fails, the method leaves and visibility
    ''' stays as it was.
    ''' </summary>
    Private Sub subExibeTpCalculo()
        Dim LocTptCalculo As Short

        If Not supCreateRecordset("SELECT TOP 1 cdFiltro FROM FiltroCondicao WHERE nmTabela = 'FichaFinanceira'" & " AND cdFiltro = " & mskcdFiltro.Text, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbOptTypeForwardOnly, glbPlataforma) Then Exit Sub

        ' No row means the filter has no such condition, so the calculation controls are hidden
        ' and the type selection is cleared.
        If glbSnapShot.EOF Then
            cboTpCalculo.Visible = False

            cboSqCalculo.Visible = False
            lbltpCalculo.Visible = False

            lblsqCalculo.Visible = False

            chkinConsideraRetificacao.Visible = False

            ' A ListIndex of -1 counts as "no type chosen", and mskDtDe_Leave checks for it before
            ' it reloads the sequence combo.
            cboTpCalculo.ListIndex = -1
            glbSnapShot.Close()
            Exit Sub
        End If
        glbSnapShot.Close()

        ' The combo is loaded only when it is hidden, so calling this again while it is visible
        ' keeps the user's current choice.
        If Not cboTpCalculo.Visible Then

            cboTpCalculo.Visible = True


            lbltpCalculo.Visible = True

            chkinConsideraRetificacao.Visible = True
            chkinConsideraRetificacao.Value = 0
            ' LocTptCalculo starts at zero and is handed to the loader. Whatever it holds after
            ' the call becomes the selected index.
            cboTpCalculoCarregarTabela(cboTpCalculo, locTpCalculo, LocTptCalculo, False)
            cboTpCalculo.ListIndex = LocTptCalculo
        End If
    End Sub

    ''' <summary>
    ''' The three level boxes share one handler, and each wrapper passes its own index (0, 1 or 2).
    ''' A local is used because the shared handler takes the index ByRef.
    ''' </summary>
    Public Sub mskCdNivel0_Enter(sender As Object, e As EventArgs)
        Dim Index As Short = 0
        Call mskCdNivel_Enter(Index)
    End Sub
    Public Sub mskCdNivel1_Enter(sender As Object, e As EventArgs)
        Dim Index As Short = 1
        Call mskCdNivel_Enter(Index)
    End Sub
    Public Sub mskCdNivel2_Enter(sender As Object, e As EventArgs)
        Dim Index As Short = 2
        Call mskCdNivel_Enter(Index)
    End Sub

    ''' <summary>
    ''' Disables cmd_Q while a level box has focus. For level 0 it saves the value on entry, so
    ''' mskcdNivel_Leave can tell whether it changed. Val turns non-numeric text into 0, and a value
    ''' too large for CShort jumps to trata_erro.
    ''' </summary>
    Private Sub mskCdNivel_Enter(ByRef Index As Short)
        On Error GoTo trata_erro
        cmd_Q.Enabled = False
        If Index = 0 Then
            LocNivelAnt = CShort(Val(mskCdNivel0.Text))
        End If


        Exit Sub
trata_erro:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub mskCdNivel0_KeyDown(ByRef keyCode As Short, ByRef shift As Short)
        Dim Index As Short = 0
        Call mskCdNivel_KeyDown(Index, keyCode, shift)
    End Sub

    Public Sub mskCdNivel1_KeyDown(ByRef keyCode As Short, ByRef shift As Short)
        Dim Index As Short = 1
        Call mskCdNivel_KeyDown(Index, keyCode, shift)
    End Sub

    Public Sub mskCdNivel2_KeyDown(ByRef keyCode As Short, ByRef shift As Short)
        Dim Index As Short = 2
        Call mskCdNivel_KeyDown(Index, keyCode, shift)
    End Sub

    ''' <summary>
    ''' Only F2 in the level 0 box does anything: it moves focus to cmdConsultaNivel0. Other keys,
    ''' and F2 in boxes 1 and 2, are ignored.
    ''' </summary>
    Private Sub mskCdNivel_KeyDown(ByRef Index As Short, ByRef KeyCode As Short, ByRef Shift As Short)
        On Error GoTo trata_erro
        Select Case KeyCode
            Case Keys.F2

                If Index = 0 Then
                    Call supVoltaCampo(cmdConsultaNivel0)
                End If

        End Select
        Exit Sub
trata_erro:
        Call supTrataErro(VB.Err, Nothing)
    End Sub

    Public Sub mskCdNivel0_Leave(sender As Object, e As EventArgs)
        Dim Index As Short = 0
        Call mskcdNivel_Leave(Index)
    End Sub

    Public Sub mskCdNivel1_Leave(sender As Object, e As EventArgs)
        Dim Index As Short = 1
        Call mskcdNivel_Leave(Index)
    End Sub

    Public Sub mskCdNivel2_Leave(sender As Object, e As EventArgs)
        Dim Index As Short = 2
        Call mskcdNivel_Leave(Index)
    End Sub

    ''' <summary>
    ''' Validates a level code when its box loses focus. It checks the organogram first, then the
    ''' integration limits, then looks up the description in a source chosen by the
    ''' dadosSelecaoFuncionario flags and optLotacao. A changed level 0 resets the lotação grid.
    ''' </summary>
    Private Sub mskcdNivel_Leave(ByRef Index As Short)
        On Error GoTo trata_erro

        cmd_Q.Enabled = True

        ' These early exits let the user move to option buttons, tabs or the lookup button without
        ' being held in the box. cmd_Q has already been re-enabled when they run.
        If MyBase.Form.ActiveControl6 Is optFiltraTodos Then
            Exit Sub
        End If

        If MyBase.Form.ActiveControl6 Is chkVinculo Then
            Exit Sub
        End If

        If MyBase.Form.ActiveControl6 Is optMatricula Then
            Exit Sub
        End If

        If MyBase.Form.ActiveControl6 Is optEntidade Then
            Exit Sub
        End If

        If MyBase.Form.ActiveControl6 Is chkCargo Then
            Exit Sub
        End If

        If MyBase.Form.ActiveControl6 Is picTabs Then
            Exit Sub
        End If

        If MyBase.Form.ActiveControl6 Is cmdConsultaNivel0 Then
            Exit Sub
        End If

        If Index = 0 Then
            If Not supValidaCampo(mskCdNivel0) Then Exit Sub
        ElseIf Index = 1 Then
            If Not supValidaCampo(mskCdNivel1) Then Exit Sub
        ElseIf Index = 2 Then
            If Not supValidaCampo(mskCdNivel2) Then Exit Sub
        End If

        ' The old description is cleared before the lookup, so a failed lookup leaves it empty
        ' instead of showing stale text.
        If Index = 0 Then
            lblNivel0.Caption = ""
        ElseIf Index = 1 Then
            mskCdNivel1.Description = ""
        ElseIf Index = 2 Then
            mskCdNivel2.Description = ""
        End If

        'rotina que verifica se o organograma informado pode ter qualquer tipo de nível
        If Index > 0 Then
            ' Levels 1 and 2 depend on an organogram, so an empty or zero organogram code stops
            ' here and focus returns to the level box.
            If mskcdOrganograma.Text = "" Or mskcdOrganograma.Text = "0" Then

                Call supSMsgBox("Informe o Código do Organograma.", vbExclamation)
                If Index = 0 Then
                    Call supVoltaCampo(mskCdNivel0)
                ElseIf Index = 1 Then
                    Call supVoltaCampo(mskCdNivel1)
                ElseIf Index = 2 Then
                    Call supVoltaCampo(mskCdNivel2)
                End If

                Exit Sub
            Else
                If Index = 0 Then
                    If Not supNumericoPreenchido(mskCdNivel0, CBool(Index)) Then Exit Sub
                ElseIf Index = 1 Then
                    If Not supNumericoPreenchido(mskCdNivel1, CBool(Index)) Then Exit Sub
                ElseIf Index = 2 Then
                    If Not supNumericoPreenchido(mskCdNivel2, CBool(Index)) Then Exit Sub
                End If

            End If
        End If

        ' The second argument is CBool(Index): False for level 0, True for levels 1 and 2.
        If Index = 0 Then
            If Not supNumericoPreenchido(mskCdNivel0, CBool(Index)) Then Exit Sub
        ElseIf Index = 1 Then
            If Not supNumericoPreenchido(mskCdNivel1, CBool(Index)) Then Exit Sub
        ElseIf Index = 2 Then
            If Not supNumericoPreenchido(mskCdNivel2, CBool(Index)) Then Exit Sub
        End If

        ' Levels above 7 get only a warning here. There is no Exit Sub after supVoltaCampo, so a
        ' level 9 shows the message and the description lookups below still run.
        If dadosSelecaoFuncionario.inMostraOrganogramaContabil Then
            'Aqui, se o organograma possui a Integração Contábil Novo como pai, o que pode ser feito é dar um aviso se lançar níveis maiores de 7, que não existem no organograma da Integração Contábil Novo
            If funOrganogramaporLocalContabil(mskcdOrganograma.Text) Then
                If Index = 0 Then
                    If Val(mskCdNivel0.Text) > 7 Then


                        Call supSMsgBox("Nível inválido para o Organograma da Integração Contábil Novo.", vbExclamation)

                        Call supVoltaCampo(mskCdNivel0)
                    End If
                ElseIf Index = 1 Then
                    If Val(mskCdNivel1.Text) > 7 Then


                        Call supSMsgBox("Nível inválido para o Organograma da Integração Contábil Novo.", vbExclamation)

                        Call supVoltaCampo(mskCdNivel1)
                    End If
                ElseIf Index = 2 Then
                    If Val(mskCdNivel2.Text) > 7 Then


                        Call supSMsgBox("Nível inválido para o Organograma da Integração Contábil Novo.", vbExclamation)

                        Call supVoltaCampo(mskCdNivel2)
                    End If
                End If
            End If
        End If

        ' With the organogram locked, the code is looked up in ICNiveisCB7. This branch always
        ' reads and writes the level 0 box, whichever index triggered it.
        If dadosSelecaoFuncionario.inBloqueiaOrganogramaQuebra And (optLotacao.Value Or Index > 0) Then
            lblNivel0.Caption = BuscaDescricao("ICNiveisCB7", mskCdNivel0.Text, "cdNivel", "dsNivel", "")
            If lblNivel0.Caption = "" Then


                Call supSMsgBox("Nível não cadastrado.", vbExclamation)

                Call supVoltaCampo(mskCdNivel0)


                Exit Sub
            End If
        ElseIf Not dadosSelecaoFuncionario.inBloqueiaOrganogramaQuebra And dadosSelecaoFuncionario.inMostraOrganogramaContabil Then
            'Ao invés de usar a antiga procura de níveis, vamos usar a mesma rotina de quando o organograma está bloqueado e a integração contábil nova selecionada
            If Index = 0 Then
                lblNivel0.Caption = BuscaDescricao("ICNiveisCB7", mskCdNivel0.Text, "cdNivel", "dsNivel", "")
                If lblNivel0.Caption = "" Then
                    Call supSMsgBox("Nível não cadastrado.", vbExclamation)
                    Call supVoltaCampo(mskCdNivel0)
                    Exit Sub
                End If
            ElseIf Index = 1 Then
                mskCdNivel1.Description = BuscaDescricao("ICNiveisCB7", mskCdNivel1.Text, "cdNivel", "dsNivel", "")
                If mskCdNivel1.Description = "" Then
                    Call supSMsgBox("Nível não cadastrado.", vbExclamation)
                    Call supVoltaCampo(mskCdNivel1)
                    Exit Sub
                End If
            ElseIf Index = 2 Then
                mskCdNivel2.Description = BuscaDescricao("ICNiveisCB7", mskCdNivel2.Text, "cdNivel", "dsNivel", "")
                If mskCdNivel2.Description = "" Then
                    Call supSMsgBox("Nível não cadastrado.", vbExclamation)
                    Call supVoltaCampo(mskCdNivel2)
                    Exit Sub
                End If
            End If
        Else
            ' In lotação mode, or for levels 1 and 2, zero means "Não utilizar". That case exits
            ' at once, skipping the grid reset at the end. Otherwise ProcuraNivel finds the level
            ' within the typed organogram. On failure the message depends on the index: 1 reports
            ' the totalization level and 2 reports the page-break level.
            If (optLotacao.Value Or Index > 0) Then
                If Index = 0 Then
                    If Val(mskCdNivel0.Text) = 0 Then
                        lblNivel0.Caption = "Não utilizar"
                        Exit Sub
                    Else
                        lblNivel0.Caption = ProcuraNivel(mskcdOrganograma.Text, mskCdNivel0.Text)

                        If lblNivel0.Caption = "" Then
                            Select Case Index
                                Case 0
                                    Call supSMsgBox("Nível não cadastrado.", vbExclamation)
                                Case 1
                                    Call supSMsgBox("Nível Para Totalização não cadastrado.", vbExclamation)
                                Case 2
                                    Call supSMsgBox("Nível Para Salto de Página não cadastrado.", vbExclamation)
                            End Select
                            Call supVoltaCampo(mskCdNivel0)
                            Exit Sub
                        End If
                    End If
                ElseIf Index = 1 Then
                    If Val(mskCdNivel1.Text) = 0 Then
                        mskCdNivel1.Description = "Não utilizar"
                        Exit Sub
                    Else
                        mskCdNivel1.Description = ProcuraNivel(mskcdOrganograma.Text, mskCdNivel1.Text)

                        If mskCdNivel1.Description = "" Then
                            Select Case Index
                                Case 0
                                    Call supSMsgBox("Nível não cadastrado.", vbExclamation)
                                Case 1
                                    Call supSMsgBox("Nível Para Totalização não cadastrado.", vbExclamation)
                                Case 2
                                    Call supSMsgBox("Nível Para Salto de Página não cadastrado.", vbExclamation)
                            End Select
                            Call supVoltaCampo(mskCdNivel1)
                            Exit Sub
                        End If
                    End If
                ElseIf Index = 2 Then
                    If Val(mskCdNivel2.Text) = 0 Then
                        mskCdNivel2.Description = "Não utilizar"
                        Exit Sub
                    Else
                        mskCdNivel2.Description = ProcuraNivel(mskcdOrganograma.Text, mskCdNivel2.Text)

                        If mskCdNivel2.Description = "" Then
                            Select Case Index
                                Case 0
                                    Call supSMsgBox("Nível não cadastrado.", vbExclamation)
                                Case 1
                                    Call supSMsgBox("Nível Para Totalização não cadastrado.", vbExclamation)
                                Case 2
                                    Call supSMsgBox("Nível Para Salto de Página não cadastrado.", vbExclamation)
                            End Select
                            Call supVoltaCampo(mskCdNivel2)
                            Exit Sub
                        End If
                    End If
                End If
            Else
                ' Outside lotação mode, level 0 holds an IndicadorFuncional code. Levels 1 and 2
                ' have nothing more to check.
                If Index = 0 Then
                    lblNivel0.Caption = BuscaDescricao("IndicadorFuncional", mskCdNivel0.Text, "cdIndicador", "dsIndicador", "")
                    If lblNivel0.Caption = "" Then


                        Call supSMsgBox("Indicador não cadastrado.", vbExclamation)

                        Call supVoltaCampo(mskCdNivel0)


                        Exit Sub
                    End If
                Else
                    Exit Sub
                End If
            End If
        End If

        ' Runs only for level 0. If the value is the same as on entry (for example, entered as 3
        ' and left as 3), the grid is kept.
        If Index = 0 Then
            'Se não trocou o nivel 0 sai fora
            If LocNivelAnt = Val(mskCdNivel0.Text) Then
                Exit Sub
            End If

            ' A new level 0 makes the earlier lotação rows invalid. The array shrinks to one
            ' element, the grid is emptied, and IncluiNovaLinha adds a fresh row.
            ReDim locMatrizLotacao(0)
            trgLotacao.Rows = 0
            Call IncluiNovaLinha()
            trgLotacao.Refresh(0)
            ' DoEvents lets the grid repaint before the handler returns.
            VB6Methods.DoEvents6()
        End If
        Exit Sub
trata_erro:
        Call supTrataErro(VB.Err, Nothing)
    End Sub

    ''' <summary>
    ''' Validates the organogram code on leave. Zero is rejected, and the description comes from
    ''' ProcuraOrganograma. Which range checks follow depends on the organogram flags in
    ''' dadosSelecaoFuncionario.
    ''' </summary>
    Public Sub mskcdOrganograma_Leave()
        On Error GoTo trata_erro
        If MyBase.Form.ActiveControl6 Is picTabs Then
            Exit Sub
        End If

        If Not supValidaCampo(mskcdOrganograma) Then Exit Sub

        mskcdOrganograma.Description = ""
        If Val(mskcdOrganograma.Text) = 0 Then


            Call supSMsgBox("Informe o Código do Organograma.", vbExclamation)

            Call supVoltaCampo(mskcdOrganograma)

            Exit Sub
        End If

        mskcdOrganograma.Description = ProcuraOrganograma(mskcdOrganograma.Text)

        ' An unknown code returns focus but does not exit, so the range checks below still run.
        If mskcdOrganograma.Description = "" Then


            Call supSMsgBox("Organograma não cadastrado.", vbExclamation)

            Call supVoltaCampo(mskcdOrganograma)

        End If

        If Not dadosSelecaoFuncionario.inOrganogramaQuebra Then
            ' Without the organogram flag, codes from 101 to 999 are rejected. The bounds are
            ' exclusive: 100 and 1000 pass, 500 does not.
            If Val(mskcdOrganograma.Text) > 100 And Val(mskcdOrganograma.Text) < 1000 Then

                Call supSMsgBox("Código do Organograma inválido.", vbExclamation)

                Call supVoltaCampo(mskcdOrganograma)

                Exit Sub
            End If

        ElseIf Not dadosSelecaoFuncionario.inMostraOrganogramaContabil Then
            'verifica se o organograma digitado é o que a integração contábil nova vai utilizar da parametrização
            If funOrganogramaporLocalContabil(mskcdOrganograma.Text) Then
                'verifica também se o codigo digitado não é da classe que a integração contábil nova utiliza para carregar o organograma
                If CDbl(BuscaDescricao("ICTipo", mskcdOrganograma.Text, "cdOrganogramaContabil", "cdOrganogramaContabil", "")) > 0 Then


                    Call supSMsgBox("Código do Organograma inválido. Código do organograma da Integração Contábil Novo, parametrizado por Local Contábil.", vbExclamation)

                    Call supVoltaCampo(mskcdOrganograma)
                    Exit Sub
                End If
            End If
        End If
        Exit Sub
trata_erro:
        Call supTrataErro(VB.Err, Nothing)
    End Sub


    ''' <summary>
    ''' cmd_S stays disabled while the ATÉ date has focus; MskDtAte_Leave enables it again.
    ''' </summary>
    Public Sub MskDtAte_Enter()
        On Error GoTo trata_erro
        cmd_S.Enabled = False

        Exit Sub
trata_erro:
        Call supTrataErro(VB.Err, Nothing)
    End Sub

    ''' <summary>
    ''' Checks that ATÉ is filled in and is a valid date. It then requires DE and rejects a range
    ''' where ATÉ is before DE. With the organogram locked, it also takes the organogram from the
    ''' accounting configuration for the ATÉ month.
    ''' </summary>
    Public Sub MskDtAte_Leave()
        On Error GoTo trata_erro
        cmd_S.Enabled = True

        If Not supValidaCampo(mskdtAte) Then Exit Sub

        If mskdtAte.Text = "" Then


            Call supSMsgBox("Campo com conteúdo obrigatório.", vbExclamation)

            Call supVoltaCampo(mskdtAte)


            Exit Sub
        End If

        If Not supValidaData(mskdtAte, Nothing) Then


            Call supVoltaCampo(mskdtAte)


            Exit Sub
        End If

        If Not IsDate(mskdtAte.Text) Then


            Call supSMsgBox("Data inválida.", vbExclamation)

            Call supVoltaCampo(mskdtAte)


            Exit Sub
        End If


        If mskDtDe.Text = "" Then


            Call supSMsgBox("Campo com conteúdo obrigatório.", vbExclamation)

            Call supVoltaCampo(mskDtDe)


            Exit Sub
        End If

        ' The texts are compared as dates, not as strings. On failure focus goes to the DE field,
        ' not the ATÉ field.
        If CDate(mskdtAte.Text) < CDate(mskDtDe.Text) Then


            Call supSMsgBox("Data DE maior que Data ATÉ.", vbExclamation)

            Call supVoltaCampo(mskDtDe)


            Exit Sub
        End If

        If dadosSelecaoFuncionario.inBloqueiaOrganogramaQuebra Then
            ' Year and month come from ATÉ: a date in March gives nrMesExercicio = 3. The rows are
            ' sorted descending and only the first is read, so the highest cdOrganogramaContabil
            ' of that month is used.
            Dim stSQL = "Select * from ICTipo" &
                " where nrAnoExercicio =" & CStr(Year(CDate(mskdtAte.Text))) &
                " and nrMesExercicio =" & CStr(Month(CDate(mskdtAte.Text))) &
                " order by cdOrganogramaContabil desc"
            If Not supCreateRecordset(stSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbOptTypeForwardOnly, glbPlataforma) Then
                Exit Sub
            End If

            If Not glbSnapShot.EOF Then
                ' A zero organogram code is treated the same as finding no row: the same message,
                ' and focus returns to DE.
                If Val(glbSnapShot("cdOrganogramaContabil").Value) = 0 Then
                    Call supSMsgBox("Não foram encontradas configurações para Integração Contábil para este mês.", vbCritical)
                    glbSnapShot.Close()
                    Call supVoltaCampo(mskDtDe)
                    Exit Sub
                Else
                    ' The organogram box and dadosSelecaoFuncionario.cdOrganograma are
                    ' overwritten, replacing any code the user typed.
                    mskcdOrganograma.Text = glbSnapShot("cdOrganogramaContabil").Value
                    dadosSelecaoFuncionario.cdOrganograma = Val(mskcdOrganograma.Text)
                    mskcdOrganograma.Description = "Organograma " & dadosSelecaoFuncionario.cdOrganograma
                End If
            Else
                Call supSMsgBox("Não foram encontradas configurações para Integração Contábil para este mês.", vbCritical)
                glbSnapShot.Close()
                Call supVoltaCampo(mskDtDe)
                Exit Sub
            End If
            glbSnapShot.Close()
        End If
        Exit Sub
trata_erro:
        Call supTrataErro(VB.Err, Nothing)
    End Sub

    Public Sub mskDtDe_Enter()
        On Error GoTo trata_erro
        cmd_S.Enabled = False
        ' FormattedText is saved so mskDtDe_Leave can detect a change by comparing against it.
        LocDtDe = mskDtDe.FormattedText
        Exit Sub
trata_erro:
        Call supTrataErro(VB.Err, Nothing)
    End Sub

    ''' <summary>
    ''' Validates the DE date and refreshes the controls that depend on it: the sequence combo, the
    ''' ATÉ date, and the changed-data checkbox.
    ''' </summary>
    Public Sub mskDtDe_Leave()
        On Error GoTo trata_erro

        cmd_S.Enabled = True

        If Not supValidaCampo(mskDtDe) Then Exit Sub

        If mskDtDe.Text = "" Then


            Call supSMsgBox("Campo com conteúdo obrigatório.", vbExclamation)

            Call supVoltaCampo(mskDtDe)


            Exit Sub
        End If

        If Not supValidaData(mskDtDe, Nothing) Then


            Call supVoltaCampo(mskDtDe)


            Exit Sub
        End If

        If Not IsDate(mskDtDe.Text) Then


            Call supSMsgBox("Data inválida.", vbExclamation)

            Call supVoltaCampo(mskDtDe)


            Exit Sub
        End If

        ' The sequence list is reloaded only when a type is selected, DE actually changed, and
        ' locTpCalculo is 8 or 10.
        If cboTpCalculo.ListIndex <> -1 Then
            If LocDtDe <> mskDtDe.FormattedText Then
                If locTpCalculo = 8 Or locTpCalculo = 10 Then
                    cboSqCalculoCarregarTabela(cboSqCalculo, locTpCalculo, mskDtDe.FormattedText)
                End If
            End If
        End If

        ' When the DE/ATÉ range is not shown ("N"), ATÉ simply copies DE.
        If dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N" Then
            mskdtAte.Text = mskDtDe.Text
        Else
            If Not IsDate(mskdtAte.Text) Then
                ' ATÉ becomes one month after DE, minus one day. A DE on the 1st of May gives the
                ' 31st of May; a DE on the 15th gives the 14th of the next month.
                mskdtAte.Text = DateAdd("d", -1, DateAdd("m", 1, mskDtDe.Text))
            ElseIf VB6Methods.Format6(mskDtDe.Text, "yyyy/mm/dd", 0, 0) > VB6Methods.Format6(mskdtAte.Text, "yyyy/mm/dd", 0, 0) Then
                mskdtAte.Text = DateAdd("d", -1, DateAdd("m", 1, mskDtDe.Text))
            End If
        End If

        ' The checkbox can be edited only when VerificaDataNBCASP accepts DE and the feature flag
        ' is on. In every other case it is disabled and checked.
        If locHistorico.VerificaDataNBCASP(mskDtDe.Text) And dadosSelecaoFuncionario.inHabilitaDadosAlterados Then
            chkConsDadosAlt.Enabled = dadosSelecaoFuncionario.inHabilitaDadosAlterados
            chkConsDadosAlt.Value = If(dadosSelecaoFuncionario.inConsideraDadosAlterados, 1, 0)
        Else
            chkConsDadosAlt.Enabled = False
            chkConsDadosAlt.Value = 1
        End If

        chkLocalCCheque.Visible = True

        Exit Sub
trata_erro:
        Call supTrataErro(VB.Err, Nothing)
    End Sub

    ''' <summary>
    ''' Incremental search over the field list. As text is typed, it selects the first field whose
    ''' label begins with that text, ignoring case and surrounding spaces.
    ''' </summary>
    Public Sub nmPesquisaCampo_Change()
        On Error GoTo trata_erro

        If nmPesquisaCampo.Text = "" Then Exit Sub
        ' If the current row already matches exactly, nothing moves, so typing the full label
        ' keeps the row the user chose.
        If UCase(ArrayCampoBaseDadosGerador(trgCampoBaseDadosGerador.RowIndex).dsLabelTela) = UCase(Trim(nmPesquisaCampo.Text)) Then Exit Sub

        Dim LoCampoBaseDadosGerador As Short
        ' The search starts at index 1, so element 0 is never matched. InStr = 1 means the label
        ' starts with the text: typing "sal" selects the first label beginning with "SAL".
        For LoCampoBaseDadosGerador = 1 To CShort(VB6ArrayMethods.UBound6(ArrayCampoBaseDadosGerador, 1))
            If InStr(UCase(ArrayCampoBaseDadosGerador(LoCampoBaseDadosGerador).dsLabelTela), UCase(Trim(nmPesquisaCampo.Text))) = 1 Then
                ' A match beyond the grid's row count ends the search with the selection
                ' unchanged.
                If LoCampoBaseDadosGerador > trgCampoBaseDadosGerador.Rows Then Exit Sub
                trgCampoBaseDadosGerador.RowIndex = LoCampoBaseDadosGerador
                trgCampoBaseDadosGerador.Refresh(0)
                Exit Sub
            End If
        Next

        Exit Sub
trata_erro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' cmd_C stays disabled while the alphabetical option has focus; optAlfabetica_Leave enables it
    ''' again.
    ''' </summary>
    Public Sub optAlfabetica_Enter()
        On Error GoTo trata_erro

        cmd_C.Enabled = False

        Exit Sub
trata_erro:
        Call supTrataErro(VB.Err, Nothing)
    End Sub

    Public Sub optAlfabetica_Leave()
        On Error GoTo trata_erro

        cmd_C.Enabled = True

        If Not supValidaCampo(optAlfabetica) Then Exit Sub

        Exit Sub
trata_erro:
        Call supTrataErro(VB.Err, Nothing)
    End Sub

End Class
