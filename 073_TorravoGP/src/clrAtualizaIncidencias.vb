Imports SULibrary.modSULIB 
Imports SULibrary.modSUPRINT 
Imports SUControls.modSUCONTROLS
Imports SULibrary.modSUSQL
Imports SULibrary.modSUGRID
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6FileMethods


''' <summary>
''' Form controller. Every query overwrites the global glbSQL, and when no target recordset is
''' passed its result is read back through glbSnapShot. A method reading glbSnapShot therefore
''' closes it before it issues another query.
''' </summary>
Public Class clrAtualizaIncidencias
	Inherits SUControlador
	
	''' <summary>
	''' Employee filter and date range, filled by Form_Load and frmSeleciona. It drives the employee
	''' query, the choice of a work table and the ReprocessaVerbaIncidencia call.
	''' </summary>
	Private dadosSelecaoFuncionario As New Seleciona
	''' <summary>
	''' Numeric calc type taken from the combo's two-digit prefix in cboTpCalculo_Leave.
	''' CarregaVerbas13Slr loads 13th-salary parameters only when it equals 9.
	''' </summary>
	Private locTpCalculo As Short
	''' <summary>
	''' Loop index shared by AtualizaIncidencias, excluilinha and tgrVerbas_CellValidate. None of
	''' these loops calls another user of x.
	''' </summary>
	Private x As Short
	''' <summary>
	''' Selected items, used from index 1 because grid row N maps to element N and element 0 is
	''' never shown. campo1 holds the code, campo2 the description, campo3 inSituacaoNegativo,
	''' campo4 inRetificacao, and campo5 is "-1" for process-type-5 items. During CargaVerbasFicha,
	''' campo6 to campo8 hold the monthly, credit and debit values from before recalculation.
	''' </summary>
	Private LocTabelaVerbas() As typQualquer
	''' <summary>
	''' First-of-month dates of the processing range, filled from index 1 by AtualizaIncidencias.
	''' </summary>
	Private locPeriodo() As typQualquer
	''' <summary>
	''' Payment date of the first ficha row that has a valid date for the month being processed. It
	''' is written into every row inserted for that month.
	''' </summary>
	Private LocDtPagto As String = ""

    ''' <summary>
    ''' Form controls: the month-range masks, option boxes, progress panel, cancel button, calc type
    ''' and sequence combos, item grid and button bar.
    ''' </summary>
    Public WithEvents mskDtDe As SUControls.ISUMask
    Public WithEvents mskdtAte As SUControls.ISUMask
    Public WithEvents chkAtualiza As SUControls.ISUCheckBox
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents cmdCancelaProcesso As SUControls.ISUCommandButton
    Public WithEvents chkRelatorio As SUControls.ISUCheckBox
    Public WithEvents cboTpCalculo As SUControls.ISUComboBox
    Public WithEvents cboSqCalculo As SUControls.ISUComboBox
    Public WithEvents chkContabil As SUControls.ISUCheckBox
    Public WithEvents tgrVerbas As SUControls.ISUGrid
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub
	
