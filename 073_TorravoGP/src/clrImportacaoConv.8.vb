' Imports one record of a conversion file into a dependent table. The parsed fields in
' TabTabelaDBArquivo are turned into SQL literals and validated. The record is then tied to an
' employee found by matrícula and contract in Funcionario, and the matching row is either updated
' in place or inserted. Key columns are read from the SQL Server catalog, so the existing-row
' lookup can match on them plus cdPessoa. Problems are written as fixed-width lines to the error
' file locNumeroArquivoErro and counted in glbTotalErros. Queries and results share glbSql and
' glbSnapShot, so each result is read and closed before the next query is built.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6FileMethods

Partial Public Class clrImportacaoConv
	Inherits SULibrary.SUControlador

    ''' <summary>
    ''' TabTabelaDBArquivo is 1-based, so every loop runs locFuncao from 0 and addresses locFuncao +
    ''' 1. The Do loop runs at most twice. The first pass uses only filled fields. If no matching
    ''' row exists, a second pass runs after empty fields get defaults, and then the loop is left to
    ''' build the INSERT.
    ''' </summary>
    Private Sub AlimentaTabelaDependente()
		Dim locValido As Short
		Dim locData As String
		Dim locErro As Short
		
		Dim locTextoCP As String
		
		Dim locWhere As String
		Dim locCPDependentePrincipal As Short
		Dim locSql, locCampo As String
		Dim locConteudoCampo As Object
		
		' Holds the clustered-index column names; slot 0 stays unused, so entries run from 1 to
		' UBound6.
		Dim glbItem() As typQualquer
		' Parallel to TabTabelaDBArquivo: campo1 keeps each field's converted SQL literal so the
		' UPDATE can reuse it.
		Dim LocTabTabelaArquivo() As typQualquer
		
		Dim locCampoIndice As String = ""
		Dim locFuncao As Short
		Dim locSeq As Short
		Dim locCdPessoa As Double
		
        ' A runtime error, such as a failed CInt, CDbl or DateValue on bad file content, jumps to
        ' the handler at the end, which reports the field at the current locFuncao.
        On Error GoTo InserirDependente_Err
		Do 
			
			locTextoCP = ""
			
			LoccdMatricula = 0
			locSqcontrato = 0

			'Guardando os campos da Chave Primaria na Variavel Glbitem
			glbSql = " Select sysobjects.name, syscolumns.name as Campo, sysindexes.indid, sysindexes.name , sysindexes.id"
			glbSql = glbSql & " from sysindexes, sysindexkeys, syscolumns, sysobjects"
			glbSql = glbSql & " where sysindexes.indid = sysindexkeys.indid"
			glbSql = glbSql & " and sysindexkeys.id = sysindexes.id"
			glbSql = glbSql & " and syscolumns.id = sysindexes.id"
			glbSql = glbSql & " and syscolumns.colid = sysindexkeys.colid"
			glbSql = glbSql & " and syscolumns.id = sysindexes.id"
			glbSql = glbSql & " and sysobjects.xtype = 'U' and sysobjects.Name = '" & Replace(locTabela, "'", "''") & "'"
			glbSql = glbSql & " and sysobjects.id = syscolumns.id"
			glbSql = glbSql & " and sysindexes.indid = 1"
			If supCreateRecordset(glbSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) <> True Then
				Exit Sub
			End If
			' Builds "+col1;+col2;+". The Mid below drops the leading "+", leaving the separated
			' list that RetiraRetorno consumes.
			glbItemSelect = "+"
			Do While Not (glbSnapShot.Eof)
				glbItemSelect = glbItemSelect & (glbSnapShot("campo").Value & ";+")
				glbSnapShot.MoveNext()
			Loop 
			glbSnapShot.Close()
			glbItemSelect = Mid(CStr(glbItemSelect), 2, Len6(glbItemSelect))
			ReDim glbItem(0)

			' Runs until glbItemSelect is empty, adding one key column name per RetiraRetorno
			' call.
			Do While CBool(glbItemSelect <> "")
				ReDim Preserve glbItem(UBound6(glbItem) + 1)
				glbItem(UBound6(glbItem)).campo1 = RetiraRetorno()
			Loop 

			' Starts the lookup for an existing row. Key-column conditions are appended below,
			' each ending in " and ", so that the cdPessoa condition can close the clause.
			locWhere = "Select * from " & locTabela
			locWhere = locWhere & " where "
			ReDim Preserve LocTabTabelaArquivo(UBound6(TabTabelaDBArquivo))

			' This first pass picks out only matrícula and contract, because the employee lookup
			' needs both before any other check.
			For locFuncao = 0 To UBound6(TabTabelaDBArquivo) - 1
				If Trim(TabTabelaDBArquivo(locFuncao + 1).dsConteudoCampo) <> "" Then
					If UCase(Trim(TabTabelaDBArquivo(locFuncao + 1).nmCampo)) = "CDMATRICULA" Then
						LoccdMatricula = Trim(TabTabelaDBArquivo(locFuncao + 1).dsConteudoCampo)
					End If
					If UCase(Trim(TabTabelaDBArquivo(locFuncao + 1).nmCampo)) = "SQCONTRATO" Then
						locSqcontrato = Trim(TabTabelaDBArquivo(locFuncao + 1).dsConteudoCampo)
					End If
				End If
			Next locFuncao
			' A record without a matrícula is logged and skipped. Each error line holds the record
			' number right-aligned in 14 characters, locCampoIndice padded to 30, the error number
			' and the text. locCampoIndice is always empty here, so that column is blank.
			If LoccdMatricula = 0 Then
				locdsErro = "Matrícula não Informada"
				locNrErro.Value = "0"
				locNrRegistro.Value = Format6(Format6(Str6(glbTotalRegistros), "#,###,###,###"), "@@@@@@@@@@@@@@")
				glbItemSelect = locCampoIndice
				glbSql = glbItemSelect & Space(30 - Len6(Mid(Trim(CStr(glbItemSelect)), 1, 30))) & " "
				FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbSql & Space(6) & locNrErro.Value & Space(5) & locdsErro)
				'incrementando o numero de erros
				glbTotalErros = glbTotalErros + 1
				glbSnapShot.Close()
				Exit Sub
			End If
			
			locTextoCP = ""
			locSql = ""
			locCampo = ""
			' Second pass turns each field into a SQL literal. On the first pass only filled
			' fields are taken. Once locCPDependentePrincipal is set for the insert pass, every
			' field is taken so the column and value lists stay complete.
			For locFuncao = 0 To UBound6(TabTabelaDBArquivo) - 1
				If locCPDependentePrincipal <> 0 OrElse Trim(TabTabelaDBArquivo(locFuncao + 1).dsConteudoCampo) <> "" Then
					
					locCampo = TabTabelaDBArquivo(locFuncao + 1).nmCampo
					locSql = locSql & locCampo & ","
					Select Case TabTabelaDBArquivo(locFuncao + 1).tpCampo
						' Text-like fields are wrapped in double quotes, with inner quotes doubled
						' by supDuplicaAspas.
						Case eTpCampo.kTpCampoSelecao
							locConteudoCampo = """" & supDuplicaAspas(TabTabelaDBArquivo(locFuncao + 1).dsConteudoCampo) & """"
						Case eTpCampo.kTpCampoSmallInt
							locConteudoCampo = """" & supDuplicaAspas(TabTabelaDBArquivo(locFuncao + 1).dsConteudoCampo) & """"
						Case eTpCampo.kTpCampoLogic
							If (UCase(TabTabelaDBArquivo(locFuncao + 1).nmCampo) = "INESTUDA" Or UCase(TabTabelaDBArquivo(locFuncao + 1).nmCampo) = "INTRABALHA") Then
								If Trim(CStr(locConteudoCampo)) = """S""" Then
									locConteudoCampo = True
								Else
									locConteudoCampo = False
								End If
							Else
								locConteudoCampo = CShort(TabTabelaDBArquivo(locFuncao + 1).dsConteudoCampo)
							End If
						Case eTpCampo.kTpCampoInteger
							locConteudoCampo = CInt(TabTabelaDBArquivo(locFuncao + 1).dsConteudoCampo)
						Case eTpCampo.kTpCampoCurrency
							locConteudoCampo = CDec(TabTabelaDBArquivo(locFuncao + 1).dsConteudoCampo)
                        Case eTpCampo.kTpCampoDouble
                            locConteudoCampo = CDbl(TabTabelaDBArquivo(locFuncao + 1).dsConteudoCampo)
                        ' An empty date or 00/00/0000 becomes the literal null. Any other value is
                        ' parsed with DateValue and emitted as #mm/dd/yyyy#; for example,
                        ' "15/03/2010" under a day-first regional setting becomes #03/15/2010#.
                        Case eTpCampo.kTpCampoDateTime
							If Trim(TabTabelaDBArquivo(locFuncao + 1).dsConteudoCampo) = "" Then
								locConteudoCampo = "null"
							Else
                                If TabTabelaDBArquivo(locFuncao + 1).dsConteudoCampo = "00/00/0000" Then
                                    locConteudoCampo = "null"
                                Else
                                    locConteudoCampo = "#" & Format6(DateValue(TabTabelaDBArquivo(locFuncao + 1).dsConteudoCampo), "mm/dd/yyyy") & "#"
                                End If
							End If
						Case eTpCampo.kTpCampoNumeric
							locConteudoCampo = supConverteNumeroFormatoAmericano(CDbl(TabTabelaDBArquivo(locFuncao + 1).dsConteudoCampo))
					End Select
					' The same literal goes into the INSERT value list and, through
					' LocTabTabelaArquivo, into the UPDATE.
					locTextoCP = locTextoCP & CStr(locConteudoCampo) & ","
					LocTabTabelaArquivo(locFuncao + 1).campo1 = CStr(locConteudoCampo)
					' Fields that are key columns also become WHERE conditions, for example "col =
					' 3 and ".
					For locSeq = 1 To UBound6(glbItem)
						If UCase(TabTabelaDBArquivo(locFuncao + 1).nmCampo) = UCase(glbItem(locSeq).campo1) Then
							locWhere = locWhere & TabTabelaDBArquivo(locFuncao + 1).nmCampo & " = " & locConteudoCampo & " and "
						End If
					Next locSeq
				End If
			Next locFuncao

			' Looks up the employee's cdPessoa; a missing employee is logged and the record is
			' skipped.
			glbSql = "Select * from Funcionario"
			glbSql = glbSql & " where cdMatricula =" & CDbl(LoccdMatricula)
			glbSql = glbSql & "  and  sqContrato =" & CDbl(locSqcontrato)
			If supCreateRecordset(glbSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) <> True Then
				Exit Sub
			End If
			If glbSnapShot.Eof Then
				locdsErro = "Matrícula não Cadastrada Matric. = " & LoccdMatricula & "/" & locSqcontrato
				locNrErro.Value = "0"
				locNrRegistro.Value = Format6(Format6(Str6(glbTotalRegistros), "#,###,###,###"), "@@@@@@@@@@@@@@")
				glbItemSelect = locCampoIndice
				glbSql = glbItemSelect & Space(30 - Len6(Mid(Trim(CStr(glbItemSelect)), 1, 30))) & " "
				FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbSql & Space(6) & locNrErro.Value & Space(5) & locdsErro)
				'incrementando o numero de erros
				glbTotalErros = glbTotalErros + 1
				glbSnapShot.Close()
				Exit Sub
			End If
			' cdPessoa links the dependent row to the employee and becomes the first value of the
			' INSERT.
			locCdPessoa = glbSnapShot("cdPessoa").Value
			glbSnapShot.Close()

			' locValido is a Short, so True stores -1 and Not works bitwise: Not -1 is 0 and Not 0
			' is -1. The exit test after the loop relies on this.
			locValido = True

            ' Each check logs its own error line and only clears locValido, so every invalid field
            ' of the record is reported before the record is skipped.
            For locFuncao = 0 To UBound6(TabTabelaDBArquivo) - 1

                If Trim(TabTabelaDBArquivo(locFuncao + 1).dsConteudoCampo) = "" Then
                Else
                    If UCase(Trim(TabTabelaDBArquivo(locFuncao + 1).nmCampo)) = "CDDEFICIENTE" Then
                        If Not (Trim(TabTabelaDBArquivo(locFuncao + 1).dsConteudoCampo) = "0" Or Trim(TabTabelaDBArquivo(locFuncao + 1).dsConteudoCampo) = "1" Or Trim(TabTabelaDBArquivo(locFuncao + 1).dsConteudoCampo) = "2") Then
                            locdsErro = "Conteúdo Campo Deficiente Inválido " & TabTabelaDBArquivo(locFuncao + 1).dsConteudoCampo
                            locNrErro.Value = "0"
                            locNrRegistro.Value = Format6(Format6(Str6(glbTotalRegistros), "#,###,###,###"), "@@@@@@@@@@@@@@")
                            glbItemSelect = locCampoIndice
                            glbSql = glbItemSelect & Space(30 - Len6(Mid(Trim(CStr(glbItemSelect)), 1, 30))) & " "
                            FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbSql & Space(6) & locNrErro.Value & Space(5) & locdsErro)
                            glbTotalErros = glbTotalErros + 1
                            locValido = 0
                        End If
                    End If

                    ' glbParametro is a shared flag reused here; it is set only for codes 0 to 5.
                    If UCase(Trim(TabTabelaDBArquivo(locFuncao + 1).nmCampo)) = "CDTIPODEFICIENTE" Then
                        glbParametro = False
                        
                        locData = Trim(TabTabelaDBArquivo(locFuncao + 1).dsConteudoCampo)
                        Select Case locData
                            Case "0", "1", "2", "3", "4", "5"
                                glbParametro = True
                        End Select
                        If Not CBool(glbParametro) Then
                            locdsErro = "Conteúdo Campo Tipo Deficiente Inválido " & TabTabelaDBArquivo(locFuncao + 1).dsConteudoCampo
                            locNrErro.Value = "0"
                            locNrRegistro.Value = Format6(Format6(Str6(glbTotalRegistros), "#,###,###,###"), "@@@@@@@@@@@@@@")
                            glbItemSelect = locCampoIndice
                            glbSql = glbItemSelect & Space(30 - Len6(Mid(Trim(CStr(glbItemSelect)), 1, 30))) & " "
                            FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbSql & Space(6) & locNrErro.Value & Space(5) & locdsErro)
                            glbTotalErros = glbTotalErros + 1
                            locValido = 0
                        End If
                    End If

                    If UCase(Trim(TabTabelaDBArquivo(locFuncao + 1).nmCampo)) = "TPSEXODEPENDENTE" Then
                        If Not (Trim(TabTabelaDBArquivo(locFuncao + 1).dsConteudoCampo) = "M" Or Trim(TabTabelaDBArquivo(locFuncao + 1).dsConteudoCampo) = "F" Or Trim(TabTabelaDBArquivo(locFuncao + 1).dsConteudoCampo) = " ") Then
                            locdsErro = "Conteúdo Campo Sexo Inválido " & TabTabelaDBArquivo(locFuncao + 1).dsConteudoCampo
                            locNrErro.Value = "0"
                            locNrRegistro.Value = Format6(Format6(Str6(glbTotalRegistros), "#,###,###,###"), "@@@@@@@@@@@@@@")
                            glbItemSelect = locCampoIndice
                            glbSql = glbItemSelect & Space(30 - Len6(Mid(Trim(CStr(glbItemSelect)), 1, 30))) & " "
                            FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbSql & Space(6) & locNrErro.Value & Space(5) & locdsErro)
                            glbTotalErros = glbTotalErros + 1
                            locValido = 0
                        End If
                    End If


                    ' Codes above zero must exist in GrauDependencia, and an empty description
                    ' from BuscaDescricao counts as not found. Zero or non-numeric content skips
                    ' the check.
                    If UCase(Trim(TabTabelaDBArquivo(locFuncao + 1).nmCampo)) = "CDGRAUDEPENDENCIA" Then
                        If Val(TabTabelaDBArquivo(locFuncao + 1).dsConteudoCampo) > 0 Then
                            If BuscaDescricao("GrauDependencia", Trim(TabTabelaDBArquivo(locFuncao + 1).dsConteudoCampo), "CdGrauDependencia", "DsGrauDependencia", "") = "" Then
                                locdsErro = "Conteúdo Campo Grau Dependência Inválido " & TabTabelaDBArquivo(locFuncao + 1).dsConteudoCampo
                                locNrErro.Value = "0"
                                locNrRegistro.Value = Format6(Format6(Str6(glbTotalRegistros), "#,###,###,###"), "@@@@@@@@@@@@@@")
                                glbItemSelect = locCampoIndice
                                glbSql = glbItemSelect & Space(30 - Len6(Mid(Trim(CStr(glbItemSelect)), 1, 30))) & " "
                                FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbSql & Space(6) & locNrErro.Value & Space(5) & locdsErro)
                                glbTotalErros = glbTotalErros + 1
                                locValido = 0
                            End If
                        End If
                    End If


                End If
            Next locFuncao

            If Not locValido Then
                Exit Sub
            End If


            ' Closes the lookup with the person, giving for example "Select * from <tabela> where
            ' col = 3 and  cdPessoa =77".
            locWhere = locWhere & " cdPessoa =" & locCdPessoa

            ' A failed lookup goes to the error handler instead of silently skipping the record.
            If supCreateRecordset(locWhere, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) <> True Then
                GoTo InserirDependente_Err
            End If

            ' An existing row gets an UPDATE of its filled non-key fields, using the literals
            ' saved earlier. Key fields are left out because they already appear in the WHERE
            ' clause.
            If Not glbSnapShot.Eof Then
                glbSql = "update " & locTabela
                glbSql = glbSql & " set "
                For locFuncao = 0 To UBound6(TabTabelaDBArquivo) - 1
                    If Trim(TabTabelaDBArquivo(locFuncao + 1).dsConteudoCampo) <> "" Then
                        ' glbItemSelect is reused here as a Boolean flag that marks a key column.
                        glbItemSelect = False
                        For locSeq = 1 To UBound6(glbItem)
                            If UCase(TabTabelaDBArquivo(locFuncao + 1).nmCampo) = UCase(glbItem(locSeq).campo1) Then
                                glbItemSelect = True
                                Exit For
                            End If
                        Next locSeq
                        If Not glbItemSelect Then
                            glbSql = glbSql & TabTabelaDBArquivo(locFuncao + 1).nmCampo & " = " & LocTabTabelaArquivo(locFuncao + 1).campo1 & ","
                        End If
                    End If
                Next locFuncao

                'APAGANDO ÚLTIMA VÍRGULA
                glbSql = VB.Left(glbSql, Len(glbSql) - 1) & " " & Mid(locWhere, InStr(locWhere, "where"), Len(locWhere))

                ' Cutting at the first comma twice drops the "update <tabela> set" head together
                ' with the first two assignments. For example, "update T set a = 1,b = 2,c = 3
                ' where ..." becomes "c = 3 where ...", which then gets the "update Dependente set
                ' " prefix.
                glbSql = Mid(glbSql, InStr(glbSql, ",") + 1)
                glbSql = Mid(glbSql, InStr(glbSql, ",") + 1)

                glbSql = "update Dependente set " & glbSql
                ' Jumps to the shared execution step, skipping the INSERT build.
                GoTo InserirDependente_Resume

            Else
                ' With no row yet, later passes take every field. locErro makes sure the defaults
                ' are applied only once; if the next pass still finds no row, the loop exits to
                ' the INSERT.
                locCPDependentePrincipal = True
                If Not locErro Then
                    locErro = True
                    For locFuncao = 0 To UBound6(TabTabelaDBArquivo) - 1
                        ' Sets defaults for empty fields: a space for small-int and selection
                        ' fields, False for logic, integer and numeric ones, and a Boolean for
                        ' INESTUDA and INTRABALHA. Each result is written back as text for the
                        ' next pass.
                        locConteudoCampo = Trim(TabTabelaDBArquivo(locFuncao + 1).dsConteudoCampo)
                        Select Case TabTabelaDBArquivo(locFuncao + 1).tpCampo
                            Case eTpCampo.kTpCampoSmallInt, eTpCampo.kTpCampoSelecao
                                If Trim(TabTabelaDBArquivo(locFuncao + 1).dsConteudoCampo) = "" Then
                                    locConteudoCampo = " "
                                End If
                            Case eTpCampo.kTpCampoLogic, eTpCampo.kTpCampoInteger, eTpCampo.kTpCampoNumeric
                                If (UCase(TabTabelaDBArquivo(locFuncao + 1).nmCampo) = "INESTUDA" Or UCase(TabTabelaDBArquivo(locFuncao + 1).nmCampo) = "INTRABALHA") Then
                                    If Trim(CStr(locConteudoCampo)) = """S""" Then
                                        locConteudoCampo = True
                                    Else
                                        locConteudoCampo = False
                                    End If
                                ElseIf Trim(TabTabelaDBArquivo(locFuncao + 1).dsConteudoCampo) = "" Then
                                    locConteudoCampo = False
                                End If
                        End Select
                        TabTabelaDBArquivo(locFuncao + 1).dsConteudoCampo = CStr(locConteudoCampo)
                    Next locFuncao
                Else
                    Exit Do
                End If
            End If
        Loop 
        ' The target table is the text of cboTabela after its first "-", up to 30 characters. The
        ' column list starts at CDDEPENDENTE, with cdPessoa in front.
        glbSql = "Insert Into " & Mid(CType(cboTabela, SUControls.ISUControl).Text, InStr(CType(cboTabela, SUControls.ISUControl).Text, "-") + 1, 30) & "(cdPessoa,"
        glbSql = glbSql & Mid(locSql, InStr(UCase(locSql), "CDDEPENDENTE"))
        glbSql = VB.Left(glbSql, Len(glbSql) - 1) & ")"

        ' The value list drops its first two literals and gets cdPessoa in front, so it lines up
        ' with the columns only when exactly two fields precede CDDEPENDENTE. For example, columns
        ' "cdMatricula,sqContrato,cdDependente,x," with values "10,1,3,""A""," give
        ' "(cdPessoa,cdDependente,x) values (77,3,""A"")".
        locTextoCP = Mid(locTextoCP, InStr(locTextoCP, ",") + 1)
        locTextoCP = Mid(locTextoCP, InStr(locTextoCP, ",") + 1)
        locTextoCP = locCdPessoa & "," & VB.Left(locTextoCP, Len(locTextoCP) - 1)

        glbSql = glbSql & " values (" & locTextoCP & ")"
