' Looks up the act-of-law movements recorded for one employee contract and loads each match into
' the shared glfMovimento table, one column per movement, for display in the trgMovimento grid.
' The first matching record overwrites column pLinha, and each further record grows glfMovimento,
' glfDtInicioValidade, glfDtFimValidade and ArrayAnterior by one column and fills that new last
' column. Every record gets descriptions from lookup tables through BuscaDescricao, the details of
' its legal document from DocumentoLegal, and a reference text in column 22 that depends on the
' movement type. Shared globals such as glbItemSelect and the glfAux variables are reused as
' scratch between these steps.
Option Strict Off
Option Explicit On

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Variant
Imports VBLibrary.WithEventsAttribute
Imports SULibrary

Partial Public Class clrMovimentoAtoLegal
	Inherits SULibrary.SUControlador

	''' <summary>
	''' Starts at -1, and only a query that returns no rows changes it to 0. So -1 comes back for an
	''' empty occurrence, for a failed document lookup and also after rows were loaded. A non-empty
	''' POcorrencia must be numeric, because CDbl is applied to it while the query is built.
	''' </summary>
	Private Function BuscaMovimento(PMatricula As String, PSequencia As Short, POcorrencia As String, PEfetividade As String, PTipoDocumento As Short, PDataInicio As String, pLinha As Integer) As Short
		Dim glbAux As DAORecordset
		Dim meuSQl As String
		Dim vMatricula

		BuscaMovimento = -1

		' Validando a ocorrência
		If POcorrencia = "" Then
			' An empty occurrence returns -1 before any query runs, and the arrays are left
			' untouched.
			Exit Function
		End If
		' Montando a matrícula no formato do banco.
		vMatricula = vbNullString
		' Drops the dash by keeping everything up to two characters before the end, then adding
		' the last character. This assumes the dash sits just before one final digit: "12345-6"
		' has length 7 and becomes "12345" & "6" = "123456", which Val then turns into the numeric
		' cdMatricula.
		If InStr(PMatricula, "-") Then
			vMatricula = Mid(PMatricula, 1, Len6(PMatricula) - 2) & Mid(PMatricula, Len6(PMatricula), 1)
		Else
			vMatricula = PMatricula
		End If
		' Verificando se já existe movimento na data
		meuSQl = "SELECT * " &
						 "FROM MovimentoAtoLegal " &
						"WHERE cdMatricula = " & Val(vMatricula) & vbNewLine &
										"AND sqContrato  = " & PSequencia & vbNewLine &
										If(CDbl(POcorrencia) > 0, "    AND cdTipoMovimentoAto   = " & POcorrencia, "") & vbNewLine &
										If(PTipoDocumento > 0, " AND cdTipoDocumentoLegal = " & PTipoDocumento, "") & vbNewLine &
										If(PEfetividade <> "" And Val(PEfetividade) > 0, " AND cdTipoEfetividade = " & Val(PEfetividade), "") & vbNewLine &
										If(optOcorrencia.Value = True, " AND dtInicioValidade = #" & Format6(PDataInicio, "mm/dd/yyyy", 0, 0) & "#", "")

		' The query adds the movement-type, document-type and efetividade filters only when those
		' values are positive. It adds the start-date filter only when optOcorrencia is selected,
		' written as a #mm/dd/yyyy# literal. glbAux is opened forward-only, so records are read
		' once, in order.
		If (Not supCreateRecordset(meuSQl, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, cForwardOnly, glbPlataforma, glbAux)) = 0 Then
			If glbAux.EOF Then
				BuscaMovimento = 0
			Else
				' The first record overwrites the existing column pLinha instead of appending. Row
				' index 1 holds the matrícula, 2 the contract sequence, 3 the person name, 4 and 5
				' the ato code and trimmed description, and 6 and 7 the efetividade code and text.
				glfMovimento(1, pLinha) = glbAux!cdMatricula.Value
				glfMovimento(2, pLinha) = glbAux!Sqcontrato.Value
				glfcdMatricula = glbAux!cdMatricula.Value
				glfNomePessoa = ProcuraPessoa(glfcdMatricula)
				glfMovimento(3, pLinha) = glfNomePessoa
				glfMovimento(4, pLinha) = glbAux!cdAtoPessoal.Value
				glfMovimento(5, pLinha) = Trim(BuscaDescricao("AtoPessoal", glfMovimento(4, pLinha), "CdAtoPessoal", "DsAtoPessoal", ""))
				' A null efetividade is stored as 0 so the Val test below skips the description
				' lookup.
				glfMovimento(6, pLinha) = If(IsNull(glbAux!cdtipoEfetividade.Value), 0, glbAux!cdtipoEfetividade.Value)
				If Val(glfMovimento(6, pLinha)) > 0 Then
					' Column 7 reads "ABBREVIATION / description", with the abbreviation
					' upper-cased.
					glfMovimento(7, pLinha) = UCase(BuscaDescricao("TipoEfetividade", glfMovimento(6, pLinha), "cdTipoEfetividade", "sgTipoEfetividade", "")) & " / " & BuscaDescricao("TipoEfetividade", glfMovimento(6, pLinha), "cdTipoEfetividade", "dsTipoEfetividade", "")
				End If

				' The raw start date goes into glfDtInicioValidade, and a dd/mm/yyyy string goes
				' into column 8 for display.
				glfDtInicioValidade(pLinha) = glbAux!dtInicioValidade.Value
				glfMovimento(8, pLinha) = Format6(glbAux!dtInicioValidade.Value, "dd/mm/yyyy", 0, 0)

				' End date and occurrence number are written only when nrOcorrencia is positive;
				' otherwise columns 9 and 10 keep whatever the column already held.
				If Val(glbAux!nrOcorrencia.Value) > 0 Then
					glfDtFimValidade(pLinha) = glbAux!DtFinalValidade.Value
					glfMovimento(10, pLinha) = Format6(glbAux!DtFinalValidade.Value, "dd/mm/yyyy", 0, 0)
					glfMovimento(9, pLinha) = glbAux!nrOcorrencia.Value
				End If

				glfMovimento(11, pLinha) = glbAux!cdTipoDocumentoLegal.Value
				If Val(glfMovimento(11, pLinha)) > 0 Then
					glfMovimento(12, pLinha) = BuscaDescricao("TipoDocumentoLegal", glbAux!cdTipoDocumentoLegal.Value, "CdTipoDocumentoLegal", "DsTipoDocumentoLegal", "")
				End If

				glfMovimento(13, pLinha) = glbAux!dtAnoDocumentoLegal.Value
				glfMovimento(14, pLinha) = glbAux!nrDocumentoLegal.Value
				' A null observation becomes an empty string in column 25.
				glfMovimento(25, pLinha) = If(IsNull(glbAux!DsObservacao.Value), "", glbAux!DsObservacao.Value)
				' Buscando os dados do Documento Legal.
				If Val(glfMovimento(11, pLinha)) > 0 Then
					' The legal document is found by type, year and number. The number is passed
					' through supDuplicaAspas and wrapped in double quotes for the LIKE
					' comparison.
					meuSQl = "SELECT * " &
								"FROM DocumentoLegal" & vbNewLine &
							  "WHERE CdTipoDocumentoLegal = " & glbAux!cdTipoDocumentoLegal.Value & vbNewLine &
								  "AND DtAnoDocumentoLegal  = " & glbAux!dtAnoDocumentoLegal.Value & vbNewLine &
								  "AND NrDocumentoLegal     LIKE """ & supDuplicaAspas(glbAux!nrDocumentoLegal.Value) & """"
					' If the document query cannot be opened, the mouse pointer is restored and
					' the function returns -1 with this column only partly filled and no further
					' records loaded.
					If Not supCreateRecordset(meuSQl, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, cForwardOnly, glbPlataforma, snpw2) Then
						Screen6.MousePointer = vbDefault
						Exit Function
					End If
					If Not snpw2.EOF Then
						glfMovimento(16, pLinha) = snpw2!DsDocumentoLegal.Value
						glfMovimento(26, pLinha) = snpw2!CdFundamentacaoLegal.Value
						glfMovimento(17, pLinha) = Format6(snpw2!DtEmissao.Value, "dd/mm/yyyy", 0, 0)
						glfMovimento(18, pLinha) = Format6(snpw2!dtPublicacao.Value, "dd/mm/yyyy", 0, 0)

						' Exibindo o Tipo de Publicação.
						glbItemSelect = ""
						glbItemSelect = BuscaDescricao("TipoPublicacao", snpw2!CdTipoPublicacao.Value, "CdTipoPublicacao", "DsTipoPublicacao", "")

						' Column 20 is capped at 20 characters. For example, code 3 with
						' description "Diário Oficial do Estado" gives "3-Diário Oficial do ".
						glfMovimento(20, pLinha) = Mid$(snpw2!CdTipoPublicacao.Value & "-" & glbItemSelect, 1, 20)

						' Exibindo a Referência da Publicação.
						glfMovimento(21, pLinha) = snpw2!DtAnoOficial.Value & "/" & snpw2!NrOficial.Value
					End If
					snpw2.Close()
				End If

				' Column 15 keeps the movement type, and column 27 repeats the ato description
				' without the Trim applied in column 5.
				glfMovimento(15, pLinha) = glbAux!cdTipoMovimentoAto.Value
				glfMovimento(27, pLinha) = BuscaDescricao("AtoPessoal", glbAux!cdAtoPessoal.Value, "CdAtoPessoal", "DsAtoPessoal", "")

				' Buscando Verba.
				If glbAux!cdTipoMovimentoAto.Value = 6 AndAlso (Trim(glbAux!cdReferencia.Value) <> "") Then
					glbItemSelect = glbAux!cdReferencia.Value & "-" & BuscaDescricao("Verba", glbAux!cdReferencia.Value, "cdVerba", "DsVerba", "")
					glfMovimento(22, pLinha) = Mid$("VERBA: " & glbItemSelect, 1, 100)
				End If
				' Buscando Cargo.
				If glbAux!cdTipoMovimentoAto.Value = 3 AndAlso (Trim(glbAux!cdReferencia.Value) <> "") Then
					' For type 3, glbItemSelect holds the reference when supRetiraRetorno is
					' called. The reference is also kept in glfAux2 before glbItemSelect is
					' overwritten with the cargo description. The function text from
					' BuscaFuncaoCargo then reuses meuSQl as a plain string.
					glbItemSelect = glbAux!cdReferencia.Value
					glfAux = supRetiraRetorno()
					glfAux2 = glbItemSelect
					glbItemSelect = BuscaDescricao("Cargo", glfAux, "cdCargo", "dsCargo", "")
					meuSQl = BuscaFuncaoCargo(CStr(glfAux), glfAux2)
					' Montando o primeiro segmento do Cargo.
					glfMovimento(22, pLinha) = Mid$("CARGO = " & CStr(glfAux) & "-" & LCase(glbItemSelect) & ",  FUNÇÃO: " & LCase(glfAux2 & "-" & meuSQl), 1, 100)
				End If
				' Buscando Situação Funcional.
				If glbAux!cdTipoMovimentoAto.Value = 5 Then
					' For type 5, the scratch values are zeroed before VerificaCedido decides
					' between the afastado text and the cedido text.
					glfAux = 0
					glfAux3 = 0
					glfAux4 = 0
					glfAux5 = 0
					' VerificaCedido receives the matrícula, the contract, the formatted start
					' date, and the end date after it passes through TrataNulo with "S".
					glbItemSelect = VerificaCedido(CStr(glbAux!cdMatricula.Value), CShort(glbAux!Sqcontrato.Value), glfMovimento(8, pLinha), TrataNulo(glfMovimento(10, pLinha), "S"))
					If glbItemSelect = "Sim" Then ' = afastado.
						' The reference is read as a motivo de afastamento code. Column 22 starts
						' as "AFASTADO: " and gets "code-description" appended only when the code
						' is positive.
						If Trim(glbAux!cdReferencia.Value) <> "" Then
							glfAux = glbAux!cdReferencia.Value
							glfMovimento(22, pLinha) = "AFASTADO: "
							If glfAux > 0 Then
								' Aproveitando a Variável
								glbItemSelect = BuscaDescricao("MotivoAfastamento", glfAux, "CdAfastamento", "DsAfastamento", "")
								glfMovimento(22, pLinha) = glfMovimento(22, pLinha) & CStr(glfAux) & "-" & Trim(LCase(glbItemSelect))
							End If
						End If
					Else
						' In the other branch the reference goes into glfAux5 and is shown after "
						' CD.AFAST.:" when positive.
						If Trim(glbAux!cdReferencia.Value) <> "" Then
							glfAux5 = glbAux!cdReferencia.Value
							glfMovimento(22, pLinha) = If(glfAux3 = 0, "CEDIDO PARA: ", "CEDIDO DE ")
							If glfAux4 > 0 Then
								' Aproveitando a Variável
								glbItemSelect = BuscaDescricao("EntidadeExterna", glfAux4, "cdEntidade", "NaEntidade", "")
								glfMovimento(22, pLinha) = glfMovimento(22, pLinha) & CStr(glfAux4) & "-" & LCase(glbItemSelect) & "."
							End If
							If glfAux5 > 0 Then
								' Aproveitando a Variável
								glbItemSelect = BuscaDescricao("MotivoAfastamento", glfAux5, "CdAfastamento", "DsAfastamento", "")
								glfMovimento(22, pLinha) = glfMovimento(22, pLinha) & " CD.AFAST.:" & CStr(glfAux5) & "-" & Trim(LCase(glbItemSelect))
							End If
						End If
					End If
				End If
				' Column 23 keeps sqMovimento, the movement's sequence number.
				glfMovimento(23, pLinha) = glbAux!sqMovimento.Value

				' Moves past the first record; any records that remain are appended as new columns
				' by the loop below.
				glbAux.MoveNext()
				If Not glbAux.EOF Then
					Do While Not glbAux.EOF
						' ReDim Preserve can only grow the last dimension, so each movement is a
						' column, not a row. The two date arrays grow in step because they are
						' indexed with glfMovimento's upper bound.
						ReDim Preserve glfMovimento(31, UBound6(glfMovimento, 2) + 1)
						ReDim Preserve glfDtInicioValidade(UBound6(glfDtInicioValidade, 1) + 1)
						ReDim Preserve glfDtFimValidade(UBound6(glfDtFimValidade, 1) + 1)
						ReDim Preserve ArrayAnterior(31, UBound6(ArrayAnterior, 2) + 1)

						' Same layout as the first record, written to the newly added last column.
						glfMovimento(1, UBound6(glfMovimento, 2)) = glbAux!cdMatricula.Value
						glfMovimento(2, UBound6(glfMovimento, 2)) = glbAux!Sqcontrato.Value
						glfcdMatricula = glbAux!cdMatricula.Value
						glfNomePessoa = ProcuraPessoa(glfcdMatricula)
						glfMovimento(3, UBound6(glfMovimento, 2)) = glfNomePessoa
						glfMovimento(4, UBound6(glfMovimento, 2)) = glbAux!cdAtoPessoal.Value
						glfMovimento(5, UBound6(glfMovimento, 2)) = Trim(BuscaDescricao("AtoPessoal", glfMovimento(4, UBound6(glfMovimento, 2)), "CdAtoPessoal", "DsAtoPessoal", ""))
						glfMovimento(6, UBound6(glfMovimento, 2)) = If(IsNull(glbAux!cdtipoEfetividade.Value), 0, glbAux!cdtipoEfetividade.Value)
						If Val(glfMovimento(6, UBound6(glfMovimento, 2))) > 0 Then
							glfMovimento(7, UBound6(glfMovimento, 2)) = UCase(BuscaDescricao("TipoEfetividade", glfMovimento(6, UBound6(glfMovimento, 2)), "cdTipoEfetividade", "sgTipoEfetividade", "")) & " / " & BuscaDescricao("TipoEfetividade", glfMovimento(6, UBound6(glfMovimento, 2)), "cdTipoEfetividade", "dsTipoEfetividade", "")
						End If
						' Data de Início da vigência do Ato Legal.
						glfDtInicioValidade(UBound6(glfMovimento, 2)) = glbAux!dtInicioValidade.Value
						glfMovimento(8, UBound6(glfMovimento, 2)) = Format6(glbAux!dtInicioValidade.Value, "dd/mm/yyyy", 0, 0)
						' Data final da vigência de ato legal.
						If Val(glbAux!nrOcorrencia.Value) > 0 Then
							glfDtFimValidade(UBound6(glfMovimento, 2)) = glbAux!DtFinalValidade.Value
							glfMovimento(10, UBound6(glfMovimento, 2)) = Format6(glbAux!DtFinalValidade.Value, "dd/mm/yyyy", 0, 0)
							glfMovimento(9, UBound6(glfMovimento, 2)) = glbAux!nrOcorrencia.Value
						End If

						' Columns 29 to 31 (days and the INSS fields) are filled only for the
						' appended records.
						glfMovimento(29, UBound6(glfMovimento, 2)) = glbAux!NrDias.Value
						glfMovimento(30, UBound6(glfMovimento, 2)) = glbAux!inApuracaoINSS.Value
						glfMovimento(31, UBound6(glfMovimento, 2)) = glbAux!nrOcorrenciaINSS.Value

						' Buscando os dados do Documento Legal.
						glfMovimento(11, UBound6(glfMovimento, 2)) = glbAux!cdTipoDocumentoLegal.Value
						If Val(glfMovimento(11, UBound6(glfMovimento, 2))) > 0 Then
							glfMovimento(12, UBound6(glfMovimento, 2)) = BuscaDescricao("TipoDocumentoLegal", glbAux!cdTipoDocumentoLegal.Value, "CdTipoDocumentoLegal", "DsTipoDocumentoLegal", "")
						End If
						glfMovimento(13, UBound6(glfMovimento, 2)) = glbAux!dtAnoDocumentoLegal.Value
						glfMovimento(14, UBound6(glfMovimento, 2)) = glbAux!nrDocumentoLegal.Value
						' Same document lookup as for the first record; a failed query again
						' returns -1 and stops loading.
						If Val(glfMovimento(11, UBound6(glfMovimento, 2))) > 0 Then
							meuSQl = "SELECT * " &
											  "FROM DocumentoLegal " &
											 "WHERE CdTipoDocumentoLegal =  " & glbAux!cdTipoDocumentoLegal.Value & " " & vbNewLine &
												 "AND DtAnoDocumentoLegal  =  " & glbAux!dtAnoDocumentoLegal.Value & vbNewLine &
												 "AND NrDocumentoLegal     LIKE """ & supDuplicaAspas(glbAux!nrDocumentoLegal.Value) & """"
							If Not supCreateRecordset(meuSQl, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, cForwardOnly, glbPlataforma, snpw2) Then
								Screen6.MousePointer = vbDefault
								Exit Function
							End If
							If Not snpw2.EOF Then
								glfMovimento(16, UBound6(glfMovimento, 2)) = snpw2!DsDocumentoLegal.Value
								glfMovimento(26, UBound6(glfMovimento, 2)) = snpw2!CdFundamentacaoLegal.Value
								glfMovimento(17, UBound6(glfMovimento, 2)) = Format6(snpw2!DtEmissao.Value, "dd/mm/yyyy", 0, 0)
								glfMovimento(18, UBound6(glfMovimento, 2)) = Format6(snpw2!dtPublicacao.Value, "dd/mm/yyyy", 0, 0)
								' Exibindo o Tipo de Publicação.
								glbItemSelect = ""
								glbItemSelect = BuscaDescricao("TipoPublicacao", snpw2!CdTipoPublicacao.Value, "CdTipoPublicacao", "DsTipoPublicacao", "")
								glfMovimento(20, UBound6(glfMovimento, 2)) = Mid$(snpw2!CdTipoPublicacao.Value & "-" & glbItemSelect, 1, 20)
								' Exibindo a Referência da Publicação.
								glfMovimento(21, UBound6(glfMovimento, 2)) = snpw2!DtAnoOficial.Value & "/" & snpw2!NrOficial.Value
							End If
							snpw2.Close()
						End If

						glfMovimento(15, UBound6(glfMovimento, 2)) = glbAux!cdTipoMovimentoAto.Value
						glfMovimento(27, UBound6(glfMovimento, 2)) = BuscaDescricao("AtoPessoal", glbAux!cdAtoPessoal.Value, "CdAtoPessoal", "DsAtoPessoal", "")

						' Same type-specific text in column 22 as for the first record: verba for
						' 6, cargo and function for 3, afastado or cedido for 5.
						If glbAux!cdTipoMovimentoAto.Value = 6 AndAlso Trim(glbAux!cdReferencia.Value) <> "" Then
							glbItemSelect = glbAux!cdReferencia.Value & "-" & BuscaDescricao("Verba", glbAux!cdReferencia.Value, "cdVerba", "DsVerba", "")
							glfMovimento(22, UBound6(glfMovimento, 2)) = Mid$("VERBA: " & glbItemSelect, 1, 100)
						End If

						If glbAux!cdTipoMovimentoAto.Value = 3 AndAlso Trim(glbAux!cdReferencia.Value) <> "" Then
							glbItemSelect = glbAux!cdReferencia.Value
							glfAux = supRetiraRetorno()
							glfAux2 = glbItemSelect
							glbItemSelect = BuscaDescricao("Cargo", glfAux, "cdCargo", "dsCargo", "")
							meuSQl = BuscaFuncaoCargo(CStr(glfAux), glfAux2)
							' Montando o primeiro segmento.
							glfMovimento(22, UBound6(glfMovimento, 2)) = Mid$("CARGO = " & CStr(glfAux) & "-" & LCase(glbItemSelect) & ",  FUNÇÃO: " & LCase(glfAux2 & "-" & meuSQl), 1, 100)
						End If

						If glbAux!cdTipoMovimentoAto.Value = 5 Then
							glfAux = 0
							glfAux3 = 0
							glfAux4 = 0
							glfAux5 = 0
							glbItemSelect = VerificaCedido(CStr(glbAux!cdMatricula.Value), CShort(glbAux!Sqcontrato.Value), glfMovimento(8, UBound6(glfMovimento, 2)), TrataNulo(glfMovimento(10, UBound6(glfMovimento, 2)), "S"))
							If glbItemSelect = "Sim" Then
								If Trim(glbAux!cdReferencia.Value) <> "" Then
									glfAux = glbAux!cdReferencia.Value
									glfMovimento(22, UBound6(glfMovimento, 2)) = "AFASTADO: "
									If glfAux > 0 Then
										' Aproveitando a Variável
										glbItemSelect = BuscaDescricao("MotivoAfastamento", glfAux, "CdAfastamento", "DsAfastamento", "")
										glfMovimento(22, UBound6(glfMovimento, 2)) = glfMovimento(22, UBound6(glfMovimento, 2)) & CStr(glfAux) & "-" & Trim(LCase(glbItemSelect))
									End If
								End If
							Else
								If Trim(glbAux!cdReferencia.Value) <> "" Then
									glfAux5 = glbAux!cdReferencia.Value
									glfMovimento(22, UBound6(glfMovimento, 2)) = If(glfAux3 = 0, "CEDIDO PARA: ", "CEDIDO DE ")
									If glfAux4 > 0 Then
										' Aproveitando a Variável
										glbItemSelect = BuscaDescricao("EntidadeExterna", glfAux4, "cdEntidade", "NaEntidade", "")
										glfMovimento(22, UBound6(glfMovimento, 2)) = glfMovimento(22, UBound6(glfMovimento, 2)) & CStr(glfAux4) & "-" & LCase(glbItemSelect) & "."
									End If
									If glfAux5 > 0 Then
										' Aproveitando a Variável
										glbItemSelect = BuscaDescricao("MotivoAfastamento", glfAux5, "CdAfastamento", "DsAfastamento", "")
										glfMovimento(22, UBound6(glfMovimento, 2)) = glfMovimento(22, UBound6(glfMovimento, 2)) & " CD.AFAST.:" & CStr(glfAux5) & "-" & Trim(LCase(glbItemSelect))
									End If
								End If
							End If
						End If

						' After column 23 is set, ArrayAnterior receives a copy of columns 1 to
						' 11, 13, 14 and 21 to 24 of the new column; columns 12, 15 to 20 and 25
						' to 31 are not copied.
						glfMovimento(23, UBound6(glfMovimento, 2)) = glbAux!sqMovimento.Value

						'Preenchendo o Array que uso para controlar a troca de Ato.
						ArrayAnterior(1, UBound6(ArrayAnterior, 2)) = glfMovimento(1, UBound6(glfMovimento, 2))
						ArrayAnterior(2, UBound6(ArrayAnterior, 2)) = glfMovimento(2, UBound6(glfMovimento, 2))
						ArrayAnterior(3, UBound6(ArrayAnterior, 2)) = glfMovimento(3, UBound6(glfMovimento, 2))
						ArrayAnterior(4, UBound6(ArrayAnterior, 2)) = glfMovimento(4, UBound6(glfMovimento, 2))
						ArrayAnterior(5, UBound6(ArrayAnterior, 2)) = glfMovimento(5, UBound6(glfMovimento, 2))
						ArrayAnterior(6, UBound6(ArrayAnterior, 2)) = glfMovimento(6, UBound6(glfMovimento, 2))
						ArrayAnterior(7, UBound6(ArrayAnterior, 2)) = glfMovimento(7, UBound6(glfMovimento, 2))
						ArrayAnterior(8, UBound6(ArrayAnterior, 2)) = glfMovimento(8, UBound6(glfMovimento, 2))
						ArrayAnterior(9, UBound6(ArrayAnterior, 2)) = glfMovimento(9, UBound6(glfMovimento, 2))
						ArrayAnterior(10, UBound6(ArrayAnterior, 2)) = glfMovimento(10, UBound6(glfMovimento, 2))
						ArrayAnterior(11, UBound6(ArrayAnterior, 2)) = glfMovimento(11, UBound6(glfMovimento, 2))
						ArrayAnterior(13, UBound6(ArrayAnterior, 2)) = glfMovimento(13, UBound6(glfMovimento, 2))
						ArrayAnterior(14, UBound6(ArrayAnterior, 2)) = glfMovimento(14, UBound6(glfMovimento, 2))
						ArrayAnterior(21, UBound6(ArrayAnterior, 2)) = glfMovimento(21, UBound6(glfMovimento, 2))
						ArrayAnterior(22, UBound6(ArrayAnterior, 2)) = glfMovimento(22, UBound6(glfMovimento, 2))
						ArrayAnterior(23, UBound6(ArrayAnterior, 2)) = glfMovimento(23, UBound6(glfMovimento, 2))
						ArrayAnterior(24, UBound6(ArrayAnterior, 2)) = glfMovimento(24, UBound6(glfMovimento, 2))

						' Advancing here ends the loop once the last record has been appended.
						glbAux.MoveNext()
					Loop
					' The grid's row count is set to glfMovimento's new upper column index, only
					' when extra records were appended.
					trgMovimento.Rows = UBound6(glfMovimento, 2)
				End If
			End If
			' Closes the main recordset whether or not any rows were found.
			glbAux.Close()
		End If
	End Function

End Class
