' Builds fixed-layout, separator-delimited text records from company database tables and either
' writes them to a .NEX output file or passes them to history routines, with helpers that open
' that file, stage indicator rows in a temporary table, rewrite status codes inside records and
' compute generation sequence numbers. The routines communicate through the form's fields rather
' than parameters. GeraAfastamentos reads the selection period from dadosSelecaoFuncionario, the
' separator from LocSeparador and the file number from locNroArquivo, and it bumps shared
' counters. Those fields therefore have to be filled before records are generated, and a file has
' to be opened before lines are printed.
Imports VBLibrary
Imports SULibrary

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class frmPhobosGera
	Inherits frmBase
	
	''' <summary>
	''' Holds the selection period; GeraAfastamentos reads dtDe and dtAte from it to filter leave
	''' records.
	''' </summary>
	Dim dadosSelecaoFuncionario As Seleciona
	''' <summary>
	''' Shared recordset reused by funRetornaSequenciaGeracao and funUtilizaMatriculaSequencia, so
	''' one query overwrites the other's results.
	''' </summary>
	Dim snpWork As VBLibrary.DAORecordset
	Dim snpFuncionario As VBLibrary.DAORecordset
	
	Dim locNivelCabecalho As Short
	Dim locTabelaWork As String
	''' <summary>
	''' File number that GeraAfastamentos prints to. AbreArquivo declares its own local of the same
	''' name and only returns the number.
	''' </summary>
	Dim locNroArquivo As Short
	Dim locNroArquivo2 As Short
	Dim locData As Object
	Dim locNumeroArquivo As Short
	Dim locNomeArquivo, locRegistro As String
	Dim locDtCompetencia As Object
	Dim locDtCompetenciaAte As Object
	''' <summary>
	''' Output directory. AbreArquivo fills it with the current directory when it is empty, then
	''' resets it to the directory part of the final path.
	''' </summary>
	Dim locnmDiretorio As String
	Dim locNmArquivo As String
	Dim LocTemErro As Object
	Dim LocInExiste As Short
	Dim snpWk As VBLibrary.DAORecordset
	Dim locNome As String
	Dim locRetorno As Short
	Dim LocMascara As String
	Dim LocTamanhoMascara As Short
	Dim locContador As Short
	Dim LocStringNova As String
	Dim locCancela As Boolean
	Dim LocNomeTabela As String
	Dim locString As String
	Dim LocTotalReg As Short
	Dim LocDtFim As Object
	Dim LocDtInicio As Object
	Dim locCdSiafi As Double
	Dim locCdPoder As Short
	Dim locCdRegime As Short
	Dim loccdPlano, locNomePlano, locDataInicioPlano As String
	Dim locSqEnvio As Short
	
	Dim LocInQuebra As Short
	'VARIÁVEL PARA GERAR ARQUIVO
	Dim locArquivo As VBLibrary.VB6FixedString
	Dim locTxtNomeArq As String
	Dim locSelecionou As Short
	
	Dim LocNivel As Short
	Dim locDrive As String
	Dim locUtilizaNexus As String
	
	'Status de Ponto
	Dim locStatus As Short
	Dim locCracha As Short
	Dim locHorEntrada As Short
	Dim locHorAlmoco As Short
	Dim locHorRetorno As Short
	Dim locHorSaida As Short
	Dim locRep As String
	
	'Quebra de Folha
	Dim LocTotalArq As Double
	
	'Jurídico
	Dim x As Short
	''' <summary>
	''' Inserted after every field of a generated record.
	''' </summary>
	Dim LocSeparador As String
	Dim locMascaraEstSal As String
	
	'Arquivos AC TCE
	Dim locIndFuncionalParametro As Short
	Dim locTipoHorario As Short
	
	Dim locUltimoNivel As Short
	Dim LocLotacao As String
	Dim locCrachaDV As Short
	Dim locGerarEscala As Short
	Dim locGeraRegistrosIndicador As Boolean
	''' <summary>
	''' Indicator code that CarregaIndicadores loads into the work table.
	''' </summary>
	Dim locCodigoIndicador As Short
	''' <summary>
	''' Name of the temporary table CarregaIndicadores creates and fills.
	''' </summary>
	Dim locTabelaIndicador As String
	Dim LocTotFuncionarios As Short
	Dim locIndFuncional As Short
	''' <summary>
	''' Counts lines actually printed to the file, unlike LocTotalArq and LocTotalReg, which count
	''' every record built.
	''' </summary>
	Dim locRegProcesso As Double
	Dim locComparaConteudoMemo As Object
	''' <summary>
	''' History key built alongside each record and passed to the history routines.
	''' </summary>
	Dim locchave As String
	
	Private components As System.ComponentModel.IContainer
	Public Frame3D1 As VBLibrary.VB6ControlArray(Of SUControls.SUFrame)
	Public chkArquivo As VBLibrary.VB6ControlArray(Of SUControls.SUCheckBox)
	
	''' <summary>
	''' Returns the open file number, or -1 if creating the file failed. Because of On Error Resume
	''' Next, only the error left by the open call is checked.
	''' </summary>
	Private Function AbreArquivo(ByVal PArquivo As Object) As Short
		On Error Resume Next
		
		Dim locNroArquivo As Short
		Dim x As Short
		
		AbreArquivo = - 1
		
		locNroArquivo = VB6FileMethods.FreeFile6(0)
		
		' Blank name and blank directory fall back to INTEGRA.NEX in the current directory.
		If locTxtNomeArq = "" Then
			locTxtNomeArq = "INTEGRA.NEX"
		End If
		
		If locnmDiretorio = "" Then
			locnmDiretorio = VB6VariantMethods.CurDir6("")
		End If
		
		If Strings.Right(locnmDiretorio, 1) = "\" Then
			txtNMArquivo.Text = locnmDiretorio & Trim(locTxtNomeArq)
		Else
			txtNMArquivo.Text = locnmDiretorio & "\" & Trim(locTxtNomeArq)
		End If
		
		' The text compare is case-insensitive and searches the whole path. For example, C:\Saida
		' plus dados gives dados.NEX, while a name already ending in .nex is left alone. The path
		' is rebuilt afterwards so the display shows the extension.
		If InStr(1, txtNMArquivo.Text, ".NEX", CompareMethod.Text) <= 0 Then
			locTxtNomeArq = locTxtNomeArq & ".NEX"
		End If
		
		If Strings.Right(locnmDiretorio, 1) = "\" Then
			txtNMArquivo.Text = locnmDiretorio & Trim(locTxtNomeArq)
		Else
			txtNMArquivo.Text = locnmDiretorio & "\" & Trim(locTxtNomeArq)
		End If
		
		locnmDiretorio = " "
		locNmArquivo = " "
		' Scanning back from the end, the first start position at which InStr still finds a
		' backslash is the last backslash. So C:\Saida\INTEGRA.NEX splits into C:\Saida\ and
		' INTEGRA.NEX.
		For x = VB6Methods.Len6(txtNMArquivo.Text) To 1 Step - 1
			If InStr(CInt(x), txtNMArquivo.Text, "\", CompareMethod.Text) > 0 Then
				locnmDiretorio = Mid(txtNMArquivo.Text, 1, InStr(CInt(x), txtNMArquivo.Text, "\", CompareMethod.Text))
				locNmArquivo = Mid(txtNMArquivo.Text, VB6Methods.Len6(locnmDiretorio) + 1, VB6Methods.Len6(txtNMArquivo.Text))
				Exit For
			End If
		Next x 
		
		' The full path replaces the name just split off, so the existence check, delete and open
		' all use the complete path.
		locNmArquivo = txtNMArquivo.Text
		
		' Any existing file is deleted first so the output starts empty.
		If VB6Methods.Dir6(locNmArquivo, FileAttribute.Normal) <> "" Then
			Kill(locNmArquivo)
		End If
		
		VB6FileMethods.FileOpen6(locNroArquivo, locNmArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
		
		If Err.Number <> 0 Then
			Call supSMsgBox("Erro na Criação do Arquivo " & locNmArquivo, vbExclamation + vbOKOnly)
			Exit Function
		End If
		
		AbreArquivo = locNroArquivo
		
	End Function
	
	Private Sub CarregaIndicadores()
		' Index 0 stays unused; entries start at 1. Each entry is the code right-aligned in four
		' characters plus a source letter, e.g. 12 becomes "  12I".
		Dim VtIndicadores() As Object
		ReDim VtIndicadores(0)
		
		Dim locNomeWorkTabIndicador, locFiltro As String
		Dim locTabelaWork As String
		locFiltro = ""
		locNomeWorkTabIndicador = "Funcionario"
		' Timer-based suffix (seconds since midnight, six digits) keeps the table name distinct
		' between runs.
		locTabelaIndicador = "WorkIndicador1" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
		' Platform 3 uses CREATE TABLE AS SELECT; other platforms use SELECT INTO. Both copy the
		' structure of IndicadorFuncionalFuncionario.
		If glbPlataforma = 3 Then
			glbSQL = "Create Table " & locTabelaIndicador & " as Select * from IndicadorFuncionalFuncionario "
		Else
			glbSQL = "Select * into " & locTabelaIndicador & " from IndicadorFuncionalFuncionario "
		End If
		
		' Only rows with cdMatricula -1 are copied, so the new table mostly serves as a structure
		' to insert into.
		glbSQL = glbSQL & " where cdMatricula = -1"
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_SNAPSHOT, glbPlataforma) Then
			Exit Sub
		End If
		
		ReDim Preserve VtIndicadores(VB6ArrayMethods.UBound6(VtIndicadores, 1) + 1)
		glbSQL = "Select * from IndicadorFuncionalInstalacao "
		glbSQL = glbSQL & " Where cdIndicador = " & locCodigoIndicador
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_DYNASET_READONLY, glbPlataforma) Then
			Exit Sub
		End If
		
		' An installation row marks the indicator I, meaning it is generated through
		' GeraMovimentoIndicador. No row marks it M, meaning it is copied from stored funcionario
		' values.
		If Not glbSnapShot.EOF Then
			VtIndicadores(VB6ArrayMethods.UBound6(VtIndicadores, 1)) = VB6Methods.Format6(locCodigoIndicador, "@@@@", 0, 0) & "I"
		Else
			VtIndicadores(VB6ArrayMethods.UBound6(VtIndicadores, 1)) = VB6Methods.Format6(locCodigoIndicador, "@@@@", 0, 0) & "M"
		End If
		
		glbSnapShot.Close()
		
		For locContador = 1 To VB6ArrayMethods.UBound6(VtIndicadores, 1)
			locTabelaWork = "WorkIndicador" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
			' Characters 1-4 hold the code and character 5 the source letter. Val strips the
			' alignment spaces when filtering.
			If Mid(VtIndicadores(locContador), 5, 1) = "I" Then
				' GeraMovimentoIndicador fills a throwaway work table. Only that indicator's rows
				' are copied across, then the work table is dropped.
				Call GeraMovimentoIndicador(locFiltro, locTabelaWork, locNomeWorkTabIndicador, Mid(VtIndicadores(locContador), 1, 4), False, "", "")
				
				glbSQL = "Insert Into " & locTabelaIndicador
				glbSQL = glbSQL & " Select * from " & locTabelaWork
				glbSQL = glbSQL & " where cdIndicador = " & Val(Mid(VtIndicadores(locContador), 1, 4))
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_SNAPSHOT, glbPlataforma) Then
					Exit Sub
				End If
				glbSQL = "Drop Table " & locTabelaWork
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_SNAPSHOT, glbPlataforma) Then
					Exit Sub
				End If
				
			Else
				glbSQL = "Insert Into " & locTabelaIndicador
				glbSQL = glbSQL & " Select * from IndicadorFuncionalFuncionario"
				glbSQL = glbSQL & " where cdIndicador = " & Val(Mid(VtIndicadores(locContador), 1, 4))
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_SNAPSHOT, glbPlataforma) Then
					Exit Sub
				End If
			End If
		Next 
	End Sub
	
	''' <summary>
	''' Types 1-8 replace the last three characters with 201-208, e.g. "ABC101" with type 3 becomes
	''' "ABC203". Types 9-12 put "2" at position 47, 37, 31 or 21 respectively, keeping at most 250
	''' characters after it. Any other type returns Nothing.
	''' </summary>
	Function funAlteraStatus(ByVal parRegistro As String, ByVal parTabela As Short) As Object
		
		If parTabela = 1 Then
			funAlteraStatus = Mid(parRegistro, 1, VB6Methods.Len6(parRegistro) - 3) & "201"
		ElseIf parTabela = 2 Then 
			funAlteraStatus = Mid(parRegistro, 1, VB6Methods.Len6(parRegistro) - 3) & "202"
		ElseIf parTabela = 3 Then 
			funAlteraStatus = Mid(parRegistro, 1, VB6Methods.Len6(parRegistro) - 3) & "203"
		ElseIf parTabela = 4 Then 
			funAlteraStatus = Mid(parRegistro, 1, VB6Methods.Len6(parRegistro) - 3) & "204"
		ElseIf parTabela = 5 Then 
			funAlteraStatus = Mid(parRegistro, 1, VB6Methods.Len6(parRegistro) - 3) & "205"
		ElseIf parTabela = 6 Then 
			funAlteraStatus = Mid(parRegistro, 1, VB6Methods.Len6(parRegistro) - 3) & "206"
		ElseIf parTabela = 7 Then 
			funAlteraStatus = Mid(parRegistro, 1, VB6Methods.Len6(parRegistro) - 3) & "207"
		ElseIf parTabela = 8 Then 
			funAlteraStatus = Mid(parRegistro, 1, VB6Methods.Len6(parRegistro) - 3) & "208"
		ElseIf parTabela = 9 Then 
			funAlteraStatus = Mid(parRegistro, 1, 46) & "2" & Mid(parRegistro, 48, 250)
		ElseIf parTabela = 10 Then 
			funAlteraStatus = Mid(parRegistro, 1, 36) & "2" & Mid(parRegistro, 38, 250)
		ElseIf parTabela = 11 Then 
			funAlteraStatus = Mid(parRegistro, 1, 30) & "2" & Mid(parRegistro, 32, 250)
		ElseIf parTabela = 12 Then 
			funAlteraStatus = Mid(parRegistro, 1, 20) & "2" & Mid(parRegistro, 22, 250)
		End If
		
	End Function
	
	''' <summary>
	''' Returns MAX(SqGeracao)+1 for the record type, or 1 when it has no history yet (MAX is null).
	''' If the query fails it returns 0.
	''' </summary>
	Function funRetornaSequenciaGeracao(ByVal parRegistro As Object) As Short
		glbSQL = "select MAX(SqGeracao) as total from PHOBOSHISTORICOGERACAO where  cdRegistro = " & parRegistro
		
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_DYNASET_READONLY, glbPlataforma, snpWork) Then
			Exit Function
		End If
		If Not snpWork.EOF Then
			If IsNull(snpWork("Total").Value) Then
				funRetornaSequenciaGeracao = 1
			Else
				funRetornaSequenciaGeracao = snpWork("Total").Value + 1
			End If
		End If
		snpWork.Close()
	End Function
	
	''' <summary>
	''' True only when the first parameter row has InMatricula -1. Any other value, no row, or a
	''' failed query gives False.
	''' </summary>
	Function funUtilizaMatriculaSequencia() As Boolean
		If Not supCreateRecordset("Select InMatricula From PhobosParametros", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_DYNASET_READONLY, glbPlataforma, snpWork) Then
			Exit Function
		End If
		If Not snpWork.EOF Then
			If snpWork("InMatricula").Value = -1 Then
				funUtilizaMatriculaSequencia = True
			End If
			If snpWork("InMatricula").Value = 0 Then
				funUtilizaMatriculaSequencia = False
			End If
		Else
			funUtilizaMatriculaSequencia = False
		End If
		
	End Function
	
	''' <summary>
	''' Writes one type-09 record per leave period of this matricula and contract that overlaps
	''' dtDe..dtAte.
	''' </summary>
	Private Sub GeraAfastamentos(ByVal PcdMatricula As Object, ByVal PsqContrato As Short)
		Dim snpAfast As VBLibrary.DAORecordset
		
		glbSQL = "Select * From HistoricoAfastamento"
		glbSQL = glbSQL & " Where (CdMatricula=" & PcdMatricula
		glbSQL = glbSQL & "    and SqContrato=" & PsqContrato & ")"
		'Rotina foi alterada para considerar o período solicitado pelo Usuário   março/2004
		glbSQL = glbSQL & " and ((DtInicioAfastamento Between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#)"
		glbSQL = glbSQL & "   or (DtFimAfastamento Between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#)"
		glbSQL = glbSQL & "   or (DtFimAfastamento is null and DtInicioAfastamento <= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#)"
		glbSQL = glbSQL & "   or (DtFimAfastamento >= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and DtInicioAfastamento <= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#))"
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_DYNASET_READONLY, glbPlataforma, snpAfast) Then
			Exit Sub
		End If
		Do While Not snpAfast.EOF
			LocTotalArq = LocTotalArq + 1
			LocTotalReg = LocTotalReg + 1
			locRegistro = "09" & LocSeparador
			
			' This runs a parameter query for every leave row.
			If funUtilizaMatriculaSequencia() Then
				' With sequencing, the contract is padded to two digits and the key right-aligned
				' in ten. For example, matricula 1234 with contract 1 gives "    123401". The
				' history key, by contrast, joins matricula and contract unpadded.
				locRegistro = locRegistro & VB6Methods.Format6(PcdMatricula & VB6Methods.Format6(PsqContrato, "00", 0, 0), "@@@@@@@@@@", 0, 0) & LocSeparador
				locchave = PcdMatricula & PsqContrato
			Else
				locRegistro = locRegistro & VB6Methods.Format6(PcdMatricula, "@@@@@@@@@@", 0, 0) & LocSeparador
				locchave = PcdMatricula
			End If
			
			If VB6Methods.IsDate6(snpAfast("dtInicioAfastamento").Value) Then
				locRegistro = locRegistro & VB6Methods.Format6(snpAfast("dtInicioAfastamento").Value, "DDMMYYYYHHmm", 0, 0) & LocSeparador
			Else
				locRegistro = locRegistro & "000000000000" & LocSeparador
			End If
			locchave = locchave & snpAfast("dtInicioAfastamento").Value
			
			' A dated end gives two fields, DDMMYYYY then fixed 2359. A missing end gives a single
			' field of twelve zeros.
			If VB6Methods.IsDate6(snpAfast("dtFimAfastamento").Value) Then
				locRegistro = locRegistro & VB6Methods.Format6(snpAfast("dtFimAfastamento").Value, "DDMMYYYY", 0, 0) & LocSeparador
				locRegistro = locRegistro & "2359" & LocSeparador
			Else
				locRegistro = locRegistro & "000000000000" & LocSeparador
			End If
			
			' Non-numeric motivo codes become ten blanks so the field width stays fixed.
			If VB6Methods.IsNumeric6(snpAfast("cdMotivoAfastamento").Value) Then
				locRegistro = locRegistro & VB6Methods.Format6(snpAfast("cdMotivoAfastamento").Value, "@@@@@@@@@@", 0, 0) & LocSeparador
			Else
				locRegistro = locRegistro & Space(10) & LocSeparador
			End If
			locchave = locchave & snpAfast("cdMotivoAfastamento").Value
			
			' Literal 0 and later literal 1 are constant fields. After them come 194 blanks of
			' filler and a trailing 09 that repeats the record type.
			locRegistro = locRegistro & 0 & LocSeparador
			
			If Trim(snpAfast("cdCID").Value) <> "" Then
				locRegistro = locRegistro & VB6Methods.Format6(snpAfast("cdCID").Value, "@@@@@@", 0, 0) & LocSeparador
			Else
				locRegistro = locRegistro & Space(6) & LocSeparador
			End If
			locRegistro = locRegistro & 1 & LocSeparador
			locRegistro = locRegistro & Space(194) & LocSeparador
			
			locRegistro = locRegistro & "09"
			
			Call TiraEnter()
			
			' Checked: print the line, count it and record it in the history as type 9. Unchecked:
			' hand the line and key to subGeraConformeHistoricoGeracao instead of printing.
			If chkAtualizaMovimento.Value = VBRUN.CheckBoxConstants.vbChecked Then
				VB6FileMethods.FilePrintLine6(locNroArquivo, locRegistro)
				locRegProcesso = locRegProcesso + 1
				Call subGravaHistoricoGeracao(9, locchave, locRegistro)
			Else
				Call subGeraConformeHistoricoGeracao(9, locchave, locRegistro)
			End If
			
			snpAfast.MoveNext()
			
		Loop 
		snpAfast.Close()
	End Sub
End Class
