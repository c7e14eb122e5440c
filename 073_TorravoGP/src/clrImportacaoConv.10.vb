' Imports one converted record into a service-time history table. AlimentaTabelaTempoServico reads
' the field list held in TabTabelaDBArquivo and validates dates, codes and indicators against
' lookup tables. It then resolves the person from Funcionario and either updates or inserts the
' row in locTabela, matching on the table's clustered-index columns plus nrSequencia. Rejections
' are written as fixed-width lines to the file numbered locNumeroArquivoErro and counted in
' glbTotalErros. Shared fields such as glbsql, glbSnapShot, glbItemSelect and snpIntegridade are
' overwritten step by step, so each value only means something right after the statement that sets
' it.
Imports VBLibrary
Imports VBLibrary.Compatibility.VB6
Imports VBLibrary.ObjetosNaoVisuais
Imports VBLibrary.Compatibility
Imports VBLibrary.Compatibility.VB6.DataBinder
Imports VBLibrary.Compatibility.VB6.Constants
Imports VBLibrary.Compatibility.Enums
Imports VBLibrary.Strings
Imports GP.Comum
Imports SULibrary.modSUSQL
Imports SisUtil.SUException
Imports SULibrary
Partial Public Class clrImportacaoConv
	Inherits SUControlador
	
	''' <summary>
	''' Processes the record currently loaded in TabTabelaDBArquivo, whose entries are read from
	''' index 1 upward (campo1 + 1). Most exits go through RetornaArrayAnt; the two hard SQL
	''' failures after the update/insert exit directly with locProcessoCancelado set.
	''' </summary>
	Private Sub AlimentaTabelaTempoServico()
		Dim codigoVinculo,codigoAgente As Short
		Dim campo1, campo2 As Short
		Dim Conteudo As Object
		
		Dim X,Campos,tabela As String
		Dim insere,where As String
		Dim glbVetor(), Vetor() As typQualquer
		Dim cdTipoEmpresa As String
		Dim codpessoa As Double
		Dim DtDe As String
		Dim DtAte As String
		Dim inTempoServico As String
		Dim inFaixaTempo As String
		Dim nrSequencia As Short
		Dim dtadmissao As String
		
		On Error GoTo L1
		
		insere = ""
		
		
		' These are reset so that values from the previous record do not carry over when the
		' current record lacks cdMatricula or sqContrato.
		LocSqMovimento = 0
		LoccdMatricula = 0
		locSqcontrato = 0
		
		' Default sequence number, raised below when a history row already exists for the same
		' person and DtDe.
		nrSequencia = 1
		
		' Lists the columns of the clustered index (indid = 1) of locTabela from the SQL Server
		' system tables. These key columns later decide which fields go into the WHERE of the
		' existence check and which are left out of the UPDATE SET list.
		glbsql = " Select sysobjects.name, syscolumns.name as Campo, sysindexes.indid, sysindexes.name , sysindexes.id"
		glbsql = glbsql & " from sysindexes, sysindexkeys, syscolumns, sysobjects"
		glbsql = glbsql & " where sysindexes.indid = sysindexkeys.indid"
		glbsql = glbsql & " and sysindexkeys.id = sysindexes.id"
		glbsql = glbsql & " and syscolumns.id = sysindexes.id"
		glbsql = glbsql & " and syscolumns.colid = sysindexkeys.colid"
		glbsql = glbsql & " and syscolumns.id = sysindexes.id"
		glbsql = glbsql & " and sysobjects.xtype = 'U' and sysobjects.Name = '" & Replace(locTabela, "'", "''") & "'"
		glbsql = glbsql & " and sysobjects.id = syscolumns.id"
		glbsql = glbsql & " and sysindexes.indid = 1"
		
		If Not supCreateRecordset(glbsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
		
		' Column names are collected as "+name;+name;+". With key columns cdPessoa and dtDe the
		' string becomes "+cdPessoa;+dtDe;+", and the Mid below drops the leading "+" to leave
		' "cdPessoa;+dtDe;+".
		glbItemSelect = "+"
		
		While Not glbSnapShot.EOF
			glbItemSelect = glbItemSelect & (glbSnapShot.Item("campo").Value & ";+")
			glbSnapShot.MoveNext()
		End While
		glbSnapShot.Close()
		glbItemSelect = Mid(glbItemSelect, 2, Len6(glbItemSelect))
		' Element 0 is left empty, so the key names sit at indexes 1..UBound. The later loops over
		' glbVetor start at 1 for this reason.
		ReDim glbVetor(0)
		' The loop ends only once glbItemSelect is empty, and nothing in it changes glbItemSelect
		' except the RetiraRetorno call, which fills each new slot.
		While glbItemSelect <> ""
			ReDim Preserve glbVetor(UBound6(glbVetor, 1) + 1)
			glbVetor(UBound6(glbVetor, 1)).campo1 = RetiraRetorno()
		End While
		' Pulls the values needed for validation out of the field list. cdMatricula and sqContrato
		' are saved and then overwritten with "0" in the list itself.
		For campo1 = 0 To UBound6(TabTabelaDBArquivo, 1) - 1
			If LCase(Trim(TabTabelaDBArquivo(campo1 + 1).nmCampo)) = "cdmatricula" Then
				LoccdMatricula = CInt(Trim(TabTabelaDBArquivo(campo1 + 1).dsConteudoCampo))
				TabTabelaDBArquivo(campo1 + 1).dsConteudoCampo = "0"
			End If
			If LCase(Trim(TabTabelaDBArquivo(campo1 + 1).nmCampo)) = "sqcontrato" Then
				locSqcontrato = CShort(Trim(TabTabelaDBArquivo(campo1 + 1).dsConteudoCampo))
				TabTabelaDBArquivo(campo1 + 1).dsConteudoCampo = "0"
			End If
			If LCase(Trim(TabTabelaDBArquivo(campo1 + 1).nmCampo)) = "dtde" Then
				DtDe = Trim(TabTabelaDBArquivo(campo1 + 1).dsConteudoCampo)
			End If
			If LCase(Trim(TabTabelaDBArquivo(campo1 + 1).nmCampo)) = "dtate" Then
				DtAte = Trim(TabTabelaDBArquivo(campo1 + 1).dsConteudoCampo)
			End If
			If LCase(Trim(TabTabelaDBArquivo(campo1 + 1).nmCampo)) = "cdvinculoempregaticio" Then
				codigoVinculo = CShort(Trim(TabTabelaDBArquivo(campo1 + 1).dsConteudoCampo))
			End If
			If LCase(Trim(TabTabelaDBArquivo(campo1 + 1).nmCampo)) = "cdagentenocivo" Then
				codigoAgente = CShort(Trim(TabTabelaDBArquivo(campo1 + 1).dsConteudoCampo))
			End If
			If LCase(Trim(TabTabelaDBArquivo(campo1 + 1).nmCampo)) = "tpempresa" Then
				' A blank company type becomes a single space, so Val gives 0 further down and the
				' TipoEmpresa lookup is skipped.
				If Trim(TabTabelaDBArquivo(campo1 + 1).dsConteudoCampo) = "" Then
					TabTabelaDBArquivo(campo1 + 1).dsConteudoCampo = " "
				End If
				cdTipoEmpresa = (TabTabelaDBArquivo(campo1 + 1).dsConteudoCampo)
			End If
			If LCase(Trim(TabTabelaDBArquivo(campo1 + 1).nmCampo)) = "intemposervico" Then
				inTempoServico = Trim(TabTabelaDBArquivo(campo1 + 1).dsConteudoCampo)
			End If
			If LCase(Trim(TabTabelaDBArquivo(campo1 + 1).nmCampo)) = "infaixatempo" Then
				inFaixaTempo = Trim(TabTabelaDBArquivo(campo1 + 1).dsConteudoCampo)
			End If
		Next campo1
		
		' Runs before any validation, so it happens even for records that are rejected below.
		excluilinha()
		
		' Each rejection writes one line: the record count right-aligned in 14 characters, the
		' table name padded to 30, the error number and the message. It then skips to
		' proximoRegistro. tabela is assigned only inside the integrity loop, so at these early
		' checks the table column is just padding.
		If Not IsDate6(DtDe) Then
			locdsErro = "Data (De) não Informada Matric. = " & LoccdMatricula & "/" & locSqcontrato
			locNrErro.Value = "0"
			locNrRegistro.Value = Format6(Format6(Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
			glbItemSelect = tabela
			glbsql = glbItemSelect & Space(30 - Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
			FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbsql & Space(6) & locNrErro.Value & Space(5) & locdsErro)
			glbTotalErros += 1
			GoTo proximoRegistro
		End If
		If Not IsDate6(DtAte) Then
			locdsErro = "Data (Ate) não Informada Matric. = " & LoccdMatricula & "/" & locSqcontrato
			locNrErro.Value = "0"
			locNrRegistro.Value = Format6(Format6(Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
			glbItemSelect = tabela
			glbsql = glbItemSelect & Space(30 - Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
			FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbsql & Space(6) & locNrErro.Value & Space(5) & locdsErro)
			glbTotalErros += 1
			GoTo proximoRegistro
		Else
			' Both dates are formatted as yyyy/mm/dd so that comparing strings orders them by
			' date. With DtDe 15/03/2020 and DtAte 10/01/2020, "2020/01/10" < "2020/03/15" holds
			' and the record is rejected.
			If Format6(DtAte, "yyyy/mm/dd", 0, 0) < Format6(DtDe, "yyyy/mm/dd", 0, 0) Then
				locdsErro = "Data (De) menor que data (Ate) Matric. = " & LoccdMatricula & "/" & locSqcontrato
				locNrErro.Value = "0"
				locNrRegistro.Value = Format6(Format6(Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
				glbItemSelect = tabela
				glbsql = glbItemSelect & Space(30 - Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
				FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbsql & Space(6) & locNrErro.Value & Space(5) & locdsErro)
				glbTotalErros += 1
				GoTo proximoRegistro
			End If
		End If
		
		' BuscaDescricao returning an empty string is taken to mean the code is not registered.
		glbsql = BuscaDescricao("VinculoEmpregaticio", CStr(codigoVinculo), "cdVinculoEmpregaticio", "DsVinculoEmpregaticio", "")
		If glbsql = "" Then
			locdsErro = "Vínculo Empregatício não cadastrado Matric. = " & LoccdMatricula & "/" & locSqcontrato
			locNrErro.Value = "0"
			locNrRegistro.Value = Format6(Format6(Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
			glbItemSelect = tabela
			glbsql = glbItemSelect & Space(30 - Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
			FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbsql & Space(6) & locNrErro.Value & Space(5) & locdsErro)
			glbTotalErros += 1
			GoTo proximoRegistro
		End If
		
		glbsql = BuscaDescricao("AgenteNocivo", CStr(codigoAgente), "cdAgenteNocivo", "dsAgenteNocivo", "")
		If glbsql = "" Then
			locdsErro = "AgenteNocivo não cadastrado Matric. = " & LoccdMatricula & "/" & locSqcontrato
			locNrErro.Value = "0"
			locNrRegistro.Value = Format6(Format6(Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
			glbItemSelect = tabela
			glbsql = glbItemSelect & Space(30 - Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
			FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbsql & Space(6) & locNrErro.Value & Space(5) & locdsErro)
			glbTotalErros += 1
			GoTo proximoRegistro
		End If
		
		' The company type is optional: it is only checked when its numeric value is above zero.
		If Val(cdTipoEmpresa) > 0 Then
			glbsql = BuscaDescricao("TipoEmpresa", cdTipoEmpresa, "cdTipoEmpresa", "dsTipoEmpresa", "")
			If glbsql = "" Then
				locdsErro = "Tipo de Empresa inválida Matric. = " & LoccdMatricula & "/" & locSqcontrato & " => " & cdTipoEmpresa
				locNrErro.Value = "0"
				locNrRegistro.Value = Format6(Format6(Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
				glbItemSelect = tabela
				glbsql = glbItemSelect & Space(30 - Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
				FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbsql & Space(6) & locNrErro.Value & Space(5) & locdsErro)
				glbTotalErros += 1
				GoTo proximoRegistro
			End If
		End If
		
		' Both indicators must be exactly "S" or "N" after trimming; anything else, including
		' blank, rejects the record.
		If Not (inFaixaTempo = "S" Or inFaixaTempo = "N") Then
			locdsErro = "Indicador de Faixa Tempo inválido Matric. = " & LoccdMatricula & "/" & locSqcontrato
			locNrErro.Value = "0"
			locNrRegistro.Value = Format6(Format6(Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
			glbItemSelect = tabela
			glbsql = glbItemSelect & Space(30 - Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
			FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbsql & Space(6) & locNrErro.Value & Space(5) & locdsErro)
			glbTotalErros += 1
			GoTo proximoRegistro
		End If
		
		If Not (inTempoServico = "S" Or inTempoServico = "N") Then
			locdsErro = "Indicador de Tempo de Serviço inválido Matric. = " & LoccdMatricula & "/" & locSqcontrato
			locNrErro.Value = "0"
			locNrRegistro.Value = Format6(Format6(Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
			glbItemSelect = tabela
			glbsql = glbItemSelect & Space(30 - Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
			FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbsql & Space(6) & locNrErro.Value & Space(5) & locdsErro)
			glbTotalErros += 1
			GoTo proximoRegistro
		End If
		
		' The person and the admission date come from Funcionario. A cdPessoa of 0 means no
		' matching employee, and dtadmissao is kept for the contract-period check at the end.
		glbsql = "Select * from Funcionario"
		glbsql = glbsql & " where cdMatricula =" & LoccdMatricula
		glbsql = glbsql & "   and sqContrato =" & locSqcontrato
		If Not supCreateRecordset(glbsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then GoTo L1
		codpessoa = 0
		If Not glbSnapShot.EOF Then
			codpessoa = glbSnapShot.Item("cdPessoa").Value
			dtadmissao = glbSnapShot.Item("dtAdmissao").Value
		End If
		glbSnapShot.Close()
		
		If codpessoa = 0 Then
			locdsErro = "Matrícula não Cadastrada Matric. = " & LoccdMatricula & "/" & locSqcontrato
			locNrErro.Value = "0"
			locNrRegistro.Value = Format6(Format6(Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
			glbItemSelect = tabela
			glbsql = glbItemSelect & Space(30 - Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
			FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbsql & Space(6) & locNrErro.Value & Space(5) & locdsErro)
			glbTotalErros += 1
			GoTo proximoRegistro
		End If
		
		' Writes the resolved person code into the cdpessoa field so that it goes into the
		' insert/update literals built below.
		For campo1 = 0 To UBound6(TabTabelaDBArquivo, 1) - 1
			If LCase(Trim(TabTabelaDBArquivo(campo1 + 1).nmCampo)) = "cdpessoa" Then
				TabTabelaDBArquivo(campo1 + 1).dsConteudoCampo = CStr(codpessoa)
			End If
		Next campo1
		
		' Only the first row returned is read, and the query has no ordering. Its nrSequencia + 1
		' becomes the new sequence; with no row the default of 1 stays.
		glbsql = "Select * from HistoricoTempoServico"
		glbsql = glbsql & " where cdPessoa =" & codpessoa
		glbsql = glbsql & " and dtDe = #" & Format6(DtDe, "mm/dd/yyyy", 0, 0) & "#"
		If Not supCreateRecordset(glbsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then GoTo L1
		If Not glbSnapShot.EOF Then
			nrSequencia = glbSnapShot.Item("nrSequencia").Value + 1
		End If
		glbSnapShot.Close()
		
		'Iniciar a alimentação de HistoricoTempoServico
		where = "Select * from " & locTabela
		where = where & " where "
		ReDim Vetor(UBound6(TabTabelaDBArquivo, 1))
		' Builds three things in one pass: the column list (Campos), the value list (insere), and
		' the WHERE on clustered-index columns. This loop starts at entry 2, so entry 1 of
		' TabTabelaDBArquivo is never inserted.
		For campo1 = 1 To UBound6(TabTabelaDBArquivo, 1) - 1
			If Trim(TabTabelaDBArquivo(campo1 + 1).dsConteudoCampo) = " " Then
			Else
				X = TabTabelaDBArquivo(campo1 + 1).nmCampo
				Campos = Campos & X & ","
				' tpCampo selects how the text becomes a SQL literal. Types 10 and 12 are quoted
				' with doubled quotes; 3, 4, 5 and 6 are converted to Short, Integer, Decimal and
				' Double; 8 is a #mm/dd/yyyy# date, or null when blank or "00/00/0000"; 7 is a
				' number with implied decimals.
				Select Case TabTabelaDBArquivo(campo1 + 1).tpCampo
					Case 12
						Conteudo = """" & supDuplicaAspas(TabTabelaDBArquivo(campo1 + 1).dsConteudoCampo) & """"
					Case 10
						Conteudo = """" & supDuplicaAspas(TabTabelaDBArquivo(campo1 + 1).dsConteudoCampo) & """"
					Case 3
						Conteudo = CShort(TabTabelaDBArquivo(campo1 + 1).dsConteudoCampo)
					Case 4
						Conteudo = CInt(TabTabelaDBArquivo(campo1 + 1).dsConteudoCampo)
					Case 5
						Conteudo = CDec(TabTabelaDBArquivo(campo1 + 1).dsConteudoCampo)
					Case 6
						Conteudo = CDbl(TabTabelaDBArquivo(campo1 + 1).dsConteudoCampo)
					Case 8 '   DateTime
						If Trim(TabTabelaDBArquivo(campo1 + 1).dsConteudoCampo) = "" Then
							Conteudo = "null"
						ElseIf TabTabelaDBArquivo(campo1 + 1).dsConteudoCampo = "00/00/0000" Then
							Conteudo = "null"
						Else
							Conteudo = "#" & Format6(DateValue(TabTabelaDBArquivo(campo1 + 1).dsConteudoCampo), "mm/dd/yyyy", 0, 0) & "#"
						End If
					' For type 7, text with a comma is converted as is. Otherwise the last two
					' digits are taken as decimals. "1234" gives 12.34. "12.345" keeps only two
					' digits after the dot and gives 1234 / 100 = 12.34. "12:30" gives 1230 / 100
					' = 12.3.
					Case 7
						If InStr(TabTabelaDBArquivo(campo1 + 1).dsConteudoCampo, ",") > 0 Then ' teste para verificar se tem algum indexador depois do zero
							Conteudo = supConverteNumeroFormatoAmericano(CDbl(TabTabelaDBArquivo(campo1 + 1).dsConteudoCampo))
						ElseIf InStr(TabTabelaDBArquivo(campo1 + 1).dsConteudoCampo, ".") > 0 Then
							Conteudo = supConverteNumeroFormatoAmericano(CDbl(Mid(TabTabelaDBArquivo(campo1 + 1).dsConteudoCampo, 1, InStr(TabTabelaDBArquivo(campo1 + 1).dsConteudoCampo, ".") - 1) & Mid(TabTabelaDBArquivo(campo1 + 1).dsConteudoCampo, InStr(TabTabelaDBArquivo(campo1 + 1).dsConteudoCampo, ".") + 1, 2)) / 100)
						ElseIf InStr(TabTabelaDBArquivo(campo1 + 1).dsConteudoCampo, ":") > 0 Then ' teste para verificar se tem algum indexador depois do zero
							Conteudo = supConverteNumeroFormatoAmericano(CDbl(Mid(TabTabelaDBArquivo(campo1 + 1).dsConteudoCampo, 1, InStr(TabTabelaDBArquivo(campo1 + 1).dsConteudoCampo, ":") - 1) & Mid(TabTabelaDBArquivo(campo1 + 1).dsConteudoCampo, InStr(TabTabelaDBArquivo(campo1 + 1).dsConteudoCampo, ":") + 1, 2)) / 100)
						Else
							Conteudo = supConverteNumeroFormatoAmericano(CDbl(TabTabelaDBArquivo(campo1 + 1).dsConteudoCampo) / 100)
						End If
				End Select
				insere = insere & Conteudo & ","
				
				' Vetor holds each field's literal at the same index as TabTabelaDBArquivo. The
				' UPDATE SET list and the integrity queries read it from there.
				Vetor(campo1 + 1).campo1 = Conteudo
				' A field that is one of the clustered-index columns adds "name = literal and " to
				' the existence query.
				For campo2 = 1 To UBound6(glbVetor, 1)
					If UCase(TabTabelaDBArquivo(campo1 + 1).nmCampo) = UCase(glbVetor(campo2).campo1) Then
						where = where & TabTabelaDBArquivo(campo1 + 1).nmCampo & " = " & Conteudo & " and "
					End If
				Next campo2
			End If
		Next campo1
		
		' Each snpIntegridade row describes a referenced table in dsRelIntegridade. The text after
		' ">>" gives the table name followed by its columns in parentheses, and the parenthesised
		' list before ">>" gives the source fields. A lookup with those values must return a row,
		' otherwise the record is rejected as "Erro Integridade".
		If snpIntegridade.RecordCount > 0 Then
			snpIntegridade.MoveFirst()
			While Not snpIntegridade.EOF
				
				glbsql = "Select * from " & Mid(snpIntegridade.Item("dsRelIntegridade").Value, InStr(snpIntegridade.Item("dsRelIntegridade").Value, ">>") + 2, Len6(snpIntegridade.Item("dsRelIntegridade").Value))
				
				tabela = Mid(snpIntegridade.Item("dsRelIntegridade").Value, InStr(snpIntegridade.Item("dsRelIntegridade").Value, ">>") + 2, Len6(snpIntegridade.Item("dsRelIntegridade").Value))
				' Cutting at the first "(" leaves "Select * from <table>".
				glbsql = Mid(glbsql, 1, InStr(glbsql, "(") - 1)  'tabela
				
				ExtraeCamposFonte(Mid(snpIntegridade.Item("dsRelIntegridade").Value, InStr(snpIntegridade.Item("dsRelIntegridade").Value, "(") + 1, InStr(snpIntegridade.Item("dsRelIntegridade").Value, ")") - 2))
				glbItemSelect = Mid(snpIntegridade.Item("dsRelIntegridade").Value, InStr(snpIntegridade.Item("dsRelIntegridade").Value, ">>") + 1, Len6(snpIntegridade.Item("dsRelIntegridade").Value))
				'Campos código
				ExtraeCamposAlvo(Mid(glbItemSelect, InStr(glbItemSelect, "(") + 1, InStr(glbItemSelect, ")") - 1))
				
				glbsql = glbsql & " where "
				' Source fields are matched by name to the record fields. Each non-blank match
				' adds "<target column> = <literal> and ", pairing the two lists by position.
				For campo1 = 0 To UBound6(LocCamposFonte, 1) - 1
					For campo2 = 0 To UBound6(TabTabelaDBArquivo, 1) - 1
						If LCase(LocCamposFonte(campo1).campo1) = LCase(TabTabelaDBArquivo(campo2).nmCampo) Then
							If Trim(Vetor(campo2).campo1) <> "" Then
								glbsql = glbsql & LocCamposAlvo(campo1) & " = " & TrataNulo(Vetor(campo2).campo1, "S") & " and "
							End If
						End If
					Next campo2
				Next campo1
				
				' Dropping the last four characters removes the trailing "and " and leaves a
				' space.
				glbsql = Mid(glbsql, 1, Len6(glbsql) - 4)
				
				If Not supCreateRecordset(glbsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then GoTo L1
				
				If glbSnapShot.EOF Then
					locdsErro = "Erro Integridade"
					locNrErro.Value = "0"
					locNrRegistro.Value = Format6(Format6(Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
					glbItemSelect = tabela
					glbsql = glbItemSelect & Space(30 - Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
					FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbsql & Space(6) & locNrErro.Value & Space(5) & locdsErro)
					glbTotalErros += 1
					GoTo proximoRegistro
				End If
				
				glbSnapShot.Close()
				snpIntegridade.MoveNext()
				
			End While
		End If
		
		If Trim(where) <> "" Then
			' Removes the trailing "and " from the key condition and adds nrSequencia, so an
			' existing row is found by clustered-index columns plus sequence number.
			where = Mid(where, 1, Len6(where) - 4)
			where = where & " and nrSequencia = " & nrSequencia
		Else
			where = Mid(where, 1, Len6(where) - 7)
		End If
		
		If Not supCreateRecordset(where, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then GoTo L1
		
		If Not glbSnapShot.EOF Then
			glbsql = "update " & locTabela
			glbsql = glbsql & " set "
			For campo1 = 0 To UBound6(TabTabelaDBArquivo, 1) - 1
				If Trim(TabTabelaDBArquivo(campo1 + 1).dsConteudoCampo) <> "" Then
					' glbItemSelect is reused here as a flag. Assigning False stores it as text,
					' and Not turns the text back into a Boolean. Key columns are left out of the
					' SET list because they already appear in the WHERE.
					glbItemSelect = False
					For campo2 = 1 To UBound6(glbVetor, 1)
						If UCase(TabTabelaDBArquivo(campo1 + 1).nmCampo) = UCase(glbVetor(campo2).campo1) Then
							glbItemSelect = True
							Exit For
						End If
					Next campo2
					If Not glbItemSelect Then
						glbsql = glbsql & TabTabelaDBArquivo(campo1 + 1).nmCampo & " = " & Vetor(campo1 + 1).campo1 & ","
					End If
				End If
			Next campo1
			glbsql = Mid(glbsql, 1, Len6(glbsql) - 1)
			' The WHERE of the existence query is appended unchanged, so the update touches
			' exactly the row that was found.
			glbsql = glbsql & " " & Mid(where, InStr(where, "where"), Len6(where))
		Else
			' For Funcionario a missing row is an error rather than a new insert.
			If locTabela = "Funcionario" Then
				locdsErro = "Matrícula não Cadastrada"
				locNrErro.Value = "0"
				locNrRegistro.Value = Format6(Format6(Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
				glbItemSelect = tabela
				glbsql = glbItemSelect & Space(30 - Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
				FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbsql & Space(6) & locNrErro.Value & Space(5) & locdsErro)
				glbTotalErros += 1
				GoTo proximoRegistro
			Else
				' The target table name is the text after the first hyphen of cboTabela.Text, up
				' to 30 characters. nrSequencia is appended to both the column and value lists.
				glbsql = "Insert Into " & Mid(cboTabela.Text, InStr(cboTabela.Text, "-") + 1, 30) & "("
				glbsql = glbsql & Mid(Campos, 1, Len6(Campos) - 1) & ",nrSequencia)"
				glbsql = glbsql & " values (" & Mid(insere, 1, Len6(insere) - 1) & "," & nrSequencia & ")"
			End If
		End If
		If Not supCreateRecordset(glbsql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
			' When the statement on Funcionario fails, its SET clause is retried against Pessoa.
			' The WHERE is replaced with the cdPessoa of the row still open in glbSnapShot.
			If locTabela = "Funcionario" Then
				
				glbsql = "update Pessoa " & Mid(glbsql, InStr(glbsql, "set"), Len6(glbsql))
				glbsql = Mid(glbsql, 1, InStr(glbsql, "where") - 1) & " where cdPessoa =" & glbSnapShot.Item("cdPessoa").Value
				
				If Not supCreateRecordset(glbsql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
					locNrRegistro.Value = Format6(Format6(Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
					locNrErro.Value = Str6(Err.Number)
					' An error text containing "violada" is reported as "Registro Duplo"; any
					' other error uses the translated message. Both cases stop the whole process
					' through locProcessoCancelado.
					If InStr(ErrorToString, "violada") > 0 Then
						locdsErro = "Registro Duplo"
					Else
						locdsErro = supRetornaErroTraduzido(Err, True)
					End If
					glbItemSelect = tabela
					glbsql = glbItemSelect & Space(30 - Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
					FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbsql & Space(6) & locNrErro.Value & Space(5) & locdsErro)
					glbTotalErros += 1
					locProcessoCancelado = True
					glbSnapShot.Close()
					Exit Sub
				End If
			Else
				locNrRegistro.Value = Format6(Format6(Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
				locNrErro.Value = Str6(Err.Number)
				If InStr(ErrorToString, "violada") > 0 Then
					locdsErro = "Registro Duplo"
				Else
					locdsErro = supRetornaErroTraduzido(Err, True)
				End If
				glbItemSelect = tabela
				glbsql = glbItemSelect & Space(30 - Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
				FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbsql & Space(6) & locNrErro.Value & Space(5) & locdsErro)
				glbTotalErros += 1
				locProcessoCancelado = True
				glbSnapShot.Close()
				Exit Sub
			End If
			
		End If
		
		glbSnapShot.Close()
		
		' The contract period is only added when neither DtDe nor DtAte falls inside an existing
		' HistoricoTempoServicoContr period of the person. Only the two endpoints are tested.
		glbsql = "Select * from HistoricoTempoServicoContr"
		glbsql = glbsql & " where cdPessoa =" & codpessoa
		glbsql = glbsql & " and #" & Format6(DtDe, "mm/dd/yyyy", 0, 0) & "#"
		glbsql = glbsql & " between dtDe and dtAte"
		
		If Not supCreateRecordset(glbsql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then GoTo L1
		If Not glbSnapShot.EOF Then
			glbSnapShot.Close()
		Else
			glbSnapShot.Close()
			glbsql = "Select * from HistoricoTempoServicoContr"
			glbsql = glbsql & " where cdPessoa =" & codpessoa
			glbsql = glbsql & " and #" & Format6(DtAte, "mm/dd/yyyy", 0, 0) & "#"
			glbsql = glbsql & " between dtDe and dtAte"
			
			If Not supCreateRecordset(glbsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then GoTo L1
			If Not glbSnapShot.EOF Then
				glbSnapShot.Close()
			Else
				glbSnapShot.Close()
				' The period is inserted only when it starts before the admission date. With
				' admission 2010/05/01 and DtDe 2008/01/01, the string comparison is true and the
				' row is written.
				If Format6(DtDe, "yyyy/mm/dd", 0, 0) < Format6(dtadmissao, "yyyy/mm/dd", 0, 0) Then
					glbsql = "Insert Into HistoricoTempoServicoContr"
					glbsql = glbsql & " (CdPessoa,CdMatricula,SqContrato,DtDe,nrSequencia,DtAte,inFaixaTempo,inTempoServico)"
					glbsql = glbsql & " values ( "
					glbsql = glbsql & (codpessoa) & ","
					glbsql = glbsql & LoccdMatricula & ","
					glbsql = glbsql & (locSqcontrato) & ",#"
					glbsql = glbsql & Format6(DtDe, "mm/dd/yyyy", 0, 0) & "#,"
					glbsql = glbsql & CStr(nrSequencia) & ",#"
					glbsql = glbsql & Format6(DtAte, "mm/dd/yyyy", 0, 0) & "#,"
					
					' The indicators are stored as -1 for "S" and 0 otherwise.
					If Trim(inFaixaTempo) = "S" And Trim(inFaixaTempo) <> "" Then
						glbsql = glbsql & -1 & ","
					Else
						glbsql = glbsql & 0 & ","
					End If
					If Trim(inTempoServico) = "S" And Trim(inTempoServico) <> "" Then
						glbsql = glbsql & -1 & ")"
					Else
						glbsql = glbsql & 0 & ")"
					End If
					
					' On this failure the message is kept only in locdsErro: no error line is
					' written and glbTotalErros is not incremented.
					If Not supCreateRecordset(glbsql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
						locdsErro = supRetornaErroTraduzido(Err, True)
						GoTo proximoRegistro
					End If
				End If
			End If
		End If
		RetornaArrayAnt()
		Exit Sub
		
	' Reports the error number and translated text with the value and translated name of entry
	' campo1 + 1, whatever campo1 held when the error was raised. It then falls through to
	' proximoRegistro.
	L1: ' ***** Tratar erro SQL Server *****
		locNrRegistro.Value = Format6(Format6(Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0)
		locNrErro.Value = Str6(Err.Number)
		locdsErro = supRetornaErroTraduzido(Err, True) & " => " & TabTabelaDBArquivo(campo1 + 1).dsConteudoCampo
		FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & Mid(TabTabelaDBArquivo(campo1 + 1).nmCampoTraduzido & Space(30), 1, 30) & Space(3) & locNrErro.Value & Space(5) & locdsErro)
		glbTotalErros += 1
		
proximoRegistro:
		RetornaArrayAnt()
	End Sub
End Class
