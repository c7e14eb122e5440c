Option Strict Off
Option Explicit On
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VBRUN


Public Class clrDemonstrativoMovVariavel
	Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Selection criteria filled by frmSeleciona; the report routines read its levels, break flags,
    ''' ordering and date range from here, and Impressao sets inOrganogramaQuebra to -1 for the run.
    ''' </summary>
    Private dadosSelecaoFuncionario As Seleciona = New Seleciona()

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Cargo code of the last cargo break; starting at 0 makes the first real cargo count as a
    ''' change.
    ''' </summary>
    Private locCdCargoAnterior As Short
    ''' <summary>
    ''' Cargo total printed by Analisar_Quebra_De_Cargo when positive; reset to 0 at every cargo
    ''' change.
    ''' </summary>
    Private locVlrTotalCargo As Double
    ''' <summary>
    ''' -1 asks the detail loops to emit a form feed before the next line; set by the break routines
    ''' and cleared once the feed is printed.
    ''' </summary>
    Private locSaltarDePagina As Short
    ''' <summary>
    ''' -1 after a cargo total was printed, so the next detail line is preceded by the new cargo's
    ''' heading; ImprimeNomeCargo clears it.
    ''' </summary>
    Private locQuebrouCargo As Short
    ''' <summary>
    ''' Lotação rows of the chosen organograma ordered by code; the report moves it forward in step
    ''' with the employees' lotação prefixes, and its current row supplies level names and the
    ''' page-skip check.
    ''' </summary>
    Private snpControleQuebra As VBLibrary.DAORecordset
    Private snpFuncionario As VBLibrary.DAORecordset
    Private snpEmpresa As VBLibrary.DAORecordset
    Private locMascara As String = ""
	Private LoccdOrganograma As Short
	''' <summary>
	''' -1 once a detail line has printed since the last level total, so Imprimir_Totais_Por_Nivel
	''' adds one blank separator line before the next total.
	''' </summary>
	Private locImprimeTotal As Short
	''' <summary>
	''' Set once any level total has printed; before that, the first total gets an extra blank line
	''' above its title.
	''' </summary>
	Private locImprimiuTotal As Short
	Private LoctpReferencia As String = ""
    ''' <summary>
    ''' Matrícula and contract of the employee whose movements are printing, used to detect the
    ''' employee change that triggers the per-employee total or separator.
    ''' </summary>
    Private locMatriculaAnt As Double
    Private locSeqAnt As Short
    Private locTotalHoras As Double
    ''' <summary>
    ''' Signed running value of the current employee, printed and zeroed by ImprimeTotalFuncionario.
    ''' </summary>
    Private locTotalValor As Double
    ''' <summary>
    ''' Stack of open lotação levels: slot i holds level i, because Inicializar_Array_De_Niveis
    ''' stores the index as Nivel; slot 0 is the 'Geral' total. Each slot carries the value and
    ''' employee count of that level.
    ''' </summary>
    Private locTabNiveis() As GlbTotais
    ''' <summary>
    ''' Index of the deepest open slot in locTabNiveis; every accumulation goes to this slot.
    ''' </summary>
    Private locIndNivel As Short
    ''' <summary>
    ''' -1 forces the lotação, and possibly cargo, heading to print before the next detail line.
    ''' </summary>
    Private locImprimeCabecalho As Short
    ''' <summary>
    ''' Number of leading characters that identify a level-locNivelCabecalho unit; employee and
    ''' lotação rows are compared on this prefix width.
    ''' </summary>
    Private LocTamanhoMascara As Short
    ''' <summary>
    ''' Deepest level that needs a heading or total, the larger of the totalization and page-skip
    ''' levels; 0 means no lotação grouping at all.
    ''' </summary>
    Private locNivelCabecalho As Short
	Private snpMovimento As VBLibrary.DAORecordset
	''' <summary>
	''' Backing store of the verba grid: campo1 is the typed code, campo2 its description. Element 0
	''' is a placeholder, so rows 1..UBound match the grid rows.
	''' </summary>
	Private locVerbas() As typQualquer
    ''' <summary>
    ''' Totals by level, month slot, verba slot and tpCalculo; each cell keeps a value plus the
    ''' verba code, description and competência label printed when the level total closes.
    ''' </summary>
    Private locVerbasNivel(,,,) As typverbas
    Private LocStringPeriodos As String = ""
	''' <summary>
	''' Indexed directly by verba code; its cdverba field holds that verba's row in locVerbas, which
	''' is the third index of locVerbasNivel.
	''' </summary>
	Private locApontadorVerba() As typverbas
    Private locPeriodoFunc As String = ""
    Private locVerbaFunc As String = ""
    Private locTpCalculoFunc As String = ""
    ''' <summary>
    ''' Table the employee SQL reads: 'Funcionario', or a temporary work table created for this run
    ''' and dropped at its end.
    ''' </summary>
    Private locTabelaWork As String = ""
    Private LocRegLidos As Double
    ''' <summary>
    ''' 132-character print buffer; fields are written into it at fixed columns and it is reused
    ''' line after line.
    ''' </summary>
    Private locLinha As String = ""
    ''' <summary>
    ''' Matrícula and contract last printed in an analytic employee heading; the heading prints
    ''' again only when a movement belongs to a different pair.
    ''' </summary>
    Private LoccdMatricula As Integer
    Private locsqContrato As Short
	Private loccdVerba As Short
    ''' <summary>
    ''' Sequence number printed on each detail line; ImprimeDados restarts it for each employee,
    ''' ImprimeVerbaFuncionarios for each verba.
    ''' </summary>
    Private locSeq As Integer
    ''' <summary>
    ''' Code of the verba being printed in the verba-by-employee layout; Imprimir_Totais_Por_Nivel
    ''' shows only cells of this verba when lotação totalizing is ticked.
    ''' </summary>
    Private locVerba As Short

    Public WithEvents chkTotalizarEmp As SUControls.ISUCheckBox
    Public WithEvents chkTotalizarLotacao As SUControls.ISUCheckBox
    Public WithEvents chkSelecionaTodas As SUControls.ISUCheckBox
    Public WithEvents mskDtDe As SUControls.ISUMask
    Public WithEvents mskDtAte As SUControls.ISUMask
    Public WithEvents mskcdTipoCalculo As SUControls.ISUMask
    Public WithEvents trgVerbas As SUControls.ISUGrid
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    ''' <summary>
    ''' Closes a cargo group when CargoLido differs from the last cargo seen: prints the cargo total
    ''' if positive, flags the next detail to carry the cargo heading, and may request a page skip.
    ''' Only adjacent changes are seen, so callers must feed cargos in the order the employee SQL
    ''' sorts them.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)
        If locCdCargoAnterior <> CargoLido Then
            If (locVlrTotalCargo > 0) Then
                locQuebrouCargo = -1
                SULibrary.modSUPRINT.supImprimeLinha("", "")
                locImprimeTotal = 0
                SULibrary.modSUPRINT.supImprimeLinha("                   Total do Cargo ", "<CR>")
                ' The quantity is padded 61 spaces to its column and formatted through the '@@@@'
                ' mask.
                SULibrary.modSUPRINT.supImprimeLinha(String6(61, " ") & "Quantidade ==> " & Format6(locVlrTotalCargo, "@@@@", 0, 0), "")
            End If
            ' A page skip is requested when the current lotação row is at or above the page-skip
            ' level, or when every cargo change must skip, unless a page was just skipped.
            If ((snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina) Or dadosSelecaoFuncionario.inCargoSaltaPagina) And (Not SULibrary.modSUPRINT.glbSaltouPagina) Then
                locSaltarDePagina = (-1)
            End If
            ' Remember the new cargo and restart its total, so later calls see no change until the
            ' cargo moves again.
            locCdCargoAnterior = CargoLido
            locVlrTotalCargo = 0
        End If
    End Sub

	''' <summary>
	''' Keeps locTabNiveis in step with the lotação row under snpControleQuebra, whose level is
	''' NivelLido. A deeper level pushes one new slot; the same level with another lotação code
	''' closes the current slot and reopens it for the new unit; a shallower level closes every slot
	''' from the top down to NivelLido. Closing a slot adds its value, count and verba cells into
	''' the parent, prints it, then clears or reloads it.
	''' </summary>
	Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)
		Dim W_w As Short
		Dim W_V As Short
		Dim w_d As Short
		Dim W_x As Short
		' Deeper row: only one slot is pushed per call, so the lotação rows are expected to deepen
		' one level at a time.
		If locTabNiveis(locIndNivel).Nivel < NivelLido Then
			locIndNivel = locIndNivel + 1
			Call Inicializar_Array_De_Niveis(locIndNivel, 0)
		ElseIf locTabNiveis(locIndNivel).Nivel = NivelLido Then 
			' Same level, different unit: the sibling's totals move up before the slot is reused
			' for the new lotação.
			If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then
				locTabNiveis(locIndNivel - 1).ValAtu = locTabNiveis(locIndNivel - 1).ValAtu + locTabNiveis(locIndNivel).ValAtu
				locTabNiveis(locIndNivel - 1).reglidos = locTabNiveis(locIndNivel - 1).reglidos + locTabNiveis(locIndNivel).reglidos
                ' Every month, verba and tpCalculo cell is folded into the parent: the value is
                ' added and code, description and competência label are copied, so a parent cell
                ' that only received values by roll-up still has its label when printed.
                For W_w = 0 To UBound6(locVerbasNivel, 2)
                    For W_V = 0 To UBound6(locVerbasNivel, 3)
                        For w_d = 0 To UBound6(locVerbasNivel, 4)
                            locVerbasNivel(locIndNivel - 1, W_w, W_V, w_d).vlVerba = locVerbasNivel(locIndNivel - 1, W_w, W_V, w_d).vlVerba + locVerbasNivel(locIndNivel, W_w, W_V, w_d).vlVerba

                            locVerbasNivel(locIndNivel - 1, W_w, W_V, w_d).cdverba = locVerbasNivel(locIndNivel, W_w, W_V, w_d).cdverba
                            locVerbasNivel(locIndNivel - 1, W_w, W_V, w_d).dsVerba = locVerbasNivel(locIndNivel, W_w, W_V, w_d).dsVerba
                            locVerbasNivel(locIndNivel - 1, W_w, W_V, w_d).vlComplemento.Value = locVerbasNivel(locIndNivel, W_w, W_V, w_d).vlComplemento.Value
                        Next
                    Next
                Next
                ' Printed after the roll-up, so the printed figures are the slot's own while the
                ' parent already holds them for its later total.
                Call Imprimir_Totais_Por_Nivel(locIndNivel)
                ' Reload the slot from the current lotação row, zeroing its value, count and
                ' cells.
                Call Inicializar_Array_De_Niveis(locIndNivel, 0)
            End If
        Else
            ' Shallower row: walk from the top slot down to NivelLido. Example: with locIndNivel 3
            ' and NivelLido 1, slots 3, 2 and 1 are rolled up and printed; 3 and 2 are then
            ' cleared and 1 is reloaded with the new lotação.
            For W_w = locIndNivel To NivelLido Step -1
                ' Slot 0 has no parent, so when NivelLido is 0 the general total prints without a
                ' roll-up.
                If W_w > 0 Then
                    locTabNiveis(W_w - 1).ValAtu = locTabNiveis(W_w - 1).ValAtu + locTabNiveis(W_w).ValAtu
                    locTabNiveis(W_w - 1).reglidos = locTabNiveis(W_w - 1).reglidos + locTabNiveis(W_w).reglidos
                    ' Same roll-up as in the same-level case, here for each closing slot into the
                    ' slot above it.
                    For W_V = 0 To UBound6(locVerbasNivel, 2)
                        For w_d = 0 To UBound6(locVerbasNivel, 3)
                            For W_x = 0 To UBound6(locVerbasNivel, 4)
                                locVerbasNivel(W_w - 1, W_V, w_d, W_x).vlVerba = locVerbasNivel(W_w - 1, W_V, w_d, W_x).vlVerba + locVerbasNivel(W_w, W_V, w_d, W_x).vlVerba

                                locVerbasNivel(W_w - 1, W_V, w_d, W_x).cdverba = locVerbasNivel(W_w, W_V, w_d, W_x).cdverba
                                locVerbasNivel(W_w - 1, W_V, w_d, W_x).dsVerba = locVerbasNivel(W_w, W_V, w_d, W_x).dsVerba

                                locVerbasNivel(W_w - 1, W_V, w_d, W_x).vlComplemento.Value = locVerbasNivel(W_w, W_V, w_d, W_x).vlComplemento.Value

                            Next
                        Next
                    Next
                End If
                Call Imprimir_Totais_Por_Nivel(W_w)
                ' Slots deeper than the new row are closed for good; the slot at NivelLido takes
                ' the new lotação.
                If W_w > NivelLido Then
                    Call Inicializar_Array_De_Niveis(W_w, -1)
                Else
                    Call Inicializar_Array_De_Niveis(W_w, 0)
                End If
            Next
            ' A Step -1 loop ends with W_w at NivelLido - 1, so the top becomes NivelLido; for
            ' NivelLido 0, W_w is -1 and the top is reset to 0.
            locIndNivel = If(W_w >= 0, W_w + 1, 0)
        End If

	End Sub


	''' <summary>
	''' Keeps lotação totalizing and employee totalizing exclusive when focus leaves; lotação wins.
	''' </summary>
	Private Sub cboClassificacao_Leave()
		Try 

			If chkTotalizarLotacao.Value = 1 Then
				chkTotalizarEmp.Value = 0
			End If


		Catch excecao As Exception
			SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
		End Try
		
	End Sub

	''' <summary>
	''' Rebuilds the verba grid. When ticked, it loads every verba with movement in the chosen
	''' months for employees not dismissed before the start month, restricted to the chosen
	''' tpCalculo if one is set; when unticked, it leaves one empty row for manual entry.
	''' </summary>
	Public Sub chkSelecionaTodas_Click()
		Try 


			' Restarts locVerbas with only the placeholder element, discarding verbas entered so
			' far.
			ReDim locVerbas(0)
			If chkSelecionaTodas.Value = 1 Then

				Screen6.MousePointer = MousePointerConstants.vbHourglass
				
				glbSQL = "SELECT Verba.cdVerba,dsVerba FROM Verba "

				glbSQL = glbSQL & " where Verba.cdVerba in"

				glbSQL = glbSQL & " (Select cdVerba from " & getTabelaMovimentoVariavel() & " as MovimentoVariavel "

				glbSQL = glbSQL & " ,Funcionario "

				glbSQL = glbSQL & " where"

				' A one-month range compares DtCompetencia by equality, otherwise a BETWEEN over
				' the first days of both months; the closing # of the upper bound is part of the
				' format string passed to Format6.
				If mskDtDe.FormattedText = mskDtAte.FormattedText Then
					glbSQL = glbSQL & " MovimentoVariavel.DtCompetencia = #" & Format6("01/" & mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
				Else 
					glbSQL = glbSQL & " MovimentoVariavel.DtCompetencia between #" & Format6("01/" & mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "# and #" & Format6("01/" & mskDtAte.FormattedText, "mm/dd/yyyy#", 0, 0)
				End If

				glbSQL = glbSQL & " and Funcionario.cdMatricula = MovimentoVariavel.cdMatricula"
				glbSQL = glbSQL & " and Funcionario.sqContrato = MovimentoVariavel.sqContrato"
				' Employees dismissed before the first day of the start month do not contribute
				' verbas.
				glbSQL = glbSQL & " and (dtRescisao is null or dtRescisao >=#" & Format6("01/" & mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#)"
				' A tpCalculo of 0 or blank means all calculation types, so no filter is added.
				If Val(mskcdTipoCalculo.Text) > 0 Then
					glbSQL = glbSQL & " and tpCalculo =" & CLng(Val(mskcdTipoCalculo.Text))
				End If
				glbSQL = glbSQL & ")"

				glbSQL = glbSQL & " ORDER BY dsVerba"

				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma, snpWork) Then
					Exit Sub
				End If

                ' With no verba in the period the box is unticked after the warning, and locVerbas
                ' keeps only its placeholder, giving a grid of zero rows.
                If snpWork.EOF Then
                    SULibrary.modSULIB.supSMsgBox("Não existe verba nesse período.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                    chkSelecionaTodas.Value = 0
                Else
				    Do While Not snpWork.EOF

					    ' Each verba is appended after the placeholder in the dsVerba order of the
					    ' query, code in campo1 and the description from Procuraverba in campo2.
					    ReDim Preserve locVerbas(UBound6(locVerbas, 1) + 1)

					    locVerbas(UBound6(locVerbas, 1)).campo1 = snpWork("cdverba").Value
					    locVerbas(UBound6(locVerbas, 1)).campo2 = modComum.Procuraverba(snpWork("cdverba").Value, "A")
					
					    snpWork.MoveNext()
				    Loop 
                End If

				snpWork.Close()

				Screen6.MousePointer = MousePointerConstants.vbDefault
			Else 
				Call IncluiNovaLinha()
			End If

			' The grid row count follows the array's upper bound, since element 0 is never shown.
			trgVerbas.Rows = UBound6(locVerbas, 1)
			trgVerbas.Refresh(0)

		Catch excecao As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
		
	End Sub

	Public Sub chkSelecionaTodas_Leave()
		Try 

			SULibrary.modSULIB.supValidaCampo(chkSelecionaTodas)

		Catch excecao As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
		
	End Sub

	Private Sub chkTotalizar_Leave()
		Try 

			Call SULibrary.modSULIB.supValidaCampo(chkTotalizarEmp)

		Catch excecao As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
		
	End Sub

	''' <summary>
	''' Employee totals and lotação totals are exclusive; ticking employee totals clears the lotação
	''' box.
	''' </summary>
	Public Sub chkTotalizarEmp_Click()
		Try 

			If chkTotalizarEmp.Value = 1 Then
				If chkTotalizarLotacao.Value = 1 Then
					chkTotalizarLotacao.Value = 0
				End If
			End If

		Catch excecao As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
		
	End Sub

	''' <summary>
	''' Mirror of chkTotalizarEmp_Click: ticking lotação totals clears the employee box.
	''' </summary>
	Public Sub chkTotalizarLotacao_Click()
		Try 

			If chkTotalizarLotacao.Value = 1 Then

				If chkTotalizarEmp.Value = 1 Then
					chkTotalizarEmp.Value = 0
				End If

			End If

		Catch excecao As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
		
	End Sub

    ''' <summary>
    ''' The button bar raises extra events by name; only 'Seleciona' is handled, opening the
    ''' employee selection.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try

            Select Case parEvento

                Case "Seleciona"
                    Call cmdSeleciona_Click()

            End Select

        Catch excecao As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
        End Try
    End Sub


    ''' <summary>
    ''' Opens the TipoCalculo lookup; a chosen code fills the mask and its description and moves
    ''' focus on, otherwise focus returns to the mask.
    ''' </summary>
    Public Sub mskcdTipoCalculo_ButtonClick()
        Try

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            modGPLIB.ConsultaTabela("TipoCalculo", "")


            ' An empty glbItemSelect after the lookup is treated as no choice.
            If glbItemSelect <> "" Then

               
                mskcdTipoCalculo.Text = glbItemSelect
                mskcdTipoCalculo.Description = BuscaDescricao("TipoCalculo", mskcdTipoCalculo.Text, "cdTipoCalculo", "dsTipoCalculo", "")

                modRotinas.SendKeys("{TAB}", False)
            Else 
                SULibrary.modSULIB.supVoltaCampo(mskcdTipoCalculo)
            End If

            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch excecao As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Validates the month range and verba list before running Impressao. Both months are compared
    ''' as their first day: neither may start after glbDtRef, and the start month may not be later
    ''' than the end month.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        ' Errors in the checks or inside Impressao go to TrataErroGeral.
        On Error GoTo TrataErroGeral

        If CDate6("01/" & mskDtDe.FormattedText) > CDate6(glbDtRef) Then
            SULibrary.modSULIB.supSMsgBox("Data (De) maior que a Data da Folha.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        If CDate6("01/" & mskDtAte.FormattedText) > CDate6(glbDtRef) Then
            SULibrary.modSULIB.supSMsgBox("Data (Até) maior que a Data da Folha.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
            Exit Sub
        End If


        If CDate6("01/" & mskDtDe.FormattedText) > CDate6("01/" & mskDtAte.FormattedText) Then
            SULibrary.modSULIB.supSMsgBox("Data (De) maior que a Data (Até).", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        ' The grid always keeps at least one row, so a lone blank row counts as no verba given.
        If UBound6(locVerbas, 1) = 1 And Trim(locVerbas(1).campo1) = "" Then
            SULibrary.modSULIB.supSMsgBox("Informe Verbas.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
            SULibrary.modSULIB.supVoltaCampo(trgVerbas)
            Exit Sub
        End If

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        Impressao()

        Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        glbParametro = Err.Number
        Screen6.MousePointer = MousePointerConstants.vbDefault
        If SULibrary.modSULIB.supVerificaErro(Err) <> 1 Then
        Else
            Resume
        End If

        If glbParametro = "7" Then
            SULibrary.modSULIB.supSMsgBox("Diminua a quantidade de Verbas ou Período(De/Até).", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
        End If
        Exit Sub

TrataErroGeral:
        modRotinas.supTrataErro(Err, Nothing)
    End Sub

	''' <summary>
	''' Resets the filters and totals, then leaves the grid with a single empty row and focus on the
	''' tpCalculo mask.
	''' </summary>
	Public Sub sbbButtonBar_Limpa()
		Try 

			Call Limpa_form()

			ReDim locVerbas(0)
			Call IncluiNovaLinha()
			trgVerbas.Refresh(0)

			SULibrary.modSULIB.supVoltaCampo(mskcdTipoCalculo)


		Catch excecao As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	''' <summary>
	''' Opens frmSeleciona with every optional panel enabled and organograma breaks on, then copies
	''' the chosen date range into the month masks and clears the verba grid and the select-all box.
	''' </summary>
	Private Sub cmdSeleciona_Click()
		Try 

            dadosSelecaoFuncionario.inOrganogramaQuebra = -1
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"

            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

			' Read right after Show returns: the dates chosen on frmSeleciona become the month
			' range here, formatted as mmyyyy.
			mskDtDe.Text = Format6(dadosSelecaoFuncionario.dtDe, "mmyyyy", 0, 0)
			mskDtAte.Text = Format6(dadosSelecaoFuncionario.dtAte, "mmyyyy", 0, 0)

            dadosSelecaoFuncionario.inOrganogramaQuebra = 0
			chkSelecionaTodas.Value = 0
			trgVerbas.Clear()
			trgVerbas.Refresh(0)

		Catch excecao As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
		
	End Sub

	''' <summary>
	''' Removes the current grid row from locVerbas by shifting later rows up one place and
	''' shrinking the array. Example: with rows 1..4 and row 2 current, rows 3 and 4 move to 2 and 3
	''' and the upper bound becomes 3. A RowIndex of 0 does nothing.
	''' </summary>
	Private Sub excluilinha()

		Dim W_j As Short

		If trgVerbas.RowIndex > 0 Then
			For W_j = trgVerbas.RowIndex + 1 To trgVerbas.Rows
				locVerbas(W_j - 1).campo1 = locVerbas(W_j).campo1
				locVerbas(W_j - 1).campo2 = locVerbas(W_j).campo2
			Next 

			ReDim Preserve locVerbas(UBound6(locVerbas, 1) - 1)

			' The grid keeps at least one editable row: deleting the last one adds a blank row
			' back.
			If UBound6(locVerbas, 1) = 0 Then
				Call IncluiNovaLinha()
			Else 
				trgVerbas.Rows = UBound6(locVerbas, 1)
				trgVerbas.Refresh(0)
			End If
		End If

	End Sub

	''' <summary>
	''' Prepares defaults: the main organograma and its lotação mask, both month masks on the
	''' reference month, a selection range spanning that month, and a grid with one blank row.
	''' </summary>
	Public Sub Form_Load()
		Try 

            modGPLIB.ajustaPropriedadesPadrao(Me.Form)

			Screen6.MousePointer = MousePointerConstants.vbHourglass

            LoccdOrganograma = ProcuraOrganogramaPrincipal()
            locMascara = modComum.ProcuraMascaraLotacao(LoccdOrganograma)

            Call Limpa_form()

            dadosSelecaoFuncionario.dtDe = Format6(modComum.glbDtRef, "dd/mm/yyyy", 0, 0)
            ' dtAte is one month after glbDtRef minus one day, which is the last day of the month
            ' when glbDtRef falls on the 1st.
            dadosSelecaoFuncionario.dtAte = Format6(DateAdd6("d", -1, DateAdd6("m", 1, modComum.glbDtRef)), "dd/mm/yyyy", 0, 0)

			mskDtDe.Text = Format6(glbDtRef, "mmyyyy", 0, 0)
			mskDtAte.Text = Format6(glbDtRef, "mmyyyy", 0, 0)

			ReDim locVerbas(0)

			' Column 1, the verba code, shows a lookup button that raises trgVerbas_ButtonClick.
			trgVerbas.Column(1).HelpButton = True

			Call IncluiNovaLinha()


			Screen6.MousePointer = MousePointerConstants.vbDefault

		Catch excecao As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try


	End Sub

	''' <summary>
	''' Builds and prints the report. It sizes the accumulators from the verba and tpCalculo tables,
	''' lists the months, selects the employees with movement, loads the lotação rows, and then
	''' either prints employee by employee here or hands over to ImprimeVerbaFuncionarios. The work
	''' table and recordsets are released at the end of whichever path ran.
	''' </summary>
	Private Sub Impressao()

        dadosSelecaoFuncionario.inOrganogramaQuebra = -1
        locMatriculaAnt = 0
		locSeqAnt = 0
		locTotalValor = 0

		Dim W_AI As Short ' relativo ao ano da competencia de inicio
		Dim w_m As Short ' relativo a mes da competencia de inicio
		Dim W_AF As Short ' relativo ao ano da competencia de fim
		Dim w_mf As Short ' relativo a mes da competencia de fim
        Dim Nra As Integer
        Dim mes As Integer
        Dim inm1 As Integer
        Dim FiM As Integer
		Dim X_verbas As Integer
        Dim W_RetornoPesquisaVariavel As Long
        Dim c1 As Integer

		' Year and month of both ends, read from the first day of each month.
		W_AI = Year(CDate("01/" & mskDtDe.FormattedText))
		w_m = Month(CDate("01/" & mskDtDe.FormattedText))
        W_AF = Year(CDate("01/" & mskDtAte.FormattedText))
        w_mf = Month(CDate("01/" & mskDtAte.FormattedText))
        ' locLinha starts as 132 spaces; the column writes below fill it in place.
        locLinha = Space(132)
		LoccdMatricula = 0
		locsqContrato = 0
		loccdVerba = 0
        locSeq = 0
        LocRegLidos = 0
        locIndNivel = 0

        Dim Data_Final As Object

        Data_Final = CDate6("01/" & w_mf & "/" & w_mf)


        Screen6.MousePointer = MousePointerConstants.vbHourglass

        ' The highest verba code sizes locApontadorVerba, which is indexed directly by code.
        glbSQL = "Select max(cdVerba) as nroVerbas from Verba"

		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma, snpWork) Then Exit Sub

		glbSQL = "Select max(cdTipoCalculo) as nrTipoCalculo from TipoCalculo"

		' This call passes no recordset argument, and its result is read from glbSnapShot below.
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

		If Not snpWork.EOF And Not glbSnapShot.EOF Then

            Redim6(locApontadorVerba, 0, snpWork("nroVerbas").Value)
            ' Level dimension: one more than the deeper of the page-skip and totalization levels.
            ' Example: page-skip 1 and totalization 2 give Nra 3, so levels run 0..3.
            Nra = If(dadosSelecaoFuncionario.nrNivelSaltoPagina > dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao) + 1 ' representa o numero de Niveis
            ' Inclusive month count: a range of three months gives a DateDiff of 2, plus 1.
            mes = DateDiff6("m", "01/" & mskDtDe.FormattedText, "01/" & mskDtAte.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
            inm1 = UBound6(locVerbas, 1) ' representa o numero de verbas
            FiM = Val(glbSnapShot("nrTipoCalculo").Value)
            ' locVerbasNivel bounds: level 0..Nra, month 0..mes with month slots numbered from 1,
            ' verba slot 0..number of grid rows, and tpCalculo 0..highest code, so a movement's
            ' tpCalculo indexes its cell directly.
            Redim6(locVerbasNivel, 0, Nra, 0, mes, 0, inm1, 0, FiM)

		End If

		snpWork.Close()
		glbSnapShot.Close()

		' Map each grid verba code to its row. Example: grid row 2 holding code 150 sets
		' locApontadorVerba(150).cdverba to 2; the placeholder row maps code 0 to 0.
		For X_verbas = 0 To UBound6(locVerbas, 1)
            locApontadorVerba(Val(locVerbas(X_verbas).campo1)).cdverba = X_verbas
		Next 

		glbParametro = "01/" & mskDtDe.FormattedText
        LocStringPeriodos = ""

        ' glbParametro serves as the month cursor. With three months the string is three
        ' 8-character markers, so the k-th month's marker starts at position 8*(k-1)+1, and
        ' SomaValor turns that position back into k with (position + 7) / 8.
        For W_RetornoPesquisaVariavel = 1 To DateDiff6("m", "01/" & mskDtDe.FormattedText, "01/" & mskDtAte.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
            LocStringPeriodos = LocStringPeriodos & "@" & Format6(glbParametro, "yyyymm", 0, 0) & "@"
            glbParametro = DateAdd6("m", 1, glbParametro)
        Next

        ' No organograma picked on the selection form: fall back to the company's main one, then
        ' reload the lotação mask for the one in use.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = modComum.BuscaOrganogramaPrincipal()
        End If

        locMascara = modComum.ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

        locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
        LocTamanhoMascara = 0

        ' Only the length of what Monta_Lotacao returns for locNivelCabecalho is kept; it becomes
        ' the prefix width used to match employees to lotação rows.
        If locNivelCabecalho > 0 Then LocTamanhoMascara = Len6(modGPLIB.Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))

        modComum.InstanciaProgressoCria("Processando", 1, False, " ", " ", " ", " ", False)
        modComum.InstanciaProgressoAtualiza("", "Aguarde...", "Gerando Relatório", "", 0)

        DoEvents6()

        locTabelaWork = "Funcionario"

        'Rotina que cria Tabela Work ----------------------------------------------------------------------                       
        If (Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(modComum.glbDtRef, "mm/yyyy", 0, 0)) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then

            ' A work table is built when the range does not end in the reference month or
            ' cedência/função filters are on; six digits of Timer6 name it, so each run gets its
            ' own table.
            locTabelaWork = "Work" & Format6(Timer6(), "000000", 0, 0)

            modGPLIB.subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)

        End If


        'Monta SQL que pega dados do Funcionário 
        glbSQL = "Select distinct cdMatricula, sqContrato, nmFuncionario, Lotacao.cdLotacao, Funcionario.cdCargo, dtAdmissao, dsCargo "

        ' The x column exposes the lotação prefix the rows are grouped by.
        If locNivelCabecalho > 0 Then
            glbSQL = glbSQL & ", left(Lotacao.cdLotacao, " & LocTamanhoMascara & ") as x "
        End If

        glbSQL = glbSQL & " FROM Pessoa, Funcionario, Local, Lotacao, Cargo "

        ' Organogramas above 100 are matched through TMPSELECAOMATRICULAQUEBRA, filled for this
        ' user by GERATMPSELECAOMATRICULAQUEBRA; others join the lotação through the employee's
        ' local.
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL = glbSQL & " , TMPSELECAOMATRICULAQUEBRA "
        End If
        glbSQL = glbSQL & " where   Pessoa.CdPessoa = Funcionario.CdPessoa"
        glbSQL = glbSQL & " AND   Cargo.cdCargo = Funcionario.cdCargo"


        ' Unless dismissals of the month are wanted, only employees with no dismissal date or
        ' dismissed after dtAte plus one month minus one day are kept.
        If (Not dadosSelecaoFuncionario.inDemitidosMes) Then
            glbSQL = glbSQL & " AND (Funcionario.dtRescisao is null OR Funcionario.dtRescisao > #" & Format6(VBLibrary.VB6Support.DateToDouble6(DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)) - 1, "mm/dd/yyyy", 0, 0) & "#) "
        End If

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            modSELECAO.GERATMPSELECAOMATRICULAQUEBRA(locTabelaWork, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)

            glbSQL = glbSQL & " AND cdMatriculaTMP = Funcionario.cdMatricula"
            glbSQL = glbSQL & " AND sqContratoTMP = Funcionario.sqContrato"
            glbSQL = glbSQL & " AND cdUsuario =" & glbCdUsuario
            glbSQL = glbSQL & " AND nrUsuario =" & glbNrUsuario

            glbSQL = glbSQL & " AND   lotacao.CdLotacao = cdLotacaoQuebra "
        Else
            glbSQL = glbSQL & " AND   Lotacao.CdLocal = Funcionario.cdLocal "
        End If
        glbSQL = glbSQL & " and Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

        ' Only employees with at least one row in the movement table are listed; the period is not
        ' checked here, so a listed employee may have no movement in range and print nothing.
        glbSQL = glbSQL & " and EXISTS(select MovimentoVariavel.cdMatricula from " & getTabelaMovimentoVariavel() & " as MovimentoVariavel "
        glbSQL = glbSQL & "                   where (Funcionario.cdMatricula = MovimentoVariavel.cdMatricula"
        glbSQL = glbSQL & "                      and Funcionario.sqContrato = MovimentoVariavel.sqContrato))"

        ' funSQLSelecao appends the remaining filters chosen on the selection form.
        glbSQL = glbSQL & modSELECAO.funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

        'Trecho de ordenação do SQL
        glbSQL = glbSQL & " ORDER BY "

        ' The sort must match the break logic: cargo first when cargo heads the sequence, then the
        ' lotação prefix, then cargo when lotação heads it, then name or matrícula. The break
        ' routines only notice adjacent changes, so another order would split groups.
        If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) <> 0 Then
            glbSQL = glbSQL & "funcionario.CdCargo,"
        End If

        If locNivelCabecalho > 0 Then
            glbSQL = glbSQL & " left(Lotacao.cdLotacao, " & LocTamanhoMascara & "), "
        End If

        If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) <> 0 Then
            glbSQL = glbSQL & "Funcionario.CdCargo,"
        End If

        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            glbSQL = glbSQL & " Pessoa.nmFuncionario, Funcionario.CdMatricula, Funcionario.SqContrato "
        Else
            glbSQL = glbSQL & " Funcionario.CdMatricula, Funcionario.SqContrato "
        End If


        ' troca cabeçaho do funcionario
        If locTabelaWork <> "Funcionario" Then
            ' Rewrites the Funcionario references of the finished SQL to point at the work table.
            glbSQL = modGPLIB.subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
        End If

		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma, snpFuncionario) Then
			Exit Sub
		End If

		If snpFuncionario.EOF Then
			MsgBox6("Não existem funcionários para impressão.", MsgBoxStyle.Exclamation, Nothing)
		Else 

			'SQL para nome de Lotações
			glbSQL = "Select * from Lotacao where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

			' Only lotações down to the heading level are loaded; ordering by code lets the cursor
			' move forward only, in step with employees sorted by the same prefix.
			If locNivelCabecalho > 0 Then
				glbSQL = glbSQL & " AND Lotacao.nrNivel <= " & locNivelCabecalho
			End If

			glbSQL = glbSQL & " order by Lotacao.CdLotacao"

			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma, snpControleQuebra) Then
				Exit Sub
			End If

			If snpControleQuebra.EOF Then 
                SULibrary.modSULIB.supSMsgBox("Não existe Lotação para Classificação.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
			Else 
				
				' Lotação totalizing switches to the verba-by-employee layout, which finishes the
				' report and does its own cleanup, so this routine returns at once.
				If chkTotalizarLotacao.Value = 1 Then
					ImprimeVerbaFuncionarios()
					Exit Sub
				End If

                ' Report width 179; the header carries the company, the title with the month
                ' range, the reference month and the column captions. A failed start jumps to
                ' Sai_funcao, skipping the loop but still closing the recordsets.
                If Not SULibrary.modSUPRINT.supInicializaRelatorio(179, "<@" & modComum.BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "naEmpresa", "") & "@><@Demonstrativo Movto Variável Funcionário/Verbas (" & mskDtDe.FormattedText & "-" & mskDtAte.FormattedText & ")@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@Seq.  Matr/Contr Nome" & Space(26) & " Admissão   Cargo                Compl.   Data    Calc     R Seq.Mov.        Valor@>", Nothing) Then GoTo Sai_funcao

                ' One slot per level up to the heading level, or two slots when there is no
                ' lotação grouping.
                If locNivelCabecalho > 0 Then
                    Redim6(locTabNiveis, 0, locNivelCabecalho)
                Else
                    Redim6(locTabNiveis, 0, 1)
                End If
                locTabNiveis(0).Nivel = 0
                locTabNiveis(0).cdLotacao = ""
                locTabNiveis(0).nome = "Geral"
                locTabNiveis(0).ValAtu = 0
                locTabNiveis(0).reglidos = 0
                locCdCargoAnterior = 0
                locVlrTotalCargo = 0
                ' Opens the levels for the first lotação row before any employee is read.
                Call Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
                ' Primes the cargo break with the first employee's cargo; with a zero total
                ' nothing prints.
                If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                    Call Analisar_Quebra_De_Cargo(snpFuncionario("cdCargo").Value)
                End If
                ' Main pass: one movement query per employee and one detail line per movement.
                Do While Not snpFuncionario.EOF
                    LocRegLidos = LocRegLidos + 1
                    ' Progress shows the employee and its position out of RecordCount.
                    modComum.InstanciaProgressoAtualiza(Format6(snpFuncionario("cdMatricula").Value, "######-#", 0, 0) & "/" & snpFuncionario("Sqcontrato").Value & snpFuncionario("nmFuncionario").Value, "(" & LocRegLidos & " de " & snpFuncionario.RecordCount & ")", "", "", 0)
                    DoEvents6()

                    'Busca todas movimentações em VariavelMov para aquele Funcionário
                    glbSQL = "SELECT MovimentoVariavel.*, "
                    glbSQL = glbSQL & " Verba.DsAbreviada, Verba.TpReferencia, Verba.TpCategoria "
                    glbSQL = glbSQL & " from " & getTabelaMovimentoVariavel() & " as MovimentoVariavel , Verba"
                    glbSQL = glbSQL & " WHERE MovimentoVariavel.CdMatricula = " & snpFuncionario("cdMatricula").Value
                    glbSQL = glbSQL & " AND   MovimentoVariavel.SqContrato = " & snpFuncionario("Sqcontrato").Value

                    If mskDtDe.FormattedText = mskDtAte.FormattedText Then
                        glbSQL = glbSQL & " And MovimentoVariavel.DtCompetencia = #" & Format6("01/" & mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                    Else
                        glbSQL = glbSQL & " And MovimentoVariavel.DtCompetencia between"
                        glbSQL = glbSQL & " #" & Format6("01/" & mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "# and #"
                        glbSQL = glbSQL & Format6("01/" & mskDtAte.FormattedText, "mm/dd/yyyy#", 0, 0)
                    End If

                    If Val(mskcdTipoCalculo.Text) > 0 Then
                        glbSQL = glbSQL & " and TpCalculo = " & CLng(Val(mskcdTipoCalculo.Text))
                    End If
                    glbSQL = glbSQL & " AND ("

                    ' One equality per grid row joined by OR; the trailing 'OR ' is cut before the
                    ' bracket closes. Example: codes 10 and 20 give '( MovimentoVariavel.CdVerba =
                    ' 10 OR  MovimentoVariavel.CdVerba = 20 )'.
                    For c1 = 1 To UBound6(locVerbas, 1)
                        glbSQL = glbSQL & " MovimentoVariavel.CdVerba = " & Val(locVerbas(c1).campo1) & " OR "
                    Next
                    glbSQL = Mid(glbSQL, 1, Len6(glbSQL) - 3) & ")"
                    glbSQL = glbSQL & " AND   Verba.CdVerba = MovimentoVariavel.CdVerba"
                    glbSQL = glbSQL & " ORDER BY "
                    If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                        glbSQL = glbSQL & " MovimentoVariavel.CdMatricula, MovimentoVariavel.SqContrato, MovimentoVariavel.cdVerba, "
                        glbSQL = glbSQL & " MovimentoVariavel.DtCompetencia, MovimentoVariavel.tpCalculo, MovimentoVariavel.sqHabilitacao, "
                        glbSQL = glbSQL & " MovimentoVariavel.InRetificacao "
                    Else
                        glbSQL = glbSQL & " MovimentoVariavel.CdMatricula, MovimentoVariavel.SqContrato, MovimentoVariavel.cdVerba,"
                        glbSQL = glbSQL & " MovimentoVariavel.DtCompetencia, MovimentoVariavel.tpCalculo, MovimentoVariavel.sqHabilitacao, "
                        glbSQL = glbSQL & " MovimentoVariavel.InRetificacao "
                    End If

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma, snpMovimento) Then Exit Sub

                    locPeriodoFunc = ""
                    locVerbaFunc = ""
                    locTpCalculoFunc = ""

                    ' Breaks are checked before each movement line in this order: cargo change in
                    ' cargo-first mode, cargo break in lotação-first mode, employee change,
                    ' lotação advance, then cargo break in cargo-first mode.
                    Do While Not snpMovimento.EOF
                        ' In cargo-first mode a new cargo restarts the lotação walk: the cursor
                        ' returns to the first row and levels close down to 1, so lotações repeat
                        ' under the next cargo.
                        If (locCdCargoAnterior <> snpFuncionario("cdCargo").Value) Then
                            If ((dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) <> 0) Then
                                snpControleQuebra.MoveFirst()
                                Call Analisar_Quebra_De_Nivel(1)
                            End If
                        End If
                        If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) <> 0 Then
                            Call Analisar_Quebra_De_Cargo(snpFuncionario("cdCargo").Value)
                        End If
                        ' New employee after the first: print the previous employee's total when
                        ' requested, otherwise a blank separator line.
                        If snpFuncionario("cdMatricula").Value <> locMatriculaAnt Or _
                                snpFuncionario("Sqcontrato").Value <> locSeqAnt Then
                            If locMatriculaAnt <> 0 Then


                                If chkTotalizarEmp.Value = 1 Then
                                    Call ImprimeTotalFuncionario()
                                Else
                                    SULibrary.modSUPRINT.supImprimeLinha("", "")
                                End If


                            End If
                        End If
                        ' Advance the lotação cursor until its prefix matches the employee's,
                        ' opening and closing levels on the way; with no heading level the loop
                        ' never runs.
                        While Not (Left(snpControleQuebra("cdLotacao").Value, LocTamanhoMascara) = Left(snpFuncionario("cdLotacao").Value, LocTamanhoMascara) Or _
                            locNivelCabecalho = 0)
                            snpControleQuebra.MoveNext()
                            If Not snpControleQuebra.EOF Then
                                Call Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
                            End If
                        End While

                        If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) <> 0 Then
                            Call Analisar_Quebra_De_Cargo(snpFuncionario("cdCargo").Value)
                        End If
                        ' A cancelled report leaves the movement loop here, before anything is
                        ' printed for this movement.
                        If SULibrary.modSUPRINT.glbRelatorioCancelado Then Exit Do

                        ' A pending page skip becomes a form feed, which also forces the headings
                        ' to print again.
                        If locNivelCabecalho > 0 Then        ' Funcionarios e Qte Verbas Por Nivel
                            If locSaltarDePagina Then
                                SULibrary.modSUPRINT.supImprimeLinha(Chr6(12S), "")
                                SULibrary.modSUPRINT.glbSaltouPagina = (-1)
                                locSaltarDePagina = False
                                locImprimeCabecalho = (-1)
                            End If
                        End If
                        ' Headings after a page skip or a forced request: two blank lines first
                        ' unless the page is new, then the cargo line unless lotação heads the
                        ' sequence, then the open lotação names.
                        If SULibrary.modSUPRINT.glbSaltouPagina Or locImprimeCabecalho Then
                            locImprimeCabecalho = False
                            If SULibrary.modSUPRINT.glbSaltouPagina = 0 Then
                                SULibrary.modSUPRINT.supImprimeLinha("", "")
                                SULibrary.modSUPRINT.supImprimeLinha("", "")
                            End If
                            If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                                If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                                    Call ImprimeNomeLotacoes(locNivelCabecalho)
                                Else
                                    Call ImprimeNomeCargo(snpFuncionario("cdCargo").Value, (BuscaDescricao("Cargo", snpFuncionario("cdCargo").Value, "cdCargo", "dsCargo", "")))
                                    Call ImprimeNomeLotacoes(locNivelCabecalho)
                                End If
                            Else
                                Call ImprimeNomeLotacoes(locNivelCabecalho)
                            End If
                        Else
                            ' Without a heading block, a cargo break still gets its cargo line.
                            If locQuebrouCargo Then
                                ImprimeNomeCargo(snpFuncionario("cdCargo").Value, (BuscaDescricao("Cargo", snpFuncionario("cdCargo").Value, "cdCargo", "dsCargo", "")))
                            End If
                        End If
                        Call ImprimeDados()
                        ' Marks that a detail printed, so the next level total is preceded by a
                        ' blank line.
                        locImprimeTotal = (-1)
                        snpMovimento.MoveNext()
                    Loop 
                    ' An employee with at least one movement counts once in the current level's
                    ' total.
                    If snpMovimento.RecordCount > 0 Then
                        locTabNiveis(locIndNivel).reglidos += 1
                    End If
                    snpFuncionario.MoveNext()
                    snpMovimento.Close()
                Loop 

                ' From here errors are ignored, so the closing totals and cleanup always run.
                On Error Resume Next

                modComum.InstanciaProgressoDestroi()
                If (SULibrary.modSUPRINT.glbRelatorioCancelado = False) Then

                    ' The last employee's total, which no later employee change could trigger.
                    If chkTotalizarEmp.Value = 1 And locMatriculaAnt <> 0 Then
                        ImprimeTotalFuncionario()
                    End If

                    ' Close every open group: in cargo mode levels down to 1, then the last cargo,
                    ' then level 0 for the general total; otherwise level 0 closes everything at
                    ' once.
                    If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                        Call Analisar_Quebra_De_Nivel(1)
                        Call Analisar_Quebra_De_Cargo(0)
                        Call Analisar_Quebra_De_Nivel(0)
                    Else
                        Analisar_Quebra_De_Nivel(0)
                    End If

                End If


                supFinalizaRelatorio(Nothing)

                dadosSelecaoFuncionario.inOrganogramaQuebra = 0

