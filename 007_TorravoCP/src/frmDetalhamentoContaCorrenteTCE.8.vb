' Drives the grid that edits the detail values of one current-account movement, where each row of
' the glfCampoValor recordset is one element: idElementoComum identifies it, idValor holds its
' value and dsDescricao its looked-up text. The grid reads cells through Fetch and checks edits
' through CellValidate and funValidaCarregaDescricaoCampo. Grava runs funPodeGravar, copies each
' row out with subAlimentaGravacaoCampo, fills the contract type, then closes with
' glfGravaAlteracoes set. idOperacaoImplantacaoSld on glfMovimentosCC picks between ordinary
' detailing and balance implantation, and every handler and loop repositions the shared
' glfCampoValor cursor before reading it.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUARQUIVO
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmDetalhamentoContaCorrenteTCE
    Inherits SUControls.SUForm

	''' <summary>
	''' Returns True only when two passes over glfCampoValor both finish. The first pass checks that
	''' each mandatory element holds a value of the kind its id group needs. The second pass runs
	''' funValidaCarregaDescricaoCampo again on every row. On the first failure it shows a message,
	''' points the grid at the failing row and exits with the result still False. An exception also
	''' ends with False, after the translated error has been shown.
	''' </summary>
	Private Function funPodeGravar() As Boolean
		Dim varMensagem As String = ""
		Dim strCampo As String = ""

        Dim varGrupoDespesa As Short
        Dim objDetContribuicoesPrev As New clsDetContribuicoesPrev

		Try

			' Grid events leave the cursor on any row, so each loop starts again from the first
			' one.
			glfCampoValor.MoveFirst()

			While Not glfCampoValor.EOF

                If funElementoObrigatorio(glfCampoValor.FieldByName("idElementoComum").asInteger) Then
                    ' Rows with these ids are read as dates. A date counts as filled only when it
                    ' is later than 01/01/1900, so a default or early date fails.
                    If InInt(glfCampoValor.FieldByName("idElementoComum").asInteger, "47,48,54,56,58,59,61,64,65,67,68,69,70,99,101") Then
                        If glfCampoValor.FieldByName("idValor").asDate > VB6Methods.CDate6("01/01/1900") Then
                            ' Jumping to PodeGravar skips this row's remaining checks and advances
                            ' to the next row.
                            GoTo PodeGravar
                        Else
                            supSMsgBox("O preenchimento do quadro Detalhamento é obrigatório", vbOKOnly + vbExclamation)
                            trgDetalhamento.RowIndex = glfCampoValor.Index
                            subVoltaCampo(trgDetalhamento)
                            Exit Function
                        End If
                    ElseIf InInt(glfCampoValor.FieldByName("idElementoComum").asInteger, "50,60,62,71,74,100") Then
                        If glfCampoValor.FieldByName("idValor").asString <> "" Then
                            GoTo PodeGravar
                        Else
                            supSMsgBox("O preenchimento do quadro Detalhamento é obrigatório", vbOKOnly + vbExclamation)
                            trgDetalhamento.RowIndex = glfCampoValor.Index
                            subVoltaCampo(trgDetalhamento)
                            Exit Function
                        End If
                    ElseIf InInt(glfCampoValor.FieldByName("idElementoComum").asInteger, "57,119,120") Then
                        If glfCampoValor.FieldByName("idValor").asCurrency <> 0 Then
                            GoTo PodeGravar
                        Else
                            supSMsgBox("O preenchimento do quadro Detalhamento é obrigatório", vbOKOnly + vbExclamation)
                            trgDetalhamento.RowIndex = glfCampoValor.Index
                            subVoltaCampo(trgDetalhamento)
                            Exit Function
                        End If
                    ElseIf (glfCampoValor.FieldByName("idElementoComum").asInteger = 20) Then
                        If (glfCampoValor.FieldByName("idValor").asInteger <> 0) OrElse fugExisteFonteRecursoZero() Then
                            GoTo PodeGravar
                        Else
                            supSMsgBox("O preenchimento do campo é obrigatório", vbOKOnly + vbExclamation)
                            trgDetalhamento.RowIndex = glfCampoValor.Index
                            subVoltaCampo(trgDetalhamento)
                            Exit Function
                        End If
                    ElseIf funVerificaCamposImplantacaoDeSaldo() Then
                        GoTo PodeGravar
                    Else
                        Exit Function
                    End If
                Else
                    ' Non-mandatory TRBPPReceita and ValorPatronal rows become required when
                    ' RegimePrevidenciarioObrigatorio accepts the value typed for the
                    ' VTRBPcComando element. In that case a zero amount blocks saving.
                    If InInt(glfCampoValor.FieldByName("idElementoComum").asInteger, enumElementoComum.enumElementoComum_TRBPPReceita & "," &
                                enumElementoComum.enumElementoComum_ValorPatronal) Then

                        varGrupoDespesa = funRetornaValorDigitado(enumElementoComum.enumElementoComum_VTRBPcComando)

                        If objDetContribuicoesPrev.RegimePrevidenciarioObrigatorio(varGrupoDespesa) Then

                            If glfCampoValor.FieldByName("idValor").asCurrency = 0 Then

                                supSMsgBox("O preenchimento do Campo é obrigatório.", vbOKOnly + vbExclamation)
                                trgDetalhamento.RowIndex = glfCampoValor.Index
                                subVoltaCampo(trgDetalhamento)
                                Exit Function

                            End If

                        End If

                    End If

                End If

' Shared target for every row that passed, so the cursor advances exactly once per row.
PodeGravar:
                glfCampoValor.MoveNext()

			End While

            glfCampoValor.MoveFirst()

            ' funValidaCarregaDescricaoCampo can fail with an empty message. The grid is then
            ' repositioned without showing a box.
            While Not glfCampoValor.EOF
                If Not funValidaCarregaDescricaoCampo(glfCampoValor.Index, strCampo, varMensagem) Then
                     If varMensagem <> "" Then
                         supSMsgBox(varMensagem, vbExclamation + vbOKOnly)
                     End If

                    supVoltaCampo(trgDetalhamento)
                    trgDetalhamento.RowIndex = glfCampoValor.Index
                    Exit Function
                End If
                glfCampoValor.MoveNext()
            End While

            funPodeGravar = True

			objDetContribuicoesPrev = Nothing

		Catch objErro As Exception
			supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
		End Try
	End Function

	''' <summary>
	''' Checks the row at the current glfCampoValor position. In the four implantation modes only
	''' ids 9001 and 9002 are tested and every other id passes. Outside those modes any row whose
	''' trimmed value is blank fails. It returns True only when the end of the checks is reached.
	''' </summary>
	Private Function funVerificaCamposImplantacaoDeSaldo() As Boolean
		Try

			funVerificaCamposImplantacaoDeSaldo = False

            If InInt(glfMovimentosCC.FieldByName("idOperacaoImplantacaoSld").asInteger, enumOperacaoImplantacaoSaldo.enumOperacaoImplantacaoSaldo_Altera & "," &
                    enumOperacaoImplantacaoSaldo.enumOperacaoImplantacaoSaldo_Inclui & "," &
                    enumOperacaoImplantacaoSaldo.enumOperacaoImplantacaoSaldo_Exclui & "," &
                    enumOperacaoImplantacaoSaldo.enumOperacaoImplantacaoSaldo_Inalterada) Then

                If InInt(glfCampoValor.FieldByName("idElementoComum").asInteger, "9001") Then
                    ' The amount row 9001 may not be zero.
                    If (glfCampoValor.FieldByName("idValor").asCurrency = 0) Then
					    supSMsgBox("Informe o valor do lançamento.", vbOKOnly + vbExclamation)
					    trgDetalhamento.RowIndex = glfCampoValor.Index
					    subVoltaCampo(trgDetalhamento)
					    Exit Function
                    ElseIf (Not glfNovoItem) AndAlso ((glfMovimentosCC.FieldByName("vlMovimentoDetalhamentos").asCurrency - glfMovimentosCC.FieldByName("vlMovimento").Value) + glfCampoValor.FieldByName("idValor").asCurrency > glfMovimentosCC.FieldByName("VlMovimentoImplantacao").asCurrency) Then
					    supSMsgBox("Valor total dos detalhamentos é maior que o valor do lançamento contábil.", vbOKOnly + vbExclamation)
					    trgDetalhamento.RowIndex = glfCampoValor.Index
					    subVoltaCampo(trgDetalhamento)
					    Exit Function
				    End If
                ElseIf InInt(glfCampoValor.FieldByName("idElementoComum").asInteger, "9002") Then
                    ' The value is uppercased in place, so a typed "d" is stored as "D" before the
                    ' D/C test and stays stored that way.
                    glfCampoValor.FieldByName("idValor").asString = UCase(glfCampoValor.FieldByName("idValor").asString)
                    If (glfCampoValor.FieldByName("idValor").asString <> "D" And glfCampoValor.FieldByName("idValor").asString <> "C") Then
					    supSMsgBox("Informe D (débito) ou C (crédito) no tipo de movimento.", vbOKOnly + vbExclamation)
                        trgDetalhamento.RowIndex = glfCampoValor.Index
					    subVoltaCampo(trgDetalhamento)
					    Exit Function
				    End If
			    End If
		    Else
                ' Trim of a field compared with Nothing treats Nothing as an empty string, so
                ' blank or space-only values fail here.
                If Trim(glfCampoValor.FieldByName("idValor").asString) = Nothing Then
				    supSMsgBox("O preenchimento do quadro Detalhamento é obrigatório", vbOKOnly + vbExclamation)
				    trgDetalhamento.RowIndex = glfCampoValor.Index
				    subVoltaCampo(trgDetalhamento)
				    Exit Function
			    End If
		    End If
		    funVerificaCamposImplantacaoDeSaldo = True

		Catch objErro As Exception
		    supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
		End Try
	End Function
	
	''' <summary>
	''' Runs its body only on the first paint, because glfidPrimeiraVez is cleared at once. In the
	''' four implantation modes the form fields are cleared at that point.
	''' </summary>
	Private Sub Form_Paint() Handles Me.Paint
        If glfidPrimeiraVez = True Then
			glfidPrimeiraVez = False
            If InInt(glfMovimentosCC.FieldByName("idOperacaoImplantacaoSld").asInteger, enumOperacaoImplantacaoSaldo.enumOperacaoImplantacaoSaldo_Altera & "," &
                    enumOperacaoImplantacaoSaldo.enumOperacaoImplantacaoSaldo_Inclui & "," &
                    enumOperacaoImplantacaoSaldo.enumOperacaoImplantacaoSaldo_Exclui & "," &
                    enumOperacaoImplantacaoSaldo.enumOperacaoImplantacaoSaldo_Inalterada) Then
				
				' --- Limpa campos enquanto desenha grid
				supLimpaForm(Me)
			End If
		End If
	End Sub
	
	
	''' <summary>
	''' The identifier grid data is detached from its grid before the reference is dropped. The
	''' form's recordset and parameter references are then released.
	''' </summary>
	Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
		Me.Hide()
		If Not glfGridDataIdentificador Is Nothing Then
			glfGridDataIdentificador.Grid = Nothing
			glfGridDataIdentificador = Nothing
		End If		
		glfTipoDotacao = Nothing
		glfGruposDespesa = Nothing
        glfNaturezaReceita = Nothing
        glfNaturezaDespesa = Nothing
		glfDadosFormulario = Nothing
		glfCampoValor = Nothing
        glfParametrosMovimento = Nothing
        glfLancamentoContabil = Nothing
    End Sub

    ''' <summary>
    ''' Deleting does not remove a record here. It marks the movement with the Exclui operation and
    ''' sets glfGravaAlteracoes, and the form is closed after that. Declining the confirmation
    ''' returns focus to the control that was active before the button.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        If supConfirmaExclusao() Then
            glfMovimentosCC.FieldByName("idOperacaoImplantacaoSld").asInteger = enumOperacaoImplantacaoSaldo.enumOperacaoImplantacaoSaldo_Exclui
            glfGravaAlteracoes = True
            Me.sbbButtonBar.ClosingMessage = False
            supFechaForm2(Me)
        Else
            supVoltaCampo(Me.sbbButtonBar.PreviousActiveControl)
        End If
    End Sub

    ''' <summary>
    ''' Returns True on every path that completes, so it never blocks a save. It only fills
    ''' cdTipoContratacao when the conditions below hold and a contract is found.
    ''' </summary>
    Private Function FunPreencherTipoContratacao() As Boolean

        Dim varCdTipoContratacao As Integer

        ' Se nao é SP, ou exercicio < 2020, ou nao é AREX, ou nao tem o campo no movimento,
        ' nao busca automaticamente
        If (glbUFPrefeitura <> "SP") OrElse (glbExercicio < 2020) OrElse (glfDadosFormulario.FieldByName("cdContaCorrenteTCE").asInteger <> 9) OrElse
                (Not glfMovimentosCC.FieldExists("cdTipoContratacao")) Then
            FunPreencherTipoContratacao = True
            Exit Function
        End If

        ' Nao da erro se nao achou tipo contratacao (pode ser empenho anterior a 2020): deixa em branco
        varCdTipoContratacao = supValorSQL("SELECT Contrato.cdTipoContratacao" & _
                                           "  FROM Empenho" & _
                                           " INNER JOIN ContratoInicial Contrato ON (Contrato.dtAnoContratoInicial = Empenho.dtAnoContrato AND" & _
                                           "                                         Contrato.nrContratoInicial = Empenho.nrContrato AND" & _
                                           "                                         Contrato.cdUnidadeGestora = Empenho.cdUnidadeGestora)" & _
                                           " WHERE Empenho.cdUnidadeGestora = " & glfLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger & _
                                           "   AND Empenho.nrEmpenho = " & funSQLAjustaString_SQLSemConversao(glfMovimentosCC.FieldByName("nrEmpenho").asString) & _
                                           "   AND Empenho.dtAnoEmissao = " & glfMovimentosCC.FieldByName("dtAnoEmissao").asInteger, 512, glbDatabaseMvtoODBC, "cdTipoContratacao", 0)

        ' A result of zero or less leaves any existing cdTipoContratacao unchanged.
        If varCdTipoContratacao > 0 Then
            glfMovimentosCC.FieldByName("cdTipoContratacao").asInteger = varCdTipoContratacao
        End If

        FunPreencherTipoContratacao = True

    End Function

    ''' <summary>
    ''' The order matters: validate, then write every row through subAlimentaGravacaoCampo, then
    ''' fill the contract type, and only then set glfGravaAlteracoes and close. An exception clears
    ''' glfGravaAlteracoes so the caller does not treat the save as done.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        Try

            If funPodeGravar Then

                ' Disabled only once validation has passed, so a failed validation leaves the
                ' button usable.
                sbbButtonBar.ButtonEnabled("Grava") = False
                glfCampoValor.MoveFirst()

                While Not glfCampoValor.EOF
                    subAlimentaGravacaoCampo(glfCampoValor.FieldByName("idElementoComum").asInteger)
                    glfCampoValor.MoveNext()
                End While

                If FunPreencherTipoContratacao() Then
                    glfGravaAlteracoes = True
                    supFechaForm2(Me)
                End If

            End If

            ' Reached on every path without an exception, including a failed validation.
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch objErro As Exception
            glfGravaAlteracoes = False
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the grid values and reloads them according to the operation code. Altera enables
    ''' Exclui and Inalterada disables it, and both reload the maintenance fields. Altera, Inclui
    ''' and Exclui also reload them in the second block and show the remaining implantation balance.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Dim varContador As Integer
        Dim varDescricao As String = ""
        
        Try

            subLimpaValoresGrid()
            If glfMovimentosCC.FieldByName("idOperacaoImplantacaoSld").asInteger = enumOperacaoImplantacaoSaldo.enumOperacaoImplantacaoSaldo_Altera Then
                sbbButtonBar.ButtonEnabled("Exclui") = True
                subAlimentaCamposManutencao()

            ElseIf glfMovimentosCC.FieldByName("idOperacaoImplantacaoSld").asInteger = enumOperacaoImplantacaoSaldo.enumOperacaoImplantacaoSaldo_Inalterada Then
                sbbButtonBar.ButtonEnabled("Exclui") = False
                subAlimentaCamposManutencao()
            Else
                sbbButtonBar.ButtonEnabled("Exclui") = False
            End If
            If InInt(glfMovimentosCC.FieldByName("idOperacaoImplantacaoSld").asInteger, enumOperacaoImplantacaoSaldo.enumOperacaoImplantacaoSaldo_Altera & "," &
                    enumOperacaoImplantacaoSaldo.enumOperacaoImplantacaoSaldo_Inclui & "," &
                    enumOperacaoImplantacaoSaldo.enumOperacaoImplantacaoSaldo_Exclui) Then
                subAlimentaCamposManutencao()
                DirectCast(lblvlSaldoImplantacao, VB6Label).Visible = True
                DirectCast(lbldsSaldoImplantacao, VB6Label).Visible = True
                ' The remaining balance is the implantation value minus what is already detailed.
                ' For example, 1,000.00 minus 400.00 shows as 600.00.
                glfVlSaldoImplantacao = glfMovimentosCC.FieldByName("VlMovimentoImplantacao").asCurrency - glfMovimentosCC.FieldByName("VlMovimentoDetalhamentos").asCurrency
                DirectCast(lblvlSaldoImplantacao, VB6Label).Caption = VB6Methods.Format6(glfVlSaldoImplantacao, "###,###,##0.00", 0, 0)
            Else
                DirectCast(lblvlSaldoImplantacao, VB6Label).Visible = False
                DirectCast(lbldsSaldoImplantacao, VB6Label).Visible = False
            End If
            ' Puts the cursor on the first row's value column, which is number 2 in
            ' enuColunasGrid.
            trgDetalhamento.RowIndex = 1
            trgDetalhamento.ColumnIndex = 2
            ' Descriptions are revalidated for grid rows 0 through Rows() inclusive, except in
            ' Inalterada mode.
            For varContador = 0 To trgDetalhamento.Rows()
                If glfMovimentosCC.FieldByName("idOperacaoImplantacaoSld").asInteger <> enumOperacaoImplantacaoSaldo.enumOperacaoImplantacaoSaldo_Inalterada Then
                    Call funValidaCarregaDescricaoCampo(varContador, varDescricao, "")
                End If
                glfCampoValor.FieldByName("dsDescricao").asString = varDescricao
            Next varContador
            trgDetalhamento.Refresh(0)
            subVoltaCampo(trgDetalhamento)

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch objErro As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
        End Try
    End Sub

    Private Sub trgDetalhamento_CellChange() Handles trgDetalhamento.CellChange
        ' Editing is set up per row, because the editing rules depend on the element shown in that
        ' row.
        subConfiguraEdicaoCelulaGrid(trgDetalhamento.RowIndex)
    End Sub

    Private Sub trgDetalhamento_ButtonClick() Handles trgDetalhamento.ButtonClick
        subChamaConsultaElemento(trgDetalhamento.RowIndex)
    End Sub

    ''' <summary>
    ''' The grid asks for each cell through this handler, and grid row numbers equal glfCampoValor
    ''' indexes. Rows outside 1..Count leave Value untouched. Setting Index here moves the cursor
    ''' that the other handlers share.
    ''' </summary>
    Private Sub trgDetalhamento_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgDetalhamento.Fetch

        If Not (Row < 1 Or Row > glfCampoValor.Count) Then
            glfCampoValor.Index = Row
            Select Case Col
                Case enuColunasGrid.enuColunaGrid_NomeCampo
                    Value = glfCampoValor.FieldByName("dsDescricaoElemento").asString
                Case enuColunasGrid.enucolunagrid_valor
                    ' ValorPatronal and 9001 show grouped amounts with two decimals, so 1234.5
                    ' appears as 1,234.50 with the locale's separators.
                    If InInt(glfCampoValor.FieldByName("idElementoComum").asInteger, enumElementoComum.enumElementoComum_ValorPatronal & "," & 9001) Then
                        Value = VB6Methods.Format6(glfCampoValor.FieldByName("idValor").asCurrency, "#,###,###,##0.00", 0, 0)
                    Else
                        ' Element 119 shows two decimals without grouping. Element 129 shows a
                        ' whole number. idAplicacao is masked with glbMascaraAplicacao only when
                        ' the movement parameters use the application code. Every other element
                        ' shows its raw text.
                        If glfCampoValor.FieldByName("idElementoComum").asInteger = 119 Then
                            Value = VB6Methods.Format6(glfCampoValor.FieldByName("idValor").asCurrency, "##0.00", 0, 0)
                        ElseIf glfCampoValor.FieldByName("idElementoComum").asInteger = 129 Then
                            Value = VB6Methods.Format6(glfCampoValor.FieldByName("idValor").asInteger, "0", 0, 0)
                        ElseIf (glfCampoValor.FieldByName("idElementoComum").asInteger = enumElementoComum.enumElementoComum_idAplicacao) AndAlso (glfParametrosMovimento.UtilizaCodigoAplicacao) Then
                            Value = supEditaMascara(glfCampoValor.FieldByName("idValor").asString, glbMascaraAplicacao)
                        Else
                            Value = glfCampoValor.FieldByName("idValor").asString
                        End If

                    End If

                Case enuColunasGrid.enuColunaGrid_Descricao
                    Value = glfCampoValor.FieldByName("dsDescricao").asString
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Setting KeyAscii to 0 discards the key. For elements 49 and 95 double and single quotes are
    ''' always dropped.
    ''' </summary>
    Private Sub trgDetalhamento_keyPress(ByRef KeyAscii As Short) Handles trgDetalhamento.KeyPress

        glfCampoValor.Index = trgDetalhamento.RowIndex()
        If (glfCampoValor.FieldByName("idElementoComum").asInteger = 49 Or glfCampoValor.FieldByName("idElementoComum").asInteger = 95) Then
            If VB6VariantMethods.Chr6(KeyAscii) = Chr(34) Then KeyAscii = 0                  '  impede que as aspas sejam apresentadas
            If VB6VariantMethods.Chr6(KeyAscii) = "'" Then KeyAscii = 0                  '  impede que as aspas simples sejam apresentadas
            ' In PR and RS only letters, digits and backspace (8) get through for elements 49 and
            ' 95.
            If KeyAscii <> 8 AndAlso (glbUFPrefeitura = "PR" Or glbUFPrefeitura = "RS") Then
                If Not ((KeyAscii >= Asc("0") And KeyAscii <= Asc("9")) Or (KeyAscii >= Asc("A") And KeyAscii <= Asc("Z")) Or (KeyAscii >= Asc("a") And KeyAscii <= Asc("z"))) Then
                    KeyAscii = 0
                    Exit Sub
                End If
            End If
        ElseIf glfCampoValor.FieldByName("idElementoComum").asInteger = 129 Or glfCampoValor.FieldByName("idElementoComum").asInteger = 105 Then
            ' Elements 129 and 105 reject every key, so they cannot be typed into.
            KeyAscii = 0
        End If
    End Sub

    ''' <summary>
    ''' Some ids get fixed answers: idAplicacao follows UtilizaCodigoAplicacao, and the listed ids
    ''' are never mandatory. OrigemRepasse is mandatory only when the ClassificacaoReceita row holds
    ''' a non-blank value. Other ids, and OrigemRepasse when no ClassificacaoReceita row is located,
    ''' are mandatory when PPACC_TCE_Elementos returns idClassificacao 0 for the form's date and
    ''' account.
    ''' </summary>
    Private Function funElementoObrigatorio(ByVal paridElemento As enumElementoComum) As Boolean
        Select Case paridElemento

            Case enumElementoComum.enumElementoComum_idAplicacao
                funElementoObrigatorio = glfParametrosMovimento.UtilizaCodigoAplicacao
                Exit Function

            Case 44, 72, 81, 82, 93, 110, 116, 118, 119, 120, 135
                funElementoObrigatorio = False
                Exit Function

            Case enumElementoComum.enumElementoComum_OrigemRepasse
                ' funPodeGravar is looping over this same recordset. The position is saved before
                ' Locate and restored on both branches so that loop continues from its own row.
                glfCampoValor.SaveIndex()
                If glfCampoValor.Locate("idElementoComum", enumElementoComum.enumElementoComum_ClassificacaoReceita) Then
                    If glfCampoValor.FieldByName("idValor").asString.Trim.ToString.Length > 0 Then
                        glfCampoValor.LoadIndex()
                        funElementoObrigatorio = True
                    Else
                        glfCampoValor.LoadIndex()
                        funElementoObrigatorio = False
                    End If
                    Exit Function
                End If
        End Select

        funElementoObrigatorio = supValorSQL("SELECT idClassificacao " & _
                                             "  FROM PPACC_TCE_Elementos" & _
                                             " WHERE dtAlteracao = " & funSQLAjustaData_SQLSemConversao(glfDadosFormulario.FieldByName("dtAlteracao").asDate) & _
                                             "   AND cdContaCorrenteTCE = " & glfDadosFormulario.FieldByName("cdContaCorrenteTCE").asInteger & _
                                             "   AND idElementoComum = " & paridElemento, _
                                             512, glbDataBasePAODBC, "idClassificacao", 0) = 0
    End Function

    ''' <summary>
    ''' The new text is written into the row first because funValidaCarregaDescricaoCampo reads from
    ''' the recordset. On failure the original value is put back and Cancel keeps the grid in the
    ''' cell. On success the looked-up description is stored.
    ''' </summary>
    Private Sub trgDetalhamento_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgDetalhamento.CellValidate
        Dim varValor As String = ""
        Dim varDescricao As String = ""
        Dim varValorOriginal As String = ""

        Try
            glfCampoValor.Index = Row
            varValorOriginal = glfCampoValor.FieldByName("idValor").asString
            glfCampoValor.FieldByName("idValor").asString = Value
            If Not funValidaCarregaDescricaoCampo(Row, varDescricao, varValor) Then
                If varValor <> "" Then
                    supSMsgBox(varValor, vbExclamation)
                End If
                glfCampoValor.FieldByName("idValor").asString = varValorOriginal

                Cancel = True
            Else
                glfCampoValor.FieldByName("dsDescricao").asString = varDescricao
            End If

            trgDetalhamento.RefreshRow = Row
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch objErro As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the given id when that revenue nature has origin 1 and no child in the hierarchy
    ''' table, meaning a row whose parent is this id and whose id differs from its own parent.
    ''' Otherwise it returns 0. For example, an id with one such child gives 0.
    ''' </summary>
    Private Function funRetornaNaturezaReceitaUltimoNivelTCE(ByVal parIDNaturezaReceita As Integer) As Short
        Dim varStr As String
        Dim varrs As New RecordSetFinanceira

        funRetornaNaturezaReceitaUltimoNivelTCE = 0
        varStr = "           SELECT idNaturezaReceita"
        varStr = varStr & "    FROM Dataview_Natureza_Receita NR"
        varStr = varStr & "   WHERE idOrigemNatureza = 1"
        varStr = varStr & "     AND NOT EXISTS (SELECT 1"
        varStr = varStr & "                       FROM Dataview_Natureza_Receita DNR,"
        varStr = varStr & "                            " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaReceita HNR"
        varStr = varStr & "                      WHERE HNR.idNaturezaReceita = DNR.idNaturezaReceita"
        varStr = varStr & "                        AND DNR.idOrigemNatureza = NR.idOrigemNatureza"
        varStr = varStr & "                        AND HNR.idNaturezaReceita <> HNR.idNaturezaReceitapai"
        varStr = varStr & "                        AND DNR.idNaturezaReceitapai = NR.idNaturezaReceita)"
        varStr = varStr & "     AND NR.idNaturezaReceita = " & parIDNaturezaReceita

        varrs.ExecSQL(varStr, CType(2, enuBancoFinanceira))

        If Not varrs.EOF Then
            funRetornaNaturezaReceitaUltimoNivelTCE = parIDNaturezaReceita
        End If

    End Function

    ''' <summary>
    ''' True for Inclui, Altera and Exclui only. Unlike the test in
    ''' funVerificaCamposImplantacaoDeSaldo, Inalterada is left out.
    ''' </summary>
    Private Function funFoiChamadaPelaImplantacao() As Boolean

        funFoiChamadaPelaImplantacao = glfMovimentosCC.FieldByName("idOperacaoImplantacaoSld").asInteger = enumOperacaoImplantacaoSaldo.enumOperacaoImplantacaoSaldo_Inclui OrElse _
                                       glfMovimentosCC.FieldByName("idOperacaoImplantacaoSld").asInteger = enumOperacaoImplantacaoSaldo.enumOperacaoImplantacaoSaldo_Altera OrElse _
                                       glfMovimentosCC.FieldByName("idOperacaoImplantacaoSld").asInteger = enumOperacaoImplantacaoSaldo.enumOperacaoImplantacaoSaldo_Exclui


    End Function

    ''' <summary>
    ''' Runs the filter-field service for TipoDespesaRPPS. parRetorno is written only when Consultar
    ''' returns True, so on False or on an error the caller's value is left unchanged.
    ''' </summary>
    Public Function fugConsultaTipoDespesaRPPS(ByRef parRetorno As Integer) As Boolean

        Try
            Dim serv As GARMETIX.Financeira.Aplicacao.ICampoFiltroServico = GARMETIX.Financeira.FM.Aplicacao.CampoFiltroFactory.Obter(GARMETIX.Financeira.Dominio.enuCamposDoFiltro.TipoDespesaRPPS, glbDataBaseCPODBC, glbDataBasePAODBC, glbDatabaseMvtoODBC, False)
            Dim resultado As New GARMETIX.Financeira.Aplicacao.ParametrosCampoFiltroPadrao

            If serv.Consultar(resultado) Then
                parRetorno = resultado.Codigo
                Return True
            Else
                Return False
            End If
        Catch objErro As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns the selected bank's Bacen code as text, or an empty string when no bank comes back.
    ''' Passing through CInt drops leading zeros, so 001 comes back as 1.
    ''' </summary>
    Private Function funConsultaBanco() As String
        Dim objBanco As New GARMETIX.Financeira.Aplicacao.BancoServico(False)
        Dim objBancoViewModel As GARMETIX.Financeira.Aplicacao.BancoViewModel

        objBancoViewModel = objBanco.Consultar(False, glbDataBasePAODBC)

        If Not objBancoViewModel Is Nothing Then
            funConsultaBanco = CInt(objBancoViewModel.CodigoBacen)
        Else
            funConsultaBanco = ""
        End If


    End Function

    ''' <summary>
    ''' Returns the short name of the bank with the given code, or an empty string when none is
    ''' found.
    ''' </summary>
    Private Function funProcuraBanco(ByVal parBanco As Short) As String

        Dim objBanco As New GARMETIX.Financeira.Aplicacao.BancoServico(False)

        Dim objBancoViewModel As GARMETIX.Financeira.Aplicacao.BancoViewModel

        objBancoViewModel = objBanco.ObterPorCodigo(parBanco, glbDataBasePAODBC)

        If Not objBancoViewModel Is Nothing Then
            funProcuraBanco = objBancoViewModel.NomeReduzido
        Else
            funProcuraBanco = ""
        End If


    End Function

    ''' <summary>
    ''' Maps a complement-source id to its code, giving 0 when no record is found.
    ''' </summary>
    Private Function FunRetornaCodigoComplementoFonte(ByVal parId As Integer) As Integer
        Dim objComplementoFonte As New GARMETIX.Financeira.Aplicacao.ComplementoFonteServico(False)

        Dim objComplementoFonteViewModel As GARMETIX.Financeira.Aplicacao.ComplementoFonteViewModel

        objComplementoFonteViewModel = objComplementoFonte.Obter(parId, glbDataBasePAODBC)

        If Not objComplementoFonteViewModel Is Nothing Then
            FunRetornaCodigoComplementoFonte = objComplementoFonteViewModel.cdComplemento
        Else
            FunRetornaCodigoComplementoFonte = 0
        End If

    End Function


    ''' <summary>
    ''' Column numbers of trgDetalhamento used by Fetch. Limpa relies on the value column being 2.
    ''' </summary>
    Friend Enum enuColunasGrid
        enuColunaGrid_NomeCampo = 1
        enucolunagrid_valor = 2
        enuColunaGrid_Descricao = 3
    End Enum

    ''' <summary>
    ''' Column numbers of a second grid: nature code and description, debit, credit, balance and
    ''' entry amount.
    ''' </summary>
    Friend Enum enumColunasGridIdentificador
        enuColunaGrid_CdNaturezaReceita = 1
        enuColunaGrid_dsNaturezaReceita = 2
        enuColunaGrid_vlDebito = 3
        enuColunaGrid_vlCredito = 4
        enuColunaGrid_vlSaldo = 5
        enuColunaGrid_vlLancamento = 6
    End Enum

End Class