' Runs whichever UPDATE or INSERT is now in glbSql. A failure is logged, an error text containing
' "violada" is reported as "Registro Duplo", and locProcessoCancelado is set so the caller can
' stop.
InserirDependente_Resume:
        If supCreateRecordset(glbSql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) <> True Then
            locNrRegistro.Value = Format6(Format6(Str6(glbTotalRegistros), "#,###,###,###"), "@@@@@@@@@@@@@@")
            locNrErro.Value = Str6(Err.Number)
            If InStr(ErrorToString, "violada") > 0 Then
                locdsErro = "Registro Duplo"
            Else
                locdsErro = ErrorToString()
            End If
            glbItemSelect = locCampoIndice
            glbSql = glbItemSelect & Space(30 - Len6(Mid(Trim(CStr(glbItemSelect)), 1, 30))) & " "
            FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & glbSql & Space(6) & locNrErro.Value & Space(5) & locdsErro)
            glbTotalErros = glbTotalErros + 1
            locProcessoCancelado = True
            glbSnapShot.Close()
            Exit Sub
        End If
        glbSnapShot.Close()
		Exit Sub

' Handles runtime errors by logging the translated error with the content and translated name of
' the field at locFuncao + 1. The error is counted, but locProcessoCancelado is not set.
InserirDependente_Err: 
		locNrRegistro.Value = Format6(Format6(Str6(glbTotalRegistros), "#,###,###,###"), "@@@@@@@@@@@@@@")
		locNrErro.Value = Str6(Err.Number)
		locdsErro = supRetornaErroTraduzido(Err, True) & " => " & TabTabelaDBArquivo(locFuncao + 1).dsConteudoCampo
		
		FilePrintLine6(locNumeroArquivoErro, locNrRegistro.Value & Space(6) & Mid(TabTabelaDBArquivo(locFuncao + 1).nmCampoTraduzido & Space(30), 1, 30) & Space(3) & locNrErro.Value & Space(5) & locdsErro)
		glbTotalErros = glbTotalErros + 1
	End Sub
End Class
