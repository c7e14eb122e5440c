' Maintains fixed payroll entries, called verbas, for the form. It prints per-level totals for
' grouped lotação reports and grows the grid-backed arrays that hold entries and verbas. It also
' resets the form for each entry mode (by matrícula, by value or by verba) and validates the verba
' code and date fields as the user leaves them. Grid row counts are kept equal to the upper bound
' of the second dimension of LocMovimento or locVerbas, so index 0 is never shown. Verbas 1003 and
' 1280 follow their own date rules and need a motivo from InstalacaoGeral.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUSQL
Imports VBLibrary.DAORecordset
Imports VBLibrary.VB6Collection
Imports SUControls

Partial Public Class clrMovimentoFixo
    Inherits SUControlador

    ' Objeto de seleção de funcionários - adição em 18/01/2006

    Public WithEvents txtValorDe As ISUMask
    ''' <summary>
    ''' Upper end of the value filter. Limpa_form clears it in every mode and re-enables it with
    ''' txtValorDe whenever matrícula mode is not selected.
    ''' </summary>
    Public WithEvents txtValorAte As ISUMask
    Public WithEvents CmdBotaoConsultaEspecifica As ISUCommandButton

#Region "Imprimir"
    ''' <summary>
    ''' Prints the cargo heading as "code - description" plus a blank line, then resets
    ''' locQuebrouCargo to 0 so the next cargo break starts fresh. glbSQL is used here only as a
    ''' scratch buffer for the line text.
    ''' </summary>
    Private Sub ImprimeNomeCargo(parCdCargo As Short, parDsCargo As String)
        glbSQL = parCdCargo & " - " & parDsCargo
        supImprimeLinha(glbSQL, "<N>")
        supImprimeLinha("", "")
        locQuebrouCargo = 0
    End Sub

    ''' <summary>
    ''' Prints the lotação heading for levels 1 through parNivel. Each name is indented by as many
    ''' spaces as its stored level, so level 3 is preceded by three spaces. A level cleared by
    ''' Inicializar_Array_De_Niveis has level 0 and an empty name, so it prints as an empty line.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(parNivel As Short)
        Dim locCont As Short
        For locCont = 1 To parNivel
            glbSQL = String6(locTabNiveis(locCont).Nivel, " ") & locTabNiveis(locCont).nome
            supImprimeLinha(glbSQL, "<N>")
        Next
        supImprimeLinha("", "")
    End Sub
    'Imprimir Totais por nivel de quebra
    Private Sub Imprimir_Totais_Por_Nivel(Nivel As Short)
        Dim locCont As Short
        Dim locNomeLinha As New VB6FixedString(41)
        Dim locLinha As String

        ' Totals are printed only for levels within the configured totalisation depth. Deeper
        ' levels still accumulate but are never printed.
        If Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao Then
            'Grupo U - Inicio - Salto de página exibe total
            If snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina And (Not (glbSaltouPagina)) Then
                ' A page jump is requested only when the current break level is at or above the
                ' page-break level and no jump has already happened for this break. -1 is the VB
                ' True value.
                locSaltarDePagina = -1
            End If
            'Grupo U - Fim
            locImprimeCabecalho = -1
            ' The level name goes into a 41-character fixed field so it lines up with the 41 blank
            ' columns used on the continuation lines.
            locNomeLinha.Value = locTabNiveis(Nivel).nome
            For locCont = 1 To UBound6(ArrayValorVerbas, 2)
                ' Only verbas with a positive accumulated amount get a line, so zero and negative
                ' totals are omitted.
                If ArrayValorVerbas(Nivel, locCont) > 0 Then
                    ' While the level name has not been printed yet, the first verba line carries
                    ' it, preceded by a blank line. Clearing the name afterwards sends the rest of
                    ' the verbas into the padded branch below.
                    If locNomeLinha.Value <> Space(41) Then
                        supImprimeLinha("", "")
                        ' Layout: name (41), space, verba number formatted to 4 characters, "-",
                        ' description padded to 26 characters, four spaces, then the amount
                        ' formatted with two decimals and right-aligned in 10 characters.
                        locLinha = locNomeLinha.Value & " " & Format6(Format6(locCont, "@@@@", 0, 0), "!!!!", 0, 0) & "-" & ArrayDescricaoVerbas(locCont).Value & Space(26 - Len6(ArrayDescricaoVerbas(locCont).Value)) & "    " & Format6(Format6(ArrayValorVerbas(Nivel, locCont), "###,##0.00", 0, 0), "@@@@@@@@@@", 0, 0)
                        supImprimeLinha(locLinha, "<N>")
                        locNomeLinha.Value = ""
                    Else
                        locLinha = String6(41, " ") & " " & Format6(Format6(locCont, "@@@@", 0, 0), "!!!!", 0, 0) & "-" & ArrayDescricaoVerbas(locCont).Value & Space(26 - Len6(ArrayDescricaoVerbas(locCont).Value)) & "    " & Format6(Format6(ArrayValorVerbas(Nivel, locCont), "###,##0.00", 0, 0), "@@@@@@@@@@", 0, 0)
                        supImprimeLinha(locLinha, "")
                    End If
                End If
            Next
        End If
    End Sub

#End Region

    Private Sub IncluiNovaLinha()
        ' Rows are added only outside value mode. Value mode shows trgDataControl instead of the
        ' movement grid.
        If optValor.Value = False Then
            'se incluir então dimenciona + 1
            ReDim Preserve LocMovimento(30, UBound6(LocMovimento, 2) + 1)
            ReDim Preserve LocDtInicioValidade(UBound6(LocMovimento, 2) + 1)
            ReDim Preserve locDtFimValidade(UBound6(LocMovimento, 2) + 1)
            ReDim Preserve locInSuspenso(UBound6(locInSuspenso, 1) + 1)
            trgMovimento.Rows = UBound6(LocMovimento, 2)
            ' In matrícula mode the new row is prefilled with the employee's matrícula (column 1)
            ' and contract sequence (column 2), and the cursor moves to column 4. In verba mode
            ' only the verba code from the field goes into column 4.
            If optMatricula.Value = True Then
                LocMovimento(1, UBound6(LocMovimento, 2)) = LoccdMatricula
                LocMovimento(2, UBound6(LocMovimento, 2)) = Val(mskSqContrato.Text)
                trgMovimento.ColumnIndex = 4
            Else
                LocMovimento(4, UBound6(LocMovimento, 2)) = mskcdVerba.Text
            End If
        End If
    End Sub

    Private Sub IncluiNovaLinhaVerba()
        ' Same growth rule as the movement rows: the row count is the upper bound of the second
        ' dimension, and index 0 stays unused.
        ReDim Preserve locVerbas(2, UBound6(locVerbas, 2) + 1)
        trgVerbas.Rows = UBound6(locVerbas, 2)
        trgVerbas.Refresh(0)
    End Sub

    Private Sub Inicializar_Array_De_Niveis(Nivel As Short, ZeraNivel As Short)
        Dim locCont As Short
        ' A nonzero ZeraNivel empties the level. The empty cdLotacao marks that this accumulator
        ' holds nothing to print.
        If ZeraNivel Then 'zera nível inferior
            locTabNiveis(Nivel).Nivel = 0
            locTabNiveis(Nivel).cdLotacao = "" 'sinaliza que o totalizador não tem valor
            locTabNiveis(Nivel).nome = ""
        Else
            'passa valores de cada nivel para totalizador
            locTabNiveis(Nivel).Nivel = Nivel
            ' Otherwise the level is filled from the current record of snpControleQuebra. Its name
            ' is the lotação code shaped by LocMascara, then "-", then the lotação name.
            locTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
            '------------------------------------------------------------------
            locTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra("cdLotacao").Value, LocMascara.Value) & "-" & snpControleQuebra("nmLotacao").Value
            '------------------------------------------------------------------
        End If

        ' The accumulators for this level are zeroed for verbas 1 to 9999, except level 0.
        ' ArrayValorVerbas must therefore span at least 9999 in its second dimension.
        If Nivel <> 0 Then
            For locCont = 1 To 9999
                ArrayValorVerbas(Nivel, locCont) = 0
            Next
        End If
    End Sub

    ''' <summary>
    ''' Loads cdMotivoEvolucaoFaixa from the first InstalacaoGeral row into locMotivo. A failed
    ''' query, an empty table or a null column all give 0, which mskCdVerba_Leave treats as "not
    ''' configured".
    ''' </summary>
    Private Sub LerMotivoEvolucaoSalarial()
        Dim rsMotivoEvolucaoSalarial As DAORecordset


        glbSQL = "Select * from InstalacaoGeral"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SOMENTE_LEITURA, glbPlataforma, rsMotivoEvolucaoSalarial) Then
            locMotivo = 0
            Exit Sub
        End If

        If rsMotivoEvolucaoSalarial.EOF Then
            locMotivo = 0
        Else
            locMotivo = CShort(If(IsNull(rsMotivoEvolucaoSalarial("cdMotivoEvolucaoFaixa").Value), 0, rsMotivoEvolucaoSalarial("cdMotivoEvolucaoFaixa").Value))
        End If

        rsMotivoEvolucaoSalarial.Close()
    End Sub

    '-- Limpa o formulário em tempo de execução
    Private Sub Limpa_form()

        '30/01/03 - Feito a alteração para que seja validada a
        'matrícula e/ou parâmetros somente e não o SqMov

        LocMantemFormAberto = False
        'Tipo inclusão
        locCancelaProcesso = 0
        ' Saving and deleting stay disabled after a reset, while printing and selecting are always
        ' re-enabled.
        locClickAto = 0

        lblNmFuncionario.Caption = ""
        sbbButtonBar.Buttons.Item("Grava").Enabled = False
        sbbButtonBar.Buttons.Item("Exclui").Enabled = False
        sbbButtonBar.Buttons.Item("Imprime").Enabled = True
        sbbButtonBar.Buttons.Item("Seleciona").Enabled = True
        optMatricula.Enabled = True
        optValor.Enabled = True
        optVerba.Enabled = True
        mskcdVerba.Enabled = True
        txtValor.Enabled = True
        mskDtInicioValidade.Enabled = True
        msknrOcorrencia.Enabled = True
        cboSituacao.Enabled = True
        mskdtInicioMovto.Enabled = True

        'Limpa o formulário para nova inclusão
        mskcdVerba.Clear()
        txtValor.Clear()
        lblNmFuncionario.Caption = ""
        mskDtInicioValidade.Clear()
        msknrOcorrencia.Clear()
        cboSituacao.ListIndex = 0
        mskDataDe.Clear()
        mskDataAte.Clear()
        txtIntervaloDe.Clear()
        txtIntervaloAte.Clear()
        txtValorDe.Clear()
        txtValorAte.Clear()

        ' Resets the movement array to zero rows and the grid to match, keeping the row-count
        ' invariant that IncluiNovaLinha relies on.
        ReDim LocMovimento(30, 0)
        trgMovimento.Rows = 0
        trgMovimento.Refresh(0)

        ' Focus goes to chkDataInicio when the print panel is open. Otherwise, in value or verba
        ' mode, it returns to the verba code field.
        If pnlImprime.Visible = False Then
            If optValor.Value = True Or optVerba.Value = True Then
                supVoltaCampo(mskcdVerba)
            End If
        Else
            supVoltaCampo(chkDataInicio)
        End If

        ' From here to the end, any error is ignored, including the one from closing the
        ' data-control snapshot when it is not open.
        On Error Resume Next
        If optValor.Value = True Then
            snpDataControl.Close()
            If trgDataControl.Rows > 0 Then
                trgDataControl.Rows = 0
            End If
            trgDataControl.Refresh(0)
        End If

        If optMatricula.Value = True Then
            trgMovimento.Visible = True
            trgDataControl.Visible = False
            ' If the employee fields are already editable, they are emptied and focus goes to the
            ' name field. If not, they and the specific-query button are re-enabled and focus goes
            ' to the matrícula field.
            If txtCdMatricula.Enabled And txtNmFuncionario.Enabled Then
                txtNmFuncionario.Clear()
                txtCdMatricula.Clear()
                mskSqContrato.Clear()
                mskDtMov.Clear()
                txtNmFuncionario.Enabled = True
                supVoltaCampo(txtNmFuncionario)
            Else
                txtNmFuncionario.Enabled = True
                txtCdMatricula.Enabled = True
                CmdBotaoConsultaEspecifica.Enabled = True
                chkTodasVerbas.Enabled = True
                supVoltaCampo(txtCdMatricula)
            End If
        Else

            mskDtMov.Clear()

            txtValorDe.Enabled = True
            txtValorAte.Enabled = True

            If optValor.Value = True Then
                fraGera.Enabled = True
                chkGera.Enabled = True
                chkSubstitui.Enabled = True
                ' The Valor, Ocorrência and Situação substitution options are usable only while
                ' "Substitui" is checked.
                chkValor.Enabled = chkSubstitui.Value
                chkOcorrencia.Enabled = chkSubstitui.Value
                chkSituacao.Enabled = chkSubstitui.Value

                trgMovimento.ColumnStyle(1) = 34
                trgMovimento.ColumnStyle(2) = 34
                trgMovimento.Visible = False
                trgDataControl.Visible = True
                chkTodasVerbas.Enabled = True
            Else
                trgMovimento.Visible = True
                trgDataControl.Visible = False
            End If
        End If

        Exit Sub

    End Sub

    Public Sub mskCdVerba_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try

            Select Case KeyCode

                Case 112 'Help

            End Select
        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskCdVerba_Leave()
        Dim strNmVerba As String = ""
        Try


            ' Validation is skipped when focus moves to a mode option button, so switching modes
            ' is never blocked by an incomplete verba code.
            If Form.ActiveControl6 Is optMatricula Then Exit Sub
            If Form.ActiveControl6 Is optValor Then Exit Sub
            If Form.ActiveControl6 Is optVerba Then Exit Sub

            If Not (supValidaCampo(mskcdVerba)) Then
                Exit Sub
            End If

            If mskcdVerba.Text = "" Then 'Verifica se o campo foi preenchido
                supSMsgBox("Informe o código da verba.", vbExclamation)
                supVoltaCampo(mskcdVerba)
                Exit Sub
            End If


            'Encontra a descrição da verba
            strNmVerba = Procuraverba(mskcdVerba.Text, "A")
            If strNmVerba = "" Then
                supSMsgBox("Verba não cadastrada!", vbExclamation)

                supVoltaCampo(mskcdVerba)
                Exit Sub
            End If

            'verificar se não é verba do calendario
            If ProcuraArrayCalendario(mskcdVerba.Text) Then
                supSMsgBox("Verba não permitida está na instalação do calendário!", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskcdVerba)
                Exit Sub
            End If

            If fugidVerbaMovimentoGerado(CShort(Val(mskcdVerba.Text))) Then
                supSMsgBox("A verba está vinculada ao tipo de processo Movimento Variável Gerado e não pode ser utilizada.", vbExclamation)
                supVoltaCampo(mskcdVerba)
                Exit Sub
            End If

            ' When cargos e salários is in use, verbas 1003 and 1280 also need a motivo in
            ' InstalacaoGeral. A motivo of 0, including a failed read, rejects the verba.
            If locinUsoCargosSalarios = True Then
                If Val(mskcdVerba.Text) = 1003 Or Val(mskcdVerba.Text) = 1280 Then
                    Call LerMotivoEvolucaoSalarial()
                    If locMotivo = 0 Then
                        supSMsgBox("Motivo evolução faixa não informado na parametrização de cargos e salários!", vbExclamation)
                        supVoltaCampo(mskcdVerba)
                        Exit Sub
                    End If

                End If

            End If

            If funVerbaInvalida(CShort(mskcdVerba.Text)) Then
                supVoltaCampo(mskcdVerba)
                Exit Sub
            End If

            ' SetarValores runs only after every check has passed. The verba's description is then
            ' shown in the label beside the field.
            Call SetarValores()

            lblNmFuncionario.Caption = strNmVerba

        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub

    ''' <summary>
    ''' Rejects verbas 1039 and 1042 with a message and returns True. Every other code returns False
    ''' without a message.
    ''' </summary>
    Private Function funVerbaInvalida(parVerba As Short) As Boolean
        funVerbaInvalida = False
        If parVerba = 1039 Or parVerba = 1042 Then 'Verbas de Base de INSS para Fusex
            supSMsgBox("Verba de Base para o INSS deve ser informada na funcionalidade de Movimento de Múltiplo Vínculo.", vbExclamation)
            funVerbaInvalida = True
        End If
    End Function

    ''' <summary>
    ''' Returns True when at least one TIPO_RESTITUICAO_PGTO_IND row lists cdVerba as its
    ''' restitution verba. It returns False when there is no such row or the query cannot be
    ''' created.
    ''' </summary>
    Private Function funVerbaRestPgtoIndevido(ByVal cdVerba As Short) As Boolean
        Dim rsCodigosRestituicaoRescisao As DAORecordset

        funVerbaRestPgtoIndevido = False
        glbSQL = "SELECT trpi.* FROM TIPO_RESTITUICAO_PGTO_IND trpi "
        glbSQL = glbSQL & " WHERE trpi.CD_VERBA_RESTITUICAO = " & cdVerba

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SOMENTE_LEITURA, glbPlataforma, rsCodigosRestituicaoRescisao) Then
            Exit Function
        End If

        If Not rsCodigosRestituicaoRescisao.EOF Then
            funVerbaRestPgtoIndevido = True
        End If

    End Function

    Public Sub mskdtInicioMovto_Enter()
        Try

            If mskdtInicioMovto.Text = "" Then
                ' An empty start field defaults to the month and year of the payroll reference
                ' date, in mm/yyyy form.
                mskdtInicioMovto.Text = Format6(glbDtRef, "mm/yyyy", 0, 0)
            End If

        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskdtInicioMovto_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try

            Select Case KeyCode


                Case 112 'Help

            End Select
        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskdtInicioMovto_Leave()
        Try


            ' The date check is skipped until both the verba code and this field are filled.
            If Not (supValidaCampo(mskdtInicioMovto)) Then Exit Sub

            If Not (supCampoPreenchido(mskcdVerba)) Then Exit Sub

            If Not (supCampoPreenchido(mskdtInicioMovto)) Then Exit Sub

            If Not (supValidaData(mskdtInicioMovto, mskdtInicioMovto)) Then
                Exit Sub
            End If

            If mskdtInicioMovto.Text <> "" Then

                ' The field holds only month and year, so "01/" is prefixed to make a full date.
                ' "MM/AAAA" is checked as "01/MM/AAAA".
                If Not (IsDate6("01/" & mskdtInicioMovto.Text)) Then
                    supSMsgBox("Data de início movto inválida!", vbExclamation)
                    supVoltaCampo(mskdtInicioMovto)
                    Exit Sub
                End If

                ' A start month earlier than the reference date is refused for every verba except
                ' 1003 and 1280, which may be earlier.
                If CDate6("01/" & mskdtInicioMovto.Text) < CDate6(glbDtRef) Then

                    If Not (mskcdVerba.Text = "1003" Or mskcdVerba.Text = "1280") Then

                        supSMsgBox("Data de início não deve ser menor do que a data da folha!", vbExclamation)
                        supVoltaCampo(mskdtInicioMovto)

                    End If
                End If
            End If

        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskDtInicioValidade_Enter()
        Try


            If mskDtInicioValidade.Text = "" Then
                ' An empty validity start defaults to the first day of the month typed in the
                ' movement start field.
                mskDtInicioValidade.Text = "01" & "/" & mskdtInicioMovto.FormattedText
            End If

        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskDtInicioValidade_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try

            Select Case KeyCode


                Case 112 'Help

            End Select
        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskDtInicioValidade_Leave()

        Try


            If Not (supValidaCampo(mskDtInicioValidade)) Then Exit Sub


            If Not (supCampoPreenchido(mskDtInicioValidade)) Then Exit Sub


            If Not (supValidaData(mskDtInicioValidade, mskDtInicioValidade)) Then Exit Sub

            If Not (supValidaCampo(mskDtInicioValidade)) Then Exit Sub


            If Not (supCampoPreenchido(mskcdVerba)) Then Exit Sub


            If (mskDtInicioValidade.Text <> "") Then

                If Not (IsDate6(mskDtInicioValidade.Text)) Then
                    supSMsgBox("Data de início inválida!", vbExclamation)
                    supVoltaCampo(mskDtInicioValidade)
                    Exit Sub
                End If


                ' The rule is reversed for verbas 1003 and 1280: their validity start may not be
                ' after the reference date. All other verbas may not start before it.
                If (mskcdVerba.Text = "1003") Or (mskcdVerba.Text = "1280") Then
                    If CDate6(mskDtInicioValidade.Text) > CDate6(glbDtRef) Then
                        supSMsgBox("Data de início não deve ser maior do que a data da folha!", vbExclamation)
                        supVoltaCampo(mskDtInicioValidade)
                        Exit Sub
                    End If
                Else
                    If CDate6(mskDtInicioValidade.Text) < CDate6(glbDtRef) Then
                        supSMsgBox("Data de início não deve ser Menor do que a data da Folha", vbExclamation)
                        supVoltaCampo(mskDtInicioValidade)
                        Exit Sub
                    End If
                End If
            Else
                supSMsgBox("Data inválida!", vbExclamation)
                supVoltaCampo(mskDtInicioValidade)
                Exit Sub
            End If


            ' The date is passed as both ends of the range checked against the payroll movement.
            If VerificaDataMovimentoFolha(mskDtInicioValidade.Text, mskDtInicioValidade.Text) Then

                If VerificaCalculoFechado(-1, 9) Then
                    ' veio da controle
                End If


            End If

        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskDtMov_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try

            Select Case KeyCode


                Case 112 'Help

            End Select
        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskDtMov_Leave()
        Try

            If Not (supValidaCampo(mskDtMov)) Then Exit Sub

            ' An empty movement date is accepted. Only a filled value goes through date
            ' validation.
            If mskDtMov.Text = "" Then
                Exit Sub
            End If

            If Not (supValidaData(mskDtMov, mskDtMov)) Then Exit Sub


        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub msknrOcorrencia_Leave()

        Try

            ' Leaving toward the matrícula or value option skips the default. Leaving toward the
            ' verba option does not.
            If Form.ActiveControl6 Is optMatricula Then Exit Sub
            If Form.ActiveControl6 Is optValor Then Exit Sub

            If Not (supValidaCampo(msknrOcorrencia)) Then Exit Sub


            ' An empty occurrence count is filled with 999.
            If msknrOcorrencia.Text = "" Then
                msknrOcorrencia.Text = "999"
            End If

        Catch exc As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