#Region "Rotinas Implementadas"
	
    ''' <summary>
    ''' Drives one run. It prepares the shared item table, validates the range and the list, and may
    ''' build a work table. It then opens the employee recordset and reprocesses every employee for
    ''' every month through CargaVerbasFicha, optionally printing a difference report. It returns
    ''' early on an inverted range, an empty list or a declined encargo confirmation.
    ''' </summary>
    Private Sub AtualizaIncidencias()
	    Dim Registro As Double
	    Dim LocData As String = ""
	    Dim StopX As Short
		Dim locArquivo As String = ""
		
        ' supVerificaErro decides what happens: OK retries the failing statement with Resume, and
        ' Cancel clears the form and closes file channel 1, which may still be open.
        On Error GoTo TrataErro

		locArquivo = "critica.txt"
		
		' Channel 1 stays open only while the setup calls below run and is closed right after the
		' three forced incidences are set.
		FileOpen6(1, Trim(locArquivo), OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
		If Err.Number <> 0 Then
			supSMsgBox("Erro na Criação do Arquivo " & Trim(locArquivo) & ", diretório invádido ou nome não " & "é adequado.", vbCritical)
			FileClose6(1)
			Exit Sub
		End If
		' Order matters here: CarregaArrayVerba must fill the verba array before
		' HabilitaVerbasFundoPrevidencia and the forced flags write into it through
		' arrayVerbaApontador.
		Call Calendario_A0_GeraEscala(glbDtRef, 0, 0, 0, False, True)
		Call CarregaArrayVerba()
		Call HabilitaVerbasFundoPrevidencia()
		arrayVerbaFicha(arrayVerbaApontador(3125).Apontador).inIncidenciaCalculo.Value = "S"  'Garante a incidência caso a tabela de incidência esteja incorreta
		arrayVerbaFicha(arrayVerbaApontador(3126).Apontador).inIncidenciaCalculo.Value = "S"  'Garante a incidência caso a tabela de incidência esteja incorreta
		arrayVerbaFicha(arrayVerbaApontador(3162).Apontador).inIncidenciaCalculo.Value = "S"  'Garante a incidência caso a tabela de incidência esteja incorreta
		FileClose6(1)

		If Format6(mskDtDe.FormattedText, "mm/yyyy", 0, 0) > Format6(mskdtAte.FormattedText, "mm/yyyy", 0, 0) Then
		    supSMsgBox("Data (De) > Data (Até)", vbExclamation)
		    Exit Sub
		End If

        ' Only the first row is checked. The list always has at least one element, and Val of a
        ' blank code is 0.
        If Val(LocTabelaVerbas(1).campo1) = 0 Then
		    supSMsgBox("Falta informar Incidências", vbExclamation)
		    Exit Sub
		End If

		' Two globals serve as local flags here: glbParametro marks encargo items when updating,
		' and glbItemSelect marks the presence of item 3174.
		glbParametro = False
		glbItemSelect = False
		For x = 1 To UBound6(LocTabelaVerbas, 1)
		    If LocTabelaVerbas(x).campo1 <> "" Then
		        If chkAtualiza.Value <> 0 Then
		            ' Items with incidence type "E" are warned about only when the update box is
		            ' ticked. The user then confirms once for all of them.
		            If arrayVerbaFicha(arrayVerbaApontador(Val(LocTabelaVerbas(x).campo1)).Apontador).inIncidenciaCalculo.Value = "E" Then
		                supSMsgBox("Verba(" & LocTabelaVerbas(x).campo1 & ") Incidência de Encargo!", vbExclamation)
		                glbParametro = True
		            End If
		        End If
		        ' Finding 3174 in the list causes item 1198 to be appended below.
		        If Val(LocTabelaVerbas(x).campo1) = 3174 Then
		            glbItemSelect = True
		        End If
		    End If
		Next

		If CBool(glbParametro) Then
		    ' Declining skips the whole run; MantemInicializacao simply exits.
		    If supFMsgBox("Confirma Reprocesso Verbas Encargo? ", vbQuestion + vbYesNo, 0) <> vbYes Then
                GoTo MantemInicializacao
            End If
        End If

		' 1198 is needed whenever 3174 is processed because CargaVerbasFicha derives 1198 from the
		' recomputed monthly value of 3174.
		If CBool(glbItemSelect) Then
            ReDim Preserve LocTabelaVerbas(UBound6(LocTabelaVerbas, 1) + 1)
            LocTabelaVerbas(UBound6(LocTabelaVerbas, 1)).campo1 = "1198"     '31/05/2004
        End If

		If supAmbienteDesktop() Then
			pnlAviso.Caption = "Aguarde Processando..."
		End If
		If supAmbienteDesktop() Then
			' Refresh repaints the cancel button before the long employee query starts.
			CObj(cmdCancelaProcesso).Refresh()
		End If

		' Tabela stays "Funcionario" unless a temporary work table is built. The same test later
		' decides whether the SQL is rewritten and whether the table is dropped.
		Dim Tabela As Object = "Funcionario"
		' A work table is built only when the selection's end month differs from the reference
		' month or the cedência or função filters are set, and the filter option is not "T".
		If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
		    If dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "T" Then
		        ' The name is "Work" followed by Timer6() formatted to six digits; for example, a
		        ' Timer6 value of 45123 gives Work045123.
		        Tabela = "Work" & Format6(Timer6(), "000000", 0, 0)
		        Call subTabWorkFuncionarioCriacao(Tabela, dadosSelecaoFuncionario, False, False, False)
		    End If
		End If

		' None of the constant 0 columns is read in this file. The loop uses matrícula, contract,
		' name, vínculo and nrHorasDia.
		glbSQL = "Select cdMatricula,sqContrato,nmFuncionario,cdFilial, nrHorasDia,cdVinculoEmpregaticio, 0 as TemMultiFerias, 0 as TemFerias, 0 as TemDecimo, 0 as TemMov14s, 0 as inTemFerias1TercoMPV827Outras, 0 AS inTemFerias1TercoMPV827, 0 as TemMovMVin from Funcionario, Pessoa, Escala "
		glbSQL &= " where Pessoa.cdPessoa = Funcionario.cdPessoa"
		glbSQL &= funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
		' Replaces the last character of the accumulated SQL with ")" to close the clause that
		' funSQLSelecao appended.
		glbSQL = Mid(glbSQL, 1, Len6(glbSQL) - 1) & ")"
		' Keeps employees with no termination calculation date, or one on or after the range
		' start, so people dismissed during the range are still processed.
		glbSQL &= " and (dtCalcRescisao is null or dtCalcRescisao >= #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#)"
		glbSQL &= " and (cdEscala = Funcionario.cdEscalaTrabalho)"
		glbSQL &= " order by cdmatricula,sqcontrato"
		
		' The SQL goes through subTabWorkFuncionarioSubstituicao together with the work-table
		' name.
		If Tabela <> "Funcionario" Then
			glbSQL = subTabWorkFuncionarioSubstituicao(Tabela, glbSQL)
		End If
		' sncFuncionario stays positioned on the current employee while CargaVerbasFicha runs,
		' because that method reads vínculo, hours, matrícula and name straight from it.
		If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supOpenForwardOnly, glbPlataforma, sncFuncionario) Then Exit Sub
		
		' The array is sized to the months between the two fields plus one and filled from index
		' 1. For example, 01/2004 to 03/2004 gives DateDiff 2 and ReDim(3), with entries
		' 01/01/2004, 01/02/2004 and 01/03/2004.
		ReDim locPeriodo(DateDiff6("m", "01/" & mskDtDe.FormattedText, "01/" & mskdtAte.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1)
		For StopX = 1 To UBound6(locPeriodo, 1)
			If StopX = 1 Then
				locPeriodo(StopX).campo1 = "01/" & mskDtDe.FormattedText
				LocData = "01/" & mskDtDe.FormattedText
			Else
				' Each later entry is one month after the previous one, so every entry stays on
				' the first of a month.
				locPeriodo(StopX).campo1 = DateAdd6("m", 1, LocData)
				LocData = DateAdd6("m", 1, LocData)
			End If
		Next

		If chkRelatorio.Value <> 0 Then
		    ' The header sets the report columns that CargaVerbasFicha fills: matrícula, name,
		    ' reference month, item, previous value and calculated value.
		    If Not supInicializaRelatorio(179, "<@" & BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "naEmpresa", "") & "@>" & "<@Listagem dos Funcionários @>" & "<@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & "<@Matric.    Nome                                        Ref.  Verba      Valor Ant.     Valor Calc.@>", Nothing) Then Exit Sub
		End If

		'--------------------------------------------------------- atualiza as verbas
		If supAmbienteDesktop() Then
			pnlAviso.Caption = "Atualiza Incidências"
			pnlAviso.Visible = True
		End If

		' Shown here, then hidden after the loop and again in sbbButtonBar_Grava.
		cmdCancelaProcesso.Visible = True
			
		Do While Not sncFuncionario.EOF
			' DoEvents6 lets a click on cmdCancelaProcesso set glbRelatorioCancelado. The flag is
			' checked before each employee and each month.
			DoEvents6()
			If glbRelatorioCancelado Then Exit Do
			DoEvents6()
			
			For StopX = 1 To UBound6(locPeriodo, 1)
				If glbRelatorioCancelado Then Exit For
				
				' The 13th-salary map is rebuilt for the employee's vínculo before each month is
				' reprocessed. CargaVerbasFicha reads it through glbVerbas13Slr.
				Call CarregaVerbas13Slr(sncFuncionario("cdVinculoEmpregaticio").Value)
				' Calc type is the combo's two-digit prefix and the sequence is the second combo's
				' number. For example, "09-Folha Mensal" and "1" give tpCalculo 09 and
				' sqHabilitacao 1.
				Call CargaVerbasFicha(sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, Mid(cboTpCalculo.Text, 1, 2), CShort(cboSqCalculo.Text), locPeriodo(StopX).campo1)
			Next

			' Registro counts the employees processed so far, for the progress caption.
			Registro += 1
			If supAmbienteDesktop() Then
				pnlAviso.Caption = sncFuncionario("nmFuncionario").Value & " (" & Registro & " de " & sncFuncionario.RecordCount & ")"
			End If
			If supAmbienteDesktop() Then
				CObj(cmdCancelaProcesso).Refresh()
			End If
			DoEvents6()
			
			sncFuncionario.MoveNext()
		Loop
		sncFuncionario.Close()

		Registro = 0
		If supAmbienteDesktop() Then
			pnlAviso.Visible = False
		End If
		cmdCancelaProcesso.Visible = False
		'------------------------------------------------------------------------------------------------------------

		If Tabela <> "Funcionario" Then
		    ' Drops the temporary work table created before the employee query.
		    Call subTabWorkFuncionarioDelecao(Tabela)
		End If

		If chkRelatorio.Value <> 0 Then
		    Call supFinalizaRelatorio(Nothing)
		End If

' Reached on a normal end and when the encargo confirmation is declined.
MantemInicializacao:
		Exit Sub
		
TrataErro: 
		Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Select Case supVerificaErro(Err)
			Case vbOK
				Resume
			Case vbCancel
				supLimpaForm(MyBase.Form)
				FileClose6(1)
		End Select
	End Sub

    ''' <summary>
    ''' For each pension fund type with a code above 0, marks its ten base and discount items (13th
    ''' salary, vacation and payroll) as incidences ("S") in arrayVerbaFicha. It writes through
    ''' arrayVerbaApontador, so CarregaArrayVerba must already have run.
    ''' </summary>
    Public Sub HabilitaVerbasFundoPrevidencia()
        glbSQL = "Select * From TipoFundoPrevidencia "
        glbSQL &= " Where cdFundoPrevidencia > 0"

        ' If the query fails, nothing is flagged and the method returns.
        If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supOpenForwardOnly, glbPlataforma) Then Exit Sub

        Do While Not glbSnapShot.EOF
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot("cdVerbaBase13Slr").Value).Apontador).inIncidenciaCalculo.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot("cdVerbaBaseEmp13Slr").Value).Apontador).inIncidenciaCalculo.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot("cdVerbaDesc13Slr").Value).Apontador).inIncidenciaCalculo.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot("cdverbaDescEmp13Slr").Value).Apontador).inIncidenciaCalculo.Value = "S"

            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot("cdVerbaBaseFerias").Value).Apontador).inIncidenciaCalculo.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot("cdVerbaDescFerias").Value).Apontador).inIncidenciaCalculo.Value = "S"

            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot("cdVerbaBaseFolha").Value).Apontador).inIncidenciaCalculo.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot("cdVerbaBaseEmpFolFer").Value).Apontador).inIncidenciaCalculo.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot("cdVerbaDescFolha").Value).Apontador).inIncidenciaCalculo.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(glbSnapShot("cdVerbaDescEmpFolFer").Value).Apontador).inIncidenciaCalculo.Value = "S"
            glbSnapShot.MoveNext()
        Loop

        glbSnapShot.Close()
    End Sub

    ''' <summary>
    ''' Reprocesses one employee, contract and month for the given calc type and sequence. It loads
    ''' the stored ficha rows into arrayVerbaFicha, saves each selected item's current values,
    ''' clears those items, calls ReprocessaVerbaIncidencia and compares the new values with the
    ''' saved ones. Differences are printed when chkRelatorio is ticked. When chkAtualiza is ticked
    ''' they are also written back by deleting and reinserting the item's rows inside a transaction.
    ''' </summary>
    Private Sub CargaVerbasFicha(pcdMatricula, pSqContrato, PtpCalculo, PsqHabilitacao, PData)
		Dim Valor As Double = 0
		Dim Registro As Short
		Dim arquivoHistorico As Double
		Dim arquivoFicha As VBLibrary.DAORecordset = Nothing
		Dim locVlMensal As Object = Nothing
		Dim locVlIntegralC As Object = Nothing
		Dim locVlIntegralD As Object = Nothing
		Dim locVlJuntoIntegralC As Object = Nothing
		Dim locVlJuntoIntegralD As Object = Nothing
		Dim locVlJunto As Object = Nothing
		Dim SubDebCred As New VBLibrary.VB6FixedString(1)
		Dim lstCopia As String = Space(132)
		Dim locRetificacao As String = ""

		' Sorting by item and then inRetificacao keeps all rows of one item together.
		glbSQL = "SELECT * FROM FichaFinanceira"
		glbSQL = glbSQL & " Where (cdMatricula = " & pcdMatricula
		glbSQL = glbSQL & " and sqContrato = " & pSqContrato & ")"
		glbSQL = glbSQL & " and dtCompetencia = #" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
		glbSQL = glbSQL & " and (tpCalculo = " & PtpCalculo
		glbSQL = glbSQL & " and sqHabilitacao = " & PsqHabilitacao & ")"
		glbSQL &= " order by cdVerba, inRetificacao"

		'  cdMatricula,sqContrato,dtCompetencia,tpCalculo,dtPagamento
		'sqHabilitacao,CdVerba,inRetificacao,inHabilitadoMovto,inGerado,
		'InResultadoLiminar,vlIntegral,vlMensal,vlAuxiliar,vlComplemento,
		'vlBaseCalculo,InRend13Salario,InAssociado,InComSindical,InStatusAssoc,
		'incluirMedia,excluirVantagem,clGPS,qtIntegral, qtMensal, cdComissao,cdIncidencia
		'Comp. Campo            Tipo      Tamanho      Conteúdo
		'       CdMatricula      LONG         4
		'       SqContrato       INTEGER      2
		'       dtCompetencia    DATETIME     8
		'       tpCalculo        INTEGER      2
		'       dtPagamento      DATETIME     8
		'       sqHabilitacao    INTEGER      2
		'       CdVerba          INTEGER      2
		'       inRetificacao    TEXT         1
		'       inHabilitadoMovto TEXT        1
		'       InGerado         TEXT         1
		'       InResultadoLiminar TEXT       1
		'       vlIntegral       DOUBLE       8
		'       vlMensal         DOUBLE       8
		'       vlAuxiliar       DOUBLE       8
		'       vlComplemento    TEXT         1
		'       vlBaseCalculo    DOUBLE       8
		'       InRend13Salario  TEXT         1
		'       InAssociado      TEXT         1
		'       InComSindical    TEXT         1
		'       InStatusAssoc    TEXT         1
		'       incluirMedia     TEXT         1
		'       excluirVantagem  TEXT         1
		'       clGPS            DOUBLE       8
		'       qtIntegral       DOUBLE       8
		'       qtMensal         DOUBLE       8
		'       cdComissao       TEXT         3
		'       cdIncidencia     INTEGER      2


		If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supOpenForwardOnly, glbPlataforma, arquivoFicha) Then Exit Sub

		' Reset on every call so each month takes its own payment date from the first row that has
		' one.
		LocDtPagto = ""
		Do While Not arquivoFicha.EOF
			If Not IsDate6(LocDtPagto) Then
			    If IsDate6(arquivoFicha("DtPagamento").Value) Then
			        LocDtPagto = arquivoFicha("DtPagamento").Value
			    End If
			End If
			locRetificacao = ""
			Dim lngVerba As Short = 0
			Dim dblValor As Double = 0
			If UBound6(glbVerbas13Slr, 1) > 0 Then
			    If glbVerbas13Slr(arquivoFicha("cdVerba").Value) = arquivoFicha("cdVerba").Value And arquivoFicha("inRetificacao").Value <> "B" Then
			        If lngVerba = arquivoFicha("cdVerba").Value AndAlso locRetificacao = "B" AndAlso dblValor = arquivoFicha("VlMensal").Value Then GoTo LeituraProximoRegistro
			    End If
			End If
			lngVerba = arquivoFicha("cdVerba").Value
			locRetificacao = arquivoFicha("inRetificacao").Value
			dblValor = arquivoFicha("VlMensal").Value

            ' All rows of one item land in the same slot. Each row overwrites the quantities,
            ' while the values go to different fields depending on inRetificacao.
            arrayVerbaFicha(arrayVerbaApontador(arquivoFicha("cdVerba").Value).Apontador).qtIntegral = arquivoFicha("QtIntegral").Value
			arrayVerbaFicha(arrayVerbaApontador(arquivoFicha("cdVerba").Value).Apontador).QtMensal = arquivoFicha("QtMensal").Value

			' If the slot has no monthly value yet, its integral value is cleared before this row
			' is applied.
			If arrayVerbaFicha(arrayVerbaApontador(arquivoFicha("cdVerba").Value).Apontador).vlMensal = 0 Then arrayVerbaFicha(arrayVerbaApontador(arquivoFicha("cdVerba").Value).Apontador).vlIntegral = 0
			
			' "B" rows carry the monthly and integral values. "D" rows store VlMensal in
			' vlIntegralD, and every other code stores it in vlIntegralC.
			If arquivoFicha("inRetificacao").Value = "B" Then
				If arrayVerbaFicha(arrayVerbaApontador(arquivoFicha("cdVerba").Value).Apontador).TpCategoria.Value = "V" Then  'Vencimento
					arrayVerbaFicha(arrayVerbaApontador(arquivoFicha("cdVerba").Value).Apontador).vlIntegral = arquivoFicha("VlIntegral").Value
					arrayVerbaFicha(arrayVerbaApontador(arquivoFicha("cdVerba").Value).Apontador).vlMensal = arquivoFicha("VlMensal").Value
                Else
                    arrayVerbaFicha(arrayVerbaApontador(arquivoFicha("cdVerba").Value).Apontador).vlIntegral = arquivoFicha("VlIntegral").Value
                    arrayVerbaFicha(arrayVerbaApontador(arquivoFicha("cdVerba").Value).Apontador).vlMensal = arquivoFicha("VlMensal").Value
				End If
            ElseIf arquivoFicha("inRetificacao").Value = "D" Then
                arrayVerbaFicha(arrayVerbaApontador(arquivoFicha("cdVerba").Value).Apontador).vlIntegralD = arquivoFicha("VlMensal").Value
            Else
                arrayVerbaFicha(arrayVerbaApontador(arquivoFicha("cdVerba").Value).Apontador).vlIntegralC = arquivoFicha("VlMensal").Value
            End If
			arrayVerbaFicha(arrayVerbaApontador(arquivoFicha("cdVerba").Value).Apontador).vlAuxiliar = arquivoFicha("vlAuxiliar").Value
			arrayVerbaFicha(arrayVerbaApontador(arquivoFicha("cdVerba").Value).Apontador).vlComplemento.Value = arquivoFicha("vlComplemento").Value
			arrayVerbaFicha(arrayVerbaApontador(arquivoFicha("cdVerba").Value).Apontador).vlBaseCalculo = arquivoFicha("vlBaseCalculo").Value
			' Loaded rows are flagged "N" for writing and "I" for movement. The selected items
			' reset below receive "S" for both.
			arrayVerbaFicha(arrayVerbaApontador(arquivoFicha("cdVerba").Value).Apontador).inGravaFicha.Value = "N"
			arrayVerbaFicha(arrayVerbaApontador(arquivoFicha("cdVerba").Value).Apontador).InHabilitadoMovto.Value = "I"
LeituraProximoRegistro: 
			arquivoFicha.MoveNext()
		Loop
		arquivoFicha.Close()


		Dim Vl1198 As Double
		' Before recalculation, each selected item's monthly, credit and debit values are copied
		' into campo6 to campo8. These are the previous values that the change test and the report
		' use.
		For Registro = 1 To UBound6(LocTabelaVerbas, 1)
			LocTabelaVerbas(Registro).campo6 = arrayVerbaFicha(arrayVerbaApontador(Val(LocTabelaVerbas(Registro).campo1)).Apontador).vlMensal
			LocTabelaVerbas(Registro).campo7 = arrayVerbaFicha(arrayVerbaApontador(Val(LocTabelaVerbas(Registro).campo1)).Apontador).vlIntegralC
			LocTabelaVerbas(Registro).campo8 = arrayVerbaFicha(arrayVerbaApontador(Val(LocTabelaVerbas(Registro).campo1)).Apontador).vlIntegralD
			' Every selected item except 1198 is zeroed and flagged "S" so
			' ReprocessaVerbaIncidencia recomputes it. 1198 keeps its loaded values because it is
			' derived afterwards from 3174.
			If Val(LocTabelaVerbas(Registro).campo1) <> 1198 Then
			    arrayVerbaFicha(arrayVerbaApontador(Val(LocTabelaVerbas(Registro).campo1)).Apontador).qtIntegral = 0
				arrayVerbaFicha(arrayVerbaApontador(Val(LocTabelaVerbas(Registro).campo1)).Apontador).QtMensal = 0
			    arrayVerbaFicha(arrayVerbaApontador(Val(LocTabelaVerbas(Registro).campo1)).Apontador).vlMensal = 0
			    arrayVerbaFicha(arrayVerbaApontador(Val(LocTabelaVerbas(Registro).campo1)).Apontador).vlIntegral = 0
				arrayVerbaFicha(arrayVerbaApontador(Val(LocTabelaVerbas(Registro).campo1)).Apontador).vlIntegralC = 0
			    arrayVerbaFicha(arrayVerbaApontador(Val(LocTabelaVerbas(Registro).campo1)).Apontador).vlIntegralD = 0
			    arrayVerbaFicha(arrayVerbaApontador(Val(LocTabelaVerbas(Registro).campo1)).Apontador).vlAuxiliar = 0
			    arrayVerbaFicha(arrayVerbaApontador(Val(LocTabelaVerbas(Registro).campo1)).Apontador).vlComplemento.Value = " "
			    arrayVerbaFicha(arrayVerbaApontador(Val(LocTabelaVerbas(Registro).campo1)).Apontador).vlBaseCalculo = 0
			    arrayVerbaFicha(arrayVerbaApontador(Val(LocTabelaVerbas(Registro).campo1)).Apontador).inGravaFicha.Value = "S"
			    arrayVerbaFicha(arrayVerbaApontador(Val(LocTabelaVerbas(Registro).campo1)).Apontador).InHabilitadoMovto.Value = "S"
			End If
		Next

        ' Recalculation works on the shared arrayVerbaFicha state prepared above, with the same
        ' employee selection as the run.
        Call ReprocessaVerbaIncidencia(dadosSelecaoFuncionario)

		For Registro = 1 To UBound6(LocTabelaVerbas, 1)
			Vl1198 = 0
			'------- armazena valores apurados para as incidências
			arrayVerbaFicha(arrayVerbaApontador(Val(LocTabelaVerbas(Registro).campo1)).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(Val(LocTabelaVerbas(Registro).campo1)).Apontador).vlIntegral

			' 1198 is the monthly value of 3174 divided by the vlAuxiliar of the vínculo's
			' destination item, or by nrHorasDia*30 when that is 0. For example, 3174 = 1500 with
			' nrHorasDia 8 and no auxiliar gives 1500/240 = 6.25, while Vl1198 keeps 1500 for the
			' inserted vlIntegral.
			If Val(LocTabelaVerbas(Registro).campo1) = 1198 Then
			    arquivoHistorico = arrayVerbaFicha(arrayVerbaApontador(VerbaDestinoVinculo(sncFuncionario("cdVinculoEmpregaticio").Value)).Apontador).vlAuxiliar
			    If arquivoHistorico = 0 Then
			        arquivoHistorico = sncFuncionario("nrHorasDia").Value * 30
			    End If
				locVlMensal = arrayVerbaFicha(arrayVerbaApontador(3174).Apontador).vlMensal / arquivoHistorico
				Vl1198 = arrayVerbaFicha(arrayVerbaApontador(3174).Apontador).vlMensal

				' 1198 never gets credit or debit values, so only a "B" row can be written for it.
				locVlIntegralC = 0
				locVlIntegralD = 0
			Else
				locVlMensal = arrayVerbaFicha(arrayVerbaApontador(Val(LocTabelaVerbas(Registro).campo1)).Apontador).vlMensal
				locVlIntegralC = arrayVerbaFicha(arrayVerbaApontador(Val(LocTabelaVerbas(Registro).campo1)).Apontador).vlIntegralC
				locVlIntegralD = arrayVerbaFicha(arrayVerbaApontador(Val(LocTabelaVerbas(Registro).campo1)).Apontador).vlIntegralD
			End If
			' Previous values saved before the recalculation.
			locVlJunto = CDbl(LocTabelaVerbas(Registro).campo6)
			locVlJuntoIntegralC = CDbl(LocTabelaVerbas(Registro).campo7)
			locVlJuntoIntegralD = CDbl(LocTabelaVerbas(Registro).campo8)
			' Nothing is printed or written when all three values match exactly. Any difference,
			' even below a cent, triggers the report lines and the update.
			If locVlMensal = locVlJunto And locVlIntegralC = locVlJuntoIntegralC And locVlIntegralD = locVlJuntoIntegralD Then
			Else
				If chkRelatorio.Value <> 0 Then
				    ' Fields go to the report-header positions: matrícula/contract at 1, name at
				    ' 12, month at 53 and item at 63.
				    Call supMontaLinha(lstCopia, sncFuncionario("cdMatricula").Value & "/" & sncFuncionario("Sqcontrato").Value, 10, "E", 1)
				    Call supMontaLinha(lstCopia, sncFuncionario("nmFuncionario").Value, 30, "E", 12)
				    Call supMontaLinha(lstCopia, Format6(PData, "mm/yyyy", 0, 0), 10, "E", 53)
				    Call supMontaLinha(lstCopia, LocTabelaVerbas(Registro).campo1, 4, "E", 63)
				    Call supImprimeLinha(lstCopia, "")
				    ' Each changed value gets its own line, with the previous value truncated to
				    ' two decimals at 68 and the new value at 84.
				    If locVlMensal <> locVlJunto Then
				        Call supMontaLinha(lstCopia, Format6(TruncaDecimal(locVlJunto, 2), "0.00", 0, 0), 15, "D", 68)
				        Call supMontaLinha(lstCopia, Format6(locVlMensal, "0.00", 0, 0), 15, "D", 84)
				        ' "<=" is added only when the difference survives two-decimal formatting.
				        ' For example, 10.004 against 10.00 prints no mark, while 10.05 against
				        ' 10.00 does.
				        If Format6(TruncaDecimal(locVlMensal, 2), "0.00", 0, 0) <> Format6(locVlJunto, "0.00", 0, 0) Then
				            Call supMontaLinha(lstCopia, "<=", 2, "D", 105)
				        End If
				        Call supImprimeLinha(lstCopia, "")
				    End If
				    If locVlIntegralC <> locVlJuntoIntegralC Then
				        ' Credit and debit differences print on separate lines, labelled Cred and
				        ' Deb in the item column.
				        Call supMontaLinha(lstCopia, "Cred", 4, "E", 63)
				        Call supMontaLinha(lstCopia, Format6(TruncaDecimal(locVlJuntoIntegralC, 2), "0.00", 0, 0), 15, "D", 68)
				        Call supMontaLinha(lstCopia, Format6(locVlIntegralC, "0.00", 0, 0), 15, "D", 84)
				        If Format6(TruncaDecimal(locVlIntegralC, 2), "0.00", 0, 0) <> Format6(locVlJuntoIntegralC, "0.00", 0, 0) Then
				            Call supMontaLinha(lstCopia, "<=", 2, "D", 105)
				        End If
				        Call supImprimeLinha(lstCopia, "")
				    End If
				    If locVlIntegralD <> locVlJuntoIntegralD Then
				        Call supMontaLinha(lstCopia, "Deb", 4, "E", 63)
				        Call supMontaLinha(lstCopia, Format6(TruncaDecimal(locVlJuntoIntegralD, 2), "0.00", 0, 0), 15, "D", 68)
				        Call supMontaLinha(lstCopia, Format6(locVlIntegralD, "0.00", 0, 0), 15, "D", 84)
				        If Format6(TruncaDecimal(locVlIntegralD, 2), "0.00", 0, 0) <> Format6(locVlJuntoIntegralD, "0.00", 0, 0) Then
				            Call supMontaLinha(lstCopia, "<=", 2, "D", 105)
				        End If
				        Call supImprimeLinha(lstCopia, "")
				    End If
				End If
				' Each changed item is rewritten in its own transaction, after clsHistorico
				' records the history for this contract and month.
				If chkAtualiza.Value <> 0 Then
				    '--------------- Grava Histórico
                    supBeginTrans()
                    Dim lng As New clsHistorico
                    lng.NBCASPData_Leitura()
                    lng.matricula = pcdMatricula
                    lng.Seq_Contrato = pSqContrato
                    lng.DataInicioHistorico = Format6(PData, "dd/mm/yyyy", 0, 0)
                    ' On failure the loop over items stops, and the remaining items for this month
                    ' are not written.
                    If Not lng.Servico(CStr(23) & "|" & CStr(4), Nothing) Then
                        supSMsgBox("Ocorreu um erro na geração da ficha financeira. Processo cancelado.", vbInformation)
                        Exit For
                    Else
                        ' Removes every stored row of this item for the month, calc type and
                        ' sequence before the new rows are inserted.
                        glbSQL = "Delete * FROM FichaFinanceira"
                        glbSQL = glbSQL & " Where (cdMatricula = " & pcdMatricula
                        glbSQL = glbSQL & " and sqContrato = " & pSqContrato & ")"
                        glbSQL = glbSQL & " and dtCompetencia = #" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL & " and (tpCalculo = " & PtpCalculo
                        glbSQL = glbSQL & " and sqHabilitacao = " & PsqHabilitacao & ")"
                        glbSQL = glbSQL & " and cdVerba =" & Val(LocTabelaVerbas(Registro).campo1)
                        If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supOpenDynaset, glbPlataforma) Then
                            GoTo RetornoInicializacao
                        Else
                            ' Inserts one row per positive value, in the order B (monthly), C
                            ' (credit), D (debit), zeroing each value as it is used; once none
                            ' remain the transaction commits. For example, monthly 200, credit 0
                            ' and debit 15 insert a B row of 200 and a D row of 15. Values of zero
                            ' or below insert nothing, so an item recomputed to 0 is only deleted.
                            Do While True
                                If locVlMensal > 0 Then
                                    Valor = locVlMensal
                                    locVlMensal = 0
                                    SubDebCred.Value = "B"
                                ElseIf locVlIntegralC > 0 Then
                                    Valor = locVlIntegralC
                                    locVlIntegralC = 0
                                    SubDebCred.Value = "C"
                                ElseIf locVlIntegralD > 0 Then
                                    Valor = locVlIntegralD
                                    locVlIntegralD = 0
                                    SubDebCred.Value = "D"
                                Else
                                    supCommitTrans()
                                    Exit Do
                                End If
                                '--- Atualiza a Ficha Financeira
                                glbSQL = "INSERT INTO FichaFinanceira ("
                                glbSQL = glbSQL & "CdMatricula, "
                                glbSQL = glbSQL & "SqContrato, "
                                glbSQL = glbSQL & "dtCompetencia, "
                                glbSQL = glbSQL & "tpCalculo, "
                                glbSQL = glbSQL & "sqHabilitacao, "
                                glbSQL = glbSQL & "CdVerba, "
                                glbSQL = glbSQL & "inRetificacao, "
                                glbSQL = glbSQL & "inHabilitadoMovto, "
                                glbSQL = glbSQL & "dtPagamento, "
                                glbSQL = glbSQL & "vlComplemento, "
                                glbSQL = glbSQL & "vlBaseCalculo, "
                                glbSQL = glbSQL & "vlIntegral, "
                                glbSQL = glbSQL & "vlMensal, "
                                glbSQL = glbSQL & "vlAuxiliar, "
                                glbSQL = glbSQL & "qtIntegral, "
                                glbSQL = glbSQL & "qtMensal, "
                                glbSQL = glbSQL & "InGerado, "
                                glbSQL = glbSQL & "qtHorasIntegral, "
                                glbSQL = glbSQL & "qtHorasMensal) "
                                glbSQL = glbSQL & "VALUES ("
                                glbSQL = glbSQL & pcdMatricula
                                glbSQL = glbSQL & ", " & pSqContrato
                                glbSQL = glbSQL & ", #" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & ", " & PtpCalculo
                                glbSQL = glbSQL & ", " & PsqHabilitacao
                                glbSQL = glbSQL & ", " & Val(LocTabelaVerbas(Registro).campo1)
                                glbSQL = glbSQL & ", """ & supDuplicaAspas(SubDebCred.Value) & """"
                                glbSQL = glbSQL & ", """ & supDuplicaAspas("S") & """"
                                ' The payment date is the one captured while reading this month's
                                ' ficha.
                                glbSQL = glbSQL & ", #" & Format6(LocDtPagto, "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & ", """ & supDuplicaAspas(" ") & """"
                                ' The same Valor fills vlBaseCalculo, vlIntegral and vlMensal,
                                ' except that for 1198 vlIntegral receives the monthly value of
                                ' 3174.
                                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Valor)
                                If Val(LocTabelaVerbas(Registro).campo1) <> 1198 Then
                                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Valor)
                                Else
                                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Vl1198)
                                End If
                                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Valor)
                                glbSQL = glbSQL & ", 0"
                                ' qtIntegral and qtMensal both receive nrHorasDia*30, for example
                                ' 240 for an 8-hour day.
                                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(sncFuncionario("nrHorasDia").Value * 30)
                                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(sncFuncionario("nrHorasDia").Value * 30)
                                glbSQL = glbSQL & ", """ & supDuplicaAspas("S") & """"
                                glbSQL = glbSQL & ", " & 0
                                glbSQL = glbSQL & ", " & 0
                                glbSQL = glbSQL & ")"
                                Call supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supOpenDynaset, glbPlataforma)
                            Loop
                        End If
                    End If
				End If
			End If
		Next Registro
		Call LimpaArrayVerbaFicha()

		Exit Sub
RetornoInicializacao: 
        Exit Sub
    End Sub
	
	''' <summary>
	''' Rebuilds glbVerbas13Slr, indexed by item code. ReDim without Preserve empties it while
	''' keeping the size set by Form_Load. It is filled only when locTpCalculo is 9: first from the
	''' generic vínculo 0 rows for six origin items, then from the employee's vínculo rows for four
	''' of them.
	''' </summary>
	Private Sub CarregaVerbas13Slr(PVinculo)
	    '------------------------------------- verifica se é 13Salario e carrega a parcametrização
	    ReDim glbVerbas13Slr(UBound6(glbVerbas13Slr, 1))
	    If locTpCalculo = 9 Then     '13Salario
	        glbSQL = "Select * from VinculoEmpregaticioVerba"
	        glbSQL = glbSQL & " where cdVinculoEmpregaticio = " & 0
	        glbSQL = glbSQL & "   and cdVerbaOrigem in(1136,1137,1138,1139,1111,1113)"    'Parametrização
	        If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supOpenForwardOnly, glbPlataforma) Then Exit Sub
	        Do While Not glbSnapShot.EOF
	            ' Each entry holds its own code, so CargaVerbasFicha can test membership as
	            ' glbVerbas13Slr(code) = code.
	            glbVerbas13Slr(glbSnapShot("cdverbaDestino").Value) = glbSnapShot("cdverbaDestino").Value
	            glbSnapShot.MoveNext()
	        Loop
	        glbSnapShot.Close()
	        glbSQL = "Select * from VinculoEmpregaticioVerba"
	        glbSQL = glbSQL & " where cdVinculoEmpregaticio =" & PVinculo
	        glbSQL = glbSQL & "   and cdVerbaOrigem in(1138,1139,1111,1113)"    'Parametrização 13o Salário
	        If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supOpenForwardOnly, glbPlataforma) Then Exit Sub
	        Do While Not glbSnapShot.EOF
	            glbVerbas13Slr(glbSnapShot("cdverbaDestino").Value) = glbSnapShot("cdverbaDestino").Value
	            glbSnapShot.MoveNext()
	        Loop
	        glbSnapShot.Close()
	    End If
    End Sub

	''' <summary>
	''' Converts the two-digit prefix to Short, so "09-Folha Mensal" gives 9. This happens only when
	''' supValidaCampo accepts the combo.
	''' </summary>
	Public Sub cboTpCalculo_Leave()
		On Error GoTo TrataErro

		If Not supValidaCampo(cboTpCalculo) Then Exit Sub
		locTpCalculo = Mid(cboTpCalculo.Text, 1, 2)

		Exit Sub
TrataErro: 
		Call supTrataErro(Err, Nothing)
	End Sub

	''' <summary>
	''' Ticking the box replaces the whole list with every IncidenciaCalculo row whose item belongs
	''' to process type 5; unticking leaves the list unchanged. The rows are cloned into snpWork so
	''' glbSnapShot can be closed before Procuraverba runs for each row.
	''' </summary>
	Public Sub chkContabil_Click()
	    On Error GoTo TrataErro

	    If chkContabil.Value <> 0 Then
			glbSQL = "Select IncidenciaCalculo.* from IncidenciaCalculo, VerbaTipoProcesso "
			glbSQL = glbSQL & " where VerbaTipoProcesso.cdVerba = IncidenciaCalculo.cdVerba"
			glbSQL = glbSQL & " and cdTipoProcesso = 5"            'Contabilização
			If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supOpenForwardOnly, glbPlataforma) Then Exit Sub

			ReDim LocTabelaVerbas(0)
			snpWork = glbSnapShot.Clone()
			glbSnapShot.Close()

			Do While Not snpWork.EOF
				ReDim Preserve LocTabelaVerbas(UBound6(LocTabelaVerbas, 1) + 1)
				LocTabelaVerbas(UBound6(LocTabelaVerbas, 1)).campo1 = snpWork("cdVerba").Value
				LocTabelaVerbas(UBound6(LocTabelaVerbas, 1)).campo2 = Procuraverba(Val(LocTabelaVerbas(UBound6(LocTabelaVerbas, 1)).campo1), " ")
				LocTabelaVerbas(UBound6(LocTabelaVerbas, 1)).campo3 = snpWork("inSituacaoNegativo").Value
				LocTabelaVerbas(UBound6(LocTabelaVerbas, 1)).campo4 = snpWork("inRetificacao").Value
				' "-1" marks a process-type-5 item, the same marker tgrVerbas_CellValidate sets.
				LocTabelaVerbas(UBound6(LocTabelaVerbas, 1)).campo5 = "-1"
				snpWork.MoveNext()
			Loop

			snpWork.Close()
			' Rows equals the upper bound because element 0 is not shown.
			tgrVerbas.Rows = UBound6(LocTabelaVerbas, 1)
			tgrVerbas.RowIndex = 1
			tgrVerbas.Refresh(0)
		End If
		Exit Sub
TrataErro: 
	Call supTrataErro(Err, Nothing)
End Sub
	
	''' <summary>
	''' Only sets the shared flag, and the processing loops stop at their next check. Answering No
	''' clears the flag again.
	''' </summary>
	Public Sub cmdCancelaProcesso_Click()
		On Error GoTo TrataErro
		If supFMsgBox("M0001 - Confirma o cancelamento?", vbQuestion + vbYesNo, 0) = vbYes Then
			glbRelatorioCancelado = True
		Else
			glbRelatorioCancelado = False
		End If
		Exit Sub
TrataErro: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Opens the calendar popup seeded with the field's date and, on desktop, placed relative to
	''' the field. After the modal popup, glbdtCalendario "0" means no date was picked; any other
	''' value is written back as month/year.
	''' </summary>
	Public Sub mskDtAte_ButtonClick()
		On Error GoTo TrataErro

		glbdtCalendario = Format6(mskdtAte.Text, "dd/mm/yyyy", 0, 0)
		If supAmbienteDesktop() Then
			glbTopCalendario = CObj(mskdtAte).Top + CObj(MyBase.Form).Top + 1700
			glbLeftCalendario = CObj(mskdtAte).Left + CObj(MyBase.Form).Left - 100
		End If
		CType(frmCalendario, frmBase).Show(1, Nothing)
		If glbdtCalendario = "0" Then
			Call supVoltaCampo(mskdtAte)
		Else
			mskdtAte.Text = Format6(glbdtCalendario, "mm/yyyy", 0, 0)
			Call supVoltaCampo(mskdtAte)
		End If
		
		Exit Sub
TrataErro: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Works like mskDtAte_ButtonClick, for the start field.
	''' </summary>
	Public Sub mskDtDe_ButtonClick()
		On Error GoTo TrataErro

		glbdtCalendario = Format6(mskDtDe.Text, "dd/mm/yyyy", 0, 0)
		If supAmbienteDesktop() Then
			glbTopCalendario = CObj(mskDtDe).Top + CObj(MyBase.Form).Top + 1700
			glbLeftCalendario = CObj(mskDtDe).Left + CObj(MyBase.Form).Left - 100
		End If
		CType(frmCalendario, frmBase).Show(1, Nothing)
		If glbdtCalendario = "0" Then
			Call supVoltaCampo(mskDtDe)
		Else
			mskDtDe.Text = Format6(glbdtCalendario, "mm/yyyy", 0, 0)
			Call supVoltaCampo(mskDtDe)
		End If

		Exit Sub
TrataErro:
	Call supTrataErro(Err, Nothing)
End Sub

	''' <summary>
	''' Routes the button bar's extra buttons: Seleciona opens the employee filter and Executa runs
	''' the processing.
	''' </summary>
	Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
		On Error GoTo TrataErro
		
		Select Case parEvento
			Case "Seleciona"
				Call cmdSeleciona_Click()
			Case "Executa"
				Call sbbButtonBar_Grava()
		End Select
		
		Exit Sub
TrataErro: 
		Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
	End Sub
	
    ''' <summary>
    ''' Runs the whole update under an hourglass cursor, then hides the progress panel and cancel
    ''' button. glbBotaoCancela is set before the run starts.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        On Error GoTo TrataErro

        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        glbBotaoCancela = True
        Call AtualizaIncidencias()
        If supAmbienteDesktop() Then
            pnlAviso.Visible = False
        End If
        cmdCancelaProcesso.Visible = False
        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
TrataErro:
        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        pnlAviso.Visible = False
        cmdCancelaProcesso.Visible = False
        Select Case supVerificaErro(Err)
            Case vbOK
                Resume
            Case vbCancel
                supLimpaForm(MyBase.Form)
                FileClose6(1)
        End Select
    End Sub

	''' <summary>
	''' Resets the list to a single blank row and unticks the accounting option.
	''' </summary>
	Public Sub sbbButtonBar_Limpa()
		On Error GoTo TrataErro

		ReDim LocTabelaVerbas(0)
		tgrVerbas.Rows = 0
		Call IncluiNovaLinha()
		tgrVerbas.Refresh(0)
		chkContabil.Checked = False

		Exit Sub
TrataErro: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
    ''' <summary>
    ''' Shows the employee selection dialog on dadosSelecaoFuncionario and copies its date range
    ''' back into the two month fields.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        On Error GoTo TrataErro

        Call frmSeleciona.Show(dadosSelecaoFuncionario)
        mskDtDe.Text = Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
        mskdtAte.Text = Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
        dadosSelecaoFuncionario.inMostraOpcaoNovaPagina = 0

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

	''' <summary>
	''' Deletes the current grid row by moving campo1 to campo3 of each later element up one place
	''' and shrinking the array. If no elements remain, a blank row is added back so the grid always
	''' has one row.
	''' </summary>
	Private Sub excluilinha()
        If tgrVerbas.RowIndex > 0 Then
            For x = tgrVerbas.RowIndex + 1 To tgrVerbas.Rows
                LocTabelaVerbas(x - 1).campo1 = LocTabelaVerbas(x).campo1
                LocTabelaVerbas(x - 1).campo2 = LocTabelaVerbas(x).campo2
                LocTabelaVerbas(x - 1).campo3 = LocTabelaVerbas(x).campo3
            Next
            ReDim Preserve LocTabelaVerbas(UBound6(LocTabelaVerbas, 1) - 1)
            If UBound6(LocTabelaVerbas, 1) = 0 Then
                Call IncluiNovaLinha()
            Else
                tgrVerbas.Rows = UBound6(LocTabelaVerbas, 1)
                tgrVerbas.Refresh(0)
            End If
        End If
	End Sub
	
	''' <summary>
	''' Prepares the form. It loads calc types with the highest code first, defaults the range to
	''' the reference month and configures the selection dialog. It then selects "09-Folha Mensal"
	''' and sequence 1, sizes glbVerbas13Slr to the highest item code and starts the list with one
	''' blank row.
	''' </summary>
	Public Sub Form_Load()
		On Error GoTo TrataErro

		Call ajustaPropriedadesPadrao(MyBase.Form)
		glbSQL = "SELECT * FROM TipoCalculo ORDER BY cdtipoCalculo DESC"
		If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.supOpenForwardOnly, glbPlataforma) Then Exit Sub
		If Not glbSnapShot.EOF Then
		    glbSnapShot.MoveFirst()
        End If
		Do While Not glbSnapShot.EOF
		    cboTpCalculo.AddItem(Format6(glbSnapShot("cdTipoCalculo").Value, "00", 0, 0) & "-" & glbSnapShot("dsTipoCalculo").Value, -1)
			glbSnapShot.MoveNext()
		Loop
		glbSnapShot.Close()
		mskDtDe.Text = Format6(glbDtRef, "mm/yyyy", 0, 0)
		' The end month is the day before one month after glbDtRef; for example, 01/03/2004 gives
		' 31/03/2004 and so "03/2004".
		mskdtAte.Text = Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "mm/yyyy", 0, 0)
		dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
		dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
		dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
		dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
		dadosSelecaoFuncionario.inopcaoQuebra = - 1
		dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
		dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
		dadosSelecaoFuncionario.inMostraOpcaoNovaPagina = 0
		' The selection starts on the first of the start month and ends on "31/" plus the end
		' month, passed through AchaDataValida.
		dadosSelecaoFuncionario.dtDe = "01/" & mskDtDe.FormattedText
		dadosSelecaoFuncionario.dtAte = AchaDataValida("31/" & mskdtAte.FormattedText)
		cboTpCalculo.ListIndex = Procura_listindex(cboTpCalculo, "09-Folha Mensal")
		cboSqCalculo.AddItem("1", -1)
		cboSqCalculo.AddItem("2", -1)
		cboSqCalculo.AddItem("3", -1)
		cboSqCalculo.ListIndex = 0
		supTornaLabelTransparente(MyBase.Form)
		tgrVerbas.Column(1).HelpButton = True

		'-------------------------------------- Pega maior verba para saber o numerica dos array para 13slr
		glbSQL = "Select max(cdVerba) as MaiorVerba from Verba"
		If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supOpenForwardOnly, glbPlataforma) Then Exit Sub
		' The index equals the item code, so the array must reach the highest code in Verba.
		' CarregaVerbas13Slr keeps this size.
		ReDim glbVerbas13Slr(glbSnapShot("MaiorVerba").Value)
		glbSnapShot.Close()
		'----------------------------------------------------------------------------------------------

		ReDim LocTabelaVerbas(0)
		Call IncluiNovaLinha()

		Exit Sub
TrataErro: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	Public Sub Form_Paint()
	End Sub
	
    ''' <summary>
    ''' Grows the list by one element and sets the grid rows to the upper bound, so row N stays
    ''' mapped to element N.
    ''' </summary>
    Private Sub IncluiNovaLinha()
        ReDim Preserve LocTabelaVerbas(UBound6(LocTabelaVerbas, 1) + 1)
        tgrVerbas.Rows = UBound6(LocTabelaVerbas, 1)
        tgrVerbas.Refresh(0)
    End Sub
	
	''' <summary>
	''' An empty field, or a month/year that is not a valid date with "01/" in front, sends focus
	''' back to the field.
	''' </summary>
	Public Sub MskDtAte_Leave()
		On Error GoTo TrataErro

		If Not supValidaCampo(mskdtAte) Then Exit Sub
		
		If mskdtAte.Text <> "" Then
			If Not IsDate6("01/" & mskdtAte.Text) Then
				supSMsgBox("Data inválida " & mskdtAte.Text, vbExclamation)
				Call supVoltaCampo(mskdtAte)
				Exit Sub
			End If
		Else
			supSMsgBox("Informe a Data", vbExclamation)
			Call supVoltaCampo(mskdtAte)
			Exit Sub
		End If
		
		Exit Sub
TrataErro: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Uses the same checks as MskDtAte_Leave, applied to the formatted start month.
	''' </summary>
	Public Sub mskDtDe_Leave()
		On Error GoTo TrataErro

		If Not supValidaCampo(mskDtDe) Then Exit Sub
		If mskDtDe.Text <> "" Then
			If Not IsDate6("01/" & mskDtDe.FormattedText) Then
				supSMsgBox("Data inválida " & mskDtDe.FormattedText, vbExclamation)
				Call supVoltaCampo(mskDtDe)
				Exit Sub
			End If
		Else
			supSMsgBox("Informe a Data", vbExclamation)
			Call supVoltaCampo(mskDtDe)
			Exit Sub
		End If

		Exit Sub
TrataErro: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	Public Sub tgrVerbas_CellChange()
		On Error GoTo TrataErro
		Call supTGCellChange(tgrVerbas)
		Exit Sub
TrataErro: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' A click in column 2 moves the cursor back to column 1, the code column.
	''' </summary>
	Public Sub tgrVerbas_Click()
		On Error GoTo TrataErro
		If tgrVerbas.ColumnIndex = 2 Then
			tgrVerbas.ColumnIndex = 1
		End If
		Exit Sub
TrataErro: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Opens the generic lookup, limited to items that have an IncidenciaCalculo row, with the glb
	''' globals setting its title, columns and return field. A chosen item is placed in the grid and
	''' a Tab is sent to leave the cell. glbItemSelect is then reset to Null6; AtualizaIncidencias
	''' also uses this global as a flag.
	''' </summary>
	Public Sub tgrVerbas_ButtonClick()
		On Error GoTo TrataErro
		
		Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
		
		glbNomeDatabase = ""
		glbConnect = glbDatabaseEmpresaODBC.Connect
		glbTituloConsulta = "Consulta de Verba"
		glbTamanhoColunas = "7 47 4 4"
		glbNomeTabela = "Verba"
		glbCampo = "[cdVerba][dsVerba][tpCategoria][tpReferencia]"
		glbNomeColunas = "[Código] [Descrição] [Cat.] [Ref.] "
		glbRetorno = "cdVerba"

		glbSQL = "Select Verba.* from Verba, IncidenciaCalculo "
		glbSQL = glbSQL & " Where Verba.cdVerba = IncidenciaCalculo.cdVerba"
		glbSQL = glbSQL & " order by Verba.cdVerba"
		
		
		Call supConsultaTabela("", Nothing)
		If glbItemSelect <> "" Then
            supTGItemSelect(tgrVerbas)
            modRotinas.SendKeys("{TAB}", False)
            glbItemSelect = Null6
        End If
		Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

		Exit Sub
TrataErro: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
    ''' <summary>
    ''' Supplies each cell's text from LocTabelaVerbas by row and column. Nothing is supplied while
    ''' RowIndex is 0.
    ''' </summary>
    Public Sub tgrVerbas_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrVerbas.Fetch
        On Error GoTo TrataErro

        If tgrVerbas.RowIndex = 0 Then
            Exit Sub
        End If

		Select Case Col
			Case 1
				Value = LocTabelaVerbas(Row).campo1
			Case 2
				Value = LocTabelaVerbas(Row).campo2
			Case 3
				Value = LocTabelaVerbas(Row).campo3
		End Select

		Exit Sub
TrataErro:
		Call supTrataErro(Err, Nothing)
	End Sub

    Public Sub tgrVerbas_Enter()
        On Error GoTo TrataErro
        Call supTGGotFocus(tgrVerbas)
        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

	Public Sub tgrVerbas_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
		On Error GoTo TrataErro
		' supTGKeyDown turns keys into action codes: 900 moves focus to the button bar, 1000 adds
		' a row, 1100 deletes the current row, 1200 opens the lookup and 800 does nothing.
		Select Case supTGKeyDown(tgrVerbas, KeyCode, Shift)
			Case 900
				Call supVoltaCampo(sbbButtonBar)
			Case 1000
				Call IncluiNovaLinha()
			Case 1100
				Call excluilinha()
			Case 1200
				Call tgrVerbas_ButtonClick()
			Case 800
		End Select
		Exit Sub
TrataErro: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	Public Sub tgrVerbas_RowInsert(ByVal Row As Integer)
		On Error GoTo TrataErro
		Call IncluiNovaLinha()
		Exit Sub
TrataErro: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	Public Sub tgrVerbas_RowDelete(ByVal Row As Integer)
		On Error GoTo TrataErro
		Call excluilinha()
		Exit Sub
TrataErro: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	Public Sub tgrVerbas_KeyPress(ByRef KeyAscii As Short)
		On Error GoTo TrataErro
		Call supTGKeyPress(tgrVerbas, KeyAscii)
		Exit Sub
TrataErro: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	Public Sub tgrVerbas_Leave()
		On Error GoTo TrataErro

		If supTGLostFocus(tgrVerbas) = 1 Then Call supVoltaCampo(tgrVerbas)
		
        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub
	
	Public Sub tgrVerbas_RowChange() Handles tgrVerbas.RowChange
		On Error GoTo TrataErro
		Call supTGRowChange(tgrVerbas)
		Exit Sub
TrataErro: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Validates the code column before the value is stored in element Row.
	''' </summary>
	Public Sub tgrVerbas_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrVerbas.CellValidate
		On Error GoTo TrataErro
		
		If Not supValidaCampo(tgrVerbas) Then Exit Sub
		Select Case Col
			Case 1
                ' Emptying the code on any row but the last deletes that row. On the last row, the
                ' empty value is stored.
                If Value = "" Then
                    If Row < UBound6(LocTabelaVerbas, 1) Then
                        Cancel = False
                        Call excluilinha()
                        Exit Sub
                    End If
                Else
                    ' VerificaIncidencia returns -1 or 0, so Not gives a valid test. The code must
                    ' be an incidence, must not appear in another row, and must be registered in
                    ' Verba.
                    If Not VerificaIncidencia(Value) Then
                        supSMsgBox("Verba não é incidência!", vbExclamation)
                        Call modRotinas.SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If

                    For x = 1 To UBound6(LocTabelaVerbas, 1)
                        If Val(LocTabelaVerbas(x).campo1) = Val(Value) And x <> Row Then
                            supSMsgBox("Verba já informada!", vbExclamation)
                            Call modRotinas.SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If
                    Next

                    ' An empty description from Procuraverba is treated as an unregistered code.
                    LocTabelaVerbas(Row).campo2 = Procuraverba(Val(Value), " ")
                    If LocTabelaVerbas(Row).campo2 = "" Then
                        supSMsgBox("Verba não cadastrada!", vbExclamation)
                        Call modRotinas.SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Copies the negative-situation and retification flags from IncidenciaCalculo.
                    ' If no row matches, the element keeps its previous values.
                    glbSQL = "Select * from IncidenciaCalculo"
                    glbSQL = glbSQL & " where cdIncidencia =" & Val(Value)
                    If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supOpenForwardOnly, glbPlataforma) Then Exit Sub
                    If Not glbSnapShot.EOF Then
                        LocTabelaVerbas(Row).campo3 = glbSnapShot("inSituacaoNegativo").Value
                        LocTabelaVerbas(Row).campo4 = glbSnapShot("inRetificacao").Value
                    End If
                    glbSnapShot.Close()

                    'Verifica se a Verba é parametro para Relatório Contabil
                    glbSQL = "Select * from VerbaTipoProcesso"
                    glbSQL &= " where cdTipoProcesso = 5"
                    glbSQL = glbSQL & "   and cdVerba =" & Val(Value)
                    If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supOpenForwardOnly, glbPlataforma) Then Exit Sub
                    If Not glbSnapShot.EOF Then
                        ' campo5 is only ever set here, never cleared.
                        LocTabelaVerbas(Row).campo5 = "-1"
                    End If
                    glbSnapShot.Close()

                    'Refresh para apresentar descrição...
                    tgrVerbas.Refresh(0)
                End If
				' Reached only after every check passes; a cancelled edit returns before storing.
				LocTabelaVerbas(Row).campo1 = Value
			Case 2
			Case 3
		End Select
		Exit Sub
TrataErro: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Truncates to PDecimais places by cutting the formatted text after the decimal comma. With a
	''' comma as decimal separator, 1234.56789 formats as "1.234,5679" and two places keep
	''' "1.234,56". The format rounds to four places first, so 0.99999 becomes "1,0000" and yields
	''' 1.00.
	''' </summary>
	Private Function TruncaDecimal(ByVal PValor As Object, ByVal PDecimais As Object) As Double
		TruncaDecimal = Mid(Format6(PValor, "#,##0.0000", 0, 0), 1, InStr(Format6(PValor, "#,##0.0000", 0, 0), ",") + PDecimais)
	End Function
	
	''' <summary>
	''' Finds the destination item mapped from origin item 2200 for the vínculo, falling back to a
	''' generic vínculo 0 mapping. And binds tighter than Or, so the filter is (vínculo = P and
	''' origin 2200) or (vínculo 0 and a destination among the vínculo-0 origin-2200 rows). Sorting
	''' by vínculo in descending order puts the specific row first. The result is 0 when the query
	''' fails or finds nothing.
	''' </summary>
	Private Function VerbaDestinoVinculo(ByVal PVinculo As Object) As Short
		glbSQL = "SELECT * FROM VinculoEmpregaticioVerba"
		glbSQL = glbSQL & " WHERE cdVinculoEmpregaticio=" & PVinculo
		glbSQL = glbSQL & " and cdVerbaOrigem = 2200"
		glbSQL = glbSQL & " or (cdVinculoEmpregaticio = 0"
		glbSQL = glbSQL & " and cdVerbaDestino in"
		glbSQL = glbSQL & " (SELECT cdVerbaDestino FROM VinculoEmpregaticioVerba"
		glbSQL = glbSQL & " WHERE cdVinculoEmpregaticio= 0"
		glbSQL = glbSQL & " and cdVerbaOrigem = 2200)) order by cdVinculoEmpregaticio desc"
		If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supOpenForwardOnly, glbPlataforma) Then
		Else
		    If Not glbSnapShot.EOF Then
		        VerbaDestinoVinculo = glbSnapShot("cdverbaDestino").Value
		    End If
			glbSnapShot.Close()
		End If
	End Function
	
	''' <summary>
	''' Returns -1 when the code has a Verba row joined to IncidenciaCalculo, and 0 when it has none
	''' or the query fails.
	''' </summary>
	Private Function VerificaIncidencia(ByVal PVerba As Object) As Short
		glbSQL = "Select Verba.* from Verba, IncidenciaCalculo"
		glbSQL = glbSQL & " Where Verba.cdVerba = IncidenciaCalculo.cdVerba"
		glbSQL = glbSQL & " and Verba.cdVerba = " & Val(PVerba)
		glbSQL = glbSQL & " order by Verba.cdVerba"
		If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supOpenForwardOnly, glbPlataforma) Then
		Else
		    If glbSnapShot.EOF Then
                VerificaIncidencia = False
            Else
                VerificaIncidencia = True
            End If
            glbSnapShot.Close()
        End If
	End Function

#End Region
	
End Class