' Target of a failed report start; the recordsets are still closed below.
Sai_funcao: '<<<<<<<<<<<<<<<<<<<<<    NÃO TIRE ESTA LINHA

            End If

            snpControleQuebra.Close()

        End If


        ' Cleanup with errors ignored: progress window closed, work table dropped and employee
        ' recordset closed.
        On Error Resume Next

        modComum.InstanciaProgressoDestroi()


        If locTabelaWork <> "Funcionario" Then
            modGPLIB.subTabWorkFuncionarioDelecao(locTabelaWork)
        End If

        snpFuncionario.Close()

        Screen6.MousePointer = MousePointerConstants.vbDefault
        DoEvents6()

    End Sub

	''' <summary>
	''' Prints one movement line in analytic mode and, in every mode, adds the movement to the
	''' totals through SomaValor. locSeq numbers the movements of each employee from 1.
	''' </summary>
	Private Sub ImprimeDados()

        If (snpFuncionario("cdMatricula").Value = locMatriculaAnt) And _
            (snpFuncionario("Sqcontrato").Value = locSeqAnt) Then
        Else
            locMatriculaAnt = snpFuncionario("cdMatricula").Value
            locSeqAnt = snpFuncionario("Sqcontrato").Value
            locSeq = 0
        End If
        locSeq += 1

		' In analytic mode the employee line, with matrícula/contract, name, admission and cargo,
		' is printed once per employee before its first movement.
		If dadosSelecaoFuncionario.inAnalitico Then
			If (snpMovimento("cdMatricula").Value = LoccdMatricula) And _
					(snpMovimento("Sqcontrato").Value = locsqContrato) Then
			Else
				LoccdMatricula = snpMovimento("cdMatricula").Value
				locsqContrato = snpMovimento("Sqcontrato").Value
				Call supMontaLinha(locLinha, Format6(snpFuncionario("cdMatricula").Value, "@@@@@@@", 0, 0) & "/" & Format6(snpFuncionario("Sqcontrato").Value, "00", 0, 0), 10, "D", 7)
				Call supMontaLinha(locLinha, snpFuncionario("nmFuncionario").Value, 30, "E", 18)
				Call supMontaLinha(locLinha, snpFuncionario("dtAdmissao").Value, 10, "E", 49)
                Call supMontaLinha(locLinha, Format6(snpFuncionario("cdCargo").Value, "0000", 0, 0) & "-" & Mid(snpFuncionario("DsCargo").Value, 1, 24), 29, "E", 60)
				Call SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
			End If

            Call supMontaLinha(locLinha, Format6(locSeq, "00000", 0, 0), 5, "D", 1)

            Call supMontaLinha(locLinha, Format6(snpMovimento("cdverba").Value, "0000", 0, 0) & "-" & snpMovimento("dsAbreviada").Value, 50, "E", 18)
            ' vlComplemento is printed only when the current movement table is read; with the
            ' history table the column is written blank.
            If getTabelaMovimentoVariavel.Equals("MOVIMENTOVARIAVEL") Then
                Call supMontaLinha(locLinha, snpMovimento("vlComplemento").Value, 8, "E", 81)
            Else
                Call supMontaLinha(locLinha, "", 8, "E", 81)
            End If
            Call supMontaLinha(locLinha, Format6(snpMovimento("DtCompetencia").Value, "mm/yyyy", 0, 0), 7, "E", 90)
            ' A sqHabilitacao above 99 is shown as a two-decimal number with a dot. Example: 1502
            ' becomes '15.02' after the division by 100 and the comma replacement, while 7 becomes
            ' '07'.
            If snpMovimento("sqHabilitacao").Value > 99 Then
                Call supMontaLinha(locLinha, Format6(snpMovimento("tpCalculo").Value, "00", 0, 0) & "-" & Replace(Format6(snpMovimento("sqHabilitacao").Value / 100, "00.00", 0, 0), ",", "."), 8, "E", 98)
            Else
                Call supMontaLinha(locLinha, Format6(snpMovimento("tpCalculo").Value, "00", 0, 0) & "-" & Format6(snpMovimento("sqHabilitacao").Value, "00", 0, 0), 8, "E", 98)
            End If
            ' Only retification flags other than 'B' are written at column 107.
            If snpMovimento("inRetificacao").Value <> "B" Then
                Call supMontaLinha(locLinha, snpMovimento("inRetificacao").Value, 1, "E", 107)
            End If
            Call supMontaLinha(locLinha, snpMovimento("sqMovimento").Value, 8, "E", 109)
            Call supMontaLinha(locLinha, Format6(modGPLIB.funFormataValor(snpMovimento("vlMovimento").Value, 2), "###,##0.00", 0, 0), 14, "D", 118)
            SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
        End If
        Call SomaValor()

	End Sub

	''' <summary>
	''' Prints 'code - description' of the cargo with the &lt;N&gt; option plus a blank line, and
	''' clears locQuebrouCargo; glbSQL is borrowed as a text buffer.
	''' </summary>
	Private Sub ImprimeNomeCargo(ByVal parcdCargo As Short, ByVal parDsCargo As String)

        glbSQL = CStr(parcdCargo) & " - " & parDsCargo

		SULibrary.modSUPRINT.supImprimeLinha(glbSQL, "<N>")
        SULibrary.modSUPRINT.supImprimeLinha("", "")

        locQuebrouCargo = 0

	End Sub

	''' <summary>
	''' Prints the names of open levels 1..parNivel, each indented by as many spaces as its level
	''' number, so level 2 gets two, then a blank line.
	''' </summary>
	Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)

		Dim W_K As Short

        For W_K = 1 To parNivel
            glbSQL = String6(locTabNiveis(W_K).Nivel, " ") & locTabNiveis(W_K).nome
            SULibrary.modSUPRINT.supImprimeLinha(glbSQL, "<N>")
        Next

        SULibrary.modSUPRINT.supImprimeLinha("", "")

	End Sub

	Private Sub ImprimeTotalFuncionario()

		' Not of a true flag (-1) is 0, so the employee total prints, and resets, only in analytic
		' mode.
		If (Not dadosSelecaoFuncionario.inAnalitico) = 0 Then

			Call supMontaLinha(locLinha, "Total:", 6, "D", 18)

            Call supMontaLinha(locLinha, Format6(modGPLIB.funFormataValor(locTotalValor, 2), "###,##0.00", 0, 0), 15, "D", 114)


            SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
            SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")

            locTotalValor = 0
            locTotalHoras = 0

		End If

	End Sub

	''' <summary>
	''' Verba-by-employee layout used when lotação totalizing is ticked. For each selected verba
	''' with movement in range it rewinds the employee and lotação cursors, prints each employee's
	''' movements of that verba, keeps the level stack and locVerbasNivel as Impressao does, then
	''' prints the open level total and the verba total, finishing with level 0. It also does the
	''' cleanup Impressao skips when handing over: closing recordsets, dropping the work table and
	''' closing the progress window.
	''' </summary>
	Private Sub ImprimeVerbaFuncionarios()

		Dim snpVerba As VBLibrary.DAORecordset

		Dim W_X As Short
        Dim W_d As Short
		Dim w_q As Double
		Dim w_Matr As Integer
        Dim W_co As Integer

        ' Verbas that have movement in the range and are in the grid, ordered by code.
        glbSQL = "Select * from Verba"

        glbSQL = glbSQL & " where cdVerba in"

        glbSQL = glbSQL & " (Select cdVerba from " & getTabelaMovimentoVariavel() & " as MovimentoVariavel"

        glbSQL = glbSQL & " where"

        If mskDtDe.FormattedText = mskDtAte.FormattedText Then
            glbSQL = glbSQL & " MovimentoVariavel.DtCompetencia = #" & Format6("01/" & mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        Else
            glbSQL = glbSQL & " MovimentoVariavel.DtCompetencia between #" & Format6("01/" & mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "# and #"
            glbSQL = glbSQL & Format6("01/" & mskDtAte.FormattedText, "mm/dd/yyyy#", 0, 0)
        End If

        glbSQL = glbSQL & ")"
        glbSQL = glbSQL & " and ("

        For W_co = 1 To UBound6(locVerbas, 1)
            glbSQL = glbSQL & " CdVerba = " & Val(locVerbas(W_co).campo1) & " OR "
        Next
        glbSQL = Mid(glbSQL, 1, Len6(glbSQL) - 3) & ")"
        glbSQL = glbSQL & " order by cdVerba"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma, snpVerba) Then Exit Sub

        ' When the report cannot start, the Then branch is empty and only the final cleanup runs.
        If Not SULibrary.modSUPRINT.supInicializaRelatorio(179, "<@" & modComum.BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "naEmpresa", "") & "@><@Demonstrativo Movto Variável Verba/Funcionários (" & mskDtDe.FormattedText & "-" & mskDtAte.FormattedText & ")@><@" & Format6(modComum.glbDtRef, "mm/yyyy", 0, 0) & "@><@Seq.  Matr/Contr Nome" & Space(26) & " Admissão   Cargo                         Data    Calc     R Seq.Mov.        Valor@>", Nothing) Then
        Else

            If locNivelCabecalho > 0 Then        ' Funcionarios e Qte Verbas Por Nivel
                Redim6(locTabNiveis, 0, locNivelCabecalho)
            Else
                Redim6(locTabNiveis, 0, 1)
            End If
            locTabNiveis(0).Nivel = 0
            locTabNiveis(0).cdLotacao = ""
            locTabNiveis(0).nome = "Geral"
            locTabNiveis(0).ValAtu = 0
            locTabNiveis(0).reglidos = 0
            ' Any page skip requested before this layout started is dropped.
            locSaltarDePagina = 0

		    Do While Not snpVerba.EOF
                ' Cancellation is checked once per verba before any query.
                If SULibrary.modSUPRINT.glbRelatorioCancelado Then Exit Do
                DoEvents6()

                ' Each verba restarts from the first employee and the first lotação row, with
                ' heading, sequence, employee tracking and verba sum reset.
                snpFuncionario.MoveFirst()
                locSeq = 0
                w_q = 0
                w_Matr = 0
                W_d = 0

                snpControleQuebra.MoveFirst()
                locImprimeCabecalho = (-1)

                W_X = 0
                LocRegLidos += 1
                modComum.InstanciaProgressoAtualiza("Verbas", "(" & LocRegLidos & " de " & snpVerba.RecordCount & ")", "", "", 0)
                DoEvents6()
                ' Realigns the level stack with the first lotação row for this verba.
                Call Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
			    ' Stored for Imprimir_Totais_Por_Nivel, which filters its cells on it in this
			    ' layout.
			    locVerba = snpVerba("cdverba").Value
			    Do While Not snpFuncionario.EOF
                    'Busca todas movimentações em VariavelMov para aquele Funcionário com cdverba da tabela Verba posicionada
                    glbSQL = "SELECT * from " & getTabelaMovimentoVariavel() & " as MovimentoVariavel"
                    glbSQL = glbSQL & " where cdMatricula = " & snpFuncionario("cdMatricula").Value
                    glbSQL = glbSQL & " and sqContrato = " & snpFuncionario("Sqcontrato").Value

                    If mskDtDe.FormattedText = mskDtAte.FormattedText Then
                        glbSQL = glbSQL & " and MovimentoVariavel.DtCompetencia = #" & Format6("01/" & mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                    Else
                        glbSQL = glbSQL & " and MovimentoVariavel.DtCompetencia between #" & Format6("01/" & mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "# and #"
                        glbSQL = glbSQL & Format6("01/" & mskDtAte.FormattedText, "mm/dd/yyyy#", 0, 0)
                    End If

                    If Val(mskcdTipoCalculo.Text) > 0 Then
                        glbSQL = glbSQL & " and TpCalculo = " & CLng(Val(mskcdTipoCalculo.Text))
                    End If

                    glbSQL = glbSQL & " and MovimentoVariavel.CdVerba = " & snpVerba("cdverba").Value
                    glbSQL = glbSQL & " ORDER BY "
                    glbSQL = glbSQL & " MovimentoVariavel.cdVerba,"
                    glbSQL = glbSQL & " MovimentoVariavel.CdMatricula, MovimentoVariavel.SqContrato, "
                    glbSQL = glbSQL & " MovimentoVariavel.DtCompetencia, MovimentoVariavel.tpCalculo, MovimentoVariavel.sqHabilitacao, "
                    glbSQL = glbSQL & " MovimentoVariavel.InRetificacao "

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma, snpMovimento) Then Exit Sub
                    Do While Not snpMovimento.EOF
                        If SULibrary.modSUPRINT.glbRelatorioCancelado Then Exit Do

                        If dadosSelecaoFuncionario.inAnalitico Then
                            ' W_X is 0 at the start of each verba and takes the verba code once
                            ' the heading prints, so the heading appears once, before the verba's
                            ' first movement.
                            If W_X = 0 Then
                                SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
                                Call supMontaLinha(locLinha, snpVerba("cdverba").Value & " - " & snpVerba("dsAbreviada").Value, 50, "E", 1)
                                SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
                                SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
                                W_X = snpVerba("cdverba").Value
                            End If
                        End If

                        ' Same forward-only lotação walk as in Impressao, opening and closing
                        ' levels as the prefix changes.
                        While Not (Left(snpControleQuebra("cdLotacao").Value, LocTamanhoMascara) = Left(snpFuncionario("cdLotacao").Value, LocTamanhoMascara) Or locNivelCabecalho = 0)
                            snpControleQuebra.MoveNext()
                            If Not snpControleQuebra.EOF Then
                                Call Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
                            End If
                        End While

                        ' A pending page skip becomes a form feed, which also forces the level
                        ' names to reprint.
                        If locNivelCabecalho > 0 Then        ' Funcionarios e Qte Verbas Por Nivel
                            If locSaltarDePagina Then
                                Dim W_car As String
                                W_car = Chr6(12S)
                                SULibrary.modSUPRINT.supImprimeLinha(W_car, "")
                                SULibrary.modSUPRINT.glbSaltouPagina = (-1)
                                locSaltarDePagina = 0
                                locImprimeCabecalho = (-1)
                            End If
                        End If

                        ' Level names print before the next line after a page skip or a forced
                        ' request.
                        If SULibrary.modSUPRINT.glbSaltouPagina Or locImprimeCabecalho Then
                            locImprimeCabecalho = 0
                            Call ImprimeNomeLotacoes(locNivelCabecalho)
                        End If

                        locSeq = locSeq + 1

                        If dadosSelecaoFuncionario.inAnalitico Then
                            Call supMontaLinha(locLinha, Format6(locSeq, "00000", 0, 0), 5, "D", 1)

                            ' w_Matr and W_d track the last employee printed for this verba; the
                            ' employee columns are written only on that employee's first movement.
                            If snpMovimento("cdMatricula").Value = w_Matr And snpMovimento("Sqcontrato").Value = W_d Then
                            Else
                                w_Matr = snpMovimento("cdMatricula").Value
                                W_d = snpMovimento("Sqcontrato").Value

                                Call supMontaLinha(locLinha, Format6(snpFuncionario("cdMatricula").Value, "@@@@@@@", 0, 0) & "/" & Format6(snpFuncionario("Sqcontrato").Value, "00", 0, 0), 10, "D", 7)
                                Call supMontaLinha(locLinha, snpFuncionario("nmFuncionario").Value, 30, "E", 18)
                                Call supMontaLinha(locLinha, snpFuncionario("dtAdmissao").Value, 10, "E", 49)
                                Call supMontaLinha(locLinha, Format6(snpFuncionario("cdCargo").Value, "0000", 0, 0) & "-" & Mid(snpFuncionario("DsCargo").Value, 1, 24), 29, "E", 60)
                            End If

                            Call supMontaLinha(locLinha, Format6(snpMovimento("DtCompetencia").Value, "mm/yyyy", 0, 0), 7, "E", 90)
                            If snpMovimento("sqHabilitacao").Value > 99 Then
                                Call supMontaLinha(locLinha, Format6(snpMovimento("tpCalculo").Value, "00", 0, 0) & "-" & Replace(Format6(snpMovimento("sqHabilitacao").Value / 100, "00.00", 0, 0), ",", "."), 8, "E", 98)
                            Else
                                Call supMontaLinha(locLinha, Format6(snpMovimento("tpCalculo").Value, "00", 0, 0) & "-" & Format6(snpMovimento("sqHabilitacao").Value, "00", 0, 0), 8, "E", 98)
                            End If

                            If snpMovimento("inRetificacao").Value <> "B" Then
                                Call supMontaLinha(locLinha, snpMovimento("inRetificacao").Value, 1, "E", 107)
                            End If
                            Call supMontaLinha(locLinha, snpMovimento("sqMovimento").Value, 8, "E", 109)
                            Call supMontaLinha(locLinha, Format6(modGPLIB.funFormataValor(snpMovimento("vlMovimento").Value, 2), "###,##0.00", 0, 0), 15, "D", 118)
                            SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
                            ' After a page skip the verba heading is repeated below the line just
                            ' printed.
                            If SULibrary.modSUPRINT.glbSaltouPagina Then
                                Call supMontaLinha(locLinha, snpMovimento("cdverba").Value & " - " & snpVerba("dsAbreviada").Value, 50, "E", 1)
                                SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
                                SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
                            End If
                        End If

                        ' w_q sums the verba's movements, without the sign rule, for its total
                        ' line.
                        w_q = w_q + modGPLIB.funFormataValor(snpMovimento("vlMovimento").Value, 2)

                        ' Same sign rule as SomaValor: a 'P' verba with retification 'D' or a 'D'
                        ' verba with 'C' subtracts, anything else adds. And binds tighter than Or,
                        ' so the two pairs are evaluated as written.
                        If snpVerba("TpCategoria").Value = "P" And snpMovimento("inRetificacao").Value = "D" Or _
                            snpVerba("TpCategoria").Value = "D" And snpMovimento("inRetificacao").Value = "C" Then
                            locTabNiveis(locIndNivel).ValAtu = locTabNiveis(locIndNivel).ValAtu - Format6(modGPLIB.funFormataValor(snpMovimento("vlMovimento").Value, 2), "###,##0.00", 0, 0)
                            locTotalValor = locTotalValor - Format6(modGPLIB.funFormataValor(snpMovimento("vlMovimento").Value, 2), "###,##0.00", 0, 0)
                            ' The cell is chosen by level, month slot (marker position + 7) / 8,
                            ' the verba's grid row from locApontadorVerba, and tpCalculo; code,
                            ' description and competência label are stored with the value.
                            locVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpMovimento("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpMovimento("cdverba").Value).cdverba, snpMovimento("tpCalculo").Value).vlVerba = locVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpMovimento("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpMovimento("cdverba").Value).cdverba, snpMovimento("tpCalculo").Value).vlVerba - modGPLIB.funFormataValor(snpMovimento("vlMovimento").Value, 2)

                            locVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpMovimento("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpMovimento("cdverba").Value).cdverba, snpMovimento("tpCalculo").Value).cdverba = snpMovimento("cdverba").Value

                            locVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpMovimento("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpMovimento("cdverba").Value).cdverba, snpMovimento("tpCalculo").Value).dsVerba = snpVerba("dsAbreviada").Value

                            locVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpMovimento("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpMovimento("cdverba").Value).cdverba, snpMovimento("tpCalculo").Value).vlComplemento.Value = Format6(snpMovimento("DtCompetencia").Value, "mm/yyyy", 0, 0)
                        Else
                            locTabNiveis(locIndNivel).ValAtu = locTabNiveis(locIndNivel).ValAtu + Format6(modGPLIB.funFormataValor(snpMovimento("vlMovimento").Value, 2), "###,##0.00", 0, 0)
                            locTotalValor = locTotalValor + Format6(modGPLIB.funFormataValor(snpMovimento("vlMovimento").Value, 2), "###,##0.00", 0, 0)
                            locVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpMovimento("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpMovimento("cdverba").Value).cdverba, snpMovimento("tpCalculo").Value).vlVerba = locVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpMovimento("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpMovimento("cdverba").Value).cdverba, snpMovimento("tpCalculo").Value).vlVerba + modGPLIB.funFormataValor(snpMovimento("vlMovimento").Value, 2)

                            locVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpMovimento("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpMovimento("cdverba").Value).cdverba, snpMovimento("tpCalculo").Value).cdverba = snpMovimento("cdverba").Value

                            locVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpMovimento("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpMovimento("cdverba").Value).cdverba, snpMovimento("tpCalculo").Value).dsVerba = snpVerba("dsAbreviada").Value

                            locVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpMovimento("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpMovimento("cdverba").Value).cdverba, snpMovimento("tpCalculo").Value).vlComplemento.Value = Format6(snpMovimento("DtCompetencia").Value, "mm/yyyy", 0, 0)
                        End If

                        snpMovimento.MoveNext()
                    Loop
                    ' A cancel leaves both loops, and no level or verba total is printed for that
                    ' run.
                    If SULibrary.modSUPRINT.glbRelatorioCancelado Then Exit Do
                    ' An employee with at least one movement of this verba counts once in the
                    ' current level.
                    If snpMovimento.RecordCount > 0 Then
                        locTabNiveis(locIndNivel).reglidos += 1
                    End If
                    snpMovimento.Close()
                    snpFuncionario.MoveNext()
                Loop

                If SULibrary.modSUPRINT.glbRelatorioCancelado Then Exit Do

                ' Unless cancelled, the employee loop ends only at EOF, so the open level total
                ' prints once per verba, filtered to this verba.
                If snpFuncionario.EOF Then
                    Imprimir_Totais_Por_Nivel(locIndNivel)
                End If

                ' Verba total line, printed only when its sum is positive.
                If w_q > 0 Then
                    Call supMontaLinha(locLinha, "Total:", 8, "E", 18)

                    Call supMontaLinha(locLinha, Format6(modGPLIB.funFormataValor(w_q, 2), "###,##0.00", 0, 0), 15, "D", 114)

                    SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
                End If
                snpVerba.MoveNext()
            Loop 

            ' locSeq is reset for each verba, so this closing total depends on the last verba
            ' having printed at least one movement.
            If Not SULibrary.modSUPRINT.glbRelatorioCancelado And locSeq > 0 Then
                Analisar_Quebra_De_Nivel(0)
            End If

            snpVerba.Close()
            snpFuncionario.Close()
            snpControleQuebra.Close()

            On Error Resume Next
            modComum.InstanciaProgressoDestroi()
        End If
        ' The report is finalized whether or not it started.
        supFinalizaRelatorio(Nothing)

        If locTabelaWork <> "Funcionario" Then
            modGPLIB.subTabWorkFuncionarioDelecao(locTabelaWork)
        End If


        Screen6.MousePointer = MousePointerConstants.vbDefault
        On Error Resume Next
        modComum.InstanciaProgressoDestroi()
        DoEvents6()
    End Sub

	''' <summary>
	''' Prints the total block of one level slot: a title with the lotação name and employee count,
	''' then one line per month, verba and tpCalculo cell with a positive value, repeating code,
	''' competência and tpCalculo only when they change. It also requests a page skip when the
	''' current lotação row is at or above the page-skip level.
	''' </summary>
	Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)

		Dim cdVerba As String
		Dim X_verbas As Short, zd_Verb As Short, z_Comp As Short
		Dim w_cdverba As String
		Dim w_comp As String
		Dim W_cdV As Short
		
		If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina) And (Not SULibrary.modSUPRINT.glbSaltouPagina) Then
			locSaltarDePagina = (-1)
		End If

		' Levels deeper than the totalization level, and slots with no employee counted, print
		' nothing.
		If Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao Then
			If locTabNiveis(Nivel).reglidos Then
				' Headings are reprinted before the next detail line after a total.
				locImprimeCabecalho = (-1)
				cdVerba = ""

				w_cdverba = ""
				w_comp = ""
				
				If locImprimeTotal Then
                    SULibrary.modSUPRINT.supImprimeLinha("", "")
					locImprimeTotal = 0
				End If
				' The title uses the part of the name after the first dash. Example: nome
				' '01.02-ABC' with 3 employees gives 'Total ABC (3)', since the dash is at
				' position 6 and Mid takes the 3 characters after it.
				cdVerba = "Total " & Mid(locTabNiveis(Nivel).nome, InStr(locTabNiveis(Nivel).nome, "-") + 1, Len6(locTabNiveis(Nivel).nome) - InStr(locTabNiveis(Nivel).nome, "-")) & " (" & locTabNiveis(Nivel).reglidos & ")"
				
				If locImprimiuTotal = 0 Then
                    SULibrary.modSUPRINT.supImprimeLinha("", "")
				End If

                SULibrary.modSUPRINT.supImprimeLinha(cdVerba, "")

				locImprimiuTotal = (-1)

				' cdVerba, holding the title text, is reused as the line buffer for the cell
				' lines.
				For X_verbas = 0 To UBound6(locVerbasNivel, 2)
					For zd_Verb = 0 To UBound6(locVerbasNivel, 3)
						For z_Comp = 0 To UBound6(locVerbasNivel, 4)
							' Zero and negative cells are skipped.
							If locVerbasNivel(Nivel, X_verbas, zd_Verb, z_Comp).vlVerba > 0 Then
								' In the verba-by-employee layout only cells of the verba being
								' printed appear; codes are compared as four-digit text.
								If (chkTotalizarLotacao.Value = 0) OrElse (Format6(locVerba, "0000", 0, 0) = Format6(locVerbasNivel(Nivel, X_verbas, zd_Verb, z_Comp).cdverba, "0000", 0, 0)) Then
									If w_cdverba <> Format6(locVerbasNivel(Nivel, X_verbas, zd_Verb, z_Comp).cdverba, "0000", 0, 0) & "-" & locVerbasNivel(Nivel, X_verbas, zd_Verb, z_Comp).dsVerba Then
                                        supMontaLinha(cdVerba, Format6(locVerbasNivel(Nivel, X_verbas, zd_Verb, z_Comp).cdverba, "0000", 0, 0) & "-" & locVerbasNivel(Nivel, X_verbas, zd_Verb, z_Comp).dsVerba, 55, "E", 18)
										w_cdverba = Format6(locVerbasNivel(Nivel, X_verbas, zd_Verb, z_Comp).cdverba, "0000", 0, 0) & "-" & locVerbasNivel(Nivel, X_verbas, zd_Verb, z_Comp).dsVerba
									End If

                                    If w_comp <> locVerbasNivel(Nivel, X_verbas, zd_Verb, z_Comp).vlComplemento.Value Then
										Call supMontaLinha(cdVerba, locVerbasNivel(Nivel, X_verbas, zd_Verb, z_Comp).vlComplemento.Value, 8, "E", 90)
										w_comp = locVerbasNivel(Nivel, X_verbas, zd_Verb, z_Comp).vlComplemento.Value
									End If

                                    ' z_Comp is the tpCalculo index; it is printed only when it
                                    ' differs from the previous line's.
                                    If W_cdV <> z_Comp Then
                                        Call supMontaLinha(cdVerba, Format6(CStr(z_Comp), "##", 0, 0), 4, "E", 98)
                                        W_cdV = z_Comp
                                    End If

                                    Call supMontaLinha(cdVerba, Format6(modGPLIB.funFormataValor(locVerbasNivel(Nivel, X_verbas, zd_Verb, z_Comp).vlVerba, 2), "###,##0.00", 0, 0), 15, "D", 117)
                                    SULibrary.modSUPRINT.supImprimeLinha(cdVerba, "")
								End If
							End If
						Next 
					Next 
				Next 
			End If
		End If
    End Sub

    ''' <summary>
    ''' Appends an empty element to locVerbas and grows the grid to match.
    ''' </summary>
    Private Sub IncluiNovaLinha()
        ReDim Preserve locVerbas(UBound6(locVerbas, 1) + 1)

        trgVerbas.Rows = UBound6(locVerbas, 1)
        trgVerbas.Refresh(0)

    End Sub

	''' <summary>
	''' Resets one level slot. With ZeraNivel nonzero the slot is emptied; otherwise it takes the
	''' current lotação row: Nivel becomes the slot index, the code is stored and the name is the
	''' masked code, a dash and nmLotacao. Value, count and every vlVerba cell are zeroed, while
	''' cell codes and labels are left in place.
	''' </summary>
	Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)

		Dim ind As Short, Y As Short, w As Short

		If ZeraNivel Then
			locTabNiveis(Nivel).Nivel = 0
			locTabNiveis(Nivel).cdLotacao = ""
			locTabNiveis(Nivel).nome = ""
		Else
			locTabNiveis(Nivel).Nivel = Nivel
			locTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
			locTabNiveis(Nivel).nome = SULibrary.modSULIB.supEditaMascara(CStr(snpControleQuebra("cdLotacao").Value), locMascara) & "-" & snpControleQuebra("nmLotacao").Value
		End If

		locTabNiveis(Nivel).ValAtu = 0
		locTabNiveis(Nivel).reglidos = 0

        For ind = 0 To UBound6(locVerbasNivel, 2)

            For Y = 0 To UBound6(locVerbasNivel, 3)
                For w = 0 To UBound6(locVerbasNivel, 4)
                    locVerbasNivel(Nivel, ind, Y, w).vlVerba = 0
                Next
            Next
        Next

	End Sub

	''' <summary>
	''' Clears the tpCalculo filter, the three option boxes and the employee accumulators; the
	''' callers handle the grid and the dates.
	''' </summary>
	Private Sub Limpa_form()
		Try 

			mskcdTipoCalculo.Clear()
			chkTotalizarEmp.Value = 0
			chkSelecionaTodas.Value = 0
			chkTotalizarLotacao.Value = 0
			locTotalHoras = 0
			locTotalValor = 0
			LoctpReferencia = ""

		Catch excecao As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try


	End Sub

	''' <summary>
	''' A blank tpCalculo becomes '0', which the queries treat as all types; any other code gets its
	''' description.
	''' </summary>
	Public Sub mskcdTipoCalculo_Leave()
		Try 

			If Not SULibrary.modSULIB.supValidaCampo(mskcdTipoCalculo) Then
				Exit Sub
			End If

			If mskcdTipoCalculo.Text = "" Then
				mskcdTipoCalculo.Text = "0"
				mskcdTipoCalculo.Description = "Todos tipos de cálculo"
            Else
                mskcdTipoCalculo.Description = BuscaDescricao("TipoCalculo", mskcdTipoCalculo.Text, "cdTipoCalculo", "dsTipoCalculo", "")
			End If

		Catch excecao As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
		
    End Sub

	''' <summary>
	''' Main organograma taken from the first Empresa row; 0 when the table is empty or the query
	''' cannot be opened.
	''' </summary>
	Private Function ProcuraOrganogramaPrincipal() As Short

		glbSQL = "SELECT * from Empresa"

		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma, snpEmpresa) Then Exit Function

		ProcuraOrganogramaPrincipal = If(snpEmpresa.EOF, 0, snpEmpresa("cdOrganograma").Value)

	End Function

    ''' <summary>
    ''' Adds the current snpMovimento row to the current level value, the employee total and its
    ''' locVerbasNivel cell, subtracting for a 'P' verba with retification 'D' or a 'D' verba with
    ''' 'C'.
    ''' </summary>
    Private Sub SomaValor()

        If (snpMovimento("TpCategoria").Value = "P" And snpMovimento("inRetificacao").Value = "D") Or _
            (snpMovimento("TpCategoria").Value = "D" And snpMovimento("inRetificacao").Value = "C") Then

            ' The value is formatted with '###,##0.00' and the resulting text is converted back to
            ' Double implicitly, as Option Strict is Off.
            locTabNiveis(locIndNivel).ValAtu = locTabNiveis(locIndNivel).ValAtu - Format6(modGPLIB.funFormataValor(snpMovimento("vlMovimento").Value, 2), "###,##0.00", 0, 0)
            locTotalValor = locTotalValor - Format6(modGPLIB.funFormataValor(snpMovimento("vlMovimento").Value, 2), "###,##0.00", 0, 0)
            ' Month slot: the marker's position in LocStringPeriodos plus 7, divided by 8.
            ' Example: the second month's marker starts at position 9, giving slot 2.
            locVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpMovimento("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpMovimento("cdverba").Value).cdverba, snpMovimento("tpCalculo").Value).vlVerba = locVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpMovimento("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpMovimento("cdverba").Value).cdverba, snpMovimento("tpCalculo").Value).vlVerba - snpMovimento("vlMovimento").Value

            locVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpMovimento("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpMovimento("cdverba").Value).cdverba, snpMovimento("tpCalculo").Value).cdverba = snpMovimento("cdverba").Value
            locVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpMovimento("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpMovimento("cdverba").Value).cdverba, snpMovimento("tpCalculo").Value).dsVerba = snpMovimento("dsAbreviada").Value
            locVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpMovimento("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpMovimento("cdverba").Value).cdverba, snpMovimento("tpCalculo").Value).vlComplemento.Value = Format6(snpMovimento("DtCompetencia").Value, "mm/yyyy", 0, 0)
        Else
            locTabNiveis(locIndNivel).ValAtu = locTabNiveis(locIndNivel).ValAtu + Format6(modGPLIB.funFormataValor(snpMovimento("vlMovimento").Value, 2), "###,##0.00", 0, 0)
            locTotalValor = locTotalValor + Format6(modGPLIB.funFormataValor(snpMovimento("vlMovimento").Value, 2), "###,##0.00", 0, 0)
            locVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpMovimento("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpMovimento("cdverba").Value).cdverba, snpMovimento("tpCalculo").Value).vlVerba = locVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpMovimento("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpMovimento("cdverba").Value).cdverba, snpMovimento("tpCalculo").Value).vlVerba + snpMovimento("vlMovimento").Value

            locVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpMovimento("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpMovimento("cdverba").Value).cdverba, snpMovimento("tpCalculo").Value).cdverba = snpMovimento("cdverba").Value
            locVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpMovimento("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpMovimento("cdverba").Value).cdverba, snpMovimento("tpCalculo").Value).dsVerba = snpMovimento("dsAbreviada").Value
            locVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpMovimento("DtCompetencia").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpMovimento("cdverba").Value).cdverba, snpMovimento("tpCalculo").Value).vlComplemento.Value = Format6(snpMovimento("DtCompetencia").Value, "mm/yyyy", 0, 0)
        End If
    End Sub


    Public Sub trgVerbas_CellChange()
        Try

            Call supTGCellChange(trgVerbas)

        Catch excecao As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try


    End Sub

    ''' <summary>
    ''' Column 2 holds the description and is not edited; clicks on it move to the code column.
    ''' </summary>
    Public Sub trgVerbas_Click()
        Try

            If trgVerbas.ColumnIndex = 2 Then
                trgVerbas.ColumnIndex = 1
            End If

        Catch excecao As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Sets the shared lookup globals (title, table, fields, captions, return field) and an SQL
    ''' listing the verbas with movement in the range, then opens the lookup; a choice is written
    ''' into the current grid cell.
    ''' </summary>
    Public Sub trgVerbas_ButtonClick()
        Try

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            'INFORMA TITULO DA TELA DE CONSULTA
            SULibrary.modSULIB.glbTituloConsulta = "Verbas Movimento Variável do Período"

            'DEFINE O NOME DA TABELA
            SULibrary.modSULIB.glbNomeTabela = "Verba"

            'DEFINE OS CAMPOS
            SULibrary.modSULIB.glbCampo = "cdVerba" & " " & "dsVerba"

            'NOMES DAS COLUNAS
            SULibrary.modSULIB.glbNomeColunas = "[Código] [Descrição]"

            'DEFINE OS CAMPOS DE RETORNO
            SULibrary.modSULIB.glbRetorno = "cdVerba"

            glbSQL = "SELECT Verba.cdVerba,dsVerba FROM Verba "

            glbSQL = glbSQL & " where Verba.cdVerba in"

            glbSQL = glbSQL & " (Select cdVerba from " & getTabelaMovimentoVariavel() & " as MovimentoVariavel,Funcionario"

            glbSQL = glbSQL & " where"

            If mskDtDe.FormattedText = mskDtAte.FormattedText Then
                glbSQL = glbSQL & " MovimentoVariavel.DtCompetencia = #" & Format6("01/" & mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            Else
                glbSQL = glbSQL & " MovimentoVariavel.DtCompetencia between #" & Format6("01/" & mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "# and #" & Format6("01/" & mskDtAte.FormattedText, "mm/dd/yyyy#", 0, 0)
            End If

            glbSQL = glbSQL & " and Funcionario.cdMatricula = MovimentoVariavel.cdMatricula"
            glbSQL = glbSQL & " and Funcionario.sqContrato = MovimentoVariavel.sqContrato"

            glbSQL = glbSQL & " and (dtRescisao is null or dtRescisao >=#" & Format6("01/" & mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#)"

            If Val(mskcdTipoCalculo.Text) > 0 Then
                glbSQL = glbSQL & " and tpCalculo =" & CLng(Val(mskcdTipoCalculo.Text))
            End If

            glbSQL = glbSQL & ")"

            glbSQL = glbSQL & " ORDER BY dsVerba"

            ' Platform 1 reaches the company database by name, the others by the ODBC connect
            ' string.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            'CHAMA TELA DE CONSULTA
            supConsultaTabela("", Nothing)

            Screen6.MousePointer = MousePointerConstants.vbDefault

            If glbItemSelect <> "" Then
                supTGItemSelect(trgVerbas)
                modRotinas.SendKeys("{TAB}", False)
                ' Cleared, so a later lookup does not see this choice.
                glbItemSelect = Null6
            End If

        Catch excecao As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgVerbas_ColumnChange()
        Try

            ' Nothing to navigate while the grid has no rows.
            If UBound6(locVerbas, 1) = 0 Then Exit Sub

            If trgVerbas.ColumnIndex = 3 Then
                trgVerbas.ColumnIndex = 2
            End If

        Catch excecao As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub
	
	''' <summary>
	''' Supplies grid cell text from locVerbas, with Row indexing the array directly: column 1 gives
	''' the trimmed code, column 2 the description.
	''' </summary>
	Public Sub trgVerbas_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgVerbas.Fetch
		Try 

			Select Case col
				Case 1
					Value = Trim(locVerbas(Row).campo1)
				Case 2
					Value = locVerbas(Row).campo2
			End Select

		Catch excecao As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try


	End Sub

	Public Sub trgVerbas_Enter()

		Try 

			Call supTGGotFocus(trgVerbas)

		Catch excecao As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try

    End Sub

    ''' <summary>
    ''' Insertion always appends at the end of locVerbas, whatever Row is.
    ''' </summary>
    Public Sub trgVerbas_RowInsert(ByVal Row As Integer)
        Try

            IncluiNovaLinha()

        Catch excecao As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Deletion uses the grid's current row, not the Row argument.
    ''' </summary>
    Public Sub trgVerbas_RowDelete(ByVal Row As Integer)
        Try

            excluilinha()

        Catch excecao As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgVerbas_Leave()
        Try

            SULibrary.modSULIB.supValidaCampo(trgVerbas)

        Catch excecao As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub
	
	''' <summary>
	''' Validates a typed verba code: a code already on another row, or one Procuraverba does not
	''' know, sets Cancel; a code of 0 clears the description.
	''' </summary>
	Public Sub trgVerbas_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgVerbas.CellValidate
		Dim X_verbas As Short
		
		Try 

			If Not SULibrary.modSULIB.supValidaCampo(trgVerbas) Then Exit Sub

			Select Case col
				Case 1
					If Trim(Value) <> "" Then
						' A non-numeric value makes CShort throw, which the Catch reports.
						If CShort(Value) <> 0 Then
							For X_verbas = 1 To UBound6(locVerbas, 1)
								' Duplicates are found by comparing stored codes with the value
								' formatted as '0'.
								If (locVerbas(X_verbas).campo1 = Format6(Value, "0", 0, 0)) And (X_verbas <> Row) Then
                                    SULibrary.modSULIB.supSMsgBox("Verba já informada.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
									Cancel = True
									Exit Sub
								End If
							Next 
							
							locVerbas(Row).campo2 = modComum.Procuraverba(CShort(Value), "")
							
							If locVerbas(Row).campo2 = "" Then
                                SULibrary.modSULIB.supSMsgBox("Verba não cadastrada.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
								Cancel = True
								Exit Sub
							End If
						Else 
							locVerbas(Row).campo2 = ""
						End If
					End If
					
					' Stored even when blank, so clearing a cell empties the row's code.
					locVerbas(Row).campo1 = Value
			End Select
			
			trgVerbas.Refresh(0)
			
		Catch excecao As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try

    End Sub

	''' <summary>
	''' Chooses the movement table from the start month: when the reference date, as mm/dd/yyyy
	''' text, is not below the first of the start month in the same format, the current table is
	''' used, otherwise the history table. The comparison is between strings.
	''' </summary>
	Private Function getTabelaMovimentoVariavel() As String

		If Format6(glbDtRef, "mm/dd/yyyy", 0, 0) >= Format6("01/" & mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) Then
			getTabelaMovimentoVariavel = "MOVIMENTOVARIAVEL"
		Else 
			getTabelaMovimentoVariavel = "MOVIMENTOVARIAVEL_HISTORICO"
		End If

	End Function
End Class
