' Builds one type-4 line of a separator-delimited export file for the employee row currently
' positioned in snpFuncionario, then writes it to the open file locNroArquivo. Each field is
' appended to the shared LocRegistro in a fixed order, followed by LocSeparador. Most fields come
' from a lookup query run into snpWk, which is closed before it is reused. When a lookup finds no
' row, the field gets a padding or default value. The caller must open the file, set LocSeparador
' and position snpFuncionario before calling; LocTotalReg counts the lines written.
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.clsRichTextBoxPrinter
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GP.Comum.MSG
Imports GP.Comum.MSGIDs
Imports GP.Comum.MsgBox
Imports GP.Comum.modComum
Imports GP.Comum.Criptografia
Imports VBLibrary.modVBCad
Imports VBLibrary.modVBUtil
Imports VBLibrary.modVBStringHandling
Imports VBLibrary.modVBConversion

Partial Friend Class frmRMIPGera
	Inherits frmBase
	
	Private Sub GeraRegistroTipo4()
		
		' With this in effect, a runtime error in any step skips that statement and execution
		' continues, so a line can still be written with a field left out or malformed.
		On Error Resume Next
		
		' The record starts with the type digit, then the identity number cut to 12 characters,
		' upper-cased and right-padded with spaces to exactly 12.
		LocRegistro = "4" & LocSeparador
		'RMIP03 - N° da Carte Identidade do funcionario.
		LocRegistro = LocRegistro & UCase(Mid(snpFuncionario.Fields("nrIdentidade").Value, 1, 12)) & Space(12 - Len6(Mid(snpFuncionario.Fields("nrIdentidade").Value, 1, 12))) & LocSeparador
		
		' The state abbreviation is looked up only when this condition holds; otherwise two spaces
		' keep the field width.
		If snpFuncionario.Fields("cdUF").Value And snpFuncionario.Fields("cdPais").Value <> 0 Then
			glbSQL = "SELECT  sgUF "
			glbSQL = glbSQL & "FROM UnidadeFederacao "
			glbSQL = glbSQL & "Where cdPais = " & snpFuncionario.Fields("cdPais").Value
			glbSQL = glbSQL & " And cdUF = " & snpFuncionario.Fields("cdUF").Value
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_TABLE_SNAPSHOT_READ_ONLY, glbPlataforma, snpWk) Then
			End If
			If Not (snpWk.EOF) Then
				LocRegistro = LocRegistro & snpWk.Fields("sgUF").Value & LocSeparador
				'Espaços em branco
			Else
				LocRegistro = LocRegistro & Space(2) & LocSeparador
			End If
			snpWk.Close()
			'Espaços em branco
		Else
			LocRegistro = LocRegistro & Space(2) & LocSeparador
		End If
		' Joins the employee's current contract to its employment bond to read the regime type,
		' which is kept in LocTpRegime.
		glbSQL = "SELECT A.cdVinculoEmpregaticio, B.tpRegimeContrato "
		glbSQL = glbSQL & "FROM Funcionario A, VinculoEmpregaticio B "
		glbSQL = glbSQL & "Where A.cdMatricula = " & snpFuncionario.Fields("cdMatricula").Value
		glbSQL = glbSQL & " And A.sqContrato = " & snpFuncionario.Fields("Sqcontrato").Value
		glbSQL = glbSQL & " And A.cdVinculoEmpregaticio = B.cdVinculoEmpregaticio"
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_TABLE_SNAPSHOT_READ_ONLY, glbPlataforma, snpWk) Then
		End If
		If Not (snpWk.EOF) Then
			'Tipo de Contrato de Trabalho
			LocTpRegime = snpWk.Fields("tpRegimeContrato").Value
			' Every branch here, including the no-row case below, writes "01"; only LocTpRegime
			' differs with the regime type.
			If snpWk.Fields("tpRegimeContrato").Value = "C" Then
				'Código 01 - Empregado público da Admnistração direta, autárquica e Fundacional, regido por regime Estatuário ou de legislaçao especial.
				'Código 02 - Empregado Publico de Adininstração Direta, Autárquica e Fundacional, Regido pela CLT.
				LocRegistro = LocRegistro & "01" & LocSeparador
			ElseIf snpWk.Fields("tpRegimeContrato").Value = "E" Then 
				'Código 01 - Empregado público da Admnistração direta, autárquica e Fundacional, regido por regime Estatuário ou de legislaçao especial.
				LocRegistro = LocRegistro & "01" & LocSeparador
				
				'Código 03 - Empregado de Empresa Publica de Sociedade de Econômia Mista.
				'Código 04 - Temporários
			Else
				LocRegistro = LocRegistro & "01" & LocSeparador
			End If
		Else
			LocRegistro = LocRegistro & "01" & LocSeparador
		End If
		snpWk.Close()
		'limpa o registro do parametro
		glbParametro = ""
		
		' Passes the first day and the last day (locDiasMes) of the competence month to
		' VerificaAfastamento, each formatted with the mask "mm/dd/yyyy".
		glbParametro = VerificaAfastamento(Format6("01/" & mskdtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0), Format6(locDiasMes & "/" & mskdtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0))
		' An empty or zero result becomes "00"; otherwise the value is zero-padded to two digits,
		' so 7 becomes "07".
		If (glbParametro = "" Or Val(glbParametro) = 0) Then
			LocRegistro = LocRegistro & "00" & LocSeparador
		Else
			LocRegistro = LocRegistro & Format6(Val(glbParametro), "00", 0, 0) & LocSeparador
		End If
		' fim [17] total de dias sem faltas
		
		'[18] Data de Adimissâo
		LocRegistro = LocRegistro & Format6(snpFuncionario.Fields("dtAdmissao").Value, "yyyymmdd", 0, 0) & LocSeparador
		' Fim [18] Data de Adimissâo
		'[19] Jornada de Trabalho Semanal
		glbSQL = "SELECT NrHorasDia "
		glbSQL = glbSQL & "FROM Escala "
		glbSQL = glbSQL & "Where  cdEscala = " & snpFuncionario.Fields("cdEscalaTrabalho").Value
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_TABLE_SNAPSHOT_READ_ONLY, glbPlataforma, snpWk) Then
		End If
		If Not (snpWk.EOF) Then
			' The weekly hours field is the scale's daily hours times six, so 8 hours a day gives
			' "48"; a scale with no row gives "00".
			LocDiasSemana = snpWk.Fields("nrHorasDia").Value * 6
			LocRegistro = LocRegistro & Format6(LocDiasSemana, "00", 0, 0) & LocSeparador
		Else
			LocRegistro = LocRegistro & "00" & LocSeparador
		End If
		snpWk.Close()
		' fim [19] Jornada de Trabalho Semanal
		'[20] Local de Trabalho
		glbSQL = "SELECT cdLocalTrabalho FROM RMIPLocalTrabalhoMunicipio"
		glbSQL = glbSQL & " WHERE cdMunicipio = " & snpFuncionario.Fields("cdMunicipio").Value
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_TABLE_SNAPSHOT_READ_ONLY, glbPlataforma, snpWk) Then
		End If
		If Not (snpWk.EOF) Then
			' The work-location code is zero-padded to four digits, so 12 becomes "0012"; a
			' municipality with no mapping gives "0000".
			LocRegistro = LocRegistro & Format6(snpWk.Fields("cdlocaltrabalho").Value, "0000", 0, 0) & LocSeparador
		Else
			LocRegistro = LocRegistro & "0000" & LocSeparador
		End If
		snpWk.Close()
		' fim [20] Local de Trabalho
		'[21] Tipo de Regime jurídico ou relacionamento
		glbSQL = "SELECT * FROM RMIPTipoRegimeVinculo"
		glbSQL = glbSQL & " WHERE cdVinculo = " & snpFuncionario.Fields("cdVinculoEmpregaticio").Value
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_TABLE_SNAPSHOT_READ_ONLY, glbPlataforma, snpWk) Then
		End If
		If Not (snpWk.EOF) Then
			' Writes the regime code mapped from the employment bond; when the bond has no mapping
			' the field defaults to "5".
			LocRegistro = LocRegistro & Format6(snpWk.Fields("cdRegime").Value, "0", 0, 0) & LocSeparador
		Else
			LocRegistro = LocRegistro & "5" & LocSeparador
		End If
		snpWk.Close()
		'fim [21] Tipo de Regime Jurídico ou Relacionamento
		' [22]Código da categoria EFD
		' fim [22] Código da categoria EFD
		'[23] Tipo de Jornada de Trabalho.
		
		' retira o 1o. trecho da mascara de estrutura salarial.
		glbSQL = "Select cdFaixaSalarial, dsMascara from SalarioFaixa, SalarioEstrutura"
		' Joins the employee's salary range to its salary structure to read the range code and the
		' structure's mask.
		glbSQL = glbSQL & " where SalarioFaixa.cdEstruturaSalarial = " & snpFuncionario.Fields("cdEstruturaSalarial").Value
		glbSQL = glbSQL & "   and cdGrupoFaixaSalarial = " & snpFuncionario.Fields("cdGrupoFaixaSalarial").Value
		glbSQL = glbSQL & "   and nrSequenciaFaixa = " & snpFuncionario.Fields("nrSequenciaFaixa").Value
		glbSQL = glbSQL & "   and SalarioFaixa.cdEstruturaSalarial = SalarioEstrutura.cdEstruturaSalarial"
		' This is the only lookup whose failure ends the routine, so no line is written and
		' LocTotalReg is not incremented.
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_TABLE_SNAPSHOT_READ_ONLY, glbPlataforma, snpWork2) Then Exit Sub
		If Not (snpWork2.EOF) Then
			loccdFaixaSalarial = snpWork2.Fields("cdFaixaSalarial").Value
			' These variables are not cleared first, so if no row is found they keep whatever
			' values they already held.
			locMascaraEstSal = snpWork2.Fields("dsMascara").Value
		End If
		snpWork2.Close()
		' Applies the structure mask to the range code and keeps only the first mask level.
		locFaixaSalarial = supRetornaNNiveisMascara(supEditaMascara(loccdFaixaSalarial, locMascaraEstSal), 1)
		'Carga
		glbItemSelect = ""
		' Fetches cdQuadroRMIP from RMIP2Quadro for the employee's position; the value is cut to
		' five characters, upper-cased and space-padded, so "AB" becomes "AB" followed by three
		' spaces.
		glbItemSelect = BuscaDescricao("RMIP2Quadro", snpFuncionario.Fields("cdCargo").Value, "cdcargo", "cdQuadroRMIP", "")
		If Trim(glbItemSelect) <> "" Then
			LocRegistro = LocRegistro & Mid(UCase(glbItemSelect), 1, 5) & Space(5 - Len6(Mid(glbItemSelect, 1, 5))) & LocSeparador
		Else
			LocRegistro = LocRegistro & Space(5) & LocSeparador
		End If
		'Carreira
		glbItemSelect = BuscaDescricao("RMIP2carreira", snpFuncionario.Fields("cdCargo").Value, "cdcargo", "cdCarreiraRMIP", "")
		If Trim(glbItemSelect) <> "" Then
			LocRegistro = LocRegistro & Mid(UCase(glbItemSelect), 1, 5) & Space(5 - Len6(Mid(glbItemSelect, 1, 5))) & LocSeparador
		Else
			LocRegistro = LocRegistro & Space(5) & LocSeparador
		End If
		'Cargo
		LocRegistro = LocRegistro & Mid(UCase(snpFuncionario.Fields("cdCargo").Value), 1, 10) & Space(10 - Len6(Mid(snpFuncionario.Fields("cdCargo").Value, 1, 10))) & LocSeparador
		glbSQL = "SELECT dsCargo "
		glbSQL = glbSQL & "FROM Cargo "
		glbSQL = glbSQL & "Where  cdCargo = " & snpFuncionario.Fields("cdCargo").Value
		' The position description is cut or padded to exactly 40 characters, and a missing
		' position gives 40 spaces.
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_TABLE_SNAPSHOT_READ_ONLY, glbPlataforma, snpWk) Then
		End If
		If Not (snpWk.EOF) Then
			LocRegistro = LocRegistro & Mid(UCase(snpWk.Fields("dsCargo").Value), 1, 40) & Space(40 - Len6(Mid(snpWk.Fields("dsCargo").Value, 1, 40))) & LocSeparador
		Else
			LocRegistro = LocRegistro & Space(40) & LocSeparador
		End If
		' [24]Nível de Escolariedade
		glbSQL = "SELECT A.cdNivelEscoladRMIP, B.cdNivel "
		glbSQL = glbSQL & "FROM RMIP2NivelEscolad A, RMIPNivelEscolad B "
		' The education level is written as returned, with no padding, and a single space stands
		' in when no row matches.
		glbSQL = glbSQL & "Where A.cdNivelEscolad = " & snpFuncionario.Fields("cdCargo").Value
		glbSQL = glbSQL & " And A.cdNivelEscoladRMIP = B.cdNivel"
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_TABLE_SNAPSHOT_READ_ONLY, glbPlataforma, snpWk) Then
		End If
		If Not (snpWk.EOF) Then
			LocRegistro = LocRegistro & snpWk.Fields("cdNivelEscoladRMIP").Value & LocSeparador
		Else
			LocRegistro = LocRegistro & Space(1) & LocSeparador
		End If
		snpWk.Close()
		'Procurar 1 em branco
		' fim [24]Nível de Escolariedade
		'[25] Função
		glbSQL = "SELECT cdFuncao, dsFuncao "
		glbSQL = glbSQL & "FROM CargoFuncao "
		glbSQL = glbSQL & "Where  cdCargo = " & snpFuncionario.Fields("cdCargo").Value
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_TABLE_SNAPSHOT_READ_ONLY, glbPlataforma, snpWk) Then
		End If
		' Only the first function row of the position is used: its code padded to 10 characters
		' and its description padded to 40.
		If Not (snpWk.EOF) Then
			LocRegistro = LocRegistro & Mid(UCase(snpWk.Fields("cdFuncao").Value), 1, 10) & Space(10 - Len6(Mid(snpWk.Fields("cdFuncao").Value, 1, 10))) & LocSeparador
			LocRegistro = LocRegistro & Mid(UCase(snpWk.Fields("dsFuncao").Value), 1, 40) & Space(40 - Len6(Mid(snpWk.Fields("dsFuncao").Value, 1, 40))) & LocSeparador
		Else
			LocRegistro = LocRegistro & Space(10) & LocSeparador
			LocRegistro = LocRegistro & Space(40) & LocSeparador
		End If
		'fim [25] Função
		'[27] Tipo de Fundo de Participação (novo leiaute)
		If Not IsNullOrEmpty(snpFuncionario.Fields("cdGrupoFaixaSalarial").Value) Then
			LocRegistro = LocRegistro & Mid(UCase(snpFuncionario.Fields("cdGrupoFaixaSalarial").Value), 1, 10) & Space(10 - Len6(Mid(snpFuncionario.Fields("cdGrupoFaixaSalarial").Value, 1, 10))) & LocSeparador
		Else
			LocRegistro = LocRegistro & Space(10) & LocSeparador
		End If
		' Writes the range code read above, padded to 10 characters, in the same form as the group
		' field.
		LocRegistro = LocRegistro & Mid(UCase(loccdFaixaSalarial), 1, 10) & Space(10 - Len6(Mid(loccdFaixaSalarial, 1, 10))) & LocSeparador
		'Código do Programa de Empregado
		glbSQL = "SELECT * FROM RMIPTipoFundoVinculo"
		glbSQL = glbSQL & " WHERE cdVinculo = " & snpFuncionario.Fields("cdVinculoEmpregaticio").Value
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OPEN_TABLE_SNAPSHOT_READ_ONLY, glbPlataforma, snpWk) Then
		End If
		If Not (snpWk.EOF) Then
			' Writes the participation-fund code mapped from the employment bond, or "0" when
			' there is no mapping.
			LocRegistro = LocRegistro & Format6(snpWk.Fields("cdFundo").Value, "0", 0, 0) & LocSeparador
		Else
			LocRegistro = LocRegistro & "0" & LocSeparador
		End If
		snpWk.Close()
		'fim [27] Tipo de Fundo de Participação (novo leiaute)
		'[28] Data do Ingresso do Funcionário no Programa de empregados
		LocRegistro = LocRegistro & "00000000" & LocSeparador
		
		'[29] Data da Saida do Funcionário no Programa de Empregado
		LocRegistro = LocRegistro & "00000000" & LocSeparador
		
		' The record closes with six spaces and no trailing separator.
		LocRegistro = LocRegistro & Space(6)
		TiraEnter()
		FilePrintLine6(locNroArquivo, LocRegistro)
		' Runs only when execution reaches this point, so it matches the number of lines actually
		' written.
		LocTotalReg = LocTotalReg + 1
	End Sub
End Class
