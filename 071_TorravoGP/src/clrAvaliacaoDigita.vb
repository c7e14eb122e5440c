' Drives a form for keying in an employee's performance evaluation answers for a chosen date,
' storing them in AV_Funcionario (one header row) and AV_Resposta (one row per question). Leaving
' the date field runs CargaQuestionario, which reads the header row, calls CargaAvaliacao to
' rebuild the in-memory question array glfArrayQuestionario from AV_Avaliacao, AV_Questao,
' AV_Fator, AV_Alternativa and AV_FatorCargo, and then merges the saved answers into that array.
' The grid tgrQuestoes reads and edits that array through its Fetch and CellValidate handlers, and
' each accepted answer recomputes points and final grade on screen. Saving rewrites the header and
' all answers inside one transaction, and for a re-evaluation it first turns the current rows into
' a kept original (inRevisao = 1). It then recomputes and stores the totals with Calcula_NGD,
' while deleting removes the current rows and makes a kept original current again.
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBA = Microsoft.VisualBasic.Strings

Public Class clrAvaliacaoDigita
    Inherits SUControlador
    ''' <summary>
    ''' True only while mskDataAvaliacao_Leave runs CargaQuestionario; chkRevisao_Click skips its
    ''' already-revised check while it is set, so loading a record that is itself a revision does
    ''' not raise the warning or untick the box.
    ''' </summary>
    Private glfLendo As Boolean
    ''' <summary>
    ''' One question of the loaded evaluation, as held in glfArrayQuestionario and shown in one grid
    ''' row; CargaAvaliacao fills the question data and CargaQuestionario and
    ''' tgrQuestoes_CellValidate fill the answer.
    ''' </summary>
    Friend Structure typLinGrid
        Dim Questao_idQuestao As Int32
        Dim Questao_IdQuestaoTeste As Int32
        ''' <summary>
        ''' Text shown in grid column 1, built as cdFator &amp; "." &amp; cdQuestao, so factor 2
        ''' question 5 gives "2.5".
        ''' </summary>
        Dim Questao_Sequencia As String
        Dim Questao_dsFator As String
        Dim Questao_Enunciado As String
        Dim Questao_cdAvaliacao As Int32
        Dim Questao_cdFator As Int32
        Dim Questao_cdQuestao As Int32
        Dim Questao_cdAlternativa As Int32
        ''' <summary>
        ''' Alternative code given for this question, kept uppercase; empty means unanswered.
        ''' </summary>
        Dim Questao_Resposta As String
        ''' <summary>
        ''' Every alternative of the question as "%CODE@weight|" pieces joined together, for example
        ''' "%A@4|%B@2|"; answers are checked and scored by searching this text for "%CODE@" and
        ''' reading up to the next "|".
        ''' </summary>
        Dim Questao_Valida As String
        Dim Questao_nrPesoFator As Double
        ''' <summary>
        ''' Question weight from AV_Questao.nrPeso, replaced by AV_FatorCargo.nrPesoFator for the
        ''' employee's cargo when such a row exists for the question's factor.
        ''' </summary>
        Dim Questao_nrPesoQuestao As Double
    End Structure
    ''' <summary>
    ''' Used from index 1; every ReDim also allocates index 0 but it is never filled, so UBound6
    ''' equals the number of questions and grid row numbers index it directly. Form_Load makes it a
    ''' one-slot array so loops from 1 do nothing before an evaluation is loaded.
    ''' </summary>
    Private glfArrayQuestionario() As typLinGrid
    ''' <summary>
    ''' Cargo code of the selected employee contract, looked up in CargaQuestionario and passed to
    ''' CargaAvaliacao to pick the factor weights.
    ''' </summary>
    Private glfCargo As Integer

    ''' <summary>
    ''' Helper built in Form_Load over the name, registration and contract fields; its Matricula and
    ''' Contrato supply the key of every query here, and Form_Unload calls Finalize on it.
    ''' </summary>
    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario

    ''' <summary>
    ''' Recomputes totals for one stored evaluation from its AV_Resposta rows and writes them to the
    ''' matching AV_Funcionario row. Points are the sum of nrPesoQuestao × nrPesoAlternativa; the
    ''' final grade divides that by the sum of nrPesoQuestao, and points are then divided by
    ''' parDivisorPontos when it is not zero. Example: question weights 2 and 3 with alternative
    ''' weights 4 and 5 give 8 + 15 = 23 points and a grade of 23 / 5 = 4.6; a divisor of 10 stores
    ''' 2.3 points.
    ''' </summary>
    Private Sub Calcula_NGD(parcdMatricula As Int32, parsqContrato As Int16, parDataAvaliacao As String, parTipo As Int16, parDivisorPontos As Double)
        Dim rsRecordSetRespostas As DAORecordset
        Dim lva_Pontos As Double = 0
        Dim lva_NotaGeralDesempenho As Double = 0

        Dim lva_nrPesoMaximoQuestao As Double = 0
        Try
            ' If the answers cannot be read, nothing is updated and the stored totals stay as they
            ' were.
            If _
                Not _
                modSUSQL.supCreateRecordset(
                    String.Format(
                        "SELECT *
                FROM AV_Resposta
                WHERE cdMatricula = {0}
                    AND sqContrato = {1}
                    AND dtAvaliacao = '{2}'
                    AND inRevisao = {3}", parcdMatricula, parsqContrato,
                        VB6Methods.Format6(parDataAvaliacao, "mm/dd/yyyy", 0, 0), parTipo),
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, rsRecordSetRespostas) Then
                Exit Sub
            End If

            With rsRecordSetRespostas
                Try
                    Do While Not .EOF


                        ' Each answer row carries its own weights, so the totals follow the
                        ' weights saved with the answers rather than the current AV_Questao
                        ' values.
                        lva_Pontos = lva_Pontos + (!nrPesoQuestao.Value * !nrPesoAlternativa.Value)
                        lva_nrPesoMaximoQuestao = lva_nrPesoMaximoQuestao + !nrPesoQuestao.Value

                        .MoveNext()
                    Loop
                Finally
                    ' Finally closes the recordset even when reading a field throws, before
                    ' control reaches the outer Catch.
                    .Close()
                End Try
            End With


            ' With no answer rows, or only zero weights, the grade stays 0 instead of dividing by
            ' zero; zero points likewise leave it 0.
            If Not lva_nrPesoMaximoQuestao = 0 Then
                If Not lva_Pontos = 0 Then
                    lva_NotaGeralDesempenho = lva_Pontos / lva_nrPesoMaximoQuestao
                End If
            End If

            ' The divisor scales points only; the grade was already computed from the undivided
            ' sum.
            If Not parDivisorPontos = 0 Then
                lva_Pontos = lva_Pontos / parDivisorPontos
            End If

            ' Numbers pass through supConverteNumeroFormatoAmericano before going into the SQL
            ' text; the update uses the same registration, contract, date and revision flag as the
            ' read, and its result is not checked.
            modSUSQL.supCreateRecordset(String.Format("UPDATE AV_Funcionario
                SET nrPontos = {0}
                    ,nrNotaFinal = {1}
                WHERE cdMatricula = {2}
                    AND sqContrato = {3}
                    AND dtAvaliacao = '{4}'
                    AND inRevisao = {5}", modSUSQL.supConverteNumeroFormatoAmericano(lva_Pontos),
                modSUSQL.supConverteNumeroFormatoAmericano(lva_NotaGeralDesempenho), parcdMatricula, parsqContrato,
                VB6Methods.Format6(parDataAvaliacao, "mm/dd/yyyy", 0, 0), parTipo),
                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        Catch Exception As Exception
            ' Errors are reported here and not rethrown, so sbbButtonBar_Grava still goes on to
            ' VerificaMedia and clears the form after a failure in this method.
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
    ''' <summary>
    ''' Same points and grade formula as Calcula_NGD, applied to the unsaved answers in
    ''' glfArrayQuestionario and written only to txtnrPontos and txtnrNotaFinal with four decimals.
    ''' An unanswered question, or an answer not found in Questao_Valida, adds 0 points but still
    ''' adds its weight to the grade's divisor. The points divisor is the text of msknrDivisorPontos
    ''' as loaded by CargaAvaliacao.
    ''' </summary>
    Private Sub Calcula_NGD_Array(ByVal parDigitado As String)

        Dim x As Int16
        Dim itemp As Int16

        Dim Pontos As Double = 0
        Dim ValorAlternativa As String
        Dim NotaFinalDesempenho As Double
        Dim nrPesoMaximoQuestao As Double


        ' Starts at 1 because slot 0 of the array is never filled.
        For x = 1 To VB6ArrayMethods.UBound6(glfArrayQuestionario, 1)

            ValorAlternativa = "0"
            If Trim(glfArrayQuestionario(x).Questao_Resposta) = "" Then
            Else
                ' Worked example: with Questao_Valida "%A@4|%B@2|" and answer "b" the search is
                ' for "%B@", found at position 6; Mid from 6 + 3 = 9 gives "2|", and cutting
                ' before the "|" leaves "2".
                itemp = InStr(glfArrayQuestionario(x).Questao_Valida,
                              "%" & UCase(glfArrayQuestionario(x).Questao_Resposta) & "@")
                If itemp > 0 Then
                    ValorAlternativa = Mid$(glfArrayQuestionario(x).Questao_Valida,
                                            InStr(glfArrayQuestionario(x).Questao_Valida,
                                                  "%" & UCase(glfArrayQuestionario(x).Questao_Resposta) & "@") +
                                            VB6Methods.Len6("%" & UCase(glfArrayQuestionario(
                                                x).Questao_Resposta) & "@"))
                    ' Each piece ends with "|", so once "%CODE@" was found a "|" follows and the
                    ' cut always has a stop point.
                    ValorAlternativa = Mid$(ValorAlternativa, 1, InStr(1, ValorAlternativa, "|") - 1)
                End If
            End If


            ' ValorAlternativa is text and is converted to a number by the multiplication; when
            ' nothing matched it is still "0".
            Pontos = Pontos + (glfArrayQuestionario(x).Questao_nrPesoQuestao * ValorAlternativa)
            nrPesoMaximoQuestao = nrPesoMaximoQuestao + glfArrayQuestionario(x).Questao_nrPesoQuestao

        Next

        NotaFinalDesempenho = Pontos / nrPesoMaximoQuestao

        ' The divisor text is compared with 0 as a number; CargaAvaliacao and Limpa_form set it to
        ' "0" when no divisor is known.
        If msknrDivisorPontos.Text <> 0 Then
            txtnrPontos.Text = VB6Methods.Format6(Pontos / CDbl(msknrDivisorPontos.Text), "###0.0000", 0, 0)
        Else
            txtnrPontos.Text = VB6Methods.Format6(Pontos, "###0.0000", 0, 0)
        End If
        txtnrNotaFinal.Text = VB6Methods.Format6(NotaFinalDesempenho, "###0.0000", 0, 0)

    End Sub
    ''' <summary>
    ''' Rebuilds glfArrayQuestionario for evaluation pIdAvaliacao and sets the evaluation code,
    ''' description and points divisor fields. Questions come ordered by factor and question, each
    ''' with its factor's weight and description, and for each one a further query collects its
    ''' alternatives into Questao_Valida. When parcdCargo is positive, AV_FatorCargo rows for that
    ''' cargo then override the question weight of every question in the same factor. Answers are
    ''' left empty here; CargaQuestionario fills them afterwards.
    ''' </summary>
    Private Sub CargaAvaliacao(pIdAvaliacao As Int32, parcdCargo As Int32)
        Dim rsRecordSet As DAORecordset
        Dim ItemArray As Int16

        ' Fields are reset first so an evaluation code that is not found leaves 0 and an empty
        ' description instead of the previous evaluation's values.
        mskcdAvaliacao.Text = "0"
        mskcdAvaliacao.Description = ""

        msknrDivisorPontos.Text = "0"

        'Carga da avaliação
        If _
            (Not modSUSQL.supCreateRecordset(String.Format("SELECT * FROM AV_Avaliacao WHERE AV_Avaliacao.cdAvaliacao = {0}", _
                                                       pIdAvaliacao), _
                                         0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, rsRecordSet)) = 0 Then

            ' (Not result) = 0 is true when supCreateRecordset reports success, so this block and
            ' the ones nested below it run only when their query could be opened.
            With rsRecordSet
                Try
                    If Not .EOF Then

                        mskcdAvaliacao.Text = .Fields("cdAvaliacao").Value
                        mskcdAvaliacao.Description = .Fields("dsAvaliacao").Value

                        ' This divisor is the one later read back by Calcula_NGD_Array and
                        ' sbbButtonBar_Grava.
                        msknrDivisorPontos.Text = rsRecordSet.Fields("nrDivisorPontos").Value
                    End If
                Finally
                    .Close()
                End Try
            End With

            'carga das questões da avaliação
            If _
                (Not modSUSQL.supCreateRecordset(String.Format("SELECT 
                AV_Questao.*
                ,AV_Fator.nrPeso as nrPesoFator
                ,AV_Fator.dsFator
            FROM AV_Questao, AV_Fator
            WHERE AV_Questao.cdAvaliacao = {0}
                AND AV_Questao.cdAvaliacao = AV_Fator.cdAvaliacao
                AND AV_Questao.cdFator = AV_Fator.cdFator
            ORDER BY 
                AV_Questao.cdAvaliacao
                ,AV_Questao.cdFator
                ,AV_Questao.cdQuestao", pIdAvaliacao), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, rsRecordSet)) = _
                0 Then

                With rsRecordSet
                    Try
                        If Not .EOF Then
                            ' Sized to RecordCount so questions occupy indexes 1 to RecordCount;
                            ' an empty result still leaves a one-slot array, so UBound6 is 0 and
                            ' later loops do nothing.
                            ReDim glfArrayQuestionario(.RecordCount)
                        Else
                            ReDim glfArrayQuestionario(0)
                        End If
                        ItemArray = 0
                        Do While Not .EOF
                            ItemArray = ItemArray + 1
                            glfArrayQuestionario(ItemArray).Questao_Sequencia = rsRecordSet!cdFator.Value & "." &
                                                                                rsRecordSet!cdQuestao.Value
                            glfArrayQuestionario(ItemArray).Questao_idQuestao = rsRecordSet!cdQuestao.Value
                            glfArrayQuestionario(ItemArray).Questao_cdAvaliacao = rsRecordSet!cdAvaliacao.Value
                            glfArrayQuestionario(ItemArray).Questao_cdFator = rsRecordSet!cdFator.Value
                            glfArrayQuestionario(ItemArray).Questao_cdQuestao = rsRecordSet!cdQuestao.Value
                            glfArrayQuestionario(ItemArray).Questao_nrPesoQuestao = rsRecordSet!nrPeso.Value
                            ' Alternative code and answer start empty; CargaQuestionario copies
                            ' stored ones in after this method returns.
                            glfArrayQuestionario(ItemArray).Questao_cdAlternativa = 0
                            glfArrayQuestionario(ItemArray).Questao_dsFator = rsRecordSet!dsFator.Value
                            glfArrayQuestionario(ItemArray).Questao_Enunciado = rsRecordSet!dsQuestao.Value
                            glfArrayQuestionario(ItemArray).Questao_Resposta = ""
                            glfArrayQuestionario(ItemArray).Questao_Valida = ""

                            glfArrayQuestionario(ItemArray).Questao_nrPesoFator = rsRecordSet!nrPesoFator.Value
                            glfArrayQuestionario(ItemArray).Questao_nrPesoQuestao = rsRecordSet!nrPeso.Value

                            ' This call form passes no recordset and is tested with <> 0; the loop
                            ' below reads the alternatives, in cdAlternativa order, through
                            ' glbSnapShot.
                            If _
                                modSUSQL.supCreateRecordset(
                                    String.Format("SELECT * 
                    FROM AV_Alternativa
                    WHERE cdAvaliacao = {0}
                        AND cdFator = {1}
                        AND cdQuestao = {2}
                    ORDER BY 
                        cdAvaliacao
                        ,cdFator
                        ,cdQuestao
                        ,cdAlternativa", rsRecordSet!cdAvaliacao.Value, rsRecordSet!cdFator.Value, rsRecordSet!cdQuestao.Value),
                                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) <> 0 Then
                                Do While Not glbSnapShot.EOF
                                    ' dsTraduz is uppercased so it matches answers, which are
                                    ' always uppercased before they are searched for.
                                    glfArrayQuestionario(ItemArray).Questao_Valida = glfArrayQuestionario(ItemArray).Questao_Valida & _
                                                                                     "%" & UCase(glbSnapShot!dsTraduz.Value) & "@" & glbSnapShot!nrPeso.Value & "|"
                                    glbSnapShot.MoveNext()
                                Loop
                                glbSnapShot.Close()
                            End If
                            .MoveNext()
                        Loop
                    Finally
                        .Close()
                    End Try
                End With

                ' Row count equals the number of questions, so grid rows 1..n map straight onto
                ' array slots 1..n.
                tgrQuestoes.Rows = VB6ArrayMethods.UBound6(glfArrayQuestionario, 1)

                ' A cargo of 0 or less keeps the weights read from AV_Questao.
                If parcdCargo > 0 Then
                    If _
                        (Not modSUSQL.supCreateRecordset(
                            String.Format("SELECT * 
                FROM AV_FatorCargo
                WHERE AV_FatorCargo.cdAvaliacao = {0}
                    AND AV_FatorCargo.cdCargo = {1}
                ORDER BY cdFator", pIdAvaliacao, parcdCargo), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, rsRecordSet)) = 0 Then
                        With rsRecordSet
                            Try
                                Do While Not .EOF
                                    ' Grava os pesos dos fatores
                                    For ItemArray = 1 To VB6ArrayMethods.UBound6(glfArrayQuestionario, 1)
                                        ' Every question of the matching factor gets the same
                                        ' cargo weight in place of its own question weight;
                                        ' factors with no AV_FatorCargo row keep the AV_Questao
                                        ' weight.
                                        If glfArrayQuestionario(ItemArray).Questao_cdFator = rsRecordSet!cdFator.Value Then
                                            glfArrayQuestionario(ItemArray).Questao_nrPesoQuestao = _
                                                rsRecordSet!nrPesoFator.Value
                                        End If
                                    Next

                                    .MoveNext()
                                Loop
                            Finally
                                .Close()
                            End Try
                        End With
                    End If
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Loads the evaluation of the selected employee contract on the date in mskDataAvaliacao into
    ''' the form. Only rows with inRevisao below 3 are considered; when more than one exists the
    ''' user chooses between the original (inRevisao &gt; 0) and the current one (inRevisao = 0),
    ''' and x records that choice. It then rebuilds the question array through CargaAvaliacao, fills
    ''' the header fields, and copies the stored answers whose inRevisao equals x into the array.
    ''' </summary>
    Private Sub CargaQuestionario()
        Dim rsRecordSet As DAORecordset
        Dim x As Int16
        Dim ItemArray As Int16
        ' With no employee selected (registration empty or 0) nothing is loaded.
        If Not Val(SelecaoFuncionario.Matricula) = 0 Then

            Dim cdSituacaoContrato As String
            cdSituacaoContrato = BuscaInformacaoFuncionario(Val(SelecaoFuncionario.Matricula), CType(SelecaoFuncionario.Contrato, String), "cdSituacaoContrato")
            lblSituacaoContrato.Caption() = BuscaDescricao("SituacaoContrato", cdSituacaoContrato, "cdSituacaoContrato", "dsSituacaoContrato", "")
            Dim strSql As String
            strSql = String.Format("SELECT * 
            FROM AV_Funcionario
            WHERE cdMatricula = {0}
                AND sqContrato = {1}
                AND dtAvaliacao = '{2}'
                AND inRevisao < 3", Val(SelecaoFuncionario.Matricula), SelecaoFuncionario.Contrato,
           VB6Methods.Format6(mskDataAvaliacao.Text, "mm/dd/yyyy", 0, 0))

            If _
                Not modSUSQL.supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, rsRecordSet) Then
                Exit Sub
            End If
            Try
                ' The Exit Sub calls inside this Try still pass through the Finally, which closes
                ' whichever recordset rsRecordSet holds at that moment.
                If rsRecordSet.EOF Then
                    supSMsgBox("Sem movimentação de Avaliação para a data informada.", vbExclamation)
                    supVoltaCampo(mskDataAvaliacao)
                    sbbButtonBar.Buttons.Item("Grava").Enabled = False
                    sbbButtonBar.Buttons.Item("Exclui").Enabled = False
                    Exit Sub
                End If

                ' x = 0 selects the current rows; it becomes 1 only when the user picks the
                ' original below.
                x = 0
                chkRevisao.Text = "Rea&valiar"

                ' More than one row for one date means a re-evaluation was saved, which leaves the
                ' original as inRevisao = 1 beside a new current row.
                If rsRecordSet.RecordCount > 1 Then
                    strSql = String.Format("SELECT * 
                    FROM AV_Funcionario
                    WHERE cdMatricula = {0}
                        AND sqContrato = {1}
                        AND dtAvaliacao = '{2}'", Val(SelecaoFuncionario.Matricula), SelecaoFuncionario.Contrato,
                    VB6Methods.Format6(mskDataAvaliacao.Text, "mm/dd/yyyy", 0, 0))

                    ' Yes shows the original, with save and delete disabled at the end; No shows
                    ' the current version.
                    If supFMsgBox("Avaliação revisada, deseja visualizar a original?", vbYesNo + vbQuestion, 0) = vbYes Then
                        strSql = strSql & "     AND inRevisao > 0"
                        x = 1
                        ' A disabled revision box is what sbbButtonBar_Grava and
                        ' sbbButtonBar_Exclui read as the original being shown.
                        chkRevisao.Enabled = False
                        chkRevisao.Text = "Rea&valiado"
                    Else
                        strSql = strSql & "     AND inRevisao = 0"
                    End If

                    If _
                        Not modSUSQL.supCreateRecordset(strSql,
                            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, rsRecordSet) Then
                        Exit Sub
                    End If
                End If


                glfCargo = BuscaInformacaoFuncionario(Val(SelecaoFuncionario.Matricula), CType(SelecaoFuncionario.Contrato, String), "cdCargo")
                ' CargaAvaliacao runs before the answers are read because it recreates the array
                ' the answers are merged into.
                CargaAvaliacao(rsRecordSet!cdAvaliacao.Value, glfCargo)

                ' Coming from mskDataAvaliacao_Leave this runs with glfLendo True, so
                ' chkRevisao_Click does not warn about the existing revision.
                chkRevisao.Checked = rsRecordSet!inRevisao.Value > 0
                txtnrPontos.Text = VB6Methods.Format6(rsRecordSet!nrPontos.Value, "###0.0000", 0, 0)
                txtnrNotaFinal.Text = VB6Methods.Format6(rsRecordSet!nrNotaFinal.Value, "###0.0000", 0, 0)
                mskDataAvaliacao.Text = rsRecordSet!dtAvaliacao.Value
                mskObsAvaliador.Text = rsRecordSet!dsObsAvaliador.Value
                mskObsAvaliado.Text = rsRecordSet!dsObsAvaliado.Value
                ' Null dates become empty text, which the date leave checks accept and
                ' sbbButtonBar_Grava stores as Null again.
                mskDataEmissao.Text = If(IsNull(rsRecordSet!dtEmissao.Value), "", rsRecordSet!dtEmissao.Value)
                mskDataRealizacao.Text = If(IsNull(rsRecordSet!dtRealizacao.Value), "", rsRecordSet!dtRealizacao.Value)
                mskDataDevolucao.Text = If(IsNull(rsRecordSet!dtDevolucao.Value), "", rsRecordSet!dtDevolucao.Value)
                mskDataDigitacao.Text = If(IsNull(rsRecordSet!dtDigitacao.Value), "", rsRecordSet!dtDigitacao.Value)
                chkTreinamento.Value = If((IsNull(rsRecordSet!inTreinamento.Value)), False, rsRecordSet!inTreinamento.Value)
                mskSequenciaAvaliacao.Text = rsRecordSet!nrSequencia.Value
                ' Situation 0 has no lookup row and is shown as "Normal", as
                ' mskSituacaoAvaliacao_Leave also does.
                If rsRecordSet!cdSituacaoAvaliacao.Value <> 0 Then

                    mskSituacaoAvaliacao.Text = rsRecordSet!cdSituacaoAvaliacao.Value
                    mskSituacaoAvaliacao.Description = BuscaDescricao("AV_SituacaoAvaliacao", rsRecordSet!cdSituacaoAvaliacao.Value, _
                                                                      "cdSituacaoAvaliacao", "dsSituacaoAvaliacao", "")
                Else
                    mskSituacaoAvaliacao.Text = "0"
                    mskSituacaoAvaliacao.Description = "Normal"
                End If


                ' The answers are filtered by x, so they belong to the same version as the header
                ' the user chose.
                strSql = String.Format("SELECT * 
                FROM AV_Resposta
                WHERE cdMatricula = {0}
                    AND sqContrato = {1}
                    AND dtAvaliacao = '{2}'
                    AND inRevisao = {3}
                ORDER BY cdAvaliacao, cdFator, cdQuestao", Val(SelecaoFuncionario.Matricula), SelecaoFuncionario.Contrato, _
                                VB6Methods.Format6(mskDataAvaliacao.Text, "mm/dd/yyyy", 0, 0), x)

                If _
                    Not modSUSQL.supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, rsRecordSet) Then
                    Exit Sub
                End If
                Do While Not rsRecordSet.EOF
                    ' Each answer row is matched to its question by evaluation, factor and
                    ' question code; rows that match no question in the array are ignored.
                    For ItemArray = 1 To VB6ArrayMethods.UBound6(glfArrayQuestionario, 1)
                        If _
                            glfArrayQuestionario(ItemArray).Questao_cdAvaliacao = rsRecordSet!cdAvaliacao.Value AndAlso _
                            glfArrayQuestionario(ItemArray).Questao_cdFator = rsRecordSet!cdFator.Value AndAlso _
                            glfArrayQuestionario(ItemArray).Questao_cdQuestao = rsRecordSet!cdQuestao.Value Then

                            glfArrayQuestionario(ItemArray).Questao_cdAlternativa = rsRecordSet!cdAlternativa.Value
                            glfArrayQuestionario(ItemArray).Questao_Resposta = If(IsNull(rsRecordSet!dsResposta.Value), "", rsRecordSet!dsResposta.Value)
                        End If
                    Next
                    rsRecordSet.MoveNext()
                Loop

            Finally
                rsRecordSet.Close()
            End Try
            ' Row 1 is the first filled slot of the array.
            tgrQuestoes.RowIndex = 1
            tgrQuestoes.Refresh(0)

            ' Save and delete are enabled only when the current version (x = 0) is shown.
            sbbButtonBar.Buttons.Item("Exclui").Enabled = x = 0 'Se revisao desabilita o delete
            sbbButtonBar.Buttons.Item("Grava").Enabled = x = 0

        End If
    End Sub

    ''' <summary>
    ''' When the box is ticked by the user, refuses a second re-evaluation: if a row with inRevisao
    ''' = 1 already exists for this employee, contract and date, it warns and unticks the box.
    ''' Unticking, or ticking while glfLendo is set, runs no query.
    ''' </summary>
    Public Sub chkRevisao_Click()
        Dim rsRecordSet As DAORecordset

        Try
            If chkRevisao.Checked Then
                If Not glfLendo Then
                    If _
                        (Not modSUSQL.supCreateRecordset(
                            String.Format(
                                "SELECT * 
                    FROM AV_Funcionario
                    WHERE cdMatricula = {0}
                        AND sqContrato = {1}
                        AND dtAvaliacao = '{2}'
                        AND inRevisao = 1", Val(SelecaoFuncionario.Matricula), SelecaoFuncionario.Contrato,
                                VB6Methods.Format6(mskDataAvaliacao.Text, "mm/dd/yyyy", 0, 0)), 0, glbDataBaseEmpresa,
                            glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, rsRecordSet)) = 0 Then

                        With rsRecordSet
                            Try
                                If Not .EOF Then
                                    supSMsgBox("Esta Avaliação já está reavaliada.", vbExclamation)
                                    chkRevisao.Value = 0
                                End If
                            Finally
                                .Close()
                            End Try
                        End With

                    End If
                End If
            End If
        Catch Exception As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the shared lookup globals to list the non-revision evaluation dates of the selected
    ''' contract, newest first, and shows the lookup. A chosen date goes into the field and a TAB
    ''' keystroke moves focus out, so the date's leave handling loads it as if typed; glbItemSelect
    ''' is reset afterwards so a later lookup starts empty.
    ''' </summary>
    Public Sub mskDataAvaliacao_ButtonClick()

        Try
            glbTituloConsulta = "Avaliações Cadastradas"
            glbNomeTabela = "AV_Funcionario"
            glbCampo = "[dtAvaliacao]"
            glbNomeColunas = "[Data de Avaliação]"
            glbTamanhoColunas = "15"
            glbRetorno = "dtAvaliacao"
            glbSQL = "Select dtAvaliacao from AV_Funcionario "
            glbSQL = glbSQL & " where (cdMatricula = " & Val(SelecaoFuncionario.Matricula)
            glbSQL = glbSQL & " and sqContrato = " & SelecaoFuncionario.Contrato & ")"
            glbSQL = glbSQL & " and inRevisao = 0"
            glbSQL = glbSQL & " order by dtAvaliacao DESC"
            glbNomeDatabase = ""

            glbConnect = glbDatabaseEmpresaODBC.Connect
            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                mskDataAvaliacao.Text = glbItemSelect
                modRotinas.SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If
        Catch Exception As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
    ''' <summary>
    ''' Prefills an empty date field with the newest non-revision evaluation date of the selected
    ''' contract, the first row of a descending query; a field that already has text is left alone.
    ''' </summary>
    Public Sub mskDataAvaliacao_Enter()

        Dim rsRecordSet As DAORecordset

        Try
            If mskDataAvaliacao.Text = "" Then

                If _
                    (Not modSUSQL.supCreateRecordset(
                        String.Format("SELECT 
                        dtAvaliacao 
                    FROM AV_Funcionario
                    WHERE cdMatricula = {0}
                        AND sqContrato = {1}
                        AND inRevisao = 0
                    ORDER BY dtAvaliacao DESC", Val(SelecaoFuncionario.Matricula), SelecaoFuncionario.Contrato), 0, glbDataBaseEmpresa,
                        glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, rsRecordSet)) = 0 Then
                    With rsRecordSet
                        Try
                            If Not .EOF Then
                                mskDataAvaliacao.Text = !dtAvaliacao.Value
                            End If
                        Finally
                            .Close()
                        End Try
                    End With
                End If
            End If

        Catch Exception As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
    ''' <summary>
    ''' Runs the field, required and date checks in that order and loads the evaluation only if all
    ''' pass; glfLendo brackets CargaQuestionario so chkRevisao_Click stays quiet while the fields
    ''' are filled.
    ''' </summary>
    Public Sub mskDataAvaliacao_Leave()

        Try
            '-----------------------------------------------------------------------------------------------
            '-----------------------------------------------------------------------------------------------
            'Verifica se o dado é válido ou não
            '-----------------------------------------------------------------------------------------------
            If Not supValidaCampo(mskDataAvaliacao) Then
                Exit Sub
            End If
            '-----------------------------------------------------------------------------------------------
            '-----------------------------------------------------------------------------------------------
            'Caso o campo seja obrigatório verifica se foi preenchido
            '-----------------------------------------------------------------------------------------------
            If Not supCampoPreenchido(mskDataAvaliacao) Then
                Exit Sub
            End If
            '-----------------------------------------------------------------------------------------------
            '-----------------------------------------------------------------------------------------------
            'Valida a data digitada
            '-----------------------------------------------------------------------------------------------
            If Not supValidaData(mskDataAvaliacao) Then
                Exit Sub
            End If
            '-----------------------------------------------------------------------------------------------
            glfLendo = True
            CargaQuestionario()
            glfLendo = False
        Catch Exception As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub
    ''' <summary>
    ''' Rejects a return date whose year and month, formatted as yyyymm, fall below 175302, so any
    ''' January 1753 date (175301) is refused; a second check takes the text from character 7, the
    ''' four-digit year of a ten-character date, and refuses years below 1753. Empty text is allowed
    ''' and saved as Null.
    ''' </summary>
    Public Sub mskDataDevolucao_Leave()

        Try
            '-----------------------------------------------------------------------------------------------
            '-----------------------------------------------------------------------------------------------
            'Valida data inicio
            '-----------------------------------------------------------------------------------------------
            If Not mskDataDevolucao.Text = "" Then
                If VB6Methods.Format6(mskDataDevolucao.Text, "yyyymm", 0, 0) < 175302 Then
                    supSMsgBox("Data de Devolução não pode ser menor que 01/01/1753 (" & mskDataDevolucao.Text & ").", vbExclamation)
                    supVoltaCampo(mskDataDevolucao)
                    Exit Sub
                Else
                    If CDbl(Mid(mskDataDevolucao.Text, 7)) < 1753 Then
                        supSMsgBox("Data de Devolução não pode ser menor que 01/01/1753 (" & mskDataDevolucao.Text & ").", vbExclamation)
                        supVoltaCampo(mskDataDevolucao)
                    End If
                End If
            End If
            '-----------------------------------------------------------------------------------------------
        Catch Exception As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
    ''' <summary>
    ''' Same checks as mskDataDevolucao_Leave, applied to the emission date.
    ''' </summary>
    Public Sub mskDataEmissao_Leave()

        Try
            '-----------------------------------------------------------------------------------------------
            '-----------------------------------------------------------------------------------------------
            'Valida data inicio
            '-----------------------------------------------------------------------------------------------
            If Not mskDataEmissao.Text = "" Then
                If VB6Methods.Format6(mskDataEmissao.Text, "yyyymm", 0, 0) < 175302 Then
                    supSMsgBox("Data de Emissão não pode ser menor que 01/01/1753 (" & mskDataEmissao.Text & ").", vbExclamation)
                    supVoltaCampo(mskDataEmissao)
                    Exit Sub
                Else
                    If CDbl(Mid(mskDataEmissao.Text, 7)) < 1753 Then
                        supSMsgBox("Data de Emissão não pode ser menor que 01/01/1753 (" & mskDataEmissao.Text & ").", vbExclamation)
                        supVoltaCampo(mskDataEmissao)
                    End If
                End If
            End If
            '-----------------------------------------------------------------------------------------------
        Catch Exception As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
    ''' <summary>
    ''' Same checks as mskDataDevolucao_Leave, applied to the realization date.
    ''' </summary>
    Public Sub mskDataRealizacao_Leave()

        Try
            '-----------------------------------------------------------------------------------------------
            '-----------------------------------------------------------------------------------------------
            'Valida data inicio
            '-----------------------------------------------------------------------------------------------
            If Not mskDataRealizacao.Text = "" Then
                If VB6Methods.Format6(mskDataRealizacao.Text, "yyyymm", 0, 0) < 175302 Then
                    supSMsgBox("Data da Realização não pode ser menor que 01/01/1753 (" & mskDataRealizacao.Text & ").", vbExclamation)
                    supVoltaCampo(mskDataRealizacao)
                    Exit Sub
                Else
                    If CDbl(Mid(mskDataRealizacao.Text, 7)) < 1753 Then
                        supSMsgBox("Data da Realização não pode ser menor que 01/01/1753 (" & mskDataRealizacao.Text & ").", vbExclamation)
                        supVoltaCampo(mskDataRealizacao)
                    End If
                End If
            End If
            '-----------------------------------------------------------------------------------------------
        Catch Exception As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
    ''' <summary>
    ''' Entering a field switches tabTeste to the page that holds it: 3 here, 2 for the evaluator
    ''' notes, 0 for the situation field and 1 for the question grid.
    ''' </summary>
    Public Sub mskObsAvaliado_Enter()
        Try
            TrocaTab(tabTeste, 3)
        Catch Exception As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
    Public Sub mskObsAvaliador_Enter()
        Try
            TrocaTab(tabTeste, 2)
        Catch Exception As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
    Public Sub mskSituacaoAvaliacao_Enter()

        Try
            TrocaTab(tabTeste, 0)
        Catch Exception As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
    ''' <summary>
    ''' Lookup over AV_SituacaoAvaliacao; on a choice the code comes from supRetiraRetorno and the
    ''' description from glbItemSelect, then TAB moves focus on and glbItemSelect is reset.
    ''' </summary>
    Public Sub mskSituacaoAvaliacao_ButtonClick()
        Try
            glbTituloConsulta = "Situação da Avaliação"
            glbNomeTabela = "AV_SituacaoAvaliacao"
            glbCampo = "[cdSituacaoAvaliacao] [dsSituacaoAvaliacao]"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = "6 100"
            glbRetorno = "cdSituacaoAvaliacao dsSituacaoAvaliacao"
            glbSQL = "Select * from AV_SituacaoAvaliacao order by cdSituacaoAvaliacao"
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                mskSituacaoAvaliacao.Text = supRetiraRetorno()
                mskSituacaoAvaliacao.Description = glbItemSelect
                modRotinas.SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If
        Catch Exception As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
    ''' <summary>
    ''' Accepts a situation code only if AV_SituacaoAvaliacao has it, then fills its description; an
    ''' empty or zero code is normalized to "0" with the description "Normal", which
    ''' sbbButtonBar_Grava stores as 0.
    ''' </summary>
    Public Sub mskSituacaoAvaliacao_Leave()

        Dim rsRecordSet As DAORecordset

        Try
            '-----------------------------------------------------------------------------------------------
            '-----------------------------------------------------------------------------------------------
            'Verifica se o dado é válido ou não
            '-----------------------------------------------------------------------------------------------
            If Not supValidaCampo(mskSituacaoAvaliacao) Then
                Exit Sub
            End If
            '-----------------------------------------------------------------------------------------------
            '-----------------------------------------------------------------------------------------------
            'Enter Normal
            '-----------------------------------------------------------------------------------------------
            If Val(mskSituacaoAvaliacao.Text) Then
                If _
                    Not modSUSQL.supCreateRecordset(
                        String.Format("SELECT * FROM AV_SituacaoAvaliacao WHERE cdSituacaoAvaliacao = {0}",
                            Val(mskSituacaoAvaliacao.Text)),
                        0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, rsRecordSet) Then
                    Exit Sub
                End If
                With rsRecordSet
                    Try
                        ' Exit Sub from inside this Try still closes the recordset in Finally.
                        If .EOF Then
                            supFMsgBox("Código não Cadastrado!", vbExclamation, 0)
                            supVoltaCampo(mskSituacaoAvaliacao)
                            Exit Sub
                        End If
                    Finally
                        .Close()
                    End Try
                End With
                mskSituacaoAvaliacao.Description = BuscaDescricao("AV_SituacaoAvaliacao", mskSituacaoAvaliacao.Text,
                                                                  "cdSituacaoAvaliacao", "dsSituacaoAvaliacao", "")
            Else
                ' Empty or non-numeric text gives Val 0 and lands here.
                mskSituacaoAvaliacao.Text = "0"
                mskSituacaoAvaliacao.Description = "Normal"
            End If

        Catch Exception As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes the current version (inRevisao = 0) of the shown evaluation, header and answers, in
    ''' one transaction after confirmation and permission checks. When chkRevisao is enabled, every
    ''' remaining row of that date is then set back to inRevisao = 0, so a kept original becomes the
    ''' current version again; with no kept original those updates touch no rows. A failed statement
    ''' rolls back and leaves the form as it is; success commits and clears the form.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Dim strSql As String

        Try
            If Not supConfirmaExclusao() Then Exit Sub
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

            ' Each statement below rolls back and exits on failure; an exception rolls back in the
            ' inner Catch and is rethrown to the outer one for reporting.
            supBeginTrans()

            Try
                strSql = String.Format("DELETE FROM AV_Funcionario 
                    WHERE cdMatricula = {0} 
                        AND sqContrato = {1} 
                        AND dtAvaliacao = '{2}' 
                        AND inRevisao = 0", Val(SelecaoFuncionario.Matricula), SelecaoFuncionario.Contrato,
                                       VB6Methods.Format6(mskDataAvaliacao.Text, "mm/dd/yyyy", 0, 0))

                If _
                    Not modSUSQL.supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                strSql = String.Format("DELETE FROM AV_Resposta 
                    WHERE cdMatricula = {0} 
                        AND sqContrato = {1} 
                        AND dtAvaliacao = '{2}' 
                        AND inRevisao = 0", Val(SelecaoFuncionario.Matricula), SelecaoFuncionario.Contrato,
                                       VB6Methods.Format6(mskDataAvaliacao.Text, "mm/dd/yyyy", 0, 0))

                If _
                    Not modSUSQL.supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                ' Runs after both deletes, so the rows it promotes to 0 cannot be removed by them.
                If chkRevisao.Enabled Then
                    strSql = String.Format("UPDATE AV_Funcionario SET inRevisao = 0                        
                        WHERE cdMatricula = {0} 
                            AND sqContrato = {1} 
                            AND dtAvaliacao = '{2}'", Val(SelecaoFuncionario.Matricula), SelecaoFuncionario.Contrato,
                                           VB6Methods.Format6(mskDataAvaliacao.Text, "mm/dd/yyyy", 0, 0))

                    If _
                        Not modSUSQL.supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                    strSql = String.Format("UPDATE AV_Resposta SET inRevisao = 0
                        WHERE cdMatricula = {0} 
                            AND sqContrato = {1} 
                            AND dtAvaliacao = '{2}'", Val(SelecaoFuncionario.Matricula), SelecaoFuncionario.Contrato,
                                           VB6Methods.Format6(mskDataAvaliacao.Text, "mm/dd/yyyy", 0, 0))

                    If _
                        Not modSUSQL.supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                End If

                supCommitTrans()

                Limpa_form()


            Catch Exception As Exception
                supRollback() : Throw
            End Try

        Catch Exception As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the form into the current version of the evaluation in one transaction, then
    ''' recomputes its totals. With chkRevisao ticked and enabled it first re-flags the current
    ''' header and answers as inRevisao = 1 and inserts a copy of the header as the new inRevisao =
    ''' 0 row; answers are not copied because the steps below recreate them. The header update
    ''' writes zero totals, which Calcula_NGD replaces after commit, and all answers are deleted and
    ''' reinserted from glfArrayQuestionario.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim x As Int16
        Dim itemp As Int16
        Dim ValorAlternativa As String
        Dim strSql As String

        Try
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

            supBeginTrans()
            Try
                ' Both conditions are needed: an enabled box means the current version is shown,
                ' and a tick is only left in place when chkRevisao_Click found no existing
                ' revision.
                If chkRevisao.Checked Then
                    If chkRevisao.Enabled Then
                        'Atualiza o status dos registros para quais será incluidos o de revisado
                        strSql = String.Format("UPDATE AV_Funcionario SET inRevisao = 1                    
                        WHERE cdMatricula = {0} 
                            AND sqContrato = {1} 
                            AND dtAvaliacao = '{2}' 
                            AND inRevisao = 0", Val(SelecaoFuncionario.Matricula), SelecaoFuncionario.Contrato,
                                               VB6Methods.Format6(mskDataAvaliacao.Text, "mm/dd/yyyy", 0, 0))

                        If _
                            Not modSUSQL.supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                            supRollback()
                            Exit Sub
                        End If


                        strSql = String.Format("UPDATE AV_Resposta SET inRevisao = 1
                        WHERE cdMatricula = {0} 
                            AND sqContrato = {1} 
                            AND dtAvaliacao = '{2}' 
                            AND inRevisao = 0", Val(SelecaoFuncionario.Matricula), SelecaoFuncionario.Contrato,
                                               VB6Methods.Format6(mskDataAvaliacao.Text, "mm/dd/yyyy", 0, 0))

                        If _
                            Not modSUSQL.supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                            supRollback()
                            Exit Sub
                        End If


                        'copia para revisao
                        strSql = String.Format("INSERT INTO AV_Funcionario
                        SELECT 
                        	cdMatricula
                        	,sqContrato
                        	,dtAvaliacao
                        	,0 AS inRevisao
                        	,cdAvaliacao
                        	,nrPontos
                        	,nrNotaFinal
                        	,dtEmissao
                        	,dtRealizacao
                        	,dtDevolucao
                        	,dtDigitacao
                        	,dsObsAvaliador
                        	,dsObsAvaliado
                        	,inTreinamento
                        	,nrFaltas
                        	,cdSituacaoContrato
                        	,dtAviso
                        	,dtAvaliacaoSYS
                        	,nrSequencia
                        	,cdSituacaoAvaliacao
                        FROM AV_Funcionario
                        WHERE cdMatricula = {0}
                        	AND sqContrato = {1}
                        	AND dtAvaliacao = '{2}'
                        	AND inRevisao = 1", Val(SelecaoFuncionario.Matricula), SelecaoFuncionario.Contrato,
                                               VB6Methods.Format6(mskDataAvaliacao.Text, "mm/dd/yyyy", 0, 0))

                        ' The insert above copies from the row just flagged 1, so it must follow
                        ' the two updates; run earlier it would find no inRevisao = 1 row to copy.
                        If _
                            Not modSUSQL.supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                            supRollback()
                            Exit Sub
                        End If

                    End If
                End If

                'Avaliação
                strSql = "UPDATE AV_Funcionario"


                ' Totals are stored as 0 here; Calcula_NGD writes the real values once the
                ' transaction is committed.
                strSql = strSql & " Set nrPontos = " & 0
                strSql = strSql & " ,nrNotaFinal = " & 0
                ' Empty dates are stored as Null and filled ones as #mm/dd/yyyy# literals.
                If mskDataEmissao.Text = "" Then
                    strSql = strSql & " ,dtEmissao = Null"
                Else
                    strSql = strSql & " ,dtEmissao = #" & VB6Methods.Format6(mskDataEmissao.Text, "mm/dd/yyyy", 0, 0) & "#"
                End If
                If mskDataRealizacao.Text = "" Then
                    strSql = strSql & " ,dtRealizacao = Null"
                Else
                    strSql = strSql & " ,dtRealizacao = #" & VB6Methods.Format6(mskDataRealizacao.Text, "mm/dd/yyyy", 0, 0) & "#"
                End If
                If mskDataDevolucao.Text = "" Then
                    strSql = strSql & " ,dtDevolucao = Null"
                Else
                    strSql = strSql & " ,dtDevolucao = #" & VB6Methods.Format6(mskDataDevolucao.Text, "mm/dd/yyyy", 0, 0) & "#"
                End If
                If mskDataDigitacao.Text = "" Then
                    ' An empty typing date is stored as today's date.
                    strSql = strSql & " ,dtDigitacao = #" & VB6Methods.Format6(Now, "mm/dd/yyyy", 0, 0) & "#"
                Else
                    strSql = strSql & " ,dtDigitacao = #" & VB6Methods.Format6(mskDataDigitacao.Text, "mm/dd/yyyy", 0, 0) & "#"
                End If
                ' Observation texts go through supDuplicaAspas and are then wrapped in double
                ' quotes.
                strSql = strSql & " ,dsObsAvaliador = " & Chr(34) & supDuplicaAspas(mskObsAvaliador.Text) & Chr(34)
                strSql = strSql & " ,dsObsAvaliado = " & Chr(34) & supDuplicaAspas(mskObsAvaliado.Text) & Chr(34)
                strSql = strSql & " ,inTreinamento = " & chkTreinamento.Value
                strSql = strSql & " ,cdSituacaoAvaliacao = " & Val(mskSituacaoAvaliacao.Text)

                ' Only the inRevisao = 0 row is updated, which after a re-evaluation is the copy
                ' inserted above.
                strSql = strSql & " WHERE (cdMatricula = " & Val(SelecaoFuncionario.Matricula)
                strSql = strSql & " and sqContrato = " & SelecaoFuncionario.Contrato & ")"
                strSql = strSql & " and dtAvaliacao = #" & VB6Methods.Format6(mskDataAvaliacao.Text, "mm/dd/yyyy", 0, 0) & "#"
                strSql = strSql & " and inRevisao = 0"

                If _
                    Not modSUSQL.supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                ' Deletar todas as respostas, e depois incluir para evitar 
                strSql = "DELETE FROM AV_Resposta"
                ' Slots with no answer are reinserted as well, with an empty dsResposta and a zero
                ' alternative weight.
                strSql = strSql & " WHERE (cdMatricula = " & Val(SelecaoFuncionario.Matricula)
                strSql = strSql & " and sqContrato = " & SelecaoFuncionario.Contrato & ")"
                strSql = strSql & " and dtAvaliacao = #" & VB6Methods.Format6(mskDataAvaliacao.Text, "mm/dd/yyyy", 0, 0) & "#"
                strSql = strSql & " and inRevisao = 0"

                If _
                    Not modSUSQL.supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If


                ' One insert per array slot from 1, so every question of the evaluation gets a row
                ' whether answered or not.
                For x = 1 To VB6ArrayMethods.UBound6(glfArrayQuestionario, 1)
                    strSql = "Insert into AV_Resposta ("
                    strSql = strSql & "cdMatricula,"
                    strSql = strSql & "sqContrato,"
                    strSql = strSql & "dtAvaliacao,"
                    strSql = strSql & "inRevisao,"
                    strSql = strSql & "cdAvaliacao,"
                    strSql = strSql & "cdFator,"
                    strSql = strSql & "cdQuestao,"
                    strSql = strSql & "cdAlternativa,"
                    strSql = strSql & "dsResposta,"
                    strSql = strSql & "nrPesofator,"
                    strSql = strSql & "nrPesoQuestao,"
                    strSql = strSql & "nrPesoAlternativa"
                    strSql = strSql & ") values ("


                    strSql = strSql & Val(SelecaoFuncionario.Matricula)
                    strSql = strSql & "," & SelecaoFuncionario.Contrato
                    strSql = strSql & ",#" & VB6Methods.Format6(mskDataAvaliacao.Text, "mm/dd/yyyy", 0, 0) & "#"
                    ' New answers always go in as the current version, inRevisao = 0.
                    strSql = strSql & "," & 0
                    strSql = strSql & "," & glfArrayQuestionario(x).Questao_cdAvaliacao
                    strSql = strSql & "," & glfArrayQuestionario(x).Questao_cdFator
                    strSql = strSql & "," & glfArrayQuestionario(x).Questao_cdQuestao
                    ' cdAlternativa is the value loaded from AV_Resposta, 0 for questions without
                    ' a stored answer; typing in the grid changes only Questao_Resposta.
                    strSql = strSql & "," & glfArrayQuestionario(x).Questao_cdAlternativa
                    strSql = strSql & "," & Chr(34) & supDuplicaAspas(VBA.UCase(glfArrayQuestionario(x).Questao_Resposta)) & Chr(34)
                    strSql = strSql & "," & modSUSQL.supConverteNumeroFormatoAmericano(glfArrayQuestionario(x).
                        Questao_nrPesoFator)
                    strSql = strSql & "," & modSUSQL.supConverteNumeroFormatoAmericano(glfArrayQuestionario(x).
                        Questao_nrPesoQuestao)

                    ' nrPesoAlternativa is found as in Calcula_NGD_Array: 0 when the answer is not
                    ' among the question's alternatives, otherwise the text between "%CODE@" and
                    ' the next "|", kept only if numeric.
                    itemp = InStr(glfArrayQuestionario(x).Questao_Valida,
                                  "%" & UCase(glfArrayQuestionario(x).Questao_Resposta) & "@")
                    If itemp = 0 Then
                        strSql = strSql & "," & 0
                    Else
                        ValorAlternativa = Mid$(glfArrayQuestionario(x).Questao_Valida, InStr(glfArrayQuestionario(x).
                                                                                                  Questao_Valida,
                                                                                              "%" & UCase(glfArrayQuestionario(x).Questao_Resposta) & "@") +
                                                                                        VB6Methods.Len6(
                                                                                            "%" & UCase(
                                                                                                glfArrayQuestionario(
                                                                                                    x).
                                                                                                    Questao_Resposta) & "@"))
                        ValorAlternativa = Mid$(ValorAlternativa, 1, InStr(1, ValorAlternativa, "|") - 1)
                        If VB6Methods.IsNumeric6(ValorAlternativa) Then
                            strSql = strSql & "," & modSUSQL.supConverteNumeroFormatoAmericano(ValorAlternativa)
                        Else
                            strSql = strSql & "," & 0
                        End If
                    End If
                    strSql = strSql & ")"

                    If _
                        Not modSUSQL.supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If
                Next

                ' Commit comes before the totals because Calcula_NGD reads the answers back from
                ' AV_Resposta.
                supCommitTrans()
            Catch Exception As Exception
                supRollback()
                Throw
            End Try

            ' Totals are computed for the current version (inRevisao 0) with the divisor loaded by
            ' CargaAvaliacao; VerificaMedia is then called for the same employee and contract, and
            ' the form is cleared.
            Calcula_NGD(Val(SelecaoFuncionario.Matricula), SelecaoFuncionario.Contrato, mskDataAvaliacao.Text, 0, CDbl(msknrDivisorPontos.Text))
            VerificaMedia(Val(SelecaoFuncionario.Matricula), SelecaoFuncionario.Contrato)
            ' permitir digitar nova avaliação
            Limpa_form()


        Catch Exception As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Column 3 sets up the lookup of the alternatives of the question in the grid's current row,
    ''' listing dsTraduz and dsAlternativa and returning dsTraduz; supTGItemSelect then places the
    ''' chosen value in the grid.
    ''' </summary>
    Public Sub tgrQuestoes_ButtonClick()

        Dim ColIndex As Int32


        Try

            ColIndex = tgrQuestoes.ColumnIndex
            Select Case ColIndex

                Case 3
                    glbTituloConsulta = "Alternativas"
                    glbNomeTabela = "AV_Alternativa"
                    glbCampo = "[dsTraduz][dsAlternativa]"
                    glbNomeColunas = "[Alternativa][Descrição] "
                    glbTamanhoColunas = "10 20"
                    glbRetorno = "dsTraduz"
                    glbSQL = "Select dsTraduz, dsAlternativa from AV_Alternativa "
                    glbSQL = glbSQL & " where cdAvaliacao =" & glfArrayQuestionario(tgrQuestoes.RowIndex).Questao_cdAvaliacao
                    glbSQL = glbSQL & " and cdFator =" & glfArrayQuestionario(tgrQuestoes.RowIndex).Questao_cdFator
                    glbSQL = glbSQL & " and cdQuestao =" & glfArrayQuestionario(tgrQuestoes.RowIndex).Questao_cdQuestao
                    glbSQL = glbSQL & " order by cdAvaliacao,cdFator,cdQuestao,cdAlternativa"
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect

            End Select
            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                supTGItemSelect(tgrQuestoes)
                modRotinas.SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If
        Catch Exception As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies cell text on demand from glfArrayQuestionario: column 1 the factor.question
    ''' sequence, 2 the statement, 3 the answer. Row indexes the array directly, which holds because
    ''' CargaAvaliacao sets the row count to the array's upper bound.
    ''' </summary>
    Public Sub tgrQuestoes_Fetch(ByRef Row As Int32, ByRef col As Int16, ByRef Value As String)

        Try
            Select Case col
                Case 1
                    Value = glfArrayQuestionario(Row).Questao_Sequencia
                Case 2
                    Value = glfArrayQuestionario(Row).Questao_Enunciado
                Case 3
                    Value = glfArrayQuestionario(Row).Questao_Resposta
            End Select
        Catch Exception As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Column 1 shows the factor description as tooltip; column 2 shows the full statement only
    ''' when it is longer than 40 characters, otherwise an empty tooltip.
    ''' </summary>
    Public Sub tgrQuestoes_FetchToolTip(ByVal Row As Int32, ByVal col As Int16, ByVal ColumnText As String, ByRef Value As String)

        Try
            If col = 1 Then
                Value = glfArrayQuestionario(Row).Questao_dsFator
            End If

            If col = 2 Then
                If VB6Methods.Len6(glfArrayQuestionario(Row).Questao_Enunciado) > 40 Then
                    Value = glfArrayQuestionario(Row).Questao_Enunciado
                Else
                    Value = ""
                End If
            End If
        Catch Exception As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub tgrQuestoes_Leave()

        Try
            ' Runs the shared field check when focus leaves the grid.
            supValidaCampo(tgrQuestoes)
        Catch Exception As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
    Public Sub tgrQuestoes_Enter()

        Try
            TrocaTab(tabTeste, 1)
        Catch Exception As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Checks an answer typed in column 3 before the grid accepts it. Empty text is allowed and
    ''' clears the answer; other text must occur as "%CODE@" in Questao_Valida after uppercasing, so
    ''' "b" passes for "%A@4|%B@2|" but "c" is refused with Cancel set. An accepted answer is stored
    ''' uppercase and the on-screen points and grade are recomputed.
    ''' </summary>
    Public Sub tgrQuestoes_CellValidate(ByRef Row As Int32, ByRef col As Int16, ByRef Value As String, ByRef Cancel As Boolean)


        Try

            If col = 3 Then
                If Value = "" Then
                    glfArrayQuestionario(Row).Questao_Resposta = UCase(Value)
                Else
                    If InStr(glfArrayQuestionario(Row).Questao_Valida, "%" & UCase(Value) & "@") = 0 Then
                        supSMsgBox("Alternativa não cadastrada.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                End If
                ' Stored before Calcula_NGD_Array runs, because that method reads answers from the
                ' array, not from the grid.
                glfArrayQuestionario(Row).Questao_Resposta = UCase(Value)
                Calcula_NGD_Array(Value)
            End If


        Catch Exception As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
    Public Sub sbbButtonBar_Limpa()

        Try
            ' Same reset as after a save or delete.
            Limpa_form()
        Catch Exception As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub


    ''' <summary>
    ''' Creates the employee selection helper over the name, registration and contract fields, gives
    ''' the question array its one-slot shape so grid refreshes and loops find no questions, and
    ''' starts with save and delete disabled before the common reset.
    ''' </summary>
    Public Sub Form_Load()

        Try

            SelecaoFuncionario = _
                New clsSelecionarFuncionario(Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", False)

            ReDim glfArrayQuestionario(0)

            ajustaPropriedadesPadrao(Me.Form)

            TrocaTab(tabTeste, 0)
            tgrQuestoes.Refresh(0)
            glbCdAtivo = 0
            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False

            Limpa_form()
        Catch Exception As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
    Public Sub Form_Unload(ByRef Cancel As Int16)
        Try

            ' Releases the helper created in Form_Load.
            SelecaoFuncionario.Finalize()

        Catch Exception As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the form to an empty state for a new entry. If both employee fields are enabled they
    ''' are cleared and focus goes to the name; otherwise both are re-enabled and focus goes to the
    ''' registration. Answers in the array are blanked but its questions stay until the next
    ''' CargaAvaliacao; evaluation code and divisor go back to "0", save and delete are disabled and
    ''' the first tab is shown.
    ''' </summary>
    Private Sub Limpa_form()

        Try
            ' Lets pending window messages run before the fields are changed.
            VB6Methods.DoEvents6()
            If txtCdMatricula.Enabled And txtNmFuncionario.Enabled Then
                txtNmFuncionario.Text = ""
                txtCdMatricula.Text = ""
                mskSqContrato.Text = ""

                txtNmFuncionario.Enabled = True
                supVoltaCampo(txtNmFuncionario)
                glbCdPessoa = 0
                lblSituacaoContrato.Caption() = ""
            Else
                txtNmFuncionario.Enabled = True
                txtCdMatricula.Enabled = True
                supVoltaCampo(txtCdMatricula)
                lblSituacaoContrato.Caption() = ""
            End If
            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False
            txtnrNotaFinal.Text = ""
            txtnrPontos.Text = ""
            mskDataEmissao.Text = ""
            mskDataRealizacao.Text = ""
            mskDataDevolucao.Text = ""
            mskDataDigitacao.Text = ""
            mskSequenciaAvaliacao.Text = ""
            mskSituacaoAvaliacao.Text = ""
            mskSituacaoAvaliacao.Description = ""
            chkTreinamento.Value = 0
            chkRevisao.Enabled = True
            chkRevisao.Value = 0
            chkRevisao.Text = "Rea&valiar"
            For x As Int16 = 1 To VB6ArrayMethods.UBound6(glfArrayQuestionario, 1)
                glfArrayQuestionario(x).Questao_Resposta = ""
            Next
            tgrQuestoes.Refresh(0)
            mskObsAvaliador.Text = ""
            mskObsAvaliado.Text = ""
            mskcdAvaliacao.Text = "0"
            mskcdAvaliacao.Description = ""
            msknrDivisorPontos.Text = "0"
            glbCdAtivo = 0
            mskDataAvaliacao.Text = ""
            TrocaTab(tabTeste, 0)
        Catch Exception As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub tabTeste_Changing(ByRef NextTab As Int16, ByRef Cancel As Boolean)

        Try
            ' Blocks the tab change while ValidaTab reports the current page invalid.
            If Not ValidaTab(Form, Me.tabTeste) Then
                Cancel = True
            End If
        Catch Exception As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        ' Hands the hosting form to SUControlador.
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Points divisor of the loaded evaluation, kept as text; "0" means points are not divided.
    ''' </summary>
    Public WithEvents msknrDivisorPontos As SUControls.ISUMask

    Public WithEvents txtnrPontos As SUControls.ISUTextBox

    Public WithEvents txtnrNotaFinal As SUControls.ISUTextBox

    Public WithEvents mskcdAvaliacao As SUControls.ISUMask

    ''' <summary>
    ''' Grid whose cells are supplied by tgrQuestoes_Fetch from glfArrayQuestionario, one row per
    ''' question.
    ''' </summary>
    Public WithEvents tgrQuestoes As SUControls.ISUGrid

    Public WithEvents lblSituacaoContrato As SUControls.ISULabel

    ''' <summary>
    ''' Evaluation date; with registration and contract it keys every AV_Funcionario and AV_Resposta
    ''' query here, always formatted as mm/dd/yyyy in the SQL.
    ''' </summary>
    Public WithEvents mskDataAvaliacao As SUControls.ISUMask

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    ''' <summary>
    ''' A tick asks for a re-evaluation on save; disabled means the original version is being
    ''' viewed.
    ''' </summary>
    Public WithEvents chkRevisao As SUControls.ISUCheckBox

    Public WithEvents mskObsAvaliador As SUControls.ISUMask

    Public WithEvents mskObsAvaliado As SUControls.ISUMask

    Public WithEvents mskDataEmissao As SUControls.ISUMask

    Public WithEvents mskDataRealizacao As SUControls.ISUMask

    Public WithEvents mskDataDevolucao As SUControls.ISUMask

    Public WithEvents mskDataDigitacao As SUControls.ISUMask

    Public WithEvents chkTreinamento As SUControls.ISUCheckBox

    Public WithEvents mskSequenciaAvaliacao As SUControls.ISUMask

    Public WithEvents mskSituacaoAvaliacao As SUControls.ISUMask

    Public WithEvents tabTeste As SUControls.ISUSSTab

    Public WithEvents txtCdMatricula As SUControls.ISUMask

    Public WithEvents txtNmFuncionario As SUControls.ISUMask

    Public WithEvents mskSqContrato As SUControls.ISUMask

End Class
