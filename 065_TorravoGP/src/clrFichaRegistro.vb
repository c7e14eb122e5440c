' Builds a printed employee record report, either for the one employee picked in the selection
' object or for every employee returned by a collective selection query. Leitura copies that
' employee's registration, person code and contract sequence into form-level fields, then calls
' MostraDadosPessoa, MostraDadosFuncionario and MostraDadosDependente in that order.
' sbbButtonBar_Imprime prints glfDadosFuncionario and glfDadosDependente line by line. In
' collective mode it reloads them for each recordset row; in individual mode it prints what they
' already hold. Button-bar events are dispatched by name, and the export panel swaps visibility
' with txtDados and toggles the Seleciona button.
Option Strict Off
Option Explicit On

Imports SUL = SULibrary.modSULIB
Imports SUS = SULibrary.modSUSQL
Imports SUP = SULibrary.modSUPRINT


Imports VB6 = VBLibrary.VB6Methods
Imports VBRUN = VBLibrary.VBRUN

Partial Public Class clrFichaRegistro
	Inherits SULibrary.SUControlador
	
	
	
	''' <summary>
	''' Key of the current employee, set by Leitura or by each row in collective printing, and used
	''' in the HistoricoFuncionario query.
	''' </summary>
	Private glfCdMatricula As Integer
	Private glfCdpessoa As Double
	Private glfSqContrato As Short
	''' <summary>
	''' Set to -1 (True in VB) when the export panel is cancelled.
	''' </summary>
	Private glfCancel As Short
	''' <summary>
	''' Report lines printed one element per line; after ReDim (0) the single empty element makes
	''' UBound = 0, which the printing loop treats as no employee data.
	''' </summary>
	Private glfDadosFuncionario() As String
	Private glfDadosDependente() As String
	Private glfHorario() As String
	
	Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario
	
	''' <summary>
	''' Val turns non-numeric registration text into 0. GlbSnpPessoa and GlbSnpFuncionario are
	''' closed only after all three display calls have run.
	''' </summary>
	Private Sub Leitura()
		glfCdMatricula = Val(SelecaoFuncionario.Matricula)
		glfCdpessoa = SelecaoFuncionario.Codigo
		glfSqContrato = SelecaoFuncionario.Contrato
		
		VB6.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		
		
		MostraDadosPessoa()
		
		
		MostraDadosFuncionario()
		
		MostraDadosDependente()
		
		
		
		
		GlbSnpPessoa.Close()
		GlbSnpFuncionario.Close()
		
		VB6.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
	End Sub
	''' <summary>
	''' Unknown event names fall through the Select and do nothing, as does "Empresa".
	''' </summary>
	Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
		Try
			Select Case parEvento
				Case "Seleciona"
					cmdSeleciona_Click()
					
				Case "Empresa"
					
				Case "Exporta" 
					cmdExporta_Click()
					
				Case "Layout" 
					cmdLayout_Click()
			End Select
		Catch excecao As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Restores the view that cmdExporta_Click changed: panel hidden, txtDados shown again.
	''' </summary>
	Public Sub cmdCancelexporta_Click()
		
		Try
			
			panExporta.Visible = False
			glfCancel = -1
			
			txtDados.Visible = True
			
			sbbButtonBar.Buttons("Seleciona").Enabled = False
			
		Catch excecao As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	Private Sub cmdExporta_Click()
		
		Try
			
			If SUL.supAmbienteDesktop Then
				' Centering is done only on desktop, where the panel is reached through late
				' binding.
				CObj(panExporta).Top = (MyBase.Form.Height - CObj(panExporta).Height) / 2
				CObj(panExporta).Left = (MyBase.Form.Width - CObj(panExporta).Width) / 2
			End If
			
			panExporta.Visible = True
			
			txtDados.Visible = False
			
			' Individual mode allows only the specific export option and disables Seleciona;
			' collective mode allows only the general option and enables Seleciona.
			If optIndividual.Value Then
				sbbButtonBar.Buttons("Seleciona").Enabled = False
				
				optEspecificoexp.Visible = True
				optGeralexp.Visible = False
				optEspecificoexp.Value = True
			Else
				sbbButtonBar.Buttons("Seleciona").Enabled = True
				
				optEspecificoexp.Visible = False
				optGeralexp.Visible = True
				optGeralexp.Value = True
			End If
			
		Catch excecao As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	Public Sub sbbButtonBar_Imprime()
		Dim lcsnpFuncionario1 As VBLibrary.DAORecordset
		Dim lcstexto As String
		Dim lcsauxsql As String
		Dim vlinIndice As Short
		
		lcstexto = ""
		
		Try
			
			
			' Uses Or, so all three fields are tested; any one empty blocks printing in individual
			' mode.
			If optIndividual.Value AndAlso (Trim(TxtNmFuncionario.Text) = "" Or Trim(txtCdMatricula.Text) = "" Or Len(mskSqContrato.Text) = 0) Then
				SUL.supSMsgBox("Selecione um funcionário.", MsgBoxStyle.Exclamation)
				Exit Sub
			End If
			
			
			' Report 107 gets the company name and reference month as header parameters; printing
			' stops if initialization fails.
			If Not SUP.supInicializaRelatorio(107, "<@" & glbNomeEmpresa & "@><@" & VB6.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then Exit Sub
			
			Dim vntTabelaFuncionarioSelecao As Object = Nothing
			If optColetiva.Value Then
				
				ReDim glfDadosFuncionario(0)
				ReDim glfDadosDependente(0)
				
				
				vntTabelaFuncionarioSelecao = "Funcionario"
				
				' A work table is needed when the end month differs from the reference month or
				' the cedencia or funcao flags are set. Its name is "Work" plus Timer in six
				' digits, e.g. Timer 4523.7 gives "Work004524".
				If VB6.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6.Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
					
					vntTabelaFuncionarioSelecao = "Work" & VB6.Format6(VB6.Timer6(), "000000", 0, 0)
					subTabWorkFuncionarioCriacao(vntTabelaFuncionarioSelecao, dadosSelecaoFuncionario, False, False, False)
					
				End If
				
				
				' Pessoa.cdPessoa is aliased as PessoaCdPessoa because both Pessoa.* and
				' funcionario.* bring a cdPessoa column. When inOpcaoFiltragem is "O", the ORDER
				' BY sorts by lotacao first, then by name ("A") or registration ("N").
				lcsauxsql = "SELECT " & " Pessoa.*, " & "funcionario.*, " & "lotacao.cdLotacao, " & "Pessoa.cdPessoa as PessoaCdPessoa" & " FROM Pessoa, Funcionario, Lotacao" & " WHERE Pessoa.cdPessoa = Funcionario.cdPessoa " & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma & " AND Lotacao.cdLocal = Funcionario.cdLocal" & " " & funSQLSelecao(vntTabelaFuncionarioSelecao, dadosSelecaoFuncionario) & " ORDER BY "
				If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "O" Then
					lcsauxsql = lcsauxsql & " Lotacao.cdLotacao, "
				End If
				
				If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
					lcsauxsql = lcsauxsql & " Pessoa.nmFuncionario "
				ElseIf dadosSelecaoFuncionario.inOrdemClass.Value = "N" Then 
					lcsauxsql = lcsauxsql & " Funcionario.cdMatricula "
				End If
				
				
				If vntTabelaFuncionarioSelecao = "Funcionario" Then
				Else
					' With a work table, the substitution routine rewrites the query text to use
					' that table.
					lcsauxsql = subTabWorkFuncionarioSubstituicao(vntTabelaFuncionarioSelecao, lcsauxsql)
				End If
				
				If Not SUS.supCreateRecordset(lcsauxsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, SUS.glbPlataforma, GlbSnpFuncionario) Then Exit Sub
				
				If GlbSnpFuncionario.EOF Then
					SUL.supSMsgBox("Não foram selecionados registros.", MsgBoxStyle.Exclamation)
					Exit Sub
					
				End If
				
				
				
				Do While Not GlbSnpFuncionario.EOF
					
					
					
					
					
					' Arrays are cleared before each employee so the previous employee's lines
					' never carry over.
					ReDim glfDadosFuncionario(0)
					ReDim glfDadosDependente(0)
					
					
					
					glfCdMatricula = GlbSnpFuncionario("cdMatricula").Value
					glfCdpessoa = GlbSnpFuncionario("PessoacdPessoa").Value
					glfSqContrato = GlbSnpFuncionario("Sqcontrato").Value
					
					MostraDadosPessoa()
					
					
					MostraDadosFuncionario()
					
					MostraDadosDependente()
					
					If SUL.supAmbienteDesktop Then
						picFuncionario.Picture = CObj(imgFuncionario2).Picture
					End If
					
					' Prints the photo image at fixed report coordinates; the return value is not
					' acted on.
					If SUP.supImprimeFiguraComID(picFuncionario, 160, 2, 30, 40, "Foto", 0) = 0 Then
						
					End If
					
					
					' An empty array only raises a warning naming registration/contract; that
					' employee's dependent lines are still printed below.
					If UBound(glfDadosFuncionario) = 0 Then
						
						SUL.supSMsgBox("Consulte os dados do funcionário de matrícula " & GlbSnpFuncionario("cdMatricula").Value & "/" & GlbSnpFuncionario("Sqcontrato").Value & ".", vbExclamation)
						
						
						
					Else
						
						For vlinIndice = 0 To UBound(glfDadosFuncionario)
							
							If SUP.glbRelatorioCancelado Then Exit Sub
							
							' The "Anotações" entry prints the heading, then every history text
							' for this registration and contract wrapped at 80 columns, then a
							' form feed (Chr(12)).
							If glfDadosFuncionario(vlinIndice) = "Anotações" Then
								
								
								lcstexto = glfDadosFuncionario(vlinIndice)
								SUP.supImprimeLinha(lcstexto, "")
								
								lcsauxsql = "SELECT *" & " FROM HistoricoFuncionario" & " WHERE CdMatricula = " & glfCdMatricula & " And SqContrato = " & glfSqContrato
								If SUS.supCreateRecordset(lcsauxsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, SUS.glbPlataforma, lcsnpFuncionario1) Then
									SUP.supImprimeLinha("", "")
									Do While Not lcsnpFuncionario1.EOF
										
										SUP.supWordWrapString(lcsnpFuncionario1("texto").Value, 80, 0, True)
										
										lcsnpFuncionario1.MoveNext()
									Loop
									
								End If
								
								
								SUP.supImprimeLinha(Chr(12), "")
								
								lcsnpFuncionario1.Close()
								
							Else
								
								lcstexto = glfDadosFuncionario(vlinIndice)
								
							End If
							
							SUP.supImprimeLinha(lcstexto, "")
							
						Next 
						
					End If
					
					
					For vlinIndice = 0 To UBound(glfDadosDependente)
						
						' Exit Sub inside Try still runs Finally, so recordsets close and the
						' cursor resets, but supFinalizaRelatorio is skipped.
						If SUP.glbRelatorioCancelado Then Exit Sub
						
						lcstexto = glfDadosDependente(vlinIndice)
						
						SUP.supImprimeLinha(lcstexto, "")
						
					Next 
					
					
					VB6.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
					
					' Advancing here is the only thing that ends the Do While loop.
					GlbSnpFuncionario.MoveNext()
					
				Loop 
				
			Else
				
				
				' Individual mode does not reload data; it prints whatever the arrays hold from
				' the last load.
				If SUL.supAmbienteDesktop Then
					picFuncionario.Picture = CObj(imgFuncionario2).Picture
				End If
				
				If SUP.supImprimeFiguraComID(picFuncionario, 160, 2, 30, 40, "Foto", 0) = 0 Then
					
				End If
				
				
				For vlinIndice = 0 To UBound(glfDadosFuncionario)
					
					If SUP.glbRelatorioCancelado Then Exit Sub
					
					If glfDadosFuncionario(vlinIndice) = "Anotações" Then
						
						
						lcstexto = glfDadosFuncionario(vlinIndice)
						SUP.supImprimeLinha(lcstexto, "")
						
						lcsauxsql = "SELECT *" & " FROM HistoricoFuncionario" & " WHERE CdMatricula = " & glfCdMatricula & " And SqContrato = " & glfSqContrato
						If SUS.supCreateRecordset(lcsauxsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, SUS.glbPlataforma, lcsnpFuncionario1) Then
							SUP.supImprimeLinha("", "")
							Do While Not lcsnpFuncionario1.EOF
								
								SUP.supWordWrapString(lcsnpFuncionario1("texto").Value, 80, 0, True)
								
								lcsnpFuncionario1.MoveNext()
							Loop
						End If
						
						
						
						' Form feed only when more than one element remains after the annotations.
						' With UBound 10, index 8 gives 2 > 1 and feeds; index 9 gives 1 and does
						' not.
						If UBound(glfDadosFuncionario) - vlinIndice > 1 Then
							SUP.supImprimeLinha(Chr(12), "")
						End If
						
						lcsnpFuncionario1.Close()
					Else
						
						lcstexto = glfDadosFuncionario(vlinIndice)
					End If
					
					SUP.supImprimeLinha(lcstexto, "")
					
				Next 
				
				
				For vlinIndice = 0 To UBound(glfDadosDependente)
					
					If SUP.glbRelatorioCancelado Then Exit Sub
					
					lcstexto = glfDadosDependente(vlinIndice)
					
					SUP.supImprimeLinha(lcstexto, "")
					
				Next 
			End If
			
			' After collective printing, the shared photo image is reset to the ImageVulto
			' placeholder on desktop.
			If optColetiva.Value Then
				If SUL.supAmbienteDesktop Then
					CObj(imgFuncionario2).Picture = CObj(ImageVulto).Picture
				End If
			End If
			SUP.supFinalizaRelatorio(Nothing)
		Catch excecao As Exception
			supTrataErro(Err, Nothing)
		Finally
			' Runs on success, error or early exit, so both recordsets are closed and the cursor
			' is restored in every case.
			If lcsnpFuncionario1 IsNot Nothing Then lcsnpFuncionario1.Close()
			If GlbSnpFuncionario IsNot Nothing Then GlbSnpFuncionario.Close()
			VB6.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		End Try
		
	End Sub
	
	''' <summary>
	''' Control references raised with events; the printing and export code reads them directly.
	''' </summary>
	Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
	Public WithEvents panExporta As SUControls.ISUPictureBox
	Public WithEvents txtDados As SUControls.ISUMask
	Public WithEvents optIndividual As SUControls.ISUOptionButton
	Public WithEvents optEspecificoexp As SUControls.ISUOptionButton
	Public WithEvents optGeralexp As SUControls.ISUOptionButton
	Public WithEvents mskSqContrato As SUControls.ISUMask
	Public WithEvents TxtNmFuncionario As SUControls.ISUMask
	Public WithEvents txtCdMatricula As SUControls.ISUMask
	Public WithEvents optColetiva As SUControls.ISUOptionButton
	Public WithEvents picFuncionario As SUControls.ISUPictureBox
	Public WithEvents imgFuncionario2 As SUControls.ISUImage
	Public WithEvents ImageVulto As SUControls.ISUImage
	
End Class
