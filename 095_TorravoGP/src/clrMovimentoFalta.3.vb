' Handles the screen for entering absences against one employee contract. The grid rows live in
' LocMovimento, and the key is glfCdMatricula plus mskSqContrato.Text. The limit check adds up
' absence days for one code from the grid rows and, when chkAfastVencidos is unchecked, from saved
' MovimentoFrequencia rows. It then warns if the yearly or monthly limit from Ausencia is passed.
' Other handlers reload the employee when the checkbox loses focus, fill the key from a lookup
' query, and edit each row's observation in a modal form. They also sort the grid from its header
' and block some cell moves. Deleting all entries works from ArrayAnterior and the recordset built
' from glfSqlFaltas, and the database changes run inside one transaction.
Imports GP.Dominio.Factories
Imports GP.Comum
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.GP.Utils

Partial Public Class clrMovimentoFalta
	Inherits SULibrary.SUControlador



    ''' <summary>
    ''' Controls bound WithEvents so their events reach this controller; chkAfastVencidos also
    ''' decides whether saved records join the limit count.
    ''' </summary>
    Public WithEvents chkAfastVencidos As SUControls.ISUCheckBox
    Public WithEvents mskSqContrato As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.ISUCommandButton
    Public WithEvents txtCdMatricula As SUControls.ISUMask
    Public WithEvents txtNmFuncionario As SUControls.ISUMask

    ''' <summary>
    ''' Only warns and never blocks the entry. Days for code PAusencia from the cut date
    ''' dtLimiteFaltas onward are totalled and compared with qtLimiteFaltas, and the monthly check
    ''' runs when qtLimiteFaltasMes is set.
    ''' </summary>
    Private Sub zzzVerificaQuantidadeLimiteFaltas(ByVal PAusencia As Short, ByVal pardtInicio As Date, ByVal PardtFim As Date)

        Dim sniLimite As VBLibrary.DAORecordset

        Dim intCont As Short
        Dim intLimite As Short
        Dim DateDataCorte As Date
        Dim dblFaltas As Double

        Dim intMes As Short
        Dim wUnidadePadrao As Short

        Dim BrValido As Boolean

        ' Declares elements 0 to 12; both counting loops fill it through subAddDiaFaltaMes before
        ' subVerificaLimiteFaltasMes reads it.
        Dim typMeses(12) As typMeses


        Dim ParSqlLimite As String

        ParSqlLimite = "SELECT * FROM Ausencia WHERE cdAusencia = " & PAusencia

        Dim ParSqlLimiteC As Short

        ' supCreateRecordset returns a success flag; if the query fails the check ends silently
        ' with no warning.
        ParSqlLimiteC = SULibrary.modSUSQL.supCreateRecordset(ParSqlLimite, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynamic, SULibrary.modSUSQL.glbPlataforma, sniLimite)
        If Not ParSqlLimiteC Then Exit Sub


        If Not sniLimite.EOF Then
            ' A zero qtLimiteFaltas means the code has no limit, so nothing is counted.
            If sniLimite("qtLimiteFaltas").Value = 0 Then
                sniLimite.Close()
                Exit Sub
            End If

            ' If the code has no Ausencia row, these stay at their defaults: limit 0, monthly
            ' limit 0 and the earliest Date, so every matching day counts and any day triggers the
            ' yearly warning.
            DateDataCorte = sniLimite("dtLimiteFaltas").Value
            intLimite = sniLimite("qtLimiteFaltas").Value
            intMes = sniLimite("qtLimiteFaltasMes").Value
        End If

        sniLimite.Close()

        'limite de faltas do tiobenef

        For intCont = 1 To VBLibrary.VB6ArrayMethods.UBound6(LocMovimento, 1)

            ' Rows with a blank code are skipped; the text code is compared with the numeric
            ' PAusencia through VB's implicit conversion.
            If Not Trim(LocMovimento(intCont).CdAusencia) = "" Then
                If Trim(LocMovimento(intCont).CdAusencia) = PAusencia Then

                    ' A row counts in full if either its start or its end is on or after the cut
                    ' date. Example: cut 03/10 and row 03/08 to 03/12 adds all 5 days, not 3.
                    If VBLibrary.VB6Methods.IsDate6(LocMovimento(intCont).dtInicio) AndAlso (VBLibrary.VB6Methods.CDate6(LocMovimento(intCont).dtInicio) >= VBLibrary.VB6Methods.CDate6(DateDataCorte) Or VBLibrary.VB6Methods.CDate6(LocMovimento(intCont).dtFim) >= VBLibrary.VB6Methods.CDate6(DateDataCorte)) Then
                        ' DateDiff gives the gap between the dates, and +1 makes the count
                        ' inclusive, so a one-day absence adds 1.
                        dblFaltas = dblFaltas + VBLibrary.VB6VariantMethods.DateDiff6("d", LocMovimento(intCont).dtInicio, LocMovimento(intCont).dtFim) + 1
                        Call subAddDiaFaltaMes(typMeses, intMes, LocMovimento(intCont).dtInicio, LocMovimento(intCont).dtFim, PAusencia)
                    End If

                End If
            End If

        Next intCont

        ' Unchecked (0) means saved records are added too. These are only the ones for this
        ' contract that start and end before glbDtRef, and they pass the same cut-date rule as the
        ' grid rows.
        If chkAfastVencidos.Value = 0 Then

            ' Dates are written as #mm/dd/yyyy# literals, the Jet/Access date syntax, regardless
            ' of the display format used elsewhere.
            ParSqlLimite = "SELECT * FROM MovimentoFrequencia, Ausencia" &
                    " WHERE MovimentoFrequencia.cdAusencia = Ausencia.cdAusencia" &
                    " AND Ausencia.cdAusencia = " & PAusencia &
                    " AND cdMatricula = " & Val(glfCdMatricula) &
                    " AND sqContrato = " & Val(mskSqContrato.Text) &
                    " AND (dtInicio >= dtLimiteFaltas OR dtFim >= dtLimiteFaltas)" &
                    " AND (dtInicio < #" & VBLibrary.VB6Methods.Format6(modComum.glbDtRef, "mm/dd/yyyy") & "#" &
                    " AND dtFim < #" & VBLibrary.VB6Methods.Format6(modComum.glbDtRef, "mm/dd/yyyy") & "#)" &
                    " ORDER BY dtInicio"

            ParSqlLimiteC = SULibrary.modSUSQL.supCreateRecordset(ParSqlLimite, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynamic, SULibrary.modSUSQL.glbPlataforma, sniLimite)
            If Not ParSqlLimiteC Then Exit Sub

            Do While Not sniLimite.EOF

                ' Applies the same start-or-end cut-date rule as the grid loop before adding each
                ' saved period's inclusive day count.
                If sniLimite("dtInicio").Value >= VBLibrary.VB6Methods.CDate6(DateDataCorte) Or sniLimite("dtFim").Value >= VBLibrary.VB6Methods.CDate6(DateDataCorte) Then
                    dblFaltas = dblFaltas + VBLibrary.VB6VariantMethods.DateDiff6("d", sniLimite("dtInicio").Value, sniLimite("dtFim").Value) + 1
                    Call subAddDiaFaltaMes(typMeses, intMes, sniLimite("dtInicio").Value, sniLimite("dtFim").Value, PAusencia)
                End If

                sniLimite.MoveNext()

            Loop
            sniLimite.Close()

        End If

        If intMes > 0 Then
            ' The monthly check gets the month numbers of the new entry's start and end dates from
            ' DatePart "m".
            Call subVerificaLimiteFaltasMes(typMeses, intMes, PAusencia, VBLibrary.VB6VariantMethods.DatePart6("m", pardtInicio), VBLibrary.VB6VariantMethods.DatePart6("m", PardtFim))
        End If


        ' Strict comparison: with a limit of 10, exactly 10 days passes and 11 warns. Message
        ' style 48 is the exclamation icon.
        If dblFaltas > intLimite Then
            SULibrary.modSULIB.supSMsgBox("A quantidade limite de faltas anual foi excedida. O limite para lançamento é de " & intLimite & " dias. ", 48)
        End If
    End Sub

    ''' <summary>
    ''' Reloads the employee's data when focus leaves the checkbox. It skips the reload when focus
    ''' goes to the lookup button or the matricula, contract or name fields, so moving among the key
    ''' fields does not trigger it.
    ''' </summary>
    Public Sub chkAfastVencidos_Leave()

        Try

            If SULibrary.modSULIB.supValidaCampo(chkAfastVencidos) = False Then Exit Sub

            If Me.Form.ActiveControl6 IsNot Me.CmdBotaoConsultaEspecifica Then
                If Me.Form.ActiveControl6 IsNot Me.txtCdMatricula Then
                    If Me.Form.ActiveControl6 IsNot Me.mskSqContrato Then
                        If Me.Form.ActiveControl6 IsNot Me.txtNmFuncionario Then

                            VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                            ' The global matricula is copied first so the zero check and the
                            ' reload below use the current selection.
                            glfCdMatricula = modComum.glbCdMatricula

                            'Verifica se a matrícula e o contrato não estão zerados
                            If Val(glfCdMatricula) <> 0 And Val(mskSqContrato.Text) <> 0 Then

                                'Mostra a situação do funcionário no calendário
                                SelecaoFuncionario.MostrarSituacao("", "", 242, 68)

                                'Verifica a existência de calculo processado para a data de referência.
                                Call modGPLIB.VerificaCalculoFechado(True, 9)

                                'refaz o relcid e relmvt e relomv
                                Call ReabreArquivo()
                                ' Runs after ReabreArquivo, so the fields are disabled only once
                                ' the employee's data has been reloaded.
                                DesabilitaCampos()

                            End If

                            ' The pointer is reset only on this path; when focus went to a key
                            ' field the pointer was never changed.
                            VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                        End If
                    End If
                End If
            End If

        Catch objException As System.Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Opens the generic lookup over absence entries and, on a pick, loads that employee and
    ''' contract into the screen.
    ''' </summary>
    Public Sub CmdBotaoConsultaEspecifica_Click()

        Try

            CmdBotaoConsultaEspecifica.Enabled = False
            VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


            ' Only one of glbConnect or glbNomeDatabase is set and the other is cleared, so the
            ' lookup opens DAO by database name or ODBC by connect string.
            If modSUSQL.glbPlataforma = SULibrary.EnumTipoPlataforma.DAO Then
                glbConnect = ""
                glbNomeDatabase = modComum.glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = modComum.glbDatabaseEmpresaODBC.Connect
            End If

            SULibrary.modSULIB.glbTituloConsulta = "Movimento de Faltas"
            SULibrary.modSULIB.glbNomeTabela = "MovimentoFrequencia"
            ' The "@" field list, column titles and column widths are positional, so they must
            ' stay in the same order and count: six each.
            SULibrary.modSULIB.glbCampo = "@[nmFuncionario][cdMatricula][sqContrato][dtInicio][cdAusencia][dsAusencia]"
            SULibrary.modSULIB.glbNomeColunas = "[Nome] [Matr.] [Contr.] [Data Início] [Cód.] [Descrição] "
            SULibrary.modSULIB.glbTamanhoColunas = "30 9 5 12 4 25"
            ' Names the values handed back from the chosen row. The two supRetiraRetorno calls
            ' below take them in this order, matricula then contract, and glbItemSelect is then
            ' stored as the person code.
            SULibrary.modSULIB.glbRetorno = "cdmatricula sqContrato cdPessoa"

            SULibrary.modSULIB.glbSQL = "Select MovimentoFrequencia.*, Pessoa.cdPessoa, Pessoa.nmFuncionario,Ausencia.dsAusencia from MovimentoFrequencia, Ausencia, Pessoa, Funcionario"
            SULibrary.modSULIB.glbSQL &= " where Ausencia.cdAusencia = MovimentoFrequencia.cdAusencia"
            SULibrary.modSULIB.glbSQL &= " and Pessoa.cdPessoa = Funcionario.cdPessoa"
            SULibrary.modSULIB.glbSQL &= " and (Funcionario.cdMatricula = MovimentoFrequencia.cdMatricula"
            SULibrary.modSULIB.glbSQL &= " and Funcionario.sqContrato = MovimentoFrequencia.sqContrato)"
            ' Newest start date first, so recent entries appear at the top of the lookup.
            SULibrary.modSULIB.glbSQL &= " order by dtInicio desc"

            SULibrary.modSULIB.supConsultaTabela("", Nothing)

            ' An empty glbItemSelect means the lookup was cancelled, and the current key is left
            ' unchanged.
            If SULibrary.modSULIB.glbItemSelect <> "" Then

                modComum.glbCdMatricula = SULibrary.modSULIB.supRetiraRetorno()
                modComum.glbSqContrato = SULibrary.modSULIB.supRetiraRetorno()

                modGPLIB.glbCdPessoa = SULibrary.modSULIB.glbItemSelect
                supVoltaCampo(txtCdMatricula)

                'Mostra a situação do funcionário no calendário
                glfCdMatricula = modComum.glbCdMatricula
                ' glfCdMatricula is synced before loading so later checks use the picked employee.
                SelecaoFuncionario.CarregarFuncionario(modGPLIB.glbCdPessoa, modComum.glbCdMatricula, modComum.glbSqContrato)

            End If

            VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch objException As System.Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Returns the observation of the first grid row with the same absence code and start date.
    ''' Dates are compared as mm/dd/yyyy text, so any time part is ignored. If no row matches, the
    ''' result is Nothing, which VB treats as equal to "".
    ''' </summary>
    Private Function BuscarObservacaoNaoSalva(ByVal parCdMatricula As Integer, ByVal parSqContrato As Short, ByVal parCdAusencia As Short, ByVal dtInicio As Date) As String
        Dim contador As Short

        For contador = 1 To VBLibrary.VB6ArrayMethods.UBound6(LocMovimento, 1)

            If LocMovimento(contador).CdAusencia = parCdAusencia And VBLibrary.VB6Methods.Format6(LocMovimento(contador).dtInicio, "mm/dd/yyyy") = VBLibrary.VB6Methods.Format6(dtInicio, "mm/dd/yyyy") Then
                BuscarObservacaoNaoSalva = LocMovimento(contador).DsObservacoes
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Reads the saved observation for this key and start date and merges it with the grid's
    ''' unsaved text. Grid text wins whenever it is non-blank. Examples: saved "A" with grid ""
    ''' gives "A"; saved "A" with grid "B" gives "B"; saved "" gives the grid text.
    ''' </summary>
    Private Function BuscarObservacao(ByVal parCdMatricula As Integer, ByVal parSqContrato As Short, ByVal CdAusencia As Short, ByVal dtIncio As Date) As String
        Dim oContainer As New SULibrary.clsContainer
        Dim SucessoConsulta As Short
        Dim dados As String
        Dim dadosNaoSalvos As String
        Dim sql As String
        Dim data As String

        data = "#" & VBLibrary.VB6Methods.Format6(dtIncio, "mm/dd/yyyy") & "#"

        sql = " SELECT DsObservacoes FROM MOVIMENTOFREQUENCIA "
        sql &= " WHERE cdMatricula =  " & parCdMatricula
        sql &= " AND SqContrato =  " & parSqContrato
        sql &= " AND cdAusencia =  " & CdAusencia
        sql &= " AND DtInicio = " & data

        oContainer.LoadFromSQL(sql, modComum.glbDatabaseEmpresaODBC, 0, False)
        ' If no record matches, the saved value is treated as empty here, so only the grid text
        ' can supply an observation.
        dados = oContainer.Fields("DsObservacoes").AsString


        dadosNaoSalvos = BuscarObservacaoNaoSalva(parCdMatricula, parSqContrato, CdAusencia, dtIncio)
        If dados = "" Then
            BuscarObservacao = dadosNaoSalvos
        ElseIf dados <> "" And dadosNaoSalvos <> "" And dados <> dadosNaoSalvos Then
            BuscarObservacao = dadosNaoSalvos
        Else
            BuscarObservacao = dados
        End If

    End Function

    ''' <summary>
    ''' A click on column 11 of a row with an absence code opens the observations form. Parameters
    ''' go in through glfObservacoes, and after the modal closes the edited text is copied back into
    ''' LocMovimento, so it is kept only in the grid until saved.
    ''' </summary>
    Public Sub trgMovimento_ClickExt(ByVal Row As Integer, ByVal Col As Short, ByVal Button As Short)
        Try

            If Col = 11 And LocMovimento(Row).CdAusencia <> "" Then
                glfObservacoes.FieldByName("rowField").AsInteger = Row
                glfObservacoes.FieldByName("tipoObservacao").AsString = "Falta"
                glfObservacoes.FieldByName("cdAfastamento").AsInteger = LocMovimento(Row).CdAusencia
                glfObservacoes.FieldByName("dsAfastamento").AsString = LocMovimento(Row).dsAusencia
                glfObservacoes.FieldByName("cdMatricula").AsInteger = glfCdMatricula
                glfObservacoes.FieldByName("sqContrato").AsInteger = mskSqContrato.Text
                glfObservacoes.FieldByName("dsObservacoes").AsString = BuscarObservacao(glfCdMatricula, mskSqContrato.Text, LocMovimento(Row).CdAusencia, LocMovimento(Row).dtInicio)


                If LocMovimento(Row).dtInicio <> "" Then
                    ' The start date is formatted day-first before being assigned as a date field.
                    glfObservacoes.FieldByName("dtInicioAfastamento").AsDate = VBLibrary.VB6Methods.Format6(LocMovimento(Row).dtInicio, "dd/mm/yyyy")
                End If


                modGPLIB.GlbCdMatriculaAtoL = glfCdMatricula
                modGPLIB.GlbSqContratoAtoL = mskSqContrato.Text

                Dim frmObservacoes As clrObservacoesMoviment
                frmObservacoes = SULibrary.modSULIB.supInicializaFormModal(Of frmObservacoesMoviment, clrObservacoesMoviment)()

                frmObservacoes.ParametrosObservacoes = glfObservacoes


                ' These module globals are set right before the modal opens, since the
                ' observations form runs with them in place.
                modATOLEGAL.glbDocumentoLegal.ChamaMovimento = 1
                modATOLEGAL.glbDocumentoLegal.InModulo = "MA"
                SULibrary.modSULIB.supLePermissoesFuncao(sbbButtonBar.Menu)

                SULibrary.modSULIB.supAbreFormModal(frmObservacoes, "", True)

                ' Runs only after supAbreFormModal returns, because the modal form writes its
                ' result into the shared glfObservacoes.
                LocMovimento(Row).DsObservacoes = glfObservacoes.FieldByName("dsObservacoes").AsString
            End If
        Catch objException As System.Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' A click on the header row (Row 0) sorts the grid when it has more than one row. The focused
    ''' column is saved, column 0 is selected while sorting, and the saved column is restored
    ''' afterward.
    ''' </summary>
    Public Sub trgMovimento_ClickOnPoint(ByVal Row As Integer, ByVal Col As Short, ByVal Botao As Short, ByRef Cancel As Boolean)

        Try

            ' Verifica a linha que foi dado o click na Coluna 0 faz a classificação

            If VBLibrary.VB6ArrayMethods.UBound6(LocMovimento, 1) = 0 Then
                Exit Sub
            Else
                If trgMovimento.ColumnIndex > 0 Then glfColunaFocu = trgMovimento.ColumnIndex
                trgMovimento.ColumnIndex = 0

                glfColuna = Col

                If Row = 0 Then
                    If VBLibrary.VB6ArrayMethods.UBound6(LocMovimento, 1) > 1 Then

                        VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                        ' glfColunaAnt is seeded with the clicked column on the first sort, so
                        ' ClassificaArrayAnt has a column to work with.
                        If Val(glfColunaAnt) = 0 Then glfColunaAnt = glfColuna
                        glfColunaF = Col
                        Call ClassificaArray()
                        Call ClassificaArrayAnt()


                        VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    End If

                End If
                trgMovimento.ColumnIndex = glfColunaFocu
            End If

        Catch objException As System.Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub trgMovimento_rowChange()

    End Sub

    ''' <summary>
    ''' Checks cell navigation inside the data rows; row 0, column 0 and rows beyond LocMovimento
    ''' are ignored.
    ''' </summary>
    Public Sub trgMovimento_CellWillChange(ByRef lin As Integer, ByRef Col As Short, ByRef Proxima As Boolean, ByRef Cancel As Boolean)

        Try

            If lin <> 0 Then
                If lin <= VBLibrary.VB6ArrayMethods.UBound6(LocMovimento, 1) Then
                    If Col <> 0 Then

                        ' Verifica se a linha está com o Status de Hora extra

                        If Col = 8 And LocMovimento(lin).INSITUACAO = "H" And (Not (VBLibrary.VB6Methods.IsNumeric6(LocMovimento(lin).nrHorasDiurnas))) Then

                            trgMovimento.ColumnIndex = 7
                            SULibrary.modSULIB.supVoltaCampo(trgMovimento)
                            Cancel = True
                            Exit Sub
                        End If

                        ' For every other allowed move, the column enabling is refreshed for the
                        ' target row.
                        Call subHabilitaDesabilitaColunas(lin)
                    End If
                End If
            End If

        Catch objException As System.Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Deletes every absence entry of the loaded contract. The order is: period check,
    ''' confirmation, authorization, then a transaction that updates variable movements, logs each
    ''' row, deletes the records and clears dependent results. The vacation-period mark runs only
    ''' after commit.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        ' rotina para deletas os lançamentos de faltas

        ' Verifica o período de apuração e dá um aviso

        Dim cont As Short
        Dim intApuracao As Short
        Dim Insert As String
        Dim SucessoExclusao As Short
        Dim SucessoConsulta As Short
        Dim SucessoDump As Short


        ' If any loaded row overlaps the assessment period and VerificaCalculoFechado reports a
        ' closed calculation, the whole deletion is abandoned before the user is asked.
        For cont = 1 To VBLibrary.VB6ArrayMethods.UBound6(ArrayAnterior, 1)
            If PeriodoApuracao(ArrayAnterior(cont).dtInicio, ArrayAnterior(cont).dtFim, glfDataInicioApuracao, glfDataFimApuracao) Then
                ' True stored in a Short becomes -1; only its being non-zero matters later, when
                ' it triggers DeletaCalculoMatricula.
                intApuracao = True
                If VerificaCalculoFechado(True, 9) Then
                    Exit Sub
                End If
            End If
        Next cont


        ' Answering No leaves everything untouched; single rows are deleted elsewhere with
        ' shift+del.
        If VBLibrary.VB6Methods.MsgBox6("Excluir todos os lançamentos? " & vbCr & "Para excluir individualmente, utilize as teclas shift+del", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Mensagem") = MsgBoxResult.No Then Exit Sub

        On Error GoTo TrataErro

        VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' glfSqlFaltas must already hold the query for the loaded entries; its rows decide which
        ' records the DELETE loop removes.
        SucessoConsulta = supCreateRecordset(glfSqlFaltas, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynamic, modSUSQL.glbPlataforma, snfMovimento)

        If Not SucessoConsulta Then GoTo TrataErro


        ' Without "Exclui" authorization nothing is deleted and the transaction is never opened.
        If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then

            supBeginTrans()

            For cont = 1 To VBLibrary.VB6ArrayMethods.UBound6(ArrayAnterior, 1)

                ' Rows with status "I" or "M" are also reversed in the variable movement. The date
                ' passed is the first day of the start month, built as "01/mm/yyyy".
                If ArrayAnterior(cont).INSITUACAO = "I" Or ArrayAnterior(cont).INSITUACAO = "M" Then
                    AtualizaMovimentoVariavel(glfCdMatricula, mskSqContrato.Text, ("01/" & VBLibrary.VB6Methods.Format6(ArrayAnterior(cont).dtInicio, "mm/yyyy")), ArrayAnterior(cont).CdAusencia, ArrayAnterior(cont).nrHorasDiurnas, 0, ArrayAnterior(cont).INSITUACAO, True)

                End If

                ' One log line per grid row describes every value being removed.
                glfDescricaoLog = "EXC MOVIMENTO FALTA - Matrícula:" & Val(glfCdMatricula)
                glfDescricaoLog &= " ;Contrato:" & Val(mskSqContrato.Text)
                glfDescricaoLog &= " ;Ausência:" & ArrayAnterior(cont).CdAusencia & " - " & ArrayAnterior(cont).dsAusencia
                glfDescricaoLog &= " ;Data Início:" & ArrayAnterior(cont).dtInicio
                glfDescricaoLog &= " ;Data Fim:" & ArrayAnterior(cont).dtFim
                glfDescricaoLog &= " ;Nro. Dias:" & ArrayAnterior(cont).nrDias
                glfDescricaoLog &= " ;Horas Diurnas:" & ArrayAnterior(cont).nrHorasDiurnas
                glfDescricaoLog &= " ;Horas Noturnas:" & ArrayAnterior(cont).nrHorasNoturnas
                glfDescricaoLog &= " ;Horas Excede Diurna:" & ArrayAnterior(cont).nrHorasExcedeDiurnas
                glfDescricaoLog &= " ;Horas Excede Noturna:" & ArrayAnterior(cont).nrHorasExcedeNoturnas

                supLogAtualizacao(sbbButtonBar.Menu, glfDescricaoLog)
                modLOG.GravaLogCadastroAtualizacao(10, "EXC", cont + 1, glfCdMatricula & " " & mskSqContrato.Text, VBLibrary.VB6VariantMethods.Empty6, "cdAusencia = " & Val(ArrayAnterior(cont).CdAusencia) & " Início:" & ArrayAnterior(cont).dtInicio, VBLibrary.VB6VariantMethods.Empty6)
            Next cont

            'deleta os registro da Tabela MovimentoFrequencia

            If snfMovimento.EOF = False Then snfMovimento.MoveFirst()

            Do While snfMovimento.EOF = False

                ' Each DELETE is keyed by matricula, contract, absence code and start date, so
                ' every stored record with that key is removed at once.
                Insert = "DELETE FROM MovimentoFrequencia WHERE "
                Insert = Insert & "CdMatricula = " & snfMovimento("cdMatricula").Value
                Insert = Insert & " AND SqContrato = " & snfMovimento("sqContrato").Value
                Insert = Insert & " AND CdAusencia = " & snfMovimento("CdAusencia").Value
                Insert = Insert & " AND DtInicio = #" & VBLibrary.VB6Methods.Format6(snfMovimento("dtInicio").Value, "mm/dd/yyyy") & "#"

                SucessoDump = supCreateRecordset(Insert, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Exclusive, modSUSQL.glbPlataforma)

                ' Any failed statement jumps to the handler while the transaction is still open.
                If Not SucessoDump Then GoTo TrataErro
                snfMovimento.MoveNext()

            Loop

        Else
            Exit Sub
        End If

        VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Dependent results are cleared inside the same transaction as the deletes.
        DeletaFiltroResultado(glfCdMatricula, mskSqContrato.Text, "MovimentoFrequencia", 0)


        'Deleta o procedimento
        If intApuracao <> 0 Then
            DeletaCalculoMatricula(glbCdPessoa, glfCdMatricula, mskSqContrato.Text, glbDtRef, 9, 1, False, False, False, 0, True, 0)
        End If

        If Not Atualiza_dtAltFxaTpo_dtAltFer13s(glbCdPessoa, glfCdMatricula, mskSqContrato.Text) Then
            GoTo TrataErro
        End If

        ' The commit comes after the date update, so a failure there leaves the deletes
        ' uncommitted when the handler runs.
        supCommitTrans()

        ' Runs after commit, so its failure reaches the handler with the deletions already saved.
        If Not MarcaAtualizacaoPeriodosFerias(glfCdMatricula, mskSqContrato.Text, glbDtRef) Then
            GoTo TrataErro
        End If

        snfMovimento.Close()


        ' The form is cleared because the loaded entries no longer exist.
        supLimpaForm((Me.Form))

        VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

TrataErro:

        VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' Result 1 retries the failing statement with Resume; result 2 clears the form; any other
        ' result leaves the form as it is.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm((Me.Form))
        End Select

    End Sub

End Class
