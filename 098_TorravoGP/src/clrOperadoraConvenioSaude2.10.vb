' Loads one operator's health-plan setup for a month into the form. subLeituraDetalhes first sets
' the Grava and Exclui buttons, then clears the grids, the controls and the shared glfTab arrays.
' It then reads the operator's verbas, plans, age bands and percentage bands for that month from
' the company database. If the month has no setup but the previous month does, it offers to copy
' it and reads again. The glfTab arrays leave index 0 empty, so each upper bound equals its entry
' count, and those counts size the grids at the end.
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods


Partial Public Class clrOperadoraConvenioSaude2
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' pardtMesAno is a month/year text; every query prefixes it with "01/" to get the first day of
    ''' that month, then formats it as MM/DD/YYYY inside # delimiters for the date literal.
    ''' </summary>
    Private Sub subLeituraDetalhes(ByVal pardtMesAno As String)

        ' Any runtime error jumps to Trata_Erro, which hands it to supTrataErro.
        On Error GoTo Trata_Erro

        Dim rstVerba As VBLibrary.DAORecordset
        Dim rstLeitura As VBLibrary.DAORecordset
        Dim rstfaixa As VBLibrary.DAORecordset
        Dim mesAno As Object = Nothing
        Dim strSQL As String = ""


        ' Resets the band-loaded flag before anything is read for the new month.
        glfCarregouFaixa = False

        'verifica se empresa controla acesso por menus (tabela MenuSistemaAcesso preenchida)
        '-> se sim, verifica se usuario tem permissao de Gravacao/Exclusao
        '-> se nao, nao faz nada

        Me.sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
        'verifica se a competencia ja foi fechada -> se sim, nao permite gravacao
        If glfChecaFechado = True Then
            ' A closed period turns off Grava here, but the date checks below set Grava again in
            ' every branch, so this value does not last.
            Me.sbbButtonBar.Buttons.Item("Grava").Enabled = False
        End If
        'Nova regra 19.05.2010
        'só permite gravar o no mês atual ou anterior
        If Format6(CDate6("01/" & Me.MonthYearMask.FormattedText), "yyyymmdd", 0, 0) < Format6(glbDtRef, "yyyymmdd", 0, 0) Then
            Me.sbbButtonBar.Buttons.Item("Grava").Enabled = True
            Me.sbbButtonBar.Buttons.Item("Exclui").Enabled = True
        Else
            If _calculationDate <> "" Then
                Dim mesAno1 As String
                mesAno1 = Format6(CDate6("01/" & Me.MonthYearMask.FormattedText), "yyyymm", 0, 0)
                mesAno = Format6(_calculationDate, "yyyymm", 0, 0)
                ' Both values are compared as yyyymm numbers through Val. A selected month at or
                ' before the month of _calculationDate locks saving and deleting. A later month
                ' allows both.
                If Val(mesAno1) <= Val(mesAno) Then
                    Me.sbbButtonBar.Buttons.Item("Grava").Enabled = False
                    Me.sbbButtonBar.Buttons.Item("Exclui").Enabled = False
                Else
                    Me.sbbButtonBar.Buttons.Item("Grava").Enabled = True
                    Me.sbbButtonBar.Buttons.Item("Exclui").Enabled = True
                End If
            Else
                Me.sbbButtonBar.Buttons.Item("Grava").Enabled = True
                Me.sbbButtonBar.Buttons.Item("Exclui").Enabled = True
            End If
        End If

        Me.mskcdOperadora.Enabled = False

        Me.mskcdVerbaBaseEmpresa.Clear()
        Me.mskcdVerbaBaseFaixaPart.Clear()
        Me.mskcdVerbaBaseFuncionario.Clear()
        ' Each array is cut back to the single unused slot 0. The append loops below then start
        ' filling at index 1.
        ReDim glfTabPlano(0)

        ReDim glfTabFaixa(0)
        ReDim glfTabPercentual(0)

        ReDim glfTabNovo(0)

        'limpa grid
        Me.trgPlanoSaude.Rows = 0
        Me.trgPlanoSaudePerc.Rows = 0
        Me.trgPartEmpresa.Rows = 0
        Me.TrueGrid1.Rows = 0

        ' Hides participation columns 1 to 6 before any data is loaded.
        Me.trgPartEmpresa.ColumnVisible(1) = False
        Me.trgPartEmpresa.ColumnVisible(2) = False
        Me.trgPartEmpresa.ColumnVisible(3) = False

        Me.trgPartEmpresa.ColumnVisible(4) = False
        Me.trgPartEmpresa.ColumnVisible(5) = False
        Me.trgPartEmpresa.ColumnVisible(6) = False

        'limpa controles
        chkDeAteNumDep.Value = 0
        chkDefPartSeqFaSal.Value = 0
        Me.mskPlanoBaseEmp.Clear()
        Me.Label1.Caption = ""
        Me.trgPlanoSaude.Clear()
        trgPlanoSaudePerc.Clear()
        trgPlanoSaudePerc.ColumnVisible(4) = True
        trgPlanoSaudePerc.ColumnVisible(5) = True
        trgPlanoSaudePerc.ColumnVisible(6) = True


        mskcdVerbaInscricaoFunc.Clear()

        ' The loop runs a second time only after a successful copy of the previous month, so that
        ' pass reads the newly copied rows. Every other path leaves through Exit Do or Exit Sub.
        Do

            locSQL = "SELECT OC.*,OCV.*  " & vbCrLf & _
                           "  FROM OperadoraConvenio OC, OperadoraConvenioVerba OCV " & vbCrLf & _
                           " WHERE OC.cdOperadora = OCV.cdOperadora " & vbCrLf & _
                           "   AND OCV.dtMesAno   = #" & Format6("01/" & pardtMesAno, "MM/DD/YYYY", 0, 0) & "#" & vbCrLf & _
                           "   AND OC.cdOperadora = " & Val(mskcdOperadora.Text)

            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, rstLeitura) Then
                ' If the query fails, the method returns with the form cleared and the grid row
                ' counts unchanged.
                Exit Sub
            End If

            If rstLeitura.EOF = False Then

                'habilita controles
                Me.fraPlano.Enabled = True
                Me.trgPlanoSaude.Enabled = True
                Me.fraVerba.Enabled = True
                Me.mskcdVerbaBaseEmpresa.Enabled = True
                Me.mskcdVerbaBaseFaixaPart.Enabled = True
                Me.mskcdVerbaBaseFuncionario.Enabled = True

                Me.mskcdVerbaInscricaoFunc.Enabled = True

                ' Column cdVerbaBaseFuncionario fills mskcdVerbaBaseEmpresa, and only when it is
                ' greater than zero. Procuraverba then looks up the description for that verba
                ' code.
                If rstLeitura!cdVerbaBaseFuncionario.Value > 0 Then
                    Me.mskcdVerbaBaseEmpresa.Text = rstLeitura!cdVerbaBaseFuncionario.Value
                    Me.mskcdVerbaBaseEmpresa.Description = Procuraverba(CShort(Me.mskcdVerbaBaseEmpresa.Text), "")
                End If
                Me.chkDescontarMensalidadeRecisao.Value = rstLeitura!inDescontaMensalidadeRescisao.Value
                Me.chkDescontoIntegralMensalidadeData.Value = rstLeitura!inMensalidadeRescisaoIntegral.Value
                Me.mskDiaRecisaoDescontoMensalidade.Text = rstLeitura!nrDiasMensalidadeRescIntegral.Value
                ' The dependent controls follow the loaded checkbox values: the integral-discount
                ' option needs the rescission discount, and the days field needs the integral
                ' option.
                Me.chkDescontoIntegralMensalidadeData.Enabled = (Me.chkDescontarMensalidadeRecisao.Value <> 0)
                Me.mskDiaRecisaoDescontoMensalidade.Enabled = (Me.chkDescontoIntegralMensalidadeData.Value <> 0)
                Me.mskcdVerbaBaseFuncionario.Text = rstLeitura!cdVerbaDifBaseFuncionario.Value
                ' Keeps the verba value as loaded, before the user can edit it.
                glfVerbaFormulaAnt = rstLeitura!cdVerbaDifBaseFuncionario.Value
                Me.mskcdVerbaBaseFuncionario.Description = Procuraverba(CShort(Me.mskcdVerbaBaseFuncionario.Text), "")

                ' A stored -1 selects the fixed-value mode. Any other value, including 0, selects
                ' the percentage mode.
                If rstLeitura!inMensalidadeValor.Value = -1 Then
                    Me.optMensValor.Value = True
                Else
                    Me.optMensPerc.Value = True
                End If

                Call TrocaTab(Me.SSTab1, 0)

                'limpa grid
                Me.trgPlanoSaude.Rows = 0
                Me.trgPlanoSaude.Clear()

                chkAdiConjuge.Value = rstLeitura!inAdicionalPercConjuge.Value
                chkLimMens.Value = rstLeitura!inDefineLimitesMensalidade.Value
                If Val(rstLeitura!cdVerbaBaseFaixaPart.Value) <> 0 Then
                    Me.mskcdVerbaBaseFaixaPart.Text = rstLeitura!cdVerbaBaseFaixaPart.Value
                    Me.mskcdVerbaBaseFaixaPart.Description = Procuraverba(CShort(Me.mskcdVerbaBaseFaixaPart.Text), "")
                End If

                If Val(rstLeitura!cdVerbaInscricaoFuncionario.Value) <> 0 Then
                    Me.mskcdVerbaInscricaoFunc.Text = rstLeitura!cdVerbaInscricaoFuncionario.Value
                    Me.mskcdVerbaInscricaoFunc.Description = Procuraverba(CShort(Me.mskcdVerbaInscricaoFunc.Text), "")
                End If

                'carrega tabela de planos
                strSQL = "SELECT DISTINCT OP.*, OPM.* " & _
                            "FROM OperadoraPlano OP, OperadoraPlanoMes OPM " & _
                                "WHERE OP.cdOperadora  = OPM.cdOperadora " & _
                                  "AND OPM.cdOperadora = OP.cdOperadora " & _
                                  "AND OP.cdPlano      = OPM.cdPlano" & vbCrLf & _
                                  "AND OP.cdOperadora  = " & Val(Me.mskcdOperadora.Text) & vbCrLf & _
                                  "AND dtMesAno        = #" & Format6("01/" & pardtMesAno, "MM/DD/YYYY", 0, 0) & "#"
                If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, rstVerba) Then
                    Exit Sub
                End If

                Me.trgPlanoSaude.Rows = 0
                Me.trgPlanoSaude.Clear()
                ReDim glfTabPlano(0)
                ' Appends one slot for each plan row. With two plans, UBound goes from 0 to 2, and
                ' the rows fill indexes 1 and 2.
                Do While rstVerba.EOF = False

                    ReDim Preserve glfTabPlano(UBound6(glfTabPlano, 1) + 1)
                    glfTabPlano(UBound6(glfTabPlano, 1)).campo1 = rstVerba!cdPlano.Value
                    glfTabPlano(UBound6(glfTabPlano, 1)).campo2 = rstVerba!dsPlano.Value
                    glfTabPlano(UBound6(glfTabPlano, 1)).campo3 = rstVerba!vlInscricao.Value
                    glfTabPlano(UBound6(glfTabPlano, 1)).campo5 = rstVerba!inEmpresaParticipa.Value
                    glfTabPlano(UBound6(glfTabPlano, 1)).campo6 = rstVerba!inProgressaoAutomaticaFaixaEtaria.Value
                    glfTabPlano(UBound6(glfTabPlano, 1)).campo4 = rstVerba!vlSOS.Value
                    rstVerba.MoveNext()
                Loop

                ' The temp table is emptied first, so it holds only this operator's bands for this
                ' month. LeituraTabelaTemp reads it only after the insert, so these three steps
                ' must stay in this order.
                strSQL = "DELETE FROM " & glfTabelaTemp
                If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecute, glbPlataforma) Then
                    Exit Sub
                End If
                strSQL = "INSERT INTO " & glfTabelaTemp & " SELECT * FROM OPERADORAPLANOFAIXAS
                        WHERE cdOperadora = " & Val(Me.mskcdOperadora.Text) & "
                          AND dtMesAno    = #" & Format6("01/" & pardtMesAno, "MM/DD/YYYY", 0, 0) & "#"

                If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecute, glbPlataforma) Then
                    Exit Sub
                End If


                Call LeituraTabelaTemp()

                ' Only the percentage bands of plan 1 are read here.
                strSQL = "SELECT * " & vbCrLf & _
                             "  FROM OperadoraPlanoPercentual" & vbCrLf & _
                             " WHERE cdOperadora =  " & Val(mskcdOperadora.Text) & vbNewLine & _
                             "   And dtMesAno    = #" & Format6("01/" & pardtMesAno, "MM/DD/YYYY", 0, 0) & "#" & vbNewLine & _
                             "   AND cdPlano     =  " & 1
                If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, rstfaixa) Then
                    Exit Sub
                End If

                Do While rstfaixa.EOF = False

                    ' Appends in the same way as the plan loop, starting at index 1 because of the
                    ' ReDim to 0 above.
                    ReDim Preserve glfTabPercentual(UBound6(glfTabPercentual, 1) + 1)
                    glfTabPercentual(UBound6(glfTabPercentual, 1)).campo1 = rstfaixa!nrFaixaDe.Value
                    glfTabPercentual(UBound6(glfTabPercentual, 1)).campo2 = rstfaixa!nrFaixaAte.Value
                    glfTabPercentual(UBound6(glfTabPercentual, 1)).campo3 = rstfaixa!vlMensalidade.Value
                    glfTabPercentual(UBound6(glfTabPercentual, 1)).campo4 = rstfaixa!vlConjuge.Value
                    glfTabPercentual(UBound6(glfTabPercentual, 1)).campo5 = rstfaixa!vlMinimo.Value
                    glfTabPercentual(UBound6(glfTabPercentual, 1)).campo6 = rstfaixa!vlMaximo.Value
                    glfTabPercentual(UBound6(glfTabPercentual, 1)).campo7 = rstfaixa!vlParticipacaoEmpresa.Value

                    rstfaixa.MoveNext()

                Loop

                ' The two adjust routines run only in percentage mode, after both arrays have been
                ' filled.
                If Me.optMensPerc.Value = True Then
                    Call subAjustaOpt1()
                    Call subAjustaOpt2()
                End If

                ' This replaces the Exclui state set by the date checks with the user's delete
                ' permission, but only when data was found.
                Me.sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
                'controla inclusão
                glfInclui = 0

                Exit Do

            Else
                ' Finds the previous month. The date is built as DD/MM/YYYY, DateAdd6 moves it
                ' back one month, and the result is formatted again as MM/DD/YYYY for the query.
                strSQL = "SELECT * " & vbCrLf & _
                                  "  FROM OperadoraConvenio, OperadoraConvenioVerba " & vbCrLf & _
                                  " WHERE OperadoraConvenio.cdOperadora   = " & Val(Me.mskcdOperadora.Text) & vbCrLf & _
                                  "   AND OperadoraConvenio.cdOperadora   = OperadoraConvenioVerba.cdOperadora " & vbCrLf & _
                                  "   AND OperadoraConvenioVerba.dtMesAno = #" & Format6(DateAdd6("M", -1, Format6("01/" & pardtMesAno, "DD/MM/YYYY", 0, 0)), "MM/DD/YYYY", 0, 0) & "#"

                If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, rstLeitura) Then
                    Exit Sub
                End If

                ' OrElse means the question is asked only when the previous month has data. If it
                ' has none, or the user says No, the form stays empty.
                If rstLeitura.EOF OrElse supFMsgBox("Deseja copiar as verbas e os planos configurados do mês anterior para o mês informado?", MensagemBotoes.Pergunta, 0) <> MensagemRetorno.IDYes Then
                    Exit Do
                Else

                    ' The copy is refused when a calculation date exists and the selected month
                    ' falls in the same month as glbDtRef.
                    If _calculationDate <> "" _
                        And Format6("01/" & Me.MonthYearMask.FormattedText, "yyyymmdd", 0, 0) = Format6(glbDtRef, "yyyymmdd", 0, 0) Then
                        supSMsgBox("Não é possível realizar a cópia pois a competência atual está com o cálculo fechado!", MsgBoxStyle.Information)
                        Exit Do
                    End If

                    ' The previous-month query text is passed to the copy routine. On success, the
                    ' loop repeats and reads the current month again.
                    If funCopiaDadosMesAnterior(strSQL) Then
                        supSMsgBox("A cópia dos dados do mês anterior foi feita com sucesso!", MsgBoxStyle.Information)

                    Else
                        supSMsgBox("Ocorreram erros na cópia dos dados do mês anterior!", MsgBoxStyle.Information)

                        ' After a failed copy, the screen is reset and the method returns before
                        ' the grids are sized.
                        Call sbbButtonBar_Limpa()
                        Exit Sub
                    End If
                End If
            End If
        Loop


        'grid participacao empresa
        Me.trgPlanoSaude.Rows = UBound6(glfTabPlano, 1)
        Me.trgPlanoSaudePerc.Rows = UBound6(glfTabPercentual, 1)
        ' If the loop ended in the else branch, this closes the previous-month recordset.
        rstLeitura.Close()

        ' Stops normal flow here so it does not fall into the error handler.
        Exit Sub

Trata_Erro:

        supTrataErro(Err, Nothing)

    End Sub

End Class
