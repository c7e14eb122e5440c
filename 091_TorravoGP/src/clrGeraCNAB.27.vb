' Assembles parts of a CNAB 240 payroll file: it looks up scale contents, maps pay items
' ("verbas") by employment link, gathers the general, birthday and per-employee messages,
' validates the message code fields, and writes segment E detail lines. Most methods work on the
' employee row in snpSelecao, the competence month typed in mskdtMovimento and the calculation
' type in locTpCalculo. subGeraDetalheSegmento_E also reads the bank, lot and sequence numbers and
' the open output file, and it advances the shared record and lot counters. Database access goes
' through supCreateRecordset, which fills either the recordset passed in or glbSnapShot.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBRUN = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Febraban
Partial Public Class clrGeraCNAB
	Inherits SUControlador
	
	''' <summary>
	''' Returns dsContent for the given scale code, or a single space when the row is missing or the
	''' query fails. On failure it also resets the mouse pointer.
	''' </summary>
	Private Function BuscaConteudo(ByVal PEscala As Object) As String
		Dim snpSelecao As VBLibrary.DAORecordset
		Dim MSQL As String
		
		MSQL = "select dsConteudo from Escala where cdEscala = " & PEscala
		BuscaConteudo = " "
        ' The scale code is concatenated straight into the SQL, so a non-numeric value produces an
        ' invalid statement, and the method then returns " ".
        If Not supCreateRecordset(MSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, modSUSQL.glbPlataforma, snpSelecao) Then
			VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
			Exit Function
		End If
		If Not snpSelecao.EOF Then
			BuscaConteudo = snpSelecao.Fields("dsConteudo").Value
		End If
		snpSelecao.Close()
	End Function

	''' <summary>
	''' Fills LocMensagemGeral, LocMensagemAniversario and locMensagemEspecifica for the employee in
	''' snpSelecao, cutting each text taken from the Texto table to 48 characters.
	''' </summary>
	Private Sub subBuscaMensagem()
		Dim snpMensagem As VBLibrary.DAORecordset
		Dim ldtMovimento As Object
		
		Try
			' The three messages are cleared first so that values from an earlier call are not
			' reused when this call exits early.
			LocMensagemGeral = ""
			LocMensagemAniversario = ""
			locMensagemEspecifica = ""
			
			' Nothing is looked up when both message codes are zero and the priority list is
			' empty. All three messages then stay "".
			If Val(mskcdMensagemGeral.Text) = 0 And Val(Me.mskcdMensagemAniversario.Text) = 0 AndAlso Me.lstPrioridade.ListCount = 0 Then
				Exit Sub
			End If
			
			' The movement field holds only month and year, so "01/" is prefixed to build the
			' first day of that month.
			ldtMovimento = VB6Methods.Format6("01/" & Me.mskdtMovimento.FormattedText, "dd/mm/yyyy", 0, 0)
			' The birthday message applies only when the employee's birth month equals the
			' movement month. For example, a birth date in March and a movement of 03/yyyy
			' qualify. This text is read from glbDatabase, not the company database.
			If Month(snpSelecao.Fields("DtNascimento").Value) = Month(ldtMovimento) AndAlso Val(Me.mskcdMensagemAniversario.Text) <> 0 Then 
				glbSQL = "Select * from Texto where cdTexto = " & Val(mskcdMensagemAniversario.Text)
				If Not supCreateRecordset(glbSQL, 0, glbDatabase, modSUSQL.glbDataBaseODBC, TipoRecordset.snpDynaset, modSUSQL.glbPlataforma, snpMensagem) Then Exit Sub

				If Not snpMensagem.EOF Then
					LocMensagemAniversario = Trim(Left(snpMensagem.Fields("dsTexto").Value, 48))
				Else
					LocMensagemAniversario = " "
				End If
				snpMensagem.Close()
			End If
			
			If Val(mskcdMensagemGeral.Text) <> 0 Then 
				glbSQL = "Select * from Texto where cdTexto = " & Val(mskcdMensagemGeral.Text)
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, snpMensagem) Then Exit Sub
				If Not snpMensagem.EOF Then
					LocMensagemGeral = Trim(Left(snpMensagem.Fields("dsTexto").Value, 48))
				Else
					LocMensagemGeral = " "
				End If
				snpMensagem.Close()
			End If
			' The employee-specific message is keyed by registration number and contract sequence.
			glbSQL = "Select * from FuncionarioMensagem where cdMatricula = " & snpSelecao.Fields("cdMatricula").Value & " and sqContrato =" & snpSelecao.Fields("sqContrato").Value
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, snpMensagem) Then Exit Sub
			If Not snpMensagem.EOF Then
				' Both dates are formatted as "yyyy/mm", so the string comparison is
				' chronological. A validity of "2024/03" passes for a movement of "2024/02" but
				' not for "2024/04". An expired message leaves locMensagemEspecifica at "".
				If (VB6Methods.Format6(snpMensagem.Fields("dtValidade").Value, "yyyy/mm", 0, 0) >= VB6Methods.Format6("01/" & Me.mskdtMovimento.FormattedText, "yyyy/mm", 0, 0)) Then
					' A calculation type of 0 applies to every calculation. Any other value
					' applies only when it equals locTpCalculo, and a non-matching type gives a
					' single space.
					If snpMensagem.Fields("cdTipoCalculo").Value = 0 Then
						' A positive cdtexto points to a stored text. Otherwise the free text in
						' dsMensagem is used.
						If snpMensagem.Fields("cdtexto").Value > 0 Then
							glbSQL = "Select * from Texto where cdTexto = " & snpMensagem.Fields("cdtexto").Value
							' This overload fills glbSnapShot. The message recordset is closed and
							' replaced by a clone, so the close at the end of the method releases
							' the clone, and glbSnapShot is freed at once.
							If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma) Then Exit Sub
							snpMensagem.Close()
							snpMensagem = glbSnapShot.Clone()
							glbSnapShot.Close()
							If Not snpMensagem.EOF Then
								locMensagemEspecifica = Trim(Left(snpMensagem.Fields("dsTexto").Value, 48))
							End If
						Else 
							locMensagemEspecifica = snpMensagem.Fields("dsMensagem").Value
						End If
					ElseIf snpMensagem.Fields("cdTipoCalculo").Value = locTpCalculo Then 
						If snpMensagem.Fields("cdtexto").Value > 0 Then
							glbSQL = "Select * from Texto where cdTexto = " & snpMensagem.Fields("cdtexto").Value
							If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma) Then Exit Sub
							snpMensagem.Close()
							snpMensagem = glbSnapShot.Clone()
							glbSnapShot.Close()
							If Not snpMensagem.EOF Then
								locMensagemEspecifica = Trim(Left(snpMensagem.Fields("dsTexto").Value, 48))
							End If
						Else 
							locMensagemEspecifica = Trim(Left(snpMensagem.Fields("dsMensagem").Value, 48))
						End If
					Else
						locMensagemEspecifica = " "
					End If
				End If
			Else
				locMensagemEspecifica = " "
			End If
			snpMensagem.Close()
		Catch ex As Exception
			supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
		End Try
	End Sub

	''' <summary>
	''' Opens the Texto lookup and copies the chosen code into the field. glbItemSelect is reset to
	''' Null so that a later lookup does not reuse this choice. Focus returns to the field and TAB
	''' then moves it on, which triggers the field's Leave validation.
	''' </summary>
	Public Sub mskcdMensagemGeral_ButtonClick()
		Try
			VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
			ConsultaTabela("Texto", "")
			If glbItemSelect <> "" Then
				mskcdMensagemGeral.Text = glbItemSelect
				glbItemSelect = VB6VariantMethods.Null6
				supVoltaCampo(mskcdMensagemGeral)
				modRotinas.SendKeys("{TAB}", False)
			End If
			VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Catch ex As Exception
			supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
		End Try
	End Sub

	''' <summary>
	''' A zero or blank code is accepted as "no general message". A non-zero code is kept in
	''' locnrMensagemGeral and must exist in Texto, otherwise the user is warned and focus returns
	''' to the field.
	''' </summary>
	Public Sub mskcdMensagemGeral_Leave()
		Try
			If Not supValidaCampo(mskcdMensagemGeral) Then Exit Sub
			If Val(mskcdMensagemGeral.Text) = 0 Then Exit Sub
			locnrMensagemGeral = CShort(Val(mskcdMensagemGeral.Text))
			mskcdMensagemGeral.Description = BuscaDescricao("Texto", mskcdMensagemGeral.Text, "cdTexto", "NmTexto", "")
			If mskcdMensagemGeral.Description = "" Then
				supSMsgBox("Mensagem inválida!", 48)
				supVoltaCampo(mskcdMensagemGeral)
			End If
		Catch ex As Exception
			supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
		End Try
	End Sub

	''' <summary>
	''' Same lookup flow as the general message button, applied to the birthday message field.
	''' </summary>
	Public Sub mskcdMensagemAniversario_ButtonClick()
		Try
			VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
			ConsultaTabela("Texto", "")
			If glbItemSelect <> "" Then
				mskcdMensagemAniversario.Text = glbItemSelect
				glbItemSelect = VB6VariantMethods.Null6
				supVoltaCampo(mskcdMensagemAniversario)
				modRotinas.SendKeys("{TAB}", False)
			End If
			VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Catch ex As Exception
			supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
		End Try
	End Sub

	''' <summary>
	''' Validates the birthday message code the same way as the general one, but does not store the
	''' number in a separate variable.
	''' </summary>
	Public Sub mskcdMensagemAniversario_Leave()
		Try
			If Not supValidaCampo(mskcdMensagemAniversario) Then Exit Sub
			If Val(mskcdMensagemAniversario.Text) = 0 Then Exit Sub
			mskcdMensagemAniversario.Description = BuscaDescricao("Texto", mskcdMensagemAniversario.Text, "cdTexto", "nmTexto", "")
			If mskcdMensagemAniversario.Description = "" Then
				supSMsgBox("Mensagem inválida!", 48)
				supVoltaCampo(mskcdMensagemAniversario)
			End If
		Catch ex As Exception
			supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
		End Try
	End Sub

    ''' <summary>
    ''' Maps a source pay item to its destination item for an employment link, and returns the
    ''' source item unchanged when there is no mapping or the query fails.
    ''' </summary>
    Private Function BuscaVerbaVinculo(ByVal PcdVinculo As Object, ByVal PVerba As Object) As Short
        BuscaVerbaVinculo = PVerba

        glbSQL = "SELECT * FROM VinculoEmpregaticioVerba"
        glbSQL = glbSQL & " WHERE cdVinculoEmpregaticio=" & PcdVinculo
        glbSQL = glbSQL & " and cdVerbaOrigem = " & PVerba
        ' Rows for the given link and rows for the generic link 0 are both selected. Sorting by
        ' link descending puts a specific (non-zero) link first, so it takes precedence over the
        ' generic mapping.
        glbSQL = glbSQL & " or (cdVinculoEmpregaticio = 0"
        glbSQL = glbSQL & " and cdVerbaDestino in"
        glbSQL = glbSQL & " (SELECT cdVerbaDestino FROM VinculoEmpregaticioVerba"
        glbSQL = glbSQL & " WHERE cdVinculoEmpregaticio= 0"
        glbSQL = glbSQL & " and cdVerbaOrigem = " & PVerba & "))"
        glbSQL = glbSQL & " order by cdVinculoEmpregaticio DESC"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then Exit Function
        If Not glbSnapShot.EOF Then
            BuscaVerbaVinculo = glbSnapShot("cdverbaDestino").Value
        End If
        glbSnapShot.Close()
    End Function

    ''' <summary>
    ''' Writes segment E lines for the current employee. Each line holds up to four pay entries of
    ''' 50 characters each: 30 for description, 5 for complement and 15 for amount. "C" selects
    ''' categories P and V, and any other value selects D. Errors are skipped silently because of On
    ''' Error Resume Next.
    ''' </summary>
    Private Sub subGeraDetalheSegmento_E(ByVal parDebitoCredito As Object)
        Dim snpFicha As VBLibrary.DAORecordset
        On Error Resume Next
        Dim xnContador As Short
        xnContador = 1

        locRegistro = Space(240)

        glbSQL = "SELECT FichaFinanceira.*,tpCategoria,DsAbreviada FROM FichaFinanceira,Verba"
        glbSQL = glbSQL & " WHERE (cdMatricula = " & snpSelecao("cdMatricula").Value
        glbSQL = glbSQL & " and sqContrato = " & snpSelecao("sqContrato").Value & ")"
        glbSQL = glbSQL & " and DtCompetencia = #" & VB6Methods.Format6("01/" & Me.mskdtMovimento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and TpCalculo = " & locTpCalculo
        glbSQL = glbSQL & " and sqHabilitacao = " & Val(Me.cboSqCalculo.Text)
        glbSQL = glbSQL & " and FichaFinanceira.cdVerba > 0"
        glbSQL = glbSQL & " and inRetificacao <> ' '"
        glbSQL = glbSQL & " and Verba.cdVerba = FichaFinanceira.cdVerba"
        glbSQL = glbSQL & " and Verba.tpCategoria  "

        If parDebitoCredito = "C" Then
            glbSQL = glbSQL & " in ('P', 'V') "
        Else
            glbSQL = glbSQL & " = 'D' "
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpFicha) Then Exit Sub

        ' With no matching entries, no line is written and no counters change.
        If snpFicha.EOF Then
            Exit Sub
        End If

        If Not snpFicha.EOF Then
            xnContador = 1
            Do
                ' The first slot opens a new line. It adds one to the total record count and the
                ' lot record count, then writes the bank code, lot, record type 3, sequence, "E",
                ' three spaces and the movement type: 1 for credit categories, 2 for debit.
                If xnContador = 1 Then
                    locTotalRegistro = locTotalRegistro + 1
                    locSomaNrLote += 1
                    locRegistro = loccdBACEN(locBanco).Value
                    locRegistro = locRegistro & VB6Methods.Format6(locNrLote, "0000", 0, 0)
                    locRegistro = locRegistro & "3"
                    locSqRegistro = locSqRegistro
                    locRegistro = locRegistro & VB6Methods.Format6(locSqRegistro, "00000", 0, 0)
                    locRegistro = locRegistro & "E"
                    locRegistro = locRegistro & Space(3)

                    If Not snpFicha.EOF Then
                        Select Case snpFicha("TpCategoria").Value
                            Case "P", "V"
                                locRegistro = locRegistro & "1"
                            Case "D"
                                locRegistro = locRegistro & "2"
                        End Select
                    End If
                End If
                If Not snpFicha.EOF Then
                    ' With the checkbox set, the complement is joined into the 30-character
                    ' description area: 24 characters of description, a space and 5 characters of
                    ' complement. The separate 5-character complement field follows in both cases.
                    If chkComplJuntoDsVerba.Value = 1 Then
                        locRegistro = locRegistro & Left(glbGenericas.RetiraAcentuacao(snpFicha("dsAbreviada").Value), 24)
                        If VB6Methods.Len6(snpFicha("dsAbreviada").Value) < 24 Then
                            locRegistro = locRegistro & Space(24 - VB6Methods.Len6(snpFicha("dsAbreviada").Value))
                        End If
                        locRegistro = locRegistro & Space(1)
                        locRegistro = locRegistro & Left(snpFicha("vlComplemento").Value & Space(5), 5)
                    Else
                        locRegistro = locRegistro & Left(glbGenericas.RetiraAcentuacao(snpFicha("dsAbreviada").Value), 30)
                        If VB6Methods.Len6(snpFicha("dsAbreviada").Value) < 30 Then
                            locRegistro = locRegistro & Space(30 - VB6Methods.Len6(snpFicha("dsAbreviada").Value))
                        End If
                    End If

                    locRegistro = locRegistro & Left(snpFicha("vlComplemento").Value & Space(5), 5)

                    ' The amount is written in cents with 15 digits. For example, 1234.56 becomes
                    ' "000000000123456".
                    locRegistro = locRegistro & VB6Methods.Format6(snpFicha.Fields("vlMensal").Value * 100, "000000000000000", 0, 0)
                    snpFicha.MoveNext()
                Else
                    Select Case xnContador
                        Case 1
                            ' Entries ran out exactly at a line boundary, so the counters added
                            ' for this unwritten header are undone before leaving.
                            locTotalRegistro = locTotalRegistro - 1
                            locSomaNrLote += -1
                            Exit Sub
                        ' Slots 2 to 4 mean the line is only partly filled. The remaining slots
                        ' are padded with blanks and zero amounts, and the loop ends so the line
                        ' is written after it.
                        Case 2
                            locRegistro = locRegistro & Space(30)
                            locRegistro = locRegistro & Space(5)
                            locRegistro = locRegistro & "000000000000000"

                            locRegistro = locRegistro & Space(30)
                            locRegistro = locRegistro & Space(5)
                            locRegistro = locRegistro & "000000000000000"

                            locRegistro = locRegistro & Space(30)
                            locRegistro = locRegistro & Space(5)
                            locRegistro = locRegistro & "000000000000000"
                            Exit Do
                        Case 3
                            locRegistro = locRegistro & Space(30)
                            locRegistro = locRegistro & Space(5)
                            locRegistro = locRegistro & "000000000000000"

                            locRegistro = locRegistro & Space(30)
                            locRegistro = locRegistro & Space(5)
                            locRegistro = locRegistro & "000000000000000"
                            Exit Do
                        Case 4
                            locRegistro = locRegistro & Space(30)
                            locRegistro = locRegistro & Space(5)
                            locRegistro = locRegistro & "000000000000000"
                            Exit Do
                    End Select
                End If
                ' After the fourth slot, 22 trailing spaces complete the line. With a
                ' three-character bank code this gives 18 + 200 + 22 = 240 characters. TiraEnter
                ' cleans the text through glbParametro, the line is written, and the counter
                ' restarts at slot 1.
                If xnContador = 4 Then
                    locRegistro = locRegistro & Space(12)
                    locRegistro = locRegistro & Space(10)
                    glbParametro = locRegistro
                    Call TiraEnter()
                    locRegistro = glbParametro

                    VB6FileMethods.FilePrintLine6(locNumeroArquivo, locRegistro)
                    xnContador = 0
                End If
                xnContador = xnContador + 1
            Loop Until xnContador > 4
        End If

        snpFicha.Close()

        ' Pads and writes the last, partly filled line that was left when the loop ended.
        locRegistro = locRegistro & Space(12)
        locRegistro = locRegistro & Space(10)
        glbParametro = locRegistro
        Call TiraEnter()
        locRegistro = glbParametro

        VB6FileMethods.FilePrintLine6(locNumeroArquivo, locRegistro)

    End Sub


End Class
