Option Strict Off
Option Explicit On

Imports SUControls.Enumeracoes
Imports SUControls.Enumeracoes.Marshal
Imports VBLibrary.Extensions
Imports VBLibrary
Imports SULibrary
Imports GP.Dominio

Partial Public Class clrMovimentoFaixaTempo
	Inherits SULibrary.SUControlador
	

	Public WithEvents CmdBotaoConsultaEspecifica As SUControls.ISUCommandButton
	Public WithEvents txtNmFuncionario As SUControls.ISUMask
	Public WithEvents lbPeriodoAnteriorGP As SUControls.ISULabel
	Public WithEvents frmDados As SUControls.ISUFrame
	Public WithEvents cmdPeriodoAnteriorFxTpo As SUControls.ISUCommandButton
	Public WithEvents cmdPrimeiroPeriodoFxTpo As SUControls.ISUCommandButton
	Public WithEvents cmdProximoPeriodoFxTpo As SUControls.ISUCommandButton
	Public WithEvents cmdUltimoPeriodoFxTpo As SUControls.ISUCommandButton

    ''' <summary>
    ''' Looks for an open 13th-salary supplementary calculation for the competence date PData. Only
    ''' rows of type 10 not in situation 'E', with parameter 4 and charges situation 2, count.
    ''' </summary>
    Public Function BuscaHabilitacaoFolhaComplem(ByVal PData As String) As Short
        'demanda - 16421 - Fo_103 - Adicionalida calculo da 13 na tela de faixa temp
        Dim lSnpHistAdt As VBLibrary.DAORecordset


        ' Zero means no matching enabled calculation. Any other value is the sqHabilitacao of the
        ' first matching row.
        BuscaHabilitacaoFolhaComplem = 0

        glbSQL = "Select * from HabilitacaoCalculo"
        ' The # literal with mm/dd/yyyy keeps the date month-first whatever the machine's regional
        ' format is. A day-first text date would otherwise be read with day and month swapped.
        glbSQL = glbSQL & " where dtCompetencia =" & "#" & VBLibrary.VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
        '-- Tipos de Cálculos ---
        glbSQL = glbSQL & "   and tpCalculo = 10"
        'Diferente de publicado ou cancelado
        glbSQL = glbSQL & "   and inSituacao <> 'E'"
        'cdParametrosFolhaComp  ' 4 >>> Folha de 13 Salário
        glbSQL = glbSQL & "   and cdParametrosFolhaComp = 4 "

        ' inSituacaoEncargosComp  2 >>> Últ dia do ano anterior
        glbSQL = glbSQL & "   and inSituacaoEncargosComp = 2 "


        ' The recordset is closed below only after the value has been read from it.
        Call modSUSQL.supConsultaSQL(glbSQL, 0, glbDatabaseEmpresaODBC, lSnpHistAdt)
        If Not lSnpHistAdt.EOF Then
            ' informa que o calculo esta aberto
            BuscaHabilitacaoFolhaComplem = lSnpHistAdt("sqHabilitacao").Value
        End If
        lSnpHistAdt.Close()

    End Function
    ''' <summary>
    ''' Counterpart for the closed case: nonzero only when the given sqHabilitacao exists for PData
    ''' in situation 'E'. It does not check the 13th-salary parameter or the charges situation.
    ''' </summary>
    Public Function BuscaHabilitacaoFolhaComplemFechado(ByVal PData As String, ByVal PsqHbilitacao As Short) As Short
        'demanda - 16421 - Fo_103 - Adicionalida calculo da 13 na tela de faixa temp
        Dim lSnpHistAdt As VBLibrary.DAORecordset


        BuscaHabilitacaoFolhaComplemFechado = 0

        glbSQL = "Select * from HabilitacaoCalculo"
        glbSQL = glbSQL & " where dtCompetencia =" & "#" & VBLibrary.VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
        '-- Tipos de Cálculos ---
        glbSQL = glbSQL & "   and tpCalculo = 10"
        ' Only closed calculations match, which is the opposite of the open lookup above.
        glbSQL = glbSQL & "   and inSituacao = 'E'"
        'Sequencial de Habilitacao
        glbSQL = glbSQL & "   and sqHabilitacao = " & PsqHbilitacao

        Call modSUSQL.supConsultaSQL(glbSQL, 0, glbDatabaseEmpresaODBC, lSnpHistAdt)
        If Not lSnpHistAdt.EOF Then
            BuscaHabilitacaoFolhaComplemFechado = lSnpHistAdt("sqHabilitacao").Value
        End If
        lSnpHistAdt.Close()

    End Function
    Public Sub sbbButtonBar_Imprime()

        Try

            ' A loaded employee key takes priority over whatever is typed in the fields. The
            ' report is then filtered by registration ("M").
            If Val(glfcdMatricula) > 0 Then

                dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M"

                ' The selection is filled only when it is empty, so a list already built elsewhere
                ' is printed as is. Slot 0 is left unused and the employee goes in slot 1.
                If VBLibrary.VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1) = 0 Then
                    ReDim dadosSelecaoFuncionario.SelecaoMatricula(1)

                    dadosSelecaoFuncionario.SelecaoMatricula(1).cdMatricula = glfcdMatricula
                    dadosSelecaoFuncionario.SelecaoMatricula(1).Sqcontrato = glfsqContrato

                End If

                ImprimeRelatorio()

            Else

                ' Text typed in the fields without a loaded employee would print an unfiltered
                ' report that looks filtered, so printing stops here. With all three fields empty
                ' the report runs with the current filter.
                If (Me.txtCdMatricula.Text <> "" Or Me.mskSqContrato.Text <> "" Or Me.txtNmFuncionario.Text <> "") And (Val(glfcdMatricula) = 0) Then
                    supSMsgBox("Não foram selecionados registros.", vbExclamation)
                    Exit Sub
                End If

                ImprimeRelatorio()
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub sbbButtonBar_Limpa()

        Try

            '' Limpa grid de exclusões -----------------------------
            LocExclGrid = 0
            Me.Linhas = 0
            GlfID_Ato_Legal_Faixa_Tempo = 0
            GlfID_Ato_Legal_Faixa_Tempo_Controle = 0
            Me.glfExclusao.DeleteAll()

            'demanda 35373 - Tratamento para permitir consulta paginada
            If Me.mskcdFaixaTempo.Description = "" Then

                Me.txtNmFuncionario.Clear()
                Me.txtCdMatricula.Clear()
                ' Option Strict Off converts the string "0" to the Short 0.
                Me.glfsqContrato = "0"
                Me.glfcdMatricula = ""
                Me.mskSqContrato.Clear()
                Me.txtNmFuncionario.Enabled = True
                Me.txtCdMatricula.Enabled = True
                Me.CmdBotaoConsultaEspecifica.Enabled = True

                Me.mskcdFaixaTempo.Clear()
                Me.mskcdFaixaTempo.Description = ""
                supVoltaCampo(Me.txtCdMatricula)

            Else
                ' A range is loaded but no period yet, so only the range is cleared. The employee
                ' stays and the focus returns to the range field.
                If Me.mskdtInicioPeriodo.Enabled = True Then
                    Me.mskcdFaixaTempo.Clear()
                    Me.mskcdFaixaTempo.Description = ""
                    Me.lbPeriodoAnteriorGP.Caption = ""
                    Me.mskcdFaixaTempo.Enabled = True
                    supVoltaCampo(Me.mskcdFaixaTempo)
                Else

                    ' A period is loaded, so only the period fields are cleared and locked. The
                    ' employee and range stay, letting the user type or browse another period.
                    Me.frmDados.Enabled = True
                    Me.frmDiasLicenca.Enabled = False

                    Me.OptInSituacaoPeriodo_000.Enabled = True
                    Me.OptInSituacaoPeriodo_001.Enabled = True
                    Me.OptInSituacaoPeriodo_002.Enabled = True
                    Me.OptInSituacaoPeriodo_003.Enabled = True

                    Me.cmdAtoLegal.Enabled = False

                    Me.mskdtFimPeriodo.Enabled = False
                    Me.msknrDiasLicenca.Enabled = False
                    Me.mskdtFimExtencao.Enabled = False
                    Me.mskdtInicioSuspensao.Enabled = False
                    Me.msknrDiasConcedidos.Enabled = False
                    Me.msknrSaldoDias.Enabled = False
                    Me.msknrDiasFaltaAfast.Enabled = False
                    Me.mskDtFechamento.Enabled = False

                    Me.mskdtInicioPeriodo.Clear()
                    Me.mskdtFimPeriodo.Clear()
                    Me.mskdtInicioPagto.Clear()
                    Me.msknrDiasLicenca.Clear()
                    Me.mskdtFimExtencao.Clear()
                    Me.mskdtInicioSuspensao.Clear()
                    Me.msknrDiasConcedidos.Clear()
                    Me.msknrSaldoDias.Clear()
                    Me.msknrDiasFaltaAfast.Clear()
                    Me.mskDtFechamento.Clear()
                    Me.msknrPortaria.Clear()
                    Me.mskdtInicioPeriodo.Enabled = True
                    Me.msknrProcesso.Clear()

                    supVoltaCampo(Me.mskdtInicioPeriodo)
                End If
            End If

            ' Delete and save stay off after any clear, whichever branch ran.
            Me.sbbButtonBar.Buttons("Exclui").Enabled = False
            Me.sbbButtonBar.Buttons("Grava").Enabled = False

            ' The leave-days array and the grid rows are both emptied before one blank row is
            ' added, so array and grid start again in step.
            ReDim LocDiasLicenca(0)

            Me.trgDiasLicenca.Rows = 0
            Me.trgDiasLicenca.Enabled = False
            Call IncluiNovaLinhaDiasLicenca()

            ' A selection left from a previous print is dropped. The filter goes back to "T" so
            ' the next report is not limited to that employee.
            If VBLibrary.VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1) > 0 Then
                ReDim dadosSelecaoFuncionario.SelecaoMatricula(0)
                dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T"
            End If

            Me.LocInCalculoFechado = 0
            glbCdAtivo = 0
            Me.trgDiasLicenca.Clear()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Public Sub cmdPeriodoAnteriorFxTpo_Click()

        'Visualizar Histórico de Alterações.

        Try

            '=======================================================================
            'demanda - 44470 - Alteração de cálculo pós fechamento

            'FR22 - 18/12/2019

            'Caso os campos Matricula, Contrato ou Faixa tempo tenham sido limpos 
            'é necessário verificar antes qual elemento está vazio, caso contrário 
            'não será possível buscar o proximo período.

            If Not supCampoPreenchido(txtCdMatricula) Then Exit Sub
            ' Each navigation button needs the employee, contract and range filled. Empty fields
            ' would make Val give 0 in the query and match nothing.
            If Not supCampoPreenchido(mskSqContrato) Then Exit Sub
            If Not supCampoPreenchido(mskcdFaixaTempo) Then Exit Sub

            '=======================================================================
            'atribui novo valor ao periodo de forma a obter a informação desejada

            locDtInicioPeriodo = Me.mskdtInicioPeriodo.Text
            Me.mskdtInicioPeriodo.Text = locDtInicioPeriodo

            'deixa ampulheta sinalizando que vai realizar operação
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            'pesquisa ponteriro ao particular da grid
            'Monta 'Select'
            glbSQL = "SELECT * FROM HistoricoFaixaTempo"
            glbSQL = glbSQL & " WHERE HistoricoFaixaTempo.CdMatricula = " & Val(glfcdMatricula)
            glbSQL = glbSQL & " AND HistoricoFaixaTempo.SqContrato = " & glfsqContrato
            glbSQL = glbSQL & " AND HistoricoFaixaTempo.CdFaixa = " & Val(Me.mskcdFaixaTempo.Text)


            ' With no status option chosen, no status filter is added and periods of every status
            ' are browsed.
            If OptInSituacaoPeriodo_000.Value = True Then
                glbSQL = glbSQL & " AND HistoricoFaixaTempo.inSituacao ='A'"
            ElseIf OptInSituacaoPeriodo_001.Value = True Then
                glbSQL = glbSQL & " AND HistoricoFaixaTempo.inSituacao ='F'"
            ElseIf OptInSituacaoPeriodo_002.Value = True Then
                glbSQL = glbSQL & " AND HistoricoFaixaTempo.inSituacao ='C'"
            ElseIf OptInSituacaoPeriodo_003.Value = True Then
                glbSQL = glbSQL & " AND HistoricoFaixaTempo.inSituacao ='P'"
            End If


            If VBLibrary.VB6Methods.IsDate6(Me.mskdtInicioPeriodo.Text) Then
                ' Only periods starting strictly before the shown one are read, so the current
                ' period is never picked again.
                glbSQL = glbSQL & " AND dtInicioPeriodo < " & "#" & VBLibrary.VB6Methods.Format6(Me.mskdtInicioPeriodo.Text, "mm/dd/yyyy", 0, 0) & "#"
            End If
            ' Newest first, so the first row is the closest earlier period.
            glbSQL = glbSQL & " ORDER BY dtInicioPeriodo DESC"

            ' abre tabela histórico de faixa tempo
            If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.CursorClienteVaziaReadOnly, modSUSQL.glbPlataforma, snpHistoricoFaixaTempo) Then Exit Sub

            'verifica se recordset encontrou períodos
            If snpHistoricoFaixaTempo.EOF Then

                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Me.cmdPeriodoAnteriorFxTpo.Enabled = True
                Exit Sub
            Else


                ' An empty start date adds no date bound, so the first row of the descending list
                ' is the most recent period of all.
                If Me.mskdtInicioPeriodo.Text = "" Then
                    snpHistoricoFaixaTempo.MoveFirst()
                Else
                    ' The rows are sorted newest first and are strictly earlier than the shown
                    ' date. MovePrevious from the opening row lands on BOF, and the check below
                    ' brings it back to that first row, which is the latest earlier period.
                    snpHistoricoFaixaTempo.MovePrevious()
                End If

                If snpHistoricoFaixaTempo.BOF Then
                    snpHistoricoFaixaTempo.MoveFirst()
                End If

                ' The new start date is written before the refresh so that
                ' AtualizaLeituraHistoricoFaixaTempo reads the period just chosen.
                Me.mskdtInicioPeriodo.Text = snpHistoricoFaixaTempo("dtInicioPeriodo").Value

                'invoca rotina de atualizaç o dos dados da tela
                Call AtualizaLeituraHistoricoFaixaTempo()

                Me.cmdPeriodoAnteriorFxTpo.Enabled = True

            End If

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

	Public Sub cmdPrimeiroPeriodoFxTpo_Click()

        'Visualizar Histórico de Alterações.

        Try

            '=======================================================================
            'demanda - 44470 - Alteração de cálculo pós fechamento

            'FR22 - 18/12/2019

            'Caso os campos Matricula, Contrato ou Faixa tempo tenham sido limpos 
            'é necessário verificar antes qual elemento está vazio, caso contrário 
            'não será possível buscar o proximo período.

            If Not supCampoPreenchido(txtCdMatricula) Then Exit Sub
            If Not supCampoPreenchido(mskSqContrato) Then Exit Sub
            If Not supCampoPreenchido(mskcdFaixaTempo) Then Exit Sub

            '=======================================================================
            'atribui novo valor ao periodo de forma a obter a informação desejada

            locDtInicioPeriodo = Me.mskdtInicioPeriodo.Text
            Me.mskdtInicioPeriodo.Text = locDtInicioPeriodo

            'deixa ampulheta sinalizando que vai realizar operação
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            'pesquisa ponteriro ao particular da grid
            'Monta 'Select'
            glbSQL = "SELECT * FROM HistoricoFaixaTempo"
            glbSQL = glbSQL & " WHERE HistoricoFaixaTempo.CdMatricula = " & Val(glfcdMatricula)
            glbSQL = glbSQL & " AND HistoricoFaixaTempo.SqContrato = " & glfsqContrato
            glbSQL = glbSQL & " AND HistoricoFaixaTempo.CdFaixa = " & Val(Me.mskcdFaixaTempo.Text)


            If OptInSituacaoPeriodo_000.Value = True Then
                glbSQL = glbSQL & " AND HistoricoFaixaTempo.inSituacao ='A'"
            ElseIf OptInSituacaoPeriodo_001.Value = True Then
                glbSQL = glbSQL & " AND HistoricoFaixaTempo.inSituacao ='F'"
            ElseIf OptInSituacaoPeriodo_002.Value = True Then
                glbSQL = glbSQL & " AND HistoricoFaixaTempo.inSituacao ='C'"
            ElseIf OptInSituacaoPeriodo_003.Value = True Then
                glbSQL = glbSQL & " AND HistoricoFaixaTempo.inSituacao ='P'"
            End If

            ' No date bound: "first" always means the earliest period of this employee, contract,
            ' range and status, whatever is on screen.
            glbSQL = glbSQL & " ORDER BY dtInicioPeriodo"


            ' abre tabela histórico de faixa tempo
            If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.CursorClienteVaziaReadOnly, modSUSQL.glbPlataforma, snpHistoricoFaixaTempo) Then Exit Sub

            'verifica se recordset encontrou períodos
            If snpHistoricoFaixaTempo.EOF Then

                Call supSMsgBox("Nenhum registro selecionado.", vbExclamation)
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            Else

                ' The first ascending row is the earliest period, so it is used without moving the
                ' cursor.
                Me.mskdtInicioPeriodo.Text = snpHistoricoFaixaTempo("dtInicioPeriodo").Value

                'invoca rotina de atualizaç o dos dados da tela
                Call AtualizaLeituraHistoricoFaixaTempo()

                Me.cmdPrimeiroPeriodoFxTpo.Enabled = True

            End If

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

	Public Sub cmdProximoPeriodoFxTpo_Click()

        'Visualizar Histórico de Alterações.

        Try

            '=======================================================================
            'demanda - 44470 - Alteração de cálculo pós fechamento

            'FR22 - 18/12/2019

            'Caso os campos Matricula, Contrato ou Faixa tempo tenham sido limpos 
            'é necessário verificar antes qual elemento está vazio, caso contrário 
            'não será possível buscar o proximo período.

            If Not supCampoPreenchido(txtCdMatricula) Then Exit Sub
            If Not supCampoPreenchido(mskSqContrato) Then Exit Sub
            If Not supCampoPreenchido(mskcdFaixaTempo) Then Exit Sub

            '=======================================================================
            'atribui novo valor ao periodo de forma a obter a informação desejada

            locDtInicioPeriodo = Me.mskdtInicioPeriodo.Text
            Me.mskdtInicioPeriodo.Text = locDtInicioPeriodo

            'deixa ampulheta sinalizando que vai realizar operação
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            'pesquisa ponteriro ao particular da grid
            'Monta 'Select'
            glbSQL = "SELECT * FROM HistoricoFaixaTempo"
            glbSQL = glbSQL & " WHERE HistoricoFaixaTempo.CdMatricula = " & Val(glfcdMatricula)
            glbSQL = glbSQL & " AND HistoricoFaixaTempo.SqContrato = " & glfsqContrato
            glbSQL = glbSQL & " AND HistoricoFaixaTempo.CdFaixa = " & Val(Me.mskcdFaixaTempo.Text)


            If OptInSituacaoPeriodo_000.Value = True Then
                glbSQL = glbSQL & " AND HistoricoFaixaTempo.inSituacao ='A'"
            ElseIf OptInSituacaoPeriodo_001.Value = True Then
                glbSQL = glbSQL & " AND HistoricoFaixaTempo.inSituacao ='F'"
            ElseIf OptInSituacaoPeriodo_002.Value = True Then
                glbSQL = glbSQL & " AND HistoricoFaixaTempo.inSituacao ='C'"
            ElseIf OptInSituacaoPeriodo_003.Value = True Then
                glbSQL = glbSQL & " AND HistoricoFaixaTempo.inSituacao ='P'"
            End If

            If VBLibrary.VB6Methods.IsDate6(Me.mskdtInicioPeriodo.Text) Then
                ' The bound includes the shown date so the current row is in the list and can be
                ' stepped past.
                glbSQL = glbSQL & " AND dtInicioPeriodo >= " & "#" & VBLibrary.VB6Methods.Format6(Me.mskdtInicioPeriodo.Text, "mm/dd/yyyy", 0, 0) & "#"
            End If
            glbSQL = glbSQL & " ORDER BY dtInicioPeriodo"


            ' abre tabela histórico de faixa tempo
            If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.CursorClienteVaziaReadOnly, modSUSQL.glbPlataforma, snpHistoricoFaixaTempo) Then Exit Sub

            'verifica se recordset encontrou períodos
            If snpHistoricoFaixaTempo.EOF Then

                Call supSMsgBox("Nenhum registro selecionado.", vbExclamation)
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Me.cmdProximoPeriodoFxTpo.Enabled = True

                Exit Sub
            Else


                ' With no start date on screen there is no >= bound, so the first ascending row,
                ' the earliest period, is shown instead of being skipped.
                If Me.mskdtInicioPeriodo.Text = "" Then
                    snpHistoricoFaixaTempo.MoveFirst()
                Else
                    ' The query uses >= so its first row is the period now on screen. MoveNext
                    ' steps past it to the next later start date. Example: with 01/03 shown and
                    ' rows 01/03 and 01/09, the form moves to 01/09.
                    snpHistoricoFaixaTempo.MoveNext()
                End If

                ' Running off the end means only the shown period matched. MoveLast(0) then
                ' returns to that row, so the form stays on the current period instead of reading
                ' past EOF.
                If snpHistoricoFaixaTempo.EOF Then
                    snpHistoricoFaixaTempo.MoveLast(0)
                End If

                Me.mskdtInicioPeriodo.Text = snpHistoricoFaixaTempo("dtInicioPeriodo").Value

                'invoca rotina de atualizaç o dos dados da tela
                Call AtualizaLeituraHistoricoFaixaTempo()

                Me.cmdProximoPeriodoFxTpo.Enabled = True

            End If

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

	Public Sub cmdUltimoPeriodoFxTpo_Click()

        'Visualizar Histórico de Alterações.

        Try

            '=======================================================================
            'demanda - 44470 - Alteração de cálculo pós fechamento

            'FR22 - 18/12/2019

            'Caso os campos Matricula, Contrato ou Faixa tempo tenham sido limpos 
            'é necessário verificar antes qual elemento está vazio, caso contrário 
            'não será possível buscar o proximo período.

            If Not supCampoPreenchido(txtCdMatricula) Then Exit Sub
            If Not supCampoPreenchido(mskSqContrato) Then Exit Sub
            If Not supCampoPreenchido(mskcdFaixaTempo) Then Exit Sub

            '=======================================================================
            'atribui novo valor ao periodo de forma a obter a informação desejada

            locDtInicioPeriodo = Me.mskdtInicioPeriodo.Text
            Me.mskdtInicioPeriodo.Text = locDtInicioPeriodo

            'deixa ampulheta sinalizando que vai realizar operação
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            'pesquisa ponteriro ao particular da grid
            'Monta 'Select'
            glbSQL = "SELECT * FROM HistoricoFaixaTempo"
            glbSQL = glbSQL & " WHERE HistoricoFaixaTempo.CdMatricula = " & Val(glfcdMatricula)
            glbSQL = glbSQL & " AND HistoricoFaixaTempo.SqContrato = " & glfsqContrato
            glbSQL = glbSQL & " AND HistoricoFaixaTempo.CdFaixa = " & Val(Me.mskcdFaixaTempo.Text)


            If OptInSituacaoPeriodo_000.Value = True Then
                glbSQL = glbSQL & " AND HistoricoFaixaTempo.inSituacao ='A'"
            ElseIf OptInSituacaoPeriodo_001.Value = True Then
                glbSQL = glbSQL & " AND HistoricoFaixaTempo.inSituacao ='F'"
            ElseIf OptInSituacaoPeriodo_002.Value = True Then
                glbSQL = glbSQL & " AND HistoricoFaixaTempo.inSituacao ='C'"
            ElseIf OptInSituacaoPeriodo_003.Value = True Then
                glbSQL = glbSQL & " AND HistoricoFaixaTempo.inSituacao ='P'"
            End If
            ' Newest first with no date bound, so the first row is the latest period overall.
            glbSQL = glbSQL & " ORDER BY dtInicioPeriodo DESC"


            ' abre tabela histórico de faixa tempo
            If Not modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.CursorClienteVaziaReadOnly, modSUSQL.glbPlataforma, snpHistoricoFaixaTempo) Then Exit Sub

            'verifica se recordset encontrou períodos
            If snpHistoricoFaixaTempo.EOF Then

                Call supSMsgBox("Nenhum registro selecionado.", vbExclamation)
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Me.cmdUltimoPeriodoFxTpo.Enabled = True
                Exit Sub
            Else

                ' The first row of the descending list is the last period, so no cursor move is
                ' needed.
                Me.mskdtInicioPeriodo.Text = snpHistoricoFaixaTempo("dtInicioPeriodo").Value

                'invoca rotina de atualizaç o dos dados da tela
                Call AtualizaLeituraHistoricoFaixaTempo()
                Me.cmdUltimoPeriodoFxTpo.Enabled = True

            End If

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub


End Class
