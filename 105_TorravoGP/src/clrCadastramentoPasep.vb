' A form controller that writes a fixed-width sequential text file listing active employees
' admitted in a chosen month whose person record has NrPis equal to 99999999999, after saving the
' four parameters typed on the form. Form_Load restores the saved parameters, and cmdSeleciona
' fills the shared selection object. Leaving the file-name field validates and creates the file,
' and only then enables the Gera button. Gera stores the parameters, reads the company number and
' name through LeCGC, and streams one header, one detail record per qualifying person and one
' trailer into file number 1. Cancela only raises a flag that the loop in Gera polls.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6VariantMethods

Public Class clrCadastramentoPasep
	Inherits SULibrary.SUControlador
	
	''' <summary>
	''' Selection criteria shared between cmdSeleciona, which fills it through frmSeleciona, and
	''' Gera, which reads the organogram, levels, dates and flags from it.
	''' </summary>
	Dim dadosSelecaoFuncionario As New Seleciona
	
	
	Dim locPrimeiraVez As Short
	Dim locData As Object
	''' <summary>
	''' File number from FreeFile6, used only to probe or create the output file in
	''' txtNMArquivoIntegracao_Leave; Gera writes through the fixed file number 1 instead.
	''' </summary>
	Dim locNumeroArquivo As Short
	Dim locNomeArquivo As String = ""
	Dim LocRegistro As String = ""
	Dim LocRegistroSal As String = ""
	Dim LocRecord As Object
	Dim lOCNMDIRETORIO As New VBLibrary.VB6FixedString(50)
	Dim lOCNMARQUIVO As New VBLibrary.VB6FixedString(10)
	Dim locnmTabela As String = ""
	''' <summary>
	''' Filled by LeCGC and written as the 14-digit company number in the header record.
	''' </summary>
	Dim LocNrCGCEmpresa As Object
	Dim LocDtNumerica As Double
	''' <summary>
	''' Running sequence number appended as the last 7 digits of every record: the header gets 1,
	''' details follow, and the trailer gets the next value.
	''' </summary>
	Dim LocNrRecord As Short
	''' <summary>
	''' Counts only detail records, so the trailer can report it in its 5-digit count field.
	''' </summary>
	Dim LocNrReg2 As Short ' Detalhe dos funcionarios
	Dim snpEmpresa As VBLibrary.DAORecordset
	Dim snpWk As VBLibrary.DAORecordset
	Dim locTabItens() As String
	''' <summary>
	''' Cancel flag: -1 means the user pressed Cancela and the loop in Gera must ask for
	''' confirmation; 0 means keep going.
	''' </summary>
	Dim loccancela As Short
	''' <summary>
	''' cdPessoa of the last person written, compared against each row so a person with several
	''' matching rows produces one detail record.
	''' </summary>
	Dim locCdPessoa As Double
	Dim LocEndereco As String = ""
	Dim LocBairro As String = ""
	Dim LocCep As String = ""
	Dim LocUf As String = ""
	Dim LocCidade As String = ""
	Dim LocDDD As String = ""
	Dim LocFone As String = ""
	Dim locNmEmpresa As String = ""
	Dim locNrEndereco As Double
	''' <summary>
	''' Base name for the default output file; txtNMArquivoIntegracao_Enter uses its first 8
	''' characters.
	''' </summary>
	Dim TxtNmArquivoFisico As String = ""
	Dim locMascara As String = ""
	Dim LocTamanhoMascara As Short
	Dim locNivelCabecalho As Short
	Dim LocAno As Short
	Dim locMes As Short
	Dim locDia As Short
	Dim locString As String = ""
	Dim LocAux As Short
	
	Public WithEvents txtNMArquivoIntegracao As SUControls.ISUMask
	Public WithEvents mskNrConvenio As SUControls.ISUMask
	Public WithEvents msknrAgencia As SUControls.ISUMask
	Public WithEvents MskSqRemessa As SUControls.ISUMask
	Public WithEvents mskcdAdmissao As SUControls.ISUMask
	Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
	Public WithEvents mskDtDe As SUControls.ISUMask
	Public WithEvents Panel3D1 As SUControls.SUSSPanel
	
	''' <summary>
	''' Opens the output file on file number 1 in Output mode, which creates it or truncates an
	''' existing one; Gera writes every record through this number, so no other file may hold number
	''' 1 while Gera runs.
	''' </summary>
	Private Sub AbreArquivoSequencial()
		Err.Number = 0
		FileOpen6(1, Trim(txtNMArquivoIntegracao.Text), OpenMode.Output)
		If Err.Number <> 0 Then
			supSMsgBox("Erro na criação do arquivo " & Trim(txtNMArquivoIntegracao.Text) & ".", MsgBoxStyle.Critical)
			supVoltaCampo((txtNMArquivoIntegracao))
			FileClose6(1)
			Exit Sub
		End If
	End Sub
	
	''' <summary>
	''' Creates the four-column parameter table and seeds it with a row of zeros, so Form_Load
	''' always finds one row to read.
	''' </summary>
	Private Sub AtualizaTabelaInstalacaoPasep1()
		Dim strSql As String = ""
		
		strSql = "CREATE TABLE InstalacaoPasep (" & "CdConvenio SMALLINT,"
		strSql = strSql & "CdRemessa SMALLINT,"
		strSql = strSql & "CdAdmissao SMALLINT,"
		strSql = strSql & "CdAgencia SMALLINT)"
		
		' Under DAO the TableDefs collection is refreshed so the new table can be seen by the
		' following statements on the same database.
		If supCreateRecordset(strSql, 80 + 48, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SNPTipoTable, glbPlataforma) = True Then
			If glbPlataforma = supPlataforma.DAO Then glbDataBaseEmpresa.TableDefs.Refresh()
		End If
		
		' The seed row's result is ignored; GravaInstalacao later replaces this row on each
		' generation.
		strSql = "insert into InstalacaoPasep (CdConvenio, CdRemessa, CdAdmissao, CdAgencia)" & "Values (0, 0, 0, 0)"
		If Not supCreateRecordset(strSql, 80 + 48, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SNPTipoTable, glbPlataforma) Then
			
		End If
	End Sub
	
	''' <summary>
	''' Validates the inputs, saves them, builds the employee query, and writes header, detail and
	''' trailer records to file number 1. The header and trailer are 608 characters wide; the
	''' fixed-width detail fields add up to 607 characters plus the tpSexo value.
	''' </summary>
	Private Sub Gera()
		
		Dim harec As Short
		Dim snpRais As VBLibrary.DAORecordset
		Dim percentual As Double
		Dim strSql As String = ""
		
		Try
			' Each required field stops the generation before anything is saved or opened.
			If Not supCampoPreenchido(mskNrConvenio) Then Exit Sub
			If Not supCampoPreenchido(msknrAgencia) Then Exit Sub
			If Not supCampoPreenchido(MskSqRemessa) Then Exit Sub
			If Not supCampoPreenchido(mskcdAdmissao) Then Exit Sub
			
			
			'Admissão
			mskcdAdmissao.Description = LeituraMotivoAdmissao(mskcdAdmissao.Text)
			If mskcdAdmissao.Description = "" Then
				Call supSMsgBox("Tipo de Admissão não cadastrado.", MsgBoxStyle.Exclamation)
				supVoltaCampo(mskcdAdmissao)
			End If
			
			
			
			' The file name is checked last, after the admission-type lookup has filled the
			' description.
			If Not supCampoPreenchido(txtNMArquivoIntegracao) Then Exit Sub
			
			' Parameters are saved in their own transaction, committed before any file or query
			' work begins.
			supBeginTrans()
			
			GravaInstalacao()
			
			supLogAtualizacao(sbbButtonBar.Menu, "ALT InstalacaoPasep")
			
			supCommitTrans()
			
			Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
			
			' An organogram of 0 means none was chosen, so the principal one is used; the lotação
			' mask and the header level depend on it.
			If dadosSelecaoFuncionario.cdOrganograma = 0 Then dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
			locMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
			
			' The header level is the larger of the totalisation and page-break levels. The mask
			' length for that level later limits the lotação prefix returned as column x.
			locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
			LocTamanhoMascara = 0
			If locNivelCabecalho > 0 Then
				LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
			End If
			
			' The query runs on the Funcionario table unless the selection ends in an earlier
			' month than glbDtRef or asks for cession or function data. In those cases a work
			' table named "Work" plus the formatted timer value is built and substituted into the
			' SQL.
			Dim locTabela As Object = "Funcionario"
			If Format6(dadosSelecaoFuncionario.dtAte, "yyyymm") < Format6(glbDtRef, "yyyymm") Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
				
				locTabela = "Work" & Format6(Timer6(), "000000")
				subTabWorkFuncionarioCriacao(locTabela, dadosSelecaoFuncionario)
				
			End If
			
			' LeCGC must run before the loop because the header record reads LocNrCGCEmpresa and
			' locNmEmpresa.
			LeCGC()
			supBeginTrans()
			' A second transaction is opened here; it is committed either after a completed run or
			' at Sair.
			AbreArquivoSequencial()
			
			' Pessoa, Funcionario and Lotacao are joined, keeping only employees with
			' inSituacaoFuncional = 1, the chosen admission type, and an admission month and year
			' equal to those in mskDtDe.
			strSql = "SELECT Pessoa.NmPessoa, Pessoa.nmMae, Pessoa.NmPai, "
			strSql = strSql & "Pessoa.NrCpf, Pessoa.TpSexo, Pessoa.CdNacionalidade, "
			strSql = strSql & "Pessoa.CdLogradouro, Pessoa.cdPais, Pessoa.cdUF, Pessoa.NrIdentidade, "
			strSql = strSql & "Pessoa.NmOrgaoIdentidade, Pessoa.sgEstadoIdentidade, Pessoa.DtExpedicaoIdentidade, "
			strSql = strSql & "Pessoa.CdMunicipio, Pessoa.NrSegmento, Pessoa.DsComplLogradouro, Pessoa.NrEndereco, "
			strSql = strSql & "Pessoa.DtNascimento,  Pessoa.SgEstadoNascimento, Pessoa.CdCidadeNascimento, Pessoa.cdPaisNascimento, "
			strSql = strSql & "Pessoa.NrTituloEleitoral, Pessoa.NrSerieCarteiraProf, Pessoa.NrCarteiraProf, Pessoa.DtExpedicaoCartProf, Pessoa.SgEstadoCarteira, "
			strSql = strSql & "Funcionario.*, Lotacao.cdLotacao "
			
			If locNivelCabecalho > 0 Then
				strSql = strSql & ", left(Lotacao.cdLotacao, " & LocTamanhoMascara & ") as x "
			End If
			
			
			strSql = strSql & "FROM Funcionario, Pessoa, Lotacao "
			strSql = strSql & "WHERE (Funcionario.cdPessoa = Pessoa.cdPessoa) "
			strSql = strSql & " AND (Funcionario.inSituacaoFuncional = 1)"
			
			strSql = strSql & " AND (Funcionario.CdAdmissao = " & Val(mskcdAdmissao.Text) & ")"
			' mskDtDe holds "mm/yyyy", so prefixing "01/" turns it into the first day of that
			' month, from which Month and Year are taken.
			strSql = strSql & " AND (month(Funcionario.DtAdmissao) = " & Month("01/" & mskDtDe.FormattedText) & ")"
			strSql = strSql & " AND (year(Funcionario.DtAdmissao) = " & Year("01/" & mskDtDe.FormattedText) & ")"
			strSql = strSql & " AND (Pessoa.NrPis = 99999999999)"
			
			
			strSql = strSql & " and (Lotacao.cdLocal = Funcionario.cdLocal) "
			strSql = strSql & " and (Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma & ")"
			
			' The criteria from the selection form are appended as extra SQL conditions.
			strSql = strSql & funSQLSelecao(locTabela, dadosSelecaoFuncionario)
			
			' Ordering by CPF and then cdPessoa keeps all rows of one person together, which the
			' locCdPessoa check in the loop relies on to skip repeats.
			strSql = strSql & " ORDER BY Pessoa.NrCpf, Pessoa.cdPessoa"
			
			If locTabela <> "Funcionario" Then
				strSql = subTabWorkFuncionarioSubstituicao(locTabela, strSql)
			End If
			
			' If the query fails, the routine exits here and the Finally block still resets the
			' screen and may delete the empty file.
			If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SNPTipoDynaset, glbPlataforma, snpRais) Then Exit Sub
			
			percentual = 0
			
			harec = 0
			LocNrRecord = 0
			LocNrReg2 = 0
			' The progress step is 100 divided by the row count; for example, 200 rows give 0.5
			' percent per counted row.
			If snpRais.RecordCount > 0 Then
				Panel3D1.Visible = True
				sbbButtonBar.Buttons.Item("Cancela").Enabled = True
				
				If supAmbienteDesktop() Then
					Panel3D1.FloodPercent = 0
					Panel3D1.FloodType = Threed.Constants_FloodType.ss3dFloodLeftRight
				End If
				percentual = CDbl(100) / CDbl(snpRais.RecordCount)
				
			Else
				' With no rows, control jumps to Sair, which commits, closes the file and clears
				' the form.
				Call supSMsgBox("Não há dados para processamento.", MsgBoxStyle.Exclamation)
				GoTo Sair
			End If
			sbbButtonBar.Buttons.Item("Cancela").Enabled = True
			
			' The flag is reset before the loop so an earlier Cancela press does not stop this
			' run.
			loccancela = 0
			
			locCdPessoa = 0
			' Each row passes through three filters before a detail is written: no rescission date
			' or one on or after the selection start, age, and a first occurrence of cdPessoa.
			Do While Not snpRais.EOF
				
				' harec counts rows that pass the rescission filter, so the progress bar can stop
				' short of 100 percent when rows are filtered out.
				If Not IsDate6(snpRais("dtRescisao").Value) OrElse CDate6(snpRais("dtRescisao").Value) >= CDate6(dadosSelecaoFuncionario.dtDe) Then
					
					harec = harec + 1
					If supAmbienteDesktop() Then Panel3D1.FloodPercent = harec * percentual
					
					
					' DateDiff with "yyyy" counts calendar-year boundaries. A year difference of
					' 15 or more always passes; a difference of exactly 14 passes only if the
					' birth month is not later than the current month. For example, someone born
					' in July whose difference reaches 14 is skipped in June and included from
					' July on.
					If DateDiff6("yyyy", snpRais("DtNascimento").Value, Now) >= 14 Then
						If DateDiff6("yyyy", snpRais("DtNascimento").Value, Now) <> 14 OrElse Month(snpRais("DtNascimento").Value) <= Month(Now) Then
							
							If snpRais("cdPessoa").Value <> locCdPessoa Then
								
								locCdPessoa = snpRais("cdPessoa").Value
								
								' The header is written lazily, the first time a detail is about
								' to be written and the file is still empty. A run with no
								' qualifying person therefore leaves the file empty and gets no
								' trailer either.
								If LOF6(1) = 0 Then
									LocRegistro = "1"
									LocRegistro = LocRegistro & "FPSFP056"
									LocRegistro = LocRegistro & Format6(LocNrCGCEmpresa, "00000000000000")
									LocRegistro = LocRegistro & Format6(Now, "ddmmyyyy")
									LocRegistro = LocRegistro & Mid(locNmEmpresa, 1, 55) & Space(55 - Len6(Mid(locNmEmpresa, 1, 55)))
									LocRegistro = LocRegistro & Format6(mskNrConvenio.Text, "00000")
									LocRegistro = LocRegistro & Format6(msknrAgencia.Text, "0000")
									LocRegistro = LocRegistro & Format6(MskSqRemessa.Text, "00000")
									LocRegistro = LocRegistro & "01"
									LocRegistro = LocRegistro & Space(499)
									' The header takes sequence number 1, so the first detail gets
									' 2.
									LocNrRecord = 1
									LocRegistro = LocRegistro & Format6(LocNrRecord, "0000000")
									
									' The record passes through glbParametro because TiraEnter
									' works on that global; the processed text is read back from
									' it before writing.
									glbParametro = LocRegistro
									
									Call TiraEnter()
									
									LocRegistro = glbParametro
									
									FilePrintLine6(1, LocRegistro)
								End If
								
								' The detail record starts with type "2". Text fields have accents
								' stripped, are cleaned and upper-cased, then cut with Mid and
								' padded with Space to their exact width, so a short or long value
								' never shifts the later columns.
								LocRegistro = "2"
								
								LocRegistro = LocRegistro & Format6(snpRais("cdMatricula").Value, "0000000000000")
								LocRegistro = LocRegistro & Format6(snpRais("sqContrato").Value, "00")
								locString = funTiraAcentuacao(snpRais("NmPessoa").Value)
								locString = Trim(LimpaDados(locString, 1))
								LocRegistro = LocRegistro & UCase(Mid(locString, 1, 50)) & Space(50 - Len6(Mid(locString, 1, 50)))
								LocRegistro = LocRegistro & Format6(snpRais("nrCPF").Value, "00000000000")
								LocRegistro = LocRegistro & Format6(snpRais("DtNascimento").Value, "ddmmyyyy")
								LocRegistro = LocRegistro + snpRais("tpSexo").Value
								
								LocRegistro = LocRegistro & UCase(Mid(snpRais("NrIdentidade").Value, 1, 20)) & Space(20 - Len6(Mid(snpRais("NrIdentidade").Value, 1, 20)))
								LocRegistro = LocRegistro & UCase(Mid(snpRais("NmOrgaoIdentidade").Value, 1, 10)) & Space(10 - Len6(Mid(snpRais("NmOrgaoIdentidade").Value, 1, 10)))
								LocRegistro = LocRegistro & UCase(Trim(Mid(snpRais("sgEstadoIdentidade").Value, 1, 2))) & Space(2 - Len6(Trim(Mid(snpRais("sgEstadoIdentidade").Value, 1, 2))))
								' A missing identity issue date is written as eight zeros, keeping
								' the field width.
								LocRegistro = LocRegistro & If(IsDate6(snpRais("DtExpedicaoIdentidade").Value), Format6(snpRais("DtExpedicaoIdentidade").Value, "ddmmyyyy"), "00000000")
								
								'Endereço
								If snpRais("cdLogradouro").Value = 0 Then
									'------------------------------------------------------------------------
									'Não existe logradouro cadastrado, busca no endereço da pessoa
									'------------------------------------------------------------------------
									strSql = "SELECT * FROM EnderecoPessoa where CdPessoa = " & snpRais("cdPessoa").Value
									
									' The address takes 120 characters (50 street, 30 city, 30
									' neighbourhood, 2 UF, 8 CEP). It comes from EnderecoPessoa
									' when the person has no cdLogradouro, otherwise from
									' PosicaoLogradouro. When the lookup fails or finds no row,
									' blanks and a zero CEP are written instead.
									If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SNPTipoDynaset, glbPlataforma, snpWk) Then
										LocRegistro = LocRegistro & Space(50)
										LocRegistro = LocRegistro & Space(30)
										LocRegistro = LocRegistro & Space(30)
										LocRegistro = LocRegistro & Space(2)
										LocRegistro = LocRegistro & "00000000"
									Else
										If snpWk.EOF = False Then
											locString = funTiraAcentuacao(snpWk("DsEndereco").Value)
											locString = UCase(Trim(LimpaDados(locString, 1)))
											LocRegistro = LocRegistro & Mid(funTiraAcentuacao(locString), 1, 50) & Space(50 - Len6(Mid(funTiraAcentuacao(locString), 1, 50)))
											locString = LeituraMunicipio(snpRais("cdPais").Value, snpRais("cdUF").Value, snpRais("cdMunicipio").Value)
											locString = funTiraAcentuacao(locString)
											locString = Trim(UCase(LimpaDados(locString, 1)))
											LocRegistro = LocRegistro & Mid(locString, 1, 30) & Space(30 - Len6(Mid(locString, 1, 30)))
											locString = ProcuraBairro(snpRais("cdPais").Value, snpRais("cdUF").Value, snpRais("cdMunicipio").Value, snpWk("cdBairro").Value)
											locString = funTiraAcentuacao(locString)
											locString = UCase(Trim(LimpaDados(locString, 1)))
											LocRegistro = LocRegistro & Mid(locString, 1, 30) & Space(30 - Len6(Mid(locString, 1, 30)))
											' ProcuraUF leaves its result in glbItemSelect, and
											' supRetiraRetorno is called right after it; its first
											' 2 characters become the UF field.
											glbItemSelect = ProcuraUF(snpRais("cdPais").Value, snpRais("cdUF").Value)
											LocRegistro = LocRegistro & Mid(supRetiraRetorno(), 1, 2)
											LocRegistro = LocRegistro & Format6(snpWk("cdCep").Value, "00000000")
										Else
											LocRegistro = LocRegistro & Space(50)
											LocRegistro = LocRegistro & Space(30)
											LocRegistro = LocRegistro & Space(30)
											LocRegistro = LocRegistro & Space(2)
											LocRegistro = LocRegistro & "00000000"
										End If
										snpWk.Close()
									End If
								Else
									'------------------------------------------------------------------------
									'Existe logradouro cadastrado
									'------------------------------------------------------------------------
									strSql = "SELECT * FROM PosicaoLogradouro " & "where cdPais = " & snpRais("cdPais").Value & " and cdUF = " & snpRais("cdUF").Value & " and cdMunicipio = " & snpRais("cdMunicipio").Value & " and CdLogradouro = " & snpRais("cdLogradouro").Value & " and NrSegmento = " & snpRais("nrSegmento").Value
									
									' The street segment is matched on country, state,
									' municipality, street code and segment number, and the street
									' name is built as street type plus street name.
									If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SNPTipoDynaset, glbPlataforma, snpWk) Then
										LocRegistro = LocRegistro & Space(50)
										LocRegistro = LocRegistro & Space(30)
										LocRegistro = LocRegistro & Space(30)
										LocRegistro = LocRegistro & Space(2)
										LocRegistro = LocRegistro & "00000000"
									Else
										If snpWk.EOF = False Then
											locString = ProcuraTpLogradouro(snpWk("cdTipoLogradouro").Value) & " " & ProcuraLogradouro(snpWk("cdPais").Value, snpWk("cdUF").Value, snpWk("cdMunicipio").Value, snpWk("cdLogradouro").Value)
											locString = funTiraAcentuacao(locString)
											locString = UCase(Trim(LimpaDados(locString, 1)))
											LocRegistro = LocRegistro & Mid(RTrim(locString), 1, 50) & Space(50 - Len6(Mid(RTrim(locString), 1, 50)))
											locString = LeituraMunicipio(snpWk("cdPais").Value, snpWk("cdUF").Value, snpWk("cdMunicipio").Value)
											locString = funTiraAcentuacao(locString)
											locString = Trim(UCase(LimpaDados(locString, 1)))
											LocRegistro = LocRegistro & Mid(locString, 1, 30) & Space(30 - Len6(Mid(locString, 1, 30)))
											locString = ProcuraBairro(snpWk("cdPais").Value, snpWk("cdUF").Value, snpWk("cdMunicipio").Value, snpWk("cdBairro").Value)
											locString = funTiraAcentuacao(locString)
											locString = Trim(UCase(LimpaDados(locString, 1)))
											LocRegistro = LocRegistro & Mid(locString, 1, 30) & Space(30 - Len6(Mid(locString, 1, 30)))
											glbItemSelect = ProcuraUF(snpWk("cdPais").Value, snpWk("cdUF").Value)
											LocRegistro = LocRegistro & Mid(supRetiraRetorno(), 1, 2)
											LocRegistro = LocRegistro & Format6(snpWk("cdCep").Value, "00000000")
										Else
											LocRegistro = LocRegistro & Space(50)
											LocRegistro = LocRegistro & Space(30)
											LocRegistro = LocRegistro & Space(30)
											LocRegistro = LocRegistro & Space(2)
											LocRegistro = LocRegistro & "00000000"
										End If
										snpWk.Close()
									End If
								End If
								
								' Mother's and father's names take 40 characters each; a blank
								' father's name is written as "IGNORADO".
								locString = funTiraAcentuacao(snpRais("nmMae").Value)
								locString = Trim(LimpaDados(locString, 1))
								LocRegistro = LocRegistro & UCase(Mid(locString, 1, 40)) & Space(40 - Len6(Mid(locString, 1, 40)))
								If Trim(snpRais("nmPai").Value) <> "" Then
									locString = funTiraAcentuacao(snpRais("nmPai").Value)
									locString = Trim(LimpaDados(locString, 1))
								Else
									locString = "IGNORADO"
								End If
								LocRegistro = LocRegistro & UCase(Mid(locString, 1, 40)) & Space(40 - Len6(Mid(locString, 1, 40)))
								
								LocRegistro = LocRegistro & Format6(snpRais("cdNacionalidade").Value, "00")
								LocRegistro = LocRegistro & UCase(Trim(Mid(snpRais("SgEstadoNascimento").Value, 1, 2))) & Space(2 - Len6(Trim(Mid(snpRais("SgEstadoNascimento").Value, 1, 2))))
								LocRegistro = LocRegistro & Format6(snpRais("NrTituloEleitoral").Value, "0000000000000")
								LocRegistro = LocRegistro & Format6(snpRais("NrEndereco").Value, "00000")
								
								locString = funTiraAcentuacao(snpRais("DsComplLogradouro").Value)
								locString = Trim(UCase(LimpaDados(locString, 1)))
								LocRegistro = LocRegistro & UCase(Mid(locString, 1, 15)) & Space(15 - Len6(Mid(locString, 1, 15)))
								
								' The work-card number goes through Val so non-numeric text
								' becomes 0 before being formatted to 7 digits.
								LocRegistro = LocRegistro & Format6(Val(snpRais("NrCarteiraProf").Value), "0000000")
								glbItemSelect = CStr(snpRais("nrseriecarteiraprof").Value)
								LocRegistro = LocRegistro & Format6(glbItemSelect, "00000")
								
								LocRegistro = LocRegistro & If(IsDate6(snpRais("DtExpedicaoCartProf").Value), Format6(snpRais("DtExpedicaoCartProf").Value, "ddmmyyyy"), "00000000")
								LocRegistro = LocRegistro & UCase(Mid(RTrim(snpRais("SgEstadoCarteira").Value), 1, 2)) & Space(2 - Len6(Mid(RTrim(snpRais("SgEstadoCarteira").Value), 1, 2)))
								locString = ""
								' The birth city is written only when a birth state exists. The
								' value from the third supRetiraRetorno call after ProcuraUF is
								' used as the numeric state code, and the city is looked up only
								' when both that code and cdCidadeNascimento are positive;
								' otherwise 20 blanks are written.
								If Trim(snpRais("SgEstadoNascimento").Value) <> "" Then
									glbItemSelect = ProcuraUF(snpRais("cdPaisNascimento").Value, snpRais("SgEstadoNascimento").Value)
									locString = supRetiraRetorno()
									locString = supRetiraRetorno()
									LocAux = 0
									LocAux = supRetiraRetorno()
									locString = ""
									If snpRais("cdCidadeNascimento").Value > 0 And LocAux > 0 Then
										locString = LeituraMunicipio(snpRais("cdPaisNascimento").Value, LocAux, snpRais("cdCidadeNascimento").Value)
										locString = funTiraAcentuacao(locString)
										locString = UCase(Trim(LimpaDados(locString, 1)))
									End If
								End If
								LocRegistro = LocRegistro & Mid(locString, 1, 20) & Space(20 - Len6(Mid(locString, 1, 20)))
								
								LocRegistro = LocRegistro & Format6(Year(snpRais("dtAdmissao").Value), "0000")
								
								' 192 filler spaces bring the detail to the common record width
								' before the 7-digit sequence number.
								LocRegistro = LocRegistro & Space(192)
								LocNrRecord = LocNrRecord + 1
								LocRegistro = LocRegistro & Format6(LocNrRecord, "0000000")
								
								glbParametro = LocRegistro
								
								Call TiraEnter()
								
								LocRegistro = glbParametro
								
								' The detail counter rises only for written records, never for
								' skipped rows.
								LocNrReg2 = LocNrReg2 + 1
								FilePrintLine6(1, LocRegistro)
							End If
						End If
					End If
				End If
				
				' Cancellation is polled after each row. If the user confirms, the loop ends with
				' loccancela still -1, so the success block below is skipped; declining resets the
				' flag and the run goes on.
				snpRais.MoveNext()
				
				If loccancela = -1 Then
					If supFMsgBox("M0001 - Confirma o cancelamento?", 20 + 16 + 0) = MsgBoxResult.Yes Then Exit Do
					loccancela = 0
				End If
			Loop 
			snpRais.Close()
			
			' The trailer, type "9", holds the 5-digit detail count and the next sequence number.
			' It is written only when the header exists, so the file is either empty or complete
			' with header and trailer.
			If LOF6(1) > 0 Then
				LocRegistro = "9"
				LocRegistro = LocRegistro & Format6(LocNrReg2, "00000")
				LocRegistro = LocRegistro & Space(595)
				LocNrRecord = LocNrRecord + 1
				LocRegistro = LocRegistro & Format6(LocNrRecord, "0000000")
				FilePrintLine6(1, LocRegistro)
			End If
			
			FileClose6(1)
			
			' Only an uncancelled run logs the generation, commits and reports success; a
			' cancelled run falls through to Sair.
			If loccancela <> -1 Then
				supLogAtualizacao(sbbButtonBar.Menu, "INC PASEP" & "-CADASTROPASEP:Gerar " & "arquivo")
				supCommitTrans()
				Panel3D1.Visible = False
				Call supSMsgBox("Processo de geração do Cadastramento PASEP concluído.", MsgBoxStyle.Information)
				Exit Sub
			End If
			
