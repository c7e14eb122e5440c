' Runs the screen where a user enters, saves and prints the monthly instalments of one employee
' contract's benefit for a chosen time band, period start and concession start. The user first
' selects an employee, either through SelecaoFuncionario or the specific query. Each of the three
' key fields is then validated on Leave against FaixaTempo or HISTORICOFAIXATEMPOCONCESSAO and
' locked. The concession Leave calls CarregaDados, which loads glfGrid, computes the lock and sort
' columns and snapshots the rows into glfOld. Edits go through glfGrid_CellValidate, and
' sbbButtonBar_Grava compares glfGrid with glfOld inside one transaction to decide whether payroll
' calculations must be deleted before saving. Shared state lives in mesRefGerado,
' competenciaFechada and the globals glbCdMatricula, glbSqContrato and glbDtRef.
Imports GP.DAO
Imports GP.Dominio

Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods

Public Class clrMovimentoParcelasPecunia
    Inherits SUControlador
    ''' <summary>
    ''' Query and save object, rebuilt from the current key fields on every CarregaDados;
    ''' sbbButtonBar_Limpa sets it to Nothing until the next load.
    ''' </summary>
    Dim clsPecunia As clsMovimentoParcelasPecunia

    ''' <summary>
    ''' True when a loaded row falls in the month of glbDtRef with situation S or I. It is computed
    ''' only while the competence is open, and it drives both the row locks and Grava's deletion
    ''' check.
    ''' </summary>
    Dim mesRefGerado As Boolean
    ''' <summary>
    ''' Result of VerificaCalculoFechadoData for glbDtRef. When True, the grid is read-only, Grava
    ''' stays disabled and every row is painted as locked.
    ''' </summary>
    Dim competenciaFechada As Boolean
    ''' <summary>
    ''' Read by trgParcelaPecunia_FetchAttributes to suppress appending a blank row; this class only
    ''' ever sets it to False.
    ''' </summary>
    Dim ordenandoLinha As Boolean
    ''' <summary>
    ''' Working rows bound to trgParcelaPecunia; declared WithEvents so that its ValidateCell event
    ''' reaches glfGrid_CellValidate.
    ''' </summary>
    Dim WithEvents glfGrid As clsGridData
    ''' <summary>
    ''' Snapshot of the rows as loaded, compared with glfGrid by validaMesGeradoDiferente at save
    ''' time.
    ''' </summary>
    Dim glfOld As clsGridData

    ''' <summary>
    ''' Fills the name, registration and contract controls; it is created in Form_Load and finalized
    ''' in Form_Unload.
    ''' </summary>
    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario

#Region "Controles de GUI"

    Public WithEvents mskFaixaTempo As ISUMask

    Public WithEvents mskInicioConcessao As ISUMask

    Public WithEvents mskInicioPeriodo As ISUMask

    Public WithEvents sbbButtonBar As ISUButtonBar

    Public WithEvents trgParcelaPecunia As ISUGrid

    Public WithEvents mskSqContrato As ISUMask

    Public WithEvents txtNmFuncionario As ISUMask

    Public WithEvents txtCdMatricula As ISUMask

    Public WithEvents CmdBotaoConsultaEspecifica As ISUCommandButton

#End Region

    ''' <summary>
    ''' Only mskInicioConcessao_Leave calls this, after all key fields are validated. The order
    ''' matters: load rows, flag them (SALVO, mesRefGerado), compute TROCA_COR and DT_EXTENSO,
    ''' snapshot into glfOld, and only then append the blank entry row. Because of that order, the
    ''' blank row never reaches glfOld.
    ''' </summary>
    Public Sub CarregaDados()
        clsPecunia = New clsMovimentoParcelasPecunia
        clsPecunia.CdMatricula = glbCdMatricula
        clsPecunia.SqContrato = glbSqContrato
        clsPecunia.FaixaTempo = mskFaixaTempo.Text
        clsPecunia.Concessao = mskInicioConcessao.FormattedText
        clsPecunia.Periodo = mskInicioPeriodo.FormattedText

        mesRefGerado = False
        ' Evaluated before the rows are read because the first loop and every lock below depend on
        ' it.
        competenciaFechada = VerificaCalculoFechadoData(0, Format6(glbDtRef, "DD/MM/YYYY"), 0, 9)


        ' Empties previous rows so that reloading for another key never mixes instalments of two
        ' concessions.
        glfGrid.Dados.DeleteAll()

        '*** exibe grid de parcelas ***'
        If clsPecunia.Consulta(glfGrid.Dados) Then
            glfGrid.Dados.MoveFirst()

            '***Verifica se o mês de referencia ja tem o calculo gerado ***'
            If Not competenciaFechada Then
                ' Marks each loaded row as saved, since it came from the database. When the
                ' competence is closed this loop is skipped, so SALVO stays unset and
                ' sbbButtonBar_Imprime finds no saved row.
                While Not glfGrid.Dados.EOF
                    glfGrid.Dados.Fields("SALVO").Value = True
                    ' Dates are compared as six-character YYYYMM strings. Equal text means the
                    ' same month whatever the day stored.
                    If Format6(glfGrid.Dados.Fields("DT_COMPETENCIA").Value, "YYYYMM") = Format6(glbDtRef, "YYYYMM") And _
                        (glfGrid.Dados.Fields("IN_SITUACAO").AsString = "S" Or glfGrid.Dados.Fields("IN_SITUACAO").AsString = "I") Then
                        mesRefGerado = True
                    End If
                    glfGrid.Dados.MoveNext()
                End While
                ' Rewinds so the colouring loop below starts again from the first row.
                glfGrid.Dados.MoveFirst()
            End If

            '***Definir ação para troca de cor no Grid ***'
            While Not glfGrid.Dados.EOF
                ' The first matching branch wins. A row is locked when: it is earlier than the
                ' reference month and that month already has a generated row; it has situation S
                ' outside the reference month; it has situation U, funMaiorData is True and it was
                ' loaded from the database; or the competence is closed. Fixed-width YYYYMM
                ' strings compare in the same order as the dates, so "<" is chronological.
                If Format6(glfGrid.Dados.Fields("DT_COMPETENCIA").AsDate, "YYYYMM") < Format6(glbDtRef, "YYYYMM") And _
                    mesRefGerado = True Then
                    glfGrid.Dados.Fields("TROCA_COR").Value = True
                ElseIf glfGrid.Dados.Fields("IN_SITUACAO").AsString = "S" And _
                    Format6(glfGrid.Dados.Fields("DT_COMPETENCIA").AsDate, "YYYYMM") <> Format6(glbDtRef, "YYYYMM") Then
                    '*** se gerou em outra competencia, bloquear #12667 ***'
                    glfGrid.Dados.Fields("TROCA_COR").Value = True
                ElseIf glfGrid.Dados.Fields("IN_SITUACAO").AsString = "U" And funMaiorData(glfGrid.Dados.Fields("DT_COMPETENCIA").AsDate) And _
                    glfGrid.Dados.Fields("SALVO").Value = True Then
                    '*** se gerou em outra competencia, bloquear ***'
                    glfGrid.Dados.Fields("TROCA_COR").Value = True
                ElseIf competenciaFechada Then
                    ' Closed competence locks every row that no earlier branch already locked.
                    glfGrid.Dados.Fields("TROCA_COR").Value = True
                End If

                '***inserir mês e o ano para ordenar pela Competencia no grid ***'
                glfGrid.Dados.Fields("DT_EXTENSO").AsInteger = Format6(glfGrid.Dados.Fields("DT_COMPETENCIA").AsString, "YYYYMMDD")
                glfGrid.Dados.MoveNext()
            End While
        End If
        ' Copied after SALVO and TROCA_COR are set; validaMesGeradoDiferente reads only the value
        ' columns from this copy.
        glfOld.Dados.LoadFieldsFromContainer(glfGrid.Dados)

        If Not competenciaFechada Then
            sbbButtonBar.Buttons("Grava").Enabled = True
        End If
        sbbButtonBar.Buttons("Imprime").Enabled = True

        ' Positions past the last row so the Insert below appends the empty line where a new
        ' instalment is typed.
        glfGrid.Dados.Index = glfGrid.Dados.Count
        trgParcelaPecunia.Editable = Not competenciaFechada
        glfGrid.Dados.Insert()
        glfGrid.MontaGrid()
        glfGrid.Atualiza()
    End Sub

    '*** funcao que determina se existe algum registro gerado em outra competencia ***'
    Private Function funMaiorData(ByVal parData As String) As Boolean
        funMaiorData = False

        With glfGrid
            If glfGrid.Dados.Count > 1 Then
                funMaiorData = True
                .Dados.MoveFirst()
                While Not .Dados.EOF
                    If Format6(.Dados.Fields("DT_COMPETENCIA").AsDate, "YYYYMM") > Format6(parData, "YYYYMM") Then
                        funMaiorData = False
                    End If
                    .Dados.MoveNext()
                End While
            End If
        End With
    End Function


    ''' <summary>
    ''' Drops rows without a competence, including the blank entry row appended by CarregaDados, so
    ''' that blanks do not take part in ordering.
    ''' </summary>
    Private Sub subRemovelinhasVazias()
        glfGrid.Dados.MoveFirst()
        While Not glfGrid.Dados.EOF
            If glfGrid.Dados.Fields("DT_COMPETENCIA").AsString = "" Then
                glfGrid.Dados.Delete()
            End If
            glfGrid.Dados.MoveNext()
        End While
    End Sub

    ''' <summary>
    ''' A click on header row 0 of column 1 sorts the rows by competence. Other clicks are ignored.
    ''' </summary>
    Sub trgParcelaPecunia_ClickOnPoint(ByVal Row As Integer, ByVal col As Short, ByVal Botao As Short, ByRef Cancel As Boolean)
        Try
            If Row = 0 And col = 1 Then
                ' Targets the row being edited, not the clicked header.
                glfGrid.Dados.Index = trgParcelaPecunia.RowIndex
                '*** se o registro nao foi salvo eu deleto ***'
                '*** Salvo = "" e verificar se nao salvou alguma linha com vazio em Vl_Parcela ***'
                If glfGrid.Dados.Fields("DT_COMPETENCIA").AsString <> "" And glfGrid.Dados.Fields("VL_PARCELA").AsString = "" Then
                    ' Any answer other than Yes, including Cancel, aborts the sort and leaves the
                    ' row in place.
                    If supFMsgBox("As informações não validadas da linha em edição serão descartadas. Confirma ordenação?", vbQuestion + vbYesNoCancel, 0) <> vbYes Then
                        supRollback()
                        Exit Sub
                    End If
                    glfGrid.Dados.Delete()
                End If

                subRemovelinhasVazias()
                ' Sorts by the hidden integer because sorting the displayed MM/YYYY text would put
                ' the month before the year.
                glfGrid.Dados.OrderBy("DT_EXTENSO")
                ' Clears and rebuilds the grid so it shows the new row order.
                trgParcelaPecunia.Clear()
                glfGrid.MontaGrid()
            End If
        Catch Ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs as cells are drawn. It points Dados at the drawn row, paints locked rows with a black
    ''' foreground and the fixed background value, and turns editing off when the drawn row is the
    ''' current one.
    ''' </summary>
    Sub trgParcelaPecunia_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle)
        Try
            glfGrid.Dados.Index = Row
            If glfGrid.Dados.Fields("TROCA_COR").Value = True Then
                FgColor = 0
                BgColor = &H82EAF1
                If trgParcelaPecunia.RowIndex = Row Then
                    trgParcelaPecunia.Editable = False
                End If

                ' When a locked row is the last one and no sort is running, a blank row is
                ' appended so a new instalment can still be typed after it.
                If glfGrid.Dados.Count = Row And Not ordenandoLinha Then
                    glfGrid.Dados.Insert()
                    glfGrid.Atualiza()
                End If
            End If

        Catch Ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Recomputes editing and deletion permission whenever the cursor changes row. With a closed
    ''' competence nothing changes here, so the grid stays read-only as CarregaDados left it.
    ''' </summary>
    Sub trgParcelaPecunia_RowChange() Handles trgParcelaPecunia.RowChange
        Try
            glfGrid.Dados.Index = trgParcelaPecunia.RowIndex

            If Not competenciaFechada Then
                ' Locked rows may be neither edited nor deleted; unlocked rows get both
                ' permissions back.
                If glfGrid.Dados.Fields("TROCA_COR").Value = True Or glfGrid.Dados.Fields("TROCA_COR").Value = True Then
                    trgParcelaPecunia.Editable = False
                    glfGrid.PermiteExcluirRegistros = False
                Else
                    trgParcelaPecunia.Editable = True
                    glfGrid.PermiteExcluirRegistros = True
                End If
            End If
        Catch Ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Setting Cancel to True rejects the value and exits before the situation update at the end. A
    ''' value that passes causes the situation to be rewritten and the grid refreshed.
    ''' </summary>
    Sub glfGrid_CellValidate(ByVal Row As Integer, ByVal col As Short, ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean) Handles glfGrid.ValidateCell
        Try

            Dim maiorQue As Double

            'set colunms for grid transaction
            glfGrid.Dados.Index = Row

            Select Case ColumnName
                '*** Competencia Mes/Ano
                Case "DT_COMPETENCIA"
                    ' Slashes are removed first. Text shorter than 7 characters is read as MMYYYY
                    ' and masked to MM/YYYY; longer text is read as DDMMYYYY and masked to
                    ' DD/MM/YYYY.
                    Value = Replace(Value, "/", "")
                    If Len6(Value) < 7 Then
                        Value = Format6(Value, "00/0000")
                    Else
                        Value = Format6(Value, "00/00/0000")
                    End If

                    ' The competence may not be earlier than the concession start month.
                    If Format6(Value, "YYYYMM") < Format6(mskInicioConcessao.Text, "YYYYMM") Then
                        supSMsgBox("Mês/Ano não pode ser menor que o Início da Concessão do Benefício.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    ' Only one instalment is allowed per month. The scan skips the edited row by
                    ' index, so re-entering that row's own month passes.
                    Call glfGrid.Dados.MoveFirst()

                    '*** somente 1 mês/ano por parcela ***'
                    While Not glfGrid.Dados.EOF
                        If glfGrid.Dados.Index <> Row Then
                            If Format6(glfGrid.Dados.Fields("DT_COMPETENCIA").AsString, "YYYYMM") = Format6(Value, "YYYYMM") Then
                                supSMsgBox("Mês/Ano já foi informado.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                        glfGrid.Dados.MoveNext()
                    End While

                    ' The scan moved the cursor, so it is restored before writing. The day is
                    ' forced to 01, so every stored competence is month-normalized and DT_EXTENSO
                    ' stays comparable.
                    glfGrid.Dados.Index = Row
                    glfGrid.Dados.Fields("DT_COMPETENCIA").Value = "01/" & Format6(Value, "MM/YYYY")
                    '***inserir mês e o ano para ordenar pela Competencia no grid ***'
                    glfGrid.Dados.Fields("DT_EXTENSO").AsInteger = Format6(glfGrid.Dados.Fields("DT_COMPETENCIA").AsString, "YYYYMMDD")

                    '*** Base Mensal
                Case "VL_MENSAL"
                    '*** parcela zerada ***'
                    If Value = "" Then
                        ' Only emptiness is checked for the base value; its amount is not
                        ' range-checked here.
                        supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    '*** Quantidade de Horas
                Case "NR_HORAS"
                    ' The hours may not exceed the work schedule's daily hours times 30. With
                    ' nrHorasDia 8 the cap is 240, so 240 is accepted and 250 is rejected. If
                    ' supCreateRecordset returns nonzero, nothing is checked or stored. The result
                    ' is read from glbSnapShot.
                    If Not supCreateRecordset("SELECT " & _
                                              "E.nrHorasDia " & _
                                              "FROM ESCALA E, FUNCIONARIO F " & _
                                              " WHERE F.cdMatricula = " & Val(glbCdMatricula) & _
                                              " AND F.SqContrato = " & glbSqContrato & _
                                              " AND F.cdEscalaTrabalho = E.cdEscala", 0, _
                                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) = 0 Then
                        ' Without a schedule row there is no cap to compare against, so the value
                        ' is rejected.
                        If glbSnapShot.EOF Then
                            supSMsgBox("Escala de Trabalho não cadastrada para este funcionáio.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        maiorQue = glbSnapShot("nrHorasDia").Value * 30
                        If maiorQue < Value Then
                            supSMsgBox("Quantidade de Horas não pode ser maior que a quantidade de Horas Mensal da Escala de Horário (" & maiorQue & ").", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        glfGrid.Dados.Fields("NR_HORAS").Value = Value
                    End If


                    '*** Dias de Abono
                Case "NR_DIAS_ABONO"
                    ' Abono days are capped by nrDiasConcedidos for the exact matrícula, contract,
                    ' band, period start and concession start. The dates are sent as mm/dd/yyyy
                    ' inside # delimiters. With 90 granted days, 95 is rejected and 90 passes.
                    If Not supCreateRecordset("SELECT nrDiasConcedidos FROM HISTORICOFAIXATEMPOCONCESSAO " & _
                                              " WHERE cdMatricula = " & Val(glbCdMatricula) & _
                                              " AND SqContrato = " & glbSqContrato & _
                                              " AND cdFaixa = " & Val(mskFaixaTempo.Text) & _
                                              " AND dtInicioPeriodo = #" & Format6(mskInicioPeriodo.FormattedText, "mm/dd/yyyy") & "#" & _
                                              " AND dtInicioConcessao = #" & Format6(mskInicioConcessao.FormattedText, "mm/dd/yyyy") & "#", 0, _
                                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) = 0 Then
                        ' When no history row is found, any value is accepted and stored.
                        If Not glbSnapShot.EOF Then
                            If glbSnapShot("nrDiasConcedidos").Value < Val(Value) Then
                                supSMsgBox("Os Dias de Abono não podem ser maior que a quantidade de Dias para Licença prêmio.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        End If

                        glfGrid.Dados.Fields("NR_DIAS_ABONO").Value = Value
                    End If


                    '*** Montante do a pagar
                Case "VL_MONTANTE"
                    '*** parcela zerada ***'
                    If Value = "" Then
                        ' Only emptiness is checked for the amount to be paid.
                        supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    '*** Saldo a pagar
                Case "VL_SALDO"
                    '*** parcela zerada ***'
                    If Value = "" Then
                        ' Only emptiness is checked for the balance.
                        supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    '*** Valor da Parcela
                Case "VL_PARCELA"
                    '*** parcela zerada ***'
                    If Value = "" Then
                        ' An empty instalment value is what ClickOnPoint treats as an unvalidated
                        ' row.
                        supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

            End Select

            '*** trocar situacao / e nao mudar a situacao N e I
            If glfGrid.Dados.Fields("IN_SITUACAO").AsString = "S" Or glfGrid.Dados.Fields("IN_SITUACAO").AsString = "I" Then
                glfGrid.Dados.Fields("IN_SITUACAO").AsString = "I"
            Else
                glfGrid.Dados.Fields("IN_SITUACAO").AsString = "U"
            End If

            glfGrid.Atualiza()
        Catch Ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Printing is allowed only when at least one row is flagged SALVO. After that check, every
    ''' grid row is printed, each on a 132-character line.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Dim linha As String = ""

        Try
            Dim existeDadoSalvo As Boolean = False

            Call glfGrid.Dados.MoveFirst()

            While Not glfGrid.Dados.EOF
                If glfGrid.Dados.Fields("SALVO").Value = True Then
                    existeDadoSalvo = True
                End If
                Call glfGrid.Dados.MoveNext()
            End While

            If Not existeDadoSalvo Then
                Call supSMsgBox("Não há dados salvos para impressão.", vbExclamation)
                Exit Sub
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Report 179 gets the company name, a title, the reference month and the column header
            ' as <@...@> segments. When this call returns False, nothing is printed.
            If supInicializaRelatorio(179, _
                "<@" & glbNomeEmpresa & "@>" & _
                "<@Períodos do Prêmio Assiduidade@>" & _
                "<@" & Format6(glbDtRef, "mm/yyyy") & "@>" & _
                "<@Matrícula Seq. Nome                               Faixa Tempo                       Início de Período    Início de Concessão@>", Nothing) Then

                Call glfGrid.Dados.MoveFirst()
                While Not glfGrid.Dados.EOF

                    ' The employee and key-field block, plus the instalment column titles, are
                    ' repeated whenever glbSaltouPagina is set.
                    If glbSaltouPagina Then
                        linha = Space(132)
                        ' Each supMontaLinha call places one value into linha with a width, an
                        ' alignment code and a starting column, so the columns line up under the
                        ' header text.
                        Call supMontaLinha(linha, Format6(glbCdMatricula, "@@@@@@-@"), 8, "d", 2)
                        Call supMontaLinha(linha, Format6(mskSqContrato.Text, "@@"), 2, "d", 12)
                        Call supMontaLinha(linha, txtNmFuncionario.Text, 30, "E", 16)
                        Call supMontaLinha(linha, mskFaixaTempo.Text, 4, "d", 51)
                        Call supMontaLinha(linha, "- " & mskFaixaTempo.Description, 25, "d", 56)
                        Call supMontaLinha(linha, Format6(mskInicioPeriodo.Text, "DD/MM/YYYY"), 10, "d", 88)
                        Call supMontaLinha(linha, Format6(mskInicioConcessao.Text, "DD/MM/YYYY"), 10, "d", 110)
                        Call supImprimeLinha(linha, "")

                        linha = Space(132)
                        Call supImprimeLinha(linha, "")

                        linha = Space(132)
                        linha = " Mês/Ano        Montante a Pagar         Saldo a Pagar          Valor da Parcela"
                        Call supImprimeLinha(linha, "")
                    End If

                    linha = Space(132)
                    ' Only the competence and the three money columns are printed; hours and abono
                    ' days are left out.
                    Call supMontaLinha(linha, Format6(glfGrid.Dados.Fields("DT_COMPETENCIA").AsString, "MM/YYYY"), 7, "d", 2)
                    Call supMontaLinha(linha, glfGrid.Dados.Fields("VL_MONTANTE").Value, 10, "e", 17)
                    Call supMontaLinha(linha, glfGrid.Dados.Fields("VL_SALDO").Value, 10, "e", 42)
                    Call supMontaLinha(linha, glfGrid.Dados.Fields("VL_PARCELA").Value, 10, "e", 65)
                    Call supImprimeLinha(linha, "")

                    Call glfGrid.Dados.MoveNext()
                End While

                Call supFinalizaRelatorio(Nothing)
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch Ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Clearing works in two stages. While the band field is locked, a first click clears the grid
    ''' and the three key fields and returns focus to the band field. Otherwise the click clears the
    ''' employee and the globals and returns focus to the registration field. Two clicks from a
    ''' loaded screen therefore reset everything.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            If mskFaixaTempo.Enabled = False Then
                glfGrid.Dados.DeleteAll()
                trgParcelaPecunia.Rows = 0
                clsPecunia = Nothing
                trgParcelaPecunia.Clear()
                glfGrid.Atualiza()

                mskFaixaTempo.Clear()
                mskInicioConcessao.Clear()
                mskInicioPeriodo.Clear()

                mskFaixaTempo.Enabled = True
                mskInicioPeriodo.Enabled = True
                mskInicioConcessao.Enabled = True

                ' Without loaded data there is nothing to save or print.
                sbbButtonBar.Buttons("Grava").Enabled = False
                sbbButtonBar.Buttons("Imprime").Enabled = False

                supVoltaCampo(mskFaixaTempo)
            Else
                glbCdAtivo = 0
                trgParcelaPecunia.Rows = 0
                txtNmFuncionario.Clear()
                txtCdMatricula.Clear()
                mskSqContrato.Clear()

                mskSqContrato.Visible = True
                txtNmFuncionario.Enabled = True
                txtCdMatricula.Enabled = True

                CmdBotaoConsultaEspecifica.Enabled = True
                ' The globals are reset as well because every query and lookup in this class reads
                ' them.
                glbCdMatricula = ""
                glbSqContrato = 0

                supVoltaCampo(txtCdMatricula)
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch Ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' For a snapshot row in the reference month, scans glfGrid for a row of the same month and
    ''' compares the six value columns. Any difference returns True, and so does a missing
    ''' reference-month row in the grid. It returns False when the snapshot has no reference-month
    ''' row or nothing changed. Both cursors must be at the first row before the call, which Grava
    ''' does.
    ''' </summary>
    Private Function validaMesGeradoDiferente() As Boolean
        validaMesGeradoDiferente = False

        Dim encontrouMes As Boolean = False
        While Not glfOld.Dados.EOF
            If Format6(glfOld.Dados.Fields("DT_COMPETENCIA").AsString, "MM/YYYY") = _
               Format6(glbDtRef, "MM/YYYY") Then

                While Not glfGrid.Dados.EOF
                    If Format6(glfGrid.Dados.Fields("DT_COMPETENCIA").AsString, "MM/YYYY") = _
                       Format6(glbDtRef, "MM/YYYY") Then

                        encontrouMes = True

                        If glfOld.Dados.Fields("VL_MENSAL").Value <> glfGrid.Dados.Fields("VL_MENSAL").Value Then
                            validaMesGeradoDiferente = True
                            Exit Function
                        End If

                        If glfOld.Dados.Fields("NR_HORAS").Value <> glfGrid.Dados.Fields("NR_HORAS").Value Then
                            validaMesGeradoDiferente = True
                            Exit Function
                        End If

                        If glfOld.Dados.Fields("NR_DIAS_ABONO").Value <> glfGrid.Dados.Fields("NR_DIAS_ABONO").Value Then
                            validaMesGeradoDiferente = True
                            Exit Function
                        End If

                        If glfOld.Dados.Fields("VL_MONTANTE").Value <> glfGrid.Dados.Fields("VL_MONTANTE").Value Then
                            validaMesGeradoDiferente = True
                            Exit Function
                        End If

                        If glfOld.Dados.Fields("VL_SALDO").Value <> glfGrid.Dados.Fields("VL_SALDO").Value Then
                            validaMesGeradoDiferente = True
                            Exit Function
                        End If

                        If glfOld.Dados.Fields("VL_PARCELA").Value <> glfGrid.Dados.Fields("VL_PARCELA").Value Then
                            validaMesGeradoDiferente = True
                            Exit Function
                        End If
                    End If
                    glfGrid.Dados.MoveNext()
                End While

                'MES/ANO GERADO NÃO ESTA MAIS PRESENTE
                If encontrouMes = False Then
                    validaMesGeradoDiferente = True
                    Exit Function
                End If
            End If
            glfOld.Dados.MoveNext()
        End While
    End Function

    ''' <summary>
    ''' Everything from the payroll deletion to the instalment save runs inside one transaction
    ''' opened here. The deletion branch runs only when the reference month was generated, its row
    ''' changed or vanished, and the payroll record has a value for calculation 1 or 9.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Try
            ' Without authorization for Grava, nothing is started.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            supBeginTrans()

            glfGrid.Dados.MoveFirst()
            ' Rewinds both cursors as validaMesGeradoDiferente requires.
            glfOld.Dados.MoveFirst()

            'EXCLUIR OS CALCULOS DA MATRICULA QUANDO:
            ' JA EXISTIR CALCULO GERADO
            ' ALTERAR QUALQUER PARCELA GERADA
            If mesRefGerado And validaMesGeradoDiferente() AndAlso _
                (BuscaValorFicha("B", "DP", Val(glbCdMatricula), Val(mskSqContrato.Text), glbDtRef, 1, 1, 0, " ") > 0 Or _
                BuscaValorFicha("B", "DP", Val(glbCdMatricula), Val(mskSqContrato.Text), glbDtRef, 9, 1, 0, " ") > 0) Then
                ' Declining rolls back and leaves the grid untouched.
                If supFMsgBox("Funcionário já Possui Folha Mensal. Será Excluída a Ficha Financeira, confirma?",
                      vbYesNo + vbQuestion, 0) <> vbYes Then
                    supRollback()
                    Exit Sub
                End If

                ' Deletes the stored calculation 1, then calculation 9, for the contract in the
                ' reference month; these are the two calculations checked above.
                DeletaCalculoMatricula(BuscaInformacaoFuncionario(Val(glbCdMatricula), Val(mskSqContrato.Text), "cdPessoa"), Val(glbCdMatricula), Val(mskSqContrato.Text), glbDtRef, 1, 1, False, False, False, 0, True, 0)
                DeletaCalculoMatricula(BuscaInformacaoFuncionario(Val(glbCdMatricula), Val(mskSqContrato.Text), "cdPessoa"), Val(glbCdMatricula), Val(mskSqContrato.Text), glbDtRef, 9, 1, False, False, False, 0, True, 0)
            End If

            '*****Grava os Dados/Modificações ***'
            glfGrid.Dados.MoveFirst()
            If Not clsPecunia.Grava(glfGrid.Dados) Then
                supRollback()
            End If
            supCommitTrans()
            ' After a successful save, the form is cleared for the next employee.
            Call supLimpaForm(Form)

        Catch Ex As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            ' Runs on every exit path, so the hourglass set by callers is always reset.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Columns are added in display order. The hidden SALVO, TROCA_COR and DT_EXTENSO columns hold
    ''' state the other methods rely on: saved origin, lock and sort key.
    ''' </summary>
    Private Sub subInicializaGrid()
        Call trgParcelaPecunia.Clear()

        glfGrid = New clsGridData
        glfOld = New clsGridData

        glfGrid.Grid = trgParcelaPecunia
        glfGrid.PermiteInserirRegistros = True
        glfGrid.PermiteExcluirRegistros = True
        glfGrid.ExcluirLinhaVaziaAoSair = False

        glfGrid.Editavel = True

        If supAmbienteDesktop() Then
            ' Set through late binding with CObj, and only in the desktop environment.
            CObj(trgParcelaPecunia).ExitMode = SUGridSelectionExitMode.supGridExitModeFromNavigation
        End If


        '***Competencia ***'
        glfGrid.AdicionaColuna("DT_COMPETENCIA", enuGridColumnType.supGridColumnTypeDate, "Mês/Ano")

        ' The seven-character length and the MM/YYYY mask match the text that glfGrid_CellValidate
        ' produces after normalizing.
        With glfGrid.ColunaPorNome("DT_COMPETENCIA")
            .Editavel = True
            .Obrigatorio = True
            .SaiVazio = True
            .Tamanho = 7
            .Largura = 8
            .Mascara = "MM/YYYY"
            .AlinhamentoTitulo = SUGridAlignment.supRightAligned
            .AlinhamentoConteudo = SUGridAlignment.supRightAligned
        End With

        glfGrid.AdicionaColuna("VL_MENSAL", enuGridColumnType.supGridColumnTypeNumber, "Base Mensal")
        With glfGrid.ColunaPorNome("VL_MENSAL")
            .Editavel = True
            .Obrigatorio = False
            .Largura = 10
            .Tamanho = 11
            .SaiZerado = False
            .Mascara = "###,##0.00"
            .AlinhamentoTitulo = SUGridAlignment.supLeftAligned
            .AlinhamentoConteudo = SUGridAlignment.supLeftAligned
        End With

        glfGrid.AdicionaColuna("NR_HORAS", enuGridColumnType.supGridColumnTypeNumber, "Quant. de Horas")
        With glfGrid.ColunaPorNome("NR_HORAS")
            .Editavel = True
            .Obrigatorio = True
            .Largura = 6
            .Tamanho = 14
            .Mascara = "##0.00"
            .AlinhamentoTitulo = SUGridAlignment.supLeftAligned
            .AlinhamentoConteudo = SUGridAlignment.supLeftAligned
        End With

        glfGrid.AdicionaColuna("NR_DIAS_ABONO", enuGridColumnType.supGridColumnTypeNumber, "Dias de Abono")
        With glfGrid.ColunaPorNome("NR_DIAS_ABONO")
            .Editavel = True
            .Obrigatorio = True
            .Largura = 3
            .Tamanho = 13
            .Mascara = "##0"
            .AlinhamentoTitulo = SUGridAlignment.supLeftAligned
            .AlinhamentoConteudo = SUGridAlignment.supLeftAligned
        End With

        glfGrid.AdicionaColuna("VL_MONTANTE", enuGridColumnType.supGridColumnTypeNumber, "Montante do a pagar")
        With glfGrid.ColunaPorNome("VL_MONTANTE")
            .Editavel = True
            .Obrigatorio = False
            .Largura = 10
            .Tamanho = 18
            .Mascara = "###,##0.00"
            .SaiZerado = False
            .AlinhamentoTitulo = SUGridAlignment.supLeftAligned
            .AlinhamentoConteudo = SUGridAlignment.supLeftAligned
        End With

        glfGrid.AdicionaColuna("VL_SALDO", enuGridColumnType.supGridColumnTypeNumber, "Saldo a pagar")
        With glfGrid.ColunaPorNome("VL_SALDO")
            .Editavel = True
            .Obrigatorio = False
            .Largura = 10
            .Tamanho = 12
            .Mascara = "###,##0.00"
            .SaiZerado = False
            .AlinhamentoTitulo = SUGridAlignment.supLeftAligned
            .AlinhamentoConteudo = SUGridAlignment.supLeftAligned
        End With

        glfGrid.AdicionaColuna("VL_PARCELA", enuGridColumnType.supGridColumnTypeNumber, "Valor da Parcela")
        With glfGrid.ColunaPorNome("VL_PARCELA")
            .Editavel = True
            .Obrigatorio = False
            .Largura = 10
            .Tamanho = 14
            .Mascara = "###,##0.00"
            .SaiZerado = False
            .AlinhamentoTitulo = SUGridAlignment.supLeftAligned
            .AlinhamentoConteudo = SUGridAlignment.supLeftAligned
        End With

        ' Shown but not editable; only glfGrid_CellValidate and the loaded data set the situation.
        glfGrid.AdicionaColuna("IN_SITUACAO", enuGridColumnType.supGridColumnTypeString, "Situação")
        With glfGrid.ColunaPorNome("IN_SITUACAO")
            .Editavel = False
            .Obrigatorio = False
            .Visivel = True
            .Largura = 1
            .Tamanho = 8
            .AlinhamentoTitulo = SUGridAlignment.supLeftAligned
            .AlinhamentoConteudo = SUGridAlignment.supLeftAligned
        End With

        ' Hidden flags and the sort key, written only by code.
        glfGrid.AdicionaColuna("SALVO", enuGridColumnType.supGridColumnTypeBoolean, "")
        With glfGrid.ColunaPorNome("SALVO")
            .Editavel = False
            .Obrigatorio = False
            .Visivel = False
        End With

        glfGrid.AdicionaColuna("TROCA_COR", enuGridColumnType.supGridColumnTypeBoolean, "")
        With glfGrid.ColunaPorNome("TROCA_COR")
            .Editavel = False
            .Obrigatorio = False
            .Visivel = False
        End With

        glfGrid.AdicionaColuna("DT_EXTENSO", enuGridColumnType.supGridColumnTypeNumber, "")
        With glfGrid.ColunaPorNome("DT_EXTENSO")
            .Editavel = False
            .Obrigatorio = False
            .Visivel = False
        End With

        glfGrid.MontaGrid()
        glfGrid.Atualiza()
    End Sub

    ''' <summary>
    ''' Lists employees that already have instalment history. supConsultaTabela reads the glb*
    ''' settings, and supRetiraRetorno returns values in glbRetorno order: first matrícula, then
    ''' contract. The name is not extracted.
    ''' </summary>
    Sub CmdBotaoConsultaEspecifica_Click()
        Try

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            glbTituloConsulta = "Parcelas a Pagar"
            glbNomeTabela = "HIST_TEMPO_SERVICO_PARCELA"
            glbCampo = "@cdMatricula @sqContrato @nmFuncionario"
            glbNomeColunas = "[Matrícula] [Seq.] [Nome]"
            glbTamanhoColunas = "10 5 30"
            glbRetorno = "cdMatricula sqContrato nmPessoa"
            glbSQL = "SELECT Distinct f.cdMatricula, f.sqContrato, p.nmFuncionario, p.nmPessoa "
            glbSQL = glbSQL & " FROM HIST_TEMPO_SERVICO_PARCELA htsp "
            glbSQL = glbSQL & " JOIN FUNCIONARIO f on (f.cdMatricula=htsp.CD_MATRICULA and f.sqContrato=htsp.SQ_CONTRATO) "
            glbSQL = glbSQL & " JOIN PESSOA p on (p.cdPessoa=f.cdPessoa) ORDER BY nmFuncionario DESC"
            Call supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                glbCdMatricula = supRetiraRetorno()
                glbSqContrato = supRetiraRetorno()
                ' Loads the chosen employee into the selector's controls.
                Call SelecaoFuncionario.CarregarFuncionario(glbCdMatricula, glbSqContrato)

                ' Reset so that a later lookup does not reuse this selection.
                glbItemSelect = VB6VariantMethods.Null6

            Else
                Call supVoltaCampo(txtCdMatricula)
            End If

        Catch Ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Band lookup. The selected code is written to the mask and TAB is sent so that
    ''' mskFaixaTempo_Leave validates it.
    ''' </summary>
    Sub mskFaixaTempo_ButtonClick()
        Try
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            glbTituloConsulta = "Faixa de Tempo"
            glbNomeTabela = "FaixaTempo"
            glbCampo = "cdFaixa dsFaixa"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = "10 45"
            glbRetorno = "cdFaixa"
            glbSQL = "SELECT * FROM FaixaTempo ORDER BY dsFaixa"

            Call supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskFaixaTempo.Text = supRetiraRetorno()
                SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If
        Catch Ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Entering the band field requires an employee and contract, and locks employee selection from
    ''' then on.
    ''' </summary>
    Sub mskFaixaTempo_Enter()
        Try
            If Not supCampoPreenchido(txtCdMatricula) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskSqContrato) Then
                Exit Sub
            End If

            txtNmFuncionario.Enabled = False
            CmdBotaoConsultaEspecifica.Enabled = False
        Catch Ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validation is skipped when focus moves to the button bar or back to the employee fields, so
    ''' the user can clear or go back. A band that exists gets its description shown and is locked.
    ''' </summary>
    Sub mskFaixaTempo_Leave()
        Dim pRecordSet As DAORecordset

        Try
            If Form.ActiveControl6 Is sbbButtonBar Then
                Exit Sub
            End If

            If Form.ActiveControl6 Is txtCdMatricula Then
                Exit Sub
            End If

            If Form.ActiveControl6 Is mskSqContrato Then
                Exit Sub
            End If

            If Form.ActiveControl6 Is txtNmFuncionario Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskFaixaTempo) Then
                Exit Sub
            End If

            If Not supValidaCampo(mskFaixaTempo) Then
                Exit Sub
            End If

            If Not supCreateRecordset("SELECT * FROM FaixaTempo WHERE cdFaixa = " & Val(mskFaixaTempo.Text), 0,
                                     glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, pRecordSet) = 0 Then

                If pRecordSet.EOF Then
                    supSMsgBox("Faixa de Tempo não cadastrada.", vbExclamation)
                    supVoltaCampo(mskFaixaTempo)
                    Exit Sub
                End If

                mskFaixaTempo.Description = pRecordSet("dsFaixa").Value
                mskFaixaTempo.Enabled = False
            End If
        Catch Ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Offers only concession starts for the chosen band, period start and employee; TAB then
    ''' triggers mskInicioConcessao_Leave.
    ''' </summary>
    Sub mskInicioConcessao_ButtonClick()
        Try
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            glbTituloConsulta = "Início de Concessão"
            glbNomeTabela = "HISTORICOFAIXATEMPOCONCESSAO"
            glbCampo = "dtInicioConcessao"
            glbNomeColunas = "[Data de início de concessão]"
            glbTamanhoColunas = "35"
            glbRetorno = "dtInicioConcessao"
            glbSQL = "SELECT Distinct dtInicioConcessao FROM HISTORICOFAIXATEMPOCONCESSAO "
            glbSQL = glbSQL & " WHERE cdFaixa = " & Val(mskFaixaTempo.Text)
            glbSQL = glbSQL & " AND dtInicioPeriodo = #" & Format6(mskInicioPeriodo.FormattedText, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & " AND cdMatricula = " & Val(glbCdMatricula)
            glbSQL = glbSQL & " AND SqContrato = " & glbSqContrato
            glbSQL = glbSQL & " ORDER BY dtInicioConcessao"
            Call supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskInicioConcessao.Text = supRetiraRetorno()
                SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If
        Catch Ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks that the preceding fields are filled; it has no other effect.
    ''' </summary>
    Sub mskInicioConcessao_Enter()
        Try
            If Not supCampoPreenchido(txtCdMatricula) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskSqContrato) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskFaixaTempo) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskInicioPeriodo) Then
                Exit Sub
            End If


        Catch Ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validation is skipped when focus goes back to an earlier key field. Otherwise it requires a
    ''' valid date that exists for the full key, then locks the field and loads the grid.
    ''' </summary>
    Sub mskInicioConcessao_Leave()
        Dim pRecordSet As DAORecordset
        Dim msgErro As String = ""

        Try
            If Form.ActiveControl6 Is txtCdMatricula Then
                Exit Sub
            End If

            If Form.ActiveControl6 Is mskSqContrato Then
                Exit Sub
            End If

            If Form.ActiveControl6 Is mskFaixaTempo Then
                Exit Sub
            End If

            If Form.ActiveControl6 Is mskInicioPeriodo Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskInicioConcessao) Then
                Exit Sub
            End If

            If Not supValidaCampo(mskInicioConcessao) Then
                Exit Sub
            End If

            If Not supValidaData(mskInicioConcessao, msgErro) Then
                Exit Sub
            End If

            If Not supCreateRecordset("SELECT TOP(1) * FROM HISTORICOFAIXATEMPOCONCESSAO WHERE " & _
                                      " dtInicioPeriodo = #" & Format6(mskInicioPeriodo.FormattedText, "mm/dd/yyyy") & "#" & _
                                      " AND dtInicioConcessao = #" & Format6(mskInicioConcessao.FormattedText, "mm/dd/yyyy") & "#" & _
                                      " AND cdMatricula = " & Val(glbCdMatricula) & _
                                      " AND SqContrato = " & glbSqContrato & _
                                      " AND cdFaixa = " & Val(mskFaixaTempo.Text), 0,
                                     glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, pRecordSet) = 0 Then

                If pRecordSet.EOF Then
                    supSMsgBox("Data de Início da Concessão não cadastrada.", vbExclamation)
                    supVoltaCampo(mskInicioConcessao)
                    Exit Sub
                End If

                mskInicioConcessao.Enabled = False
                Call CarregaDados()
            End If
        Catch Ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Offers only period starts recorded for the chosen band and employee; TAB then triggers
    ''' mskInicioPeriodo_Leave.
    ''' </summary>
    Sub mskInicioPeriodo_ButtonClick()
        Try
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            glbTituloConsulta = "Início de Período"
            glbNomeTabela = "HISTORICOFAIXATEMPOCONCESSAO"
            glbCampo = "dtInicioPeriodo"
            glbNomeColunas = "[Data de início de período]"
            glbTamanhoColunas = "35"
            glbRetorno = "dtInicioPeriodo"
            glbSQL = "SELECT Distinct dtInicioPeriodo FROM HISTORICOFAIXATEMPOCONCESSAO "
            glbSQL = glbSQL & " WHERE cdFaixa = " & Val(mskFaixaTempo.Text)
            glbSQL = glbSQL & " AND cdMatricula = " & Val(glbCdMatricula)
            glbSQL = glbSQL & " AND SqContrato = " & glbSqContrato
            glbSQL = glbSQL & " ORDER BY dtInicioPeriodo"
            Call supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskInicioPeriodo.Text = supRetiraRetorno()
                SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If
        Catch Ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub mskInicioPeriodo_Enter()
        Try
            If Not supCampoPreenchido(txtCdMatricula) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskSqContrato) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskFaixaTempo) Then
                Exit Sub
            End If


        Catch Ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validation is skipped when focus goes back to an earlier key field. Otherwise it requires a
    ''' period start recorded for the band and employee, then locks the field.
    ''' </summary>
    Sub mskInicioPeriodo_Leave()
        Dim pRecordSet As DAORecordset
        Dim msgErro As String = ""

        Try
            If Form.ActiveControl6 Is txtCdMatricula Then
                Exit Sub
            End If

            If Form.ActiveControl6 Is mskSqContrato Then
                Exit Sub
            End If

            If Form.ActiveControl6 Is mskFaixaTempo Then
                Exit Sub
            End If

            If Not supValidaCampo(mskInicioPeriodo) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskInicioPeriodo) Then
                Exit Sub
            End If

            If Not supValidaData(mskInicioPeriodo, msgErro) Then
                Exit Sub
            End If

            If Not supCreateRecordset("SELECT TOP(1) * FROM HISTORICOFAIXATEMPOCONCESSAO WHERE " & _
                                      " dtInicioPeriodo = #" & Format6(mskInicioPeriodo.FormattedText, "mm/dd/yyyy") & "#" & _
                                      " AND cdFaixa = " & Val(mskFaixaTempo.Text) & _
                                       " AND cdMatricula = " & Val(glbCdMatricula) & _
                                       " AND SqContrato = " & glbSqContrato, 0,
                                     glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, pRecordSet) = 0 Then

                If pRecordSet.EOF Then
                    supSMsgBox("Data de Início do Período não encontrada.", vbExclamation)
                    supVoltaCampo(mskInicioPeriodo)
                    Exit Sub
                End If

                mskInicioPeriodo.Enabled = False

            End If
        Catch Ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The grid stays non-editable until CarregaDados decides from competenciaFechada.
    ''' </summary>
    Sub Form_Load()
        Try
            SelecaoFuncionario = New clsSelecionarFuncionario(Me.Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", False)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Call ajustaPropriedadesPadrao(Form)
            Call subInicializaGrid()
            ordenandoLinha = False
            trgParcelaPecunia.Clear()
            trgParcelaPecunia.Editable = False


            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            glbCdAtivo = 0
        Catch Ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Closes the shared snapshot left by earlier queries and releases the selector.
    ''' </summary>
    Sub Form_Unload(ByRef Cancel As Short)
        Try
            If Not glbSnapShot Is Nothing Then
                glbSnapShot.Close()
            End If

            frmTempoAnterior = Nothing
            SelecaoFuncionario.Finalize()
        Catch Ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Leaving the contract field re-enables the specific query and moves focus to the band field.
    ''' </summary>
    Sub msksqContrato_Leave()
        Try
            CmdBotaoConsultaEspecifica.Enabled = True
            supVoltaCampo(mskFaixaTempo)

        Catch Ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