' Shared exit for an empty result and for cancellation: it commits the open transaction, closes
' the file, disables Gera and Cancela and clears the form, so a new file name must be validated
' before the next run.
Sair: 
			supCommitTrans()
			FileClose6(1)
			sbbButtonBar.Buttons.Item("Gera").Enabled = False
			
			
			sbbButtonBar.Buttons.Item("Cancela").Enabled = False
			If supAmbienteDesktop() Then
				Panel3D1.FloodPercent = 0
				Panel3D1.FloodType = Threed.Constants_FloodType.ss3dFloodLeftRight
			End If
			
			Panel3D1.Visible = False
			supLimpaForm((Me.Form))
			
		Catch ex As Exception
			' Errors, including those from the record writes, are passed to the common handler;
			' the Finally block still runs.
			Call supTrataErro(Err)
			
		Finally
			' The Finally block runs on every exit path, including the early Exit Sub statements.
			Panel3D1.Visible = False
			Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
			
			Try
				' When no row passed the rescission filter, the output file is deleted. Errors
				' from the delete are ignored, for example when the file was never created.
				If harec = 0 Then Kill(txtNMArquivoIntegracao.Text)
			Catch
				
			End Try
		End Try
		
	End Sub
	
	''' <summary>
	''' Refocuses the file field and sends a Tab, so the Leave validation runs as if the user had
	''' left the field.
	''' </summary>
	Public Sub txtNMArquivoIntegracao_ButtonClick()
		
		Try
			supVoltaCampo(txtNMArquivoIntegracao)
			modRotinas.SendKeys("{TAB}", False)
		Catch ex As Exception
			Call supTrataErro(Err)
		End Try
	End Sub
	
	''' <summary>
	''' Routes the button-bar commands by name to their handlers.
	''' </summary>
	Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
		Try
			
			Select Case parEvento
				
				Case "Cancela" 'Cancela o processamento
					Call cmdCancela_Click()
				Case "Seleciona"
					Call cmdSeleciona_Click()
					
				Case "Gera"
					Call Gera()
					
					
			End Select
		Catch ex As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
		End Try
		
	End Sub
	''' <summary>
	''' Only sets the flag; the loop in Gera checks it between rows and asks for confirmation.
	''' </summary>
	Private Sub cmdCancela_Click()
		
		Try
			loccancela = -1
		Catch ex As Exception
			Call supTrataErro(Err)
		End Try
	End Sub
	
	''' <summary>
	''' Opens the admission-type lookup, which returns the chosen code in glbItemSelect. An empty
	''' value means nothing was chosen, and focus goes back to the field.
	''' </summary>
	Public Sub mskcdAdmissao_ButtonClick()
		
		Try
			Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
			
			'FUNÇÃO CONSULTA TIPO DE ADMISSAO -----------------------------------
			Call ConsultaTabela("Tipo Admissao", "")
			
			
			If glbItemSelect <> "" Then
				mskcdAdmissao.Text = glbItemSelect
				mskcdAdmissao.Description = LeituraMotivoAdmissao(mskcdAdmissao.Text)
			Else
				supVoltaCampo(mskcdAdmissao)
				Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If
			Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
			
		Catch ex As Exception
			Call supTrataErro(Err)
		End Try
		
	End Sub
	
	''' <summary>
	''' Resets the form to its initial state. Gera and Cancela stay disabled until the file-name
	''' field passes validation again.
	''' </summary>
	Public Sub sbbButtonBar_Limpa()
		' -----------------------------------------------------------
		'   FUNÇÃO: LIMPA DADOS (SINCRONIZACAO A1)
		' -----------------------------------------------------------
		
		Try
			Call LimpaFormNovo(Me.Form)
			
			mskDtDe.Enabled = False
			sbbButtonBar.Buttons.Item("Gera").Enabled = False
			sbbButtonBar.Buttons.Item("Cancela").Enabled = False
			sbbButtonBar.Buttons.Item("Seleciona").Enabled = True
			
			If supAmbienteDesktop() Then
				Panel3D1.FloodPercent = 0
				Panel3D1.FloodType = Threed.Constants_FloodType.ss3dFloodLeftRight
			End If
			
			Panel3D1.Visible = False
			
			' The base name and the month shown are restored because clearing the form wipes them;
			' the selection object itself is kept.
			TxtNmArquivoFisico = UCase("FPSFP056")
			
			mskDtDe.Text = Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy")
			supVoltaCampo(mskNrConvenio)
			
		Catch ex As Exception
			Call supTrataErro(Err)
		End Try
	End Sub
	
	''' <summary>
	''' Forces the selection form to hide the dismissal, cession, function, other-screen and
	''' date-range options, then copies the start date it returns into mskDtDe.
	''' </summary>
	Private Sub cmdSeleciona_Click()
		
		Try
			dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
			dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
			dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
			dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
			dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
			dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
			
			' frmSeleciona fills the same dadosSelecaoFuncionario instance that Gera reads.
			GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
			
			mskDtDe.Text = Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy")
			
		Catch ex As Exception
			Call supTrataErro(Err)
		End Try
	End Sub
	
	''' <summary>
	''' Prepares the form: ensures the parameter table exists, restores the last saved convenio,
	''' agency, admission type and remessa, and sets the selection dates to glbDtRef.
	''' </summary>
	Public Sub Form_Load()
		
		Try
			Call ajustaPropriedadesPadrao(Me.Form)
			locPrimeiraVez = True
			
			supLimpaForm((Me.Form))
			
			' The table is created when the database audit does not report it, and again below
			' when opening it fails with error 3078.
			If Not AuditaBaseDados("GP", "InstalacaoPasep", " ", " ", False) Then Call AtualizaTabelaInstalacaoPasep1()
			
			If Not supCreateRecordset("SELECT * FROM InstalacaoPasep", 80 + 48, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SNPTipoDynaset, glbPlataforma) Then
				
				If Err.Number = 3078 Then AtualizaTabelaInstalacaoPasep1()
				
			Else
				' The select above has no recordset argument, and its rows are read from
				' glbSnapShot, which is closed on both branches.
				If Not glbSnapShot.EOF Then
					mskNrConvenio.Text = glbSnapShot("CdConvenio").Value
					msknrAgencia.Text = glbSnapShot("CdAgencia").Value
					mskcdAdmissao.Text = glbSnapShot("cdAdmissao").Value
					MskSqRemessa.Text = glbSnapShot("CdRemessa").Value
					glbSnapShot.Close()
					
					' The description is looked up only for a non-zero admission code, since the
					' seeded row holds zeros.
					If Val(mskcdAdmissao.Text) > 0 Then
						mskcdAdmissao.Description = LeituraMotivoAdmissao(mskcdAdmissao.Text)
					End If
					
				Else
					glbSnapShot.Close()
				End If
				
			End If
			
			dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
			dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
			dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
			dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
			dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
			dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
			' Start and end both default to glbDtRef, so by default the Funcionario table is
			' queried directly instead of a work table.
			dadosSelecaoFuncionario.dtDe = glbDtRef
			dadosSelecaoFuncionario.dtAte = glbDtRef
			
			mskDtDe.Text = Format6(glbDtRef, "mm/yyyy")
			
			
			TxtNmArquivoFisico = UCase("FPSFP056")
			sbbButtonBar.Buttons.Item("Cancela").Enabled = False
		Catch ex As Exception
			Call supTrataErro(Err)
		End Try
		
	End Sub
	
	''' <summary>
	''' Only clears the first-time flag set in Form_Load.
	''' </summary>
	Public Sub Form_Paint()
		
		Try
			If locPrimeiraVez = True Then
				locPrimeiraVez = False
			End If
		Catch ex As Exception
			Call supTrataErro(Err)
		End Try
		
	End Sub
	
	''' <summary>
	''' snpEmpresa is normally closed by LeCGC already, and any error from closing it again here is
	''' ignored.
	''' </summary>
	Public Sub Form_Unload(ByRef Cancel As Short)
		Try
			snpEmpresa.Close()
		Catch
			
		End Try
	End Sub
	
	''' <summary>
	''' Replaces the parameter table's contents with the current field values, so it holds a single
	''' row. The insert runs only when the delete succeeded, and values go through Val, so empty
	''' text is stored as 0.
	''' </summary>
	Private Sub GravaInstalacao()
		
		If supCreateRecordset("delete from InstalacaoPasep", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SNPTipoTable, glbPlataforma) = True Then
			If Not supCreateRecordset("INSERT INTO InstalacaoPasep (" & "CdConvenio, " & "CdRemessa, " & "CdAdmissao, " & "CdAgencia) VALUES (" & Val(mskNrConvenio.Text) & ", " & Val(MskSqRemessa.Text) & "," & Val(mskcdAdmissao.Text) & "," & Val(msknrAgencia.Text) & ") ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SNPTipoTable, glbPlataforma) Then
				
			End If
		End If
		
	End Sub
	
	''' <summary>
	''' Reads the company number and name for the header record, plus the branch address fields,
	''' from Empresa and the Filial it points to. Only the first Empresa row is used.
	''' </summary>
	Private Sub LeCGC()
		Dim strSql As String = ""
		
		If supCreateRecordset("Select * from Empresa", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SNPTipoDynaset, glbPlataforma, snpEmpresa) = True Then
			
			LocNrCGCEmpresa = snpEmpresa("nrInscricao").Value
			
			' The branch row changes the number: the first 8 digits of the company's 14-digit
			' number are joined with the first 6 characters of the branch number, padded to 6
			' digits. For example, 12345678000190 with branch number 000299 gives 12345678000299.
			If supCreateRecordset("Select * from Filial where CdFilial = " & snpEmpresa("cdFilial").Value, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SNPTipoDynaset, glbPlataforma, snpWk) = True Then
				
				If Not snpWk.EOF Then
					LocNrCGCEmpresa = Mid(Format6(LocNrCGCEmpresa, "00000000000000"), 1, 8) & Format6(Mid(snpWk("nrInscricao").Value, 1, 6), "000000")
				End If
				glbItemSelect = ProcuraUF(snpWk("cdPais").Value, snpWk("cdUF").Value)
				
				LocUf = supRetiraRetorno()
				LocCidade = ProcuraMunicipio(snpWk("cdPais").Value, snpWk("cdUF").Value, snpWk("cdMunicipio").Value)
				' The branch name becomes the company name in the header, with accents stripped,
				' cleaned and cut to 55 characters.
				locNmEmpresa = Trim(Microsoft.VisualBasic.Left(LimpaDados(funTiraAcentuacao(UCase(snpWk("NmFilial").Value)), 1), 55))
				locNrEndereco = snpWk("NrEndereco").Value
				
				' The branch address comes from the street tables when the branch has a street
				' code, and from EnderecoFilial otherwise.
				If snpWk("cdLogradouro").Value > 0 Then
					'SELECIONA O ENDEREÇO DA EMPRESA CADASTRADO NO ORGANOGRAMA PARA A MATRICULA
					strSql = "SELECT Logradouro.nmLogradouro, nmTipoLogradouro, " & " PosicaoLogradouro.dsSegmento, PosicaoLogradouro.cdCEP, " & " Bairro.nmBairro, Filial.cdPais, Filial.cdUF, Filial.cdUF, " & " Filial.cdUF, Filial.cdUF, Filial.cdUF, Filial.cdUF, Filial.cdUF, " & " Filial.cdUF, Filial.NrEndereco" & " FROM Filial, PosicaoLogradouro, Bairro, Logradouro, TipoLogradouro" & " WHERE (Filial.cdPais = PosicaoLogradouro.cdPais)" & " AND (Filial.cdUF = PosicaoLogradouro.cdUF)" & " AND (Filial.CdMunicipio = PosicaoLogradouro.cdMunicipio)" & " AND (Filial.CdLogradouro = PosicaoLogradouro.cdLogradouro)" & " AND (Filial.cdPais = Bairro.cdPais)" & " AND (PosicaoLogradouro.cdBairro = Bairro.cdBairro)" & " AND (Filial.cdUF = Bairro.cdUF)" & " AND (Filial.CdMunicipio = Bairro.cdMunicipio)" & " AND (PosicaoLogradouro.cdBairro = Bairro.cdBairro)" & " AND (Filial.cdPais = Logradouro.cdPais)" & " AND (Filial.cdUF = Logradouro.cdUF)" & " AND (Filial.CdMunicipio = Logradouro.cdMunicipio)" & " AND (Filial.CdLogradouro = Logradouro.cdLogradouro)" & " AND (PosicaoLogradouro.cdTipoLogradouro = " & " TipoLogradouro.cdTipoLogradouro)"
					
					' The recordset is closed before reuse, since the next call opens a new one
					' into the same variable.
					snpWk.Close()
					
					If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SNPTipoDynaset, glbPlataforma, snpWk) Then Exit Sub
					If Not snpWk.EOF Then
						' The street text is cut to 50 characters before the number and
						' neighbourhood are appended, so the final value can be longer than 50.
						LocEndereco = Trim(Microsoft.VisualBasic.Left(LimpaDados(funTiraAcentuacao(UCase(snpWk("NmTipoLogradouro").Value & " " & snpWk("NmLogradouro").Value)), 0), 50))
						LocEndereco = LocEndereco & (If(locNrEndereco > 0, "," & locNrEndereco, "") & If(Not IsNullOrEmpty(snpWk("NmBairro").Value), "-" & snpWk("NmBairro").Value, ""))
						LocCep = snpWk("cdCep").Value
					End If
				Else
					'SELECIONA O ENDEREÇO DA EMPRESA CADASTRADO NO ORGANOGRAMA PARA O ESTABELECIMENTO
					strSql = " SELECT EnderecoFilial.dsEndereco, EnderecoFilial.cdCep, " & " Bairro.nmBairro" & " FROM Filial,EnderecoFilial, Bairro" & " WHERE (Filial.CdFilial = EnderecoFilial.CdFilial)" & " AND (Filial.CdMunicipio = Bairro.cdMunicipio)" & " AND (Filial.cdUF = Bairro.cdUF)" & " AND (Filial.cdPais = Bairro.cdPais)" & " AND (Filial.cdPais = Bairro.cdPais)" & " AND (EnderecoFilial.cdBairro = Bairro.cdBairro)" & " AND (Filial.cdPais = Bairro.cdPais)"
					
					If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SNPTipoDynaset, glbPlataforma, snpWk) Then Exit Sub
					If Not snpWk.EOF Then
						LocEndereco = Trim(Microsoft.VisualBasic.Left(LimpaDados(funTiraAcentuacao(UCase(snpWk("DsEndereco").Value)), 0), 50))
						LocEndereco = LocEndereco & (If(locNrEndereco > 0, "," & locNrEndereco, "") & If(Not IsNullOrEmpty(snpWk("NmBairro").Value), " " & snpWk("NmBairro").Value, ""))
						LocCep = snpWk("cdCep").Value
					End If
				End If
				snpWk.Close()
				snpEmpresa.Close()
			End If
		End If
	End Sub
	
	''' <summary>
	''' Clears the description, skips the lookup for code 0, and returns focus to the field when the
	''' code is not registered.
	''' </summary>
	Public Sub mskcdAdmissao_Leave()
		
		Try
			If Not supValidaCampo(mskcdAdmissao) Then Exit Sub
			If Not supCampoPreenchido(mskcdAdmissao) Then Exit Sub
			
			
			mskcdAdmissao.Description = ""
			If Val(mskcdAdmissao.Text) = 0 Then Exit Sub
			
			mskcdAdmissao.Description = LeituraMotivoAdmissao(mskcdAdmissao.Text)
			If mskcdAdmissao.Description = "" Then
				Call supSMsgBox("Tipo de Admissão não cadastrado.", MsgBoxStyle.Exclamation)
				supVoltaCampo(mskcdAdmissao)
				Exit Sub
			End If
			
		Catch ex As Exception
			Call supTrataErro(Err)
		End Try
		
	End Sub
	
	''' <summary>
	''' Runs the common field validation and the required-field check; either one failing just ends
	''' the handler.
	''' </summary>
	Public Sub msknrAgencia_Leave()
		
		Try
			If Not supValidaCampo(msknrAgencia) Then Exit Sub
			
			If Not supCampoPreenchido(msknrAgencia) Then Exit Sub
			
		Catch ex As Exception
			Call supTrataErro(Err)
		End Try
	End Sub
	
	''' <summary>
	''' Only checks that the convenio field is filled.
	''' </summary>
	Public Sub mskNrConvenio_Leave()
		
		Try
			If Not supCampoPreenchido((mskNrConvenio)) Then Exit Sub
			
		Catch ex As Exception
			Call supTrataErro(Err)
		End Try
		
	End Sub
	
	''' <summary>
	''' Runs the common validation and the required-field check for the remessa sequence.
	''' </summary>
	Public Sub MskSqRemessa_Leave()
		
		Try
			If Not supValidaCampo((MskSqRemessa)) Then Exit Sub
			
			If Not supCampoPreenchido((MskSqRemessa)) Then Exit Sub
			
		Catch ex As Exception
			Call supTrataErro(Err)
		End Try
		
	End Sub
	
	''' <summary>
	''' Proposes a default path only when the field is empty: glbPathDatabase, the company code
	''' padded to 4 digits, then the first 8 characters of TxtNmArquivoFisico. A backslash is added
	''' only when the path does not already end with one; for company 7 the folder part is "0007".
	''' </summary>
	Public Sub txtNMArquivoIntegracao_Enter()
		
		Try
			If txtNMArquivoIntegracao.Text = "" Then
				If Microsoft.VisualBasic.Right(glbPathDatabase, 1) = "\" Then
					txtNMArquivoIntegracao.Text = glbPathDatabase & Format6(glbCdEmpresa, "0000") & "\" & Trim(Mid(TxtNmArquivoFisico, 1, 8))
				Else
					txtNMArquivoIntegracao.Text = glbPathDatabase & "\" & Format6(glbCdEmpresa, "0000") & "\" & Trim(Mid(TxtNmArquivoFisico, 1, 8))
				End If
			End If
			
		Catch ex As Exception
			Call supTrataErro(Err)
		End Try
	End Sub
	
	''' <summary>
	''' Accepts only backspace, tab, '.', digits, ':', letters, and '\'; any other key is cancelled
	''' by setting KeyAscii to 0, so spaces, hyphens and underscores cannot be typed.
	''' </summary>
	Public Sub txtNMArquivoIntegracao_KeyPress(ByRef KeyAscii As Short)
		
		Try
			Select Case KeyAscii
				Case 8, 9, 46, 48 To 57, 58, 65 To 90, 92, 97 To 122 '... BackSpace ... '... Tab ... '... Ponto ... '... 0 ... 9 ... '... : ...A ... Z ... '... \ ... '... a ... z
					' NOP
				Case Else
					KeyAscii = 0
			End Select
			
		Catch ex As Exception
			Call supTrataErro(Err)
		End Try
		
	End Sub
	
	''' <summary>
	''' Validates the output file name, asks before replacing an existing file, creates the file,
	''' and only on success enables Gera and moves focus to the button bar.
	''' </summary>
	Public Sub txtNMArquivoIntegracao_Leave()
		
		' ------------------------------------------------------------------------
		'  REGRA: DIRETORIO E ARQUIVO OBRIGATORIO
		'
		' ------------------------------------------------------------------------
		
		Dim locBarra As Short
		
		If Not supValidaCampo(txtNMArquivoIntegracao) Then Exit Sub
		If Not supCampoPreenchido(txtNMArquivoIntegracao) Then Exit Sub
		
		' -----------------------------------
		'  verifica se e nome de arquivo
		' -----------------------------------
		lOCNMDIRETORIO.Value = " "
		lOCNMARQUIVO.Value = " "
		
		' Scanning from the end, InStr finds the first backslash at or after the current position,
		' so the first match is the last backslash. The directory is the text up to and including
		' it, and the file name is the rest.
		For locBarra = Len6(txtNMArquivoIntegracao.Text) To 1 Step -1
			If InStr(locBarra, txtNMArquivoIntegracao.Text, "\", CompareMethod.Text) > 0 Then
				lOCNMDIRETORIO.Value = Mid(txtNMArquivoIntegracao.Text, 1, InStr(locBarra, txtNMArquivoIntegracao.Text, "\", CompareMethod.Text))
				lOCNMARQUIVO.Value = Mid(txtNMArquivoIntegracao.Text, Len6(lOCNMDIRETORIO.Value) + 1, Len6(txtNMArquivoIntegracao.Text))
				Exit For
			End If
		Next locBarra
		
		' A name with no backslash is treated entirely as the file name.
		If lOCNMARQUIVO.Value = "" Then lOCNMARQUIVO.Value = txtNMArquivoIntegracao.Text
		
		
		' File names starting with "." are rejected.
		If Microsoft.VisualBasic.Left(lOCNMARQUIVO.Value, 1) = "." Or Microsoft.VisualBasic.Left(lOCNMARQUIVO.Value, 2) = "\." Then
			Call supSMsgBox("Nome do arquivo inválido.", MsgBoxStyle.Exclamation)
			supVoltaCampo(txtNMArquivoIntegracao)
			Exit Sub
		End If
		
		' -----------------------------------
		'  verifica se o arquivo existe
		' -----------------------------------
		
		On Error Resume Next    'error handler
		
		glbArqIntegracaoAberto = 0
		
		' The Err.Number checks below work because On Error Resume Next keeps execution going past
		' a failed FileOpen6.
		locNomeArquivo = txtNMArquivoIntegracao.Text
		FileClose6(locNumeroArquivo)
		locNumeroArquivo = FreeFile6()
		
		' A successful Input open means the file already exists; an error is taken to mean it does
		' not.
		FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Input)
		If Err.Number = 0 Then
			
			' Opening an existing file for Output after the user agrees truncates it at once.
			' Declining leaves it untouched and returns focus to the field.
			If supFMsgBox("Arquivo: " & locNomeArquivo & " já existe. Deseja substituí-lo?", 20 + 16 + 0) = MsgBoxResult.Yes Then
				FileClose6(locNumeroArquivo)
				
				Err.Number = 0
				FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Output)
				
				If Err.Number <> 0 Then
					' For error 70 the message reports the file as held exclusively by another
					' user; any other error gets a generic creation message.
					If Err.Number = 70 Then
						glbMsg = "Arquivo: " & locNomeArquivo
						glbMsg = glbMsg & vbLf & " já está sendo utilizado em modo exclusivo por outro usuário."
						Call supSMsgBox(glbMsg, MsgBoxStyle.Critical)
					Else
						Call supSMsgBox("Erro na criação do arquivo " & locNomeArquivo & ".", MsgBoxStyle.OkOnly)
					End If
					supVoltaCampo(txtNMArquivoIntegracao)
					Exit Sub
				End If
			Else
				FileClose6(locNumeroArquivo)
				supVoltaCampo(txtNMArquivoIntegracao)
				Exit Sub
			End If
		Else
			' A file that does not exist is created here by opening it for Output.
			FileClose6(locNumeroArquivo)
			Err.Number = 0
			FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Output)
			If Err.Number <> 0 Then
				If Err.Number = 70 Then
					glbMsg = "Arquivo: " & locNomeArquivo
					glbMsg = glbMsg & vbLf & " já está sendo utilizado em modo exclusivo por outro usuário."
					Call supSMsgBox(glbMsg, MsgBoxStyle.Critical)
				Else
					Call supSMsgBox("Erro na criação do arquivo " & locNomeArquivo & ".", MsgBoxStyle.Critical)
				End If
				supVoltaCampo(txtNMArquivoIntegracao)
				Exit Sub
			End If
		End If
		' The probe handle is always closed, so Gera can reopen the file on its own file number 1.
		FileClose6(locNumeroArquivo)
		glbArqIntegracaoAberto = 0
		sbbButtonBar.Buttons.Item("Gera").Enabled = True
		supVoltaCampo(sbbButtonBar)
	End Sub
	
	''' <summary>
	''' Passes the form interface to the base controller.
	''' </summary>
	Public Sub New(ByVal parForm As SUControls.ISUForm)
		MyBase.New(parForm)
		
	End Sub
	
End Class
