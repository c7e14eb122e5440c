Option Strict Off
Option Explicit On
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Partial Public Class frmDORVOLIXGera
	Inherits Torravo.GP.frmBase
	
	''' <summary>
	''' Returns 0 on any early exit and True (-1) when all three files were written with the cancel
	''' flag clear. Each stage is nested inside the success test of the one before, so a failed file
	''' open, temp table creation or query skips everything after it. The document key used
	''' throughout is the number, left-padded with zeros to 11 characters, then "/" and a four-digit
	''' year. For example, number "45" of 2019 becomes "00000000045/2019", exactly 16 characters.
	''' </summary>
	Private Function GeraTextoJuridico() As Short
		
		Dim locNrDocumentoLegalAnt As String
		Dim locTpTextoJuridico As Short
		Dim locTempGeraTextoJuridico As String
		Dim locNomeTabelaTempTep As String
		Dim locTempGeraPublicidade As String
		Dim locNomeTabelaWork3 As String
		Dim locNomeTabelaWork2 As String
		Dim locComando As String
		
		locNrDocumentoLegalAnt = ""
		locNomeTabelaTempTep = ""
		locNomeTabelaWork3 = ""
		locNomeTabelaWork2 = ""
		locTempGeraTextoJuridico = ""
		locTempGeraPublicidade = ""
		locComando = ""
		
		pnlAviso.Caption = "Aguarde... Texto Juridico."
		
		GeraTextoJuridico = 0
		
		' TextoJuridico.txt is opened before any staging; when AbreArquivo returns -1 the file
		' could not be opened and nothing else runs.
		locTxtNomeArq = "TextoJuridico.txt"
		
		locNroArquivo = AbreArquivo(locTxtNomeArq)
		
		If Not locNroArquivo = -1 Then
			
			' The hourglass pointer set here is restored only at the end of the full path.
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
			
			LocTotalReg = 0
			
			locTotalGerado = 0
			
			locTempGeraTextoJuridico = ""
			
			' Temporary table names come from the current timer value formatted to six digits.
			' Adding 4 and 14 to the later readings keeps the three names apart even when the
			' timer has not advanced between calls.
			locNomeTabelaTempTep = "TMP" & Format6(Timer6(), "000000", 0, 0)
			
			' CriaTabelaTemp must return True (-1) for Not to give 0. The type 2 tables take the
			' (cdTpTextoJuridico, NrDocumentoLegal, dsCaminhoArquivo) columns used by the inserts
			' below, and the type 3 table takes the nine-column layout.
			If (Not CriaTabelaTemp(2, locNomeTabelaTempTep)) = 0 Then
				
				' locNomeTabelaWork3 collects one row per line of TextoJuridico.txt and
				' Publicidade.txt.
				locNomeTabelaWork3 = "TMP" & Format6(Timer6() + 4, "000000", 0, 0)
				
				If (Not CriaTabelaTemp(3, locNomeTabelaWork3)) = 0 Then
					
					' locNomeTabelaWork2 collects keys of referenced documents, which the third
					' pass fetches and adds to locNomeTabelaWork3.
					locNomeTabelaWork2 = "TMP" & Format6(Timer6() + 14, "000000", 0, 0)
					
					If (Not CriaTabelaTemp(2, locNomeTabelaWork2)) = 0 Then
						
						glbSQL = "SELECT * FROM DocumentoLegal "
						
						' Dates are placed between # signs in month/day/year order, so the period
						' filter is built as a date literal in that form.
						glbSQL = glbSQL & " where dtemissao " & " BETWEEN #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# AND #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#"
						
						' When a selection table name is set, documents listed there are included
						' even if their emission date lies outside the period.
						If Trim(LocNomeTabelaCargoTexto) <> "" Then
							glbSQL = glbSQL & " or exists(select dtAnoDocumentoLegal from " & LocNomeTabelaCargoTexto & " as Wk"
							glbSQL = glbSQL & "          where  wk.DTAnoDocumentoLegal = DocumentoLegal.DTAnoDocumentoLegal"
							glbSQL = glbSQL & "            and  wk.NrDocumentoLegal = DocumentoLegal.NrDocumentoLegal"
							glbSQL = glbSQL & "            and  wk.CdTipoDocumentoLegal = DocumentoLegal.CdTipoDocumentoLegal)"
						End If
						
						' Ordering by year, number and type keeps rows for the same document next
						' to each other, which the consecutive-key check below relies on.
						glbSQL = glbSQL & " ORDER BY DtAnoDocumentoLegal, NrDocumentoLegal, CdTipoDocumentoLegal"
						
						' The Not ... = 0 test passes only when supCreateRecordset returns True;
						' the rows land in snpWk, which is reused for every later read.
						If (Not supCreateRecordset(glbSQL, &H0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynamic, glbPlataforma, snpWk)) = 0 Then
							
							Do While Not snpWk.EOF
								
								LocTotalReg = LocTotalReg + 1
								
								pnlAviso.Caption = "Aguarde...Gerando Texto Jurídico " & CStr(LocTotalReg) & " de " & CStr(snpWk.RecordCount)
								
								' A row whose three reference fields are all positive adds a
								' referenced document to locNomeTabelaWork2, typed by
								' cdTipoDocumentoEdital, with a single space as its path.
								If snpWk.Fields("cdTipoDocumentoEdital").Value > 0 And snpWk.Fields("NrDocumentoEdital").Value > 0 And snpWk.Fields("DtAnoDocumentoEdital").Value > 0 Then
									glbSQL = "INSERT INTO " & locNomeTabelaWork2 & " (cdTpTextoJuridico, NrDocumentoLegal, dsCaminhoArquivo) VALUES ("
									glbSQL = glbSQL & snpWk.Fields("cdTipoDocumentoEdital").Value & ", "
									' This key joins the current row's NrDocumentoLegal with
									' DtAnoDocumentoEdital, in the same 11-digit-plus-year layout
									' as the main key.
									locNrDocumentoLegalAnt = String6(11 - Len6(Mid(RTrim(CStr(snpWk.Fields("NrDocumentoLegal").Value)), 1, 11)), "0") & Mid(Trim(CStr(snpWk.Fields("NrDocumentoLegal").Value)), 1, 11) & "/" & Format6(snpWk.Fields("DtAnoDocumentoEdital").Value, "0000", 0, 0)
									glbSQL = glbSQL & """" & locNrDocumentoLegalAnt & """" & ", "
									glbSQL = glbSQL & """" & Space(1) & """" & ")"
									' A failed insert returns 0 at once; none of the later stages
									' run.
									If Not supCreateRecordset(glbSQL, &H0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.snpSnapshot, glbPlataforma) Then
										Exit Function
									End If
								End If
								
								' The legal document type is mapped to a text type through
								' DORVOLIXTxtJurDoctoLegal; Val turns an empty or non-numeric
								' result into 0.
								locTpTextoJuridico = Val(BuscaDescricaoTabela("DORVOLIXTxtJurDoctoLegal", snpWk.Fields("CdTipoDocumentoLegal").Value, "CdTipoDocumentoLegal", "cdTpTextoJuridico", True))
								
								locNrDocumentoLegalAnt = String6(11 - Len6(Mid(RTrim(CStr(snpWk.Fields("NrDocumentoLegal").Value)), 1, 11)), "0") & Mid(Trim(CStr(snpWk.Fields("NrDocumentoLegal").Value)), 1, 11) & "/" & Format6(snpWk.Fields("DtAnoDocumentoLegal").Value, "0000", 0, 0)
								
								' Only the last key written is remembered, so a row is skipped
								' only when it repeats the previous row's type and key.
								' locTempGeraTextoJuridico is empty before the first row, which
								' lets that row through.
								If Not (CStr(locTpTextoJuridico) & locNrDocumentoLegalAnt = locTempGeraTextoJuridico And locTempGeraTextoJuridico <> "") Then
									
									locTempGeraTextoJuridico = CStr(locTpTextoJuridico) & locNrDocumentoLegalAnt
									
									' Each value is sent as a double-quoted literal padded to a
									' fixed width, so concatenating the stored columns later
									' rebuilds a fixed-width line.
									locComando = "INSERT INTO " & locNomeTabelaWork3 & " (tpTexto, nrTexto,cdNatureza, dsEmenta, inLei, nrLei, dtLei, DtPublicacao, CdTipoPublicacao) VALUES ("
									
									locComando = locComando & """" & Format6(locTpTextoJuridico, "00", 0, 0) & """" & ","
									' nrTexto is cut or space-padded to 16 characters; a
									' 16-character key is copied unchanged.
									If Len6(locNrDocumentoLegalAnt) >= 16 Then
										locComando = locComando & """" & Mid(locNrDocumentoLegalAnt, 1, 16) & """" & ","
									Else
										locComando = locComando & """" & Trim(locNrDocumentoLegalAnt) & Space(16 - Len6(Trim(locNrDocumentoLegalAnt))) & """" & ","
									End If
									
									'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
									If IsNull(snpWk.Fields("cdNaturezaDocumentoLegal").Value) Then
										' A null nature becomes "00". Otherwise the code is mapped
										' through DORVOLIXNaturezaTextoJuridico and formatted to
										' two digits.
										locComando = locComando & """" & "00" & """" & ","
									Else
										glbItemSelect = Val(BuscaDescricaoTabela("DORVOLIXNaturezaTextoJuridico", snpWk.Fields("cdNaturezaDocumentoLegal").Value, "cdNaturezaDocumentoLegal", "cdTipoNaturezaTextoJuridico", True))
										locComando = locComando & """" & Format6(glbItemSelect, "00", 0, 0) & """" & ","
									End If
									
									' The summary keeps its first 255 characters, goes through
									' TiraEnter and is padded with spaces to 255. The padding
									' counts the text before supDuplicaAspas doubles its quotes,
									' because the doubling only escapes the literal and the stored
									' value keeps its own length. An empty summary becomes 255
									' spaces.
									If Trim(snpWk.Fields("DsDocumentoLegal").Value) <> "" Then
										glbItemSelect = Trim(Mid(snpWk.Fields("DsDocumentoLegal").Value, 1, 255))
										glbItemSelect = TiraEnter(glbItemSelect)
										If Len6(glbItemSelect) >= 255 Then
											locComando = locComando & """" & supDuplicaAspas(glbItemSelect) & """" & ","
										Else
											locComando = locComando & """" & supDuplicaAspas(glbItemSelect) & Space(255 - Len6(glbItemSelect)) & """" & ","
										End If
									Else
										locComando = locComando & """" & Space(255) & """" & ","
									End If
									
									' inLei is written as "S".
									locComando = locComando & """" & "S" & """" & ","
									
									' Looks up the referenced document by its number, year and
									' type; with no recordset argument given, the result is read
									' from glbSnapShot.
									glbSQL = "SELECT nrDocumentoLegal, dtAnoDocumentolegal, DtEmissao FROM DocumentoLegal"
									glbSQL = glbSQL & " WHERE nrDocumentoLegal = " & """" & supDuplicaAspas(CStr(snpWk.Fields("NrDocumentoEdital").Value)) & """"
									glbSQL = glbSQL & " AND dtAnoDocumentoLegal = " & snpWk.Fields("DtAnoDocumentoEdital").Value
									glbSQL = glbSQL & " AND CdTipoDocumentoLegal = " & snpWk.Fields("cdTipoDocumentoEdital").Value
									
									' If the lookup fails or finds nothing, nrLei and dtLei become
									' 16 and 8 spaces so the record width stays the same.
									' Otherwise they hold the referenced document's key and its
									' emission date as yyyymmdd.
									If Not supCreateRecordset(glbSQL, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynamic, glbPlataforma) Then
										locComando = locComando & """" & Space(16) & """" & ","
										
										locComando = locComando & """" & Space(8) & """" & ","
									Else
										If Not glbSnapShot.EOF Then
											glbItemSelect = String6(11 - Len6(Mid(RTrim(CStr(glbSnapShot.Fields("NrDocumentoLegal").Value)), 1, 11)), "0") & Mid(Trim(CStr(glbSnapShot.Fields("NrDocumentoLegal").Value)), 1, 11) & "/" & Format6(glbSnapShot.Fields("DtAnoDocumentoLegal").Value, "0000", 0, 0)
											If Len6(Trim(CStr(glbItemSelect))) >= 16 Then
												locComando = locComando & """" & Mid(CStr(glbItemSelect), 1, 16) & """" & ","
											Else
												locComando = locComando & """" & Trim(CStr(glbItemSelect)) & Space(16 - Len6(Trim(CStr(glbItemSelect)))) & """" & ","
											End If
											locComando = locComando & """" & Format6(glbSnapShot.Fields("dtemissao").Value, "yyyymmdd", 0, 0) & """" & ","
										Else
											locComando = locComando & """" & Space(16) & """" & ","
											locComando = locComando & """" & Space(8) & """" & ","
										End If
										' glbSnapShot is closed only on this branch, where the
										' lookup succeeded.
										glbSnapShot.Close()
									End If
									
									' The publication date is written as yyyymmdd, or as 8 spaces
									' when the value is not a date.
									If IsDate6(snpWk.Fields("DtPublicacao").Value) Then
										locComando = locComando & """" & Format6(snpWk.Fields("DtPublicacao").Value, "yyyymmdd", 0, 0) & """" & ","
									Else
										locComando = locComando & """" & Space(8) & """" & ","
									End If
									
									' CdTipoPublicacao is not part of the TextoJuridico.txt line;
									' it feeds the media-code lookup for Publicidade.txt.
									locComando = locComando & """" & Format6(snpWk.Fields("cdTipoPUblicacao").Value, "00", 0, 0) & """" & ")"
									
									If Not supCreateRecordset(locComando, &H0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.snpSnapshot, glbPlataforma) Then
										Exit Function
									End If
									
									' Rows with a non-blank file path also go to
									' locNomeTabelaTempTep, keyed by text type and document key,
									' to feed ArquivoTexto.txt.
									If Trim(snpWk.Fields("dsCaminhoArquivo").Value) <> "" Then
										glbSQL = "INSERT INTO " & locNomeTabelaTempTep & " (cdTpTextoJuridico, NrDocumentoLegal, dsCaminhoArquivo) VALUES ("
										
										glbSQL = glbSQL & CStr(locTpTextoJuridico) & ", "
										
										glbSQL = glbSQL & """" & supDuplicaAspas(locNrDocumentoLegalAnt) & """" & ", "
										
										glbSQL = glbSQL & """" & supDuplicaAspas(CStr(snpWk.Fields("dsCaminhoArquivo").Value)) & """" & ")"
										
										If Not supCreateRecordset(glbSQL, &H0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.snpSnapshot, glbPlataforma) Then
											Exit Function
										End If
									End If
								End If
								
								snpWk.MoveNext()
							Loop 
							
							' A second pass over the same recordset repeats the inserts after
							' clearing the last-key memory. Rows identical to those of the first
							' pass collapse when the tables are later read with SELECT DISTINCT.
							locTempGeraTextoJuridico = ""
							
							' MoveFirst is skipped on an empty recordset, where the loop ends at
							' once.
							If snpWk.RecordCount > 0 Then
								snpWk.MoveFirst()
							End If
							
							Do While Not snpWk.EOF
								
								locTpTextoJuridico = Val(BuscaDescricaoTabela("DORVOLIXTxtJurDoctoLegal", snpWk.Fields("CdTipoDocumentoLegal").Value, "CdTipoDocumentoLegal", "cdTpTextoJuridico", True))
								
								locNrDocumentoLegalAnt = String6(11 - Len6(Mid(RTrim(CStr(snpWk.Fields("NrDocumentoLegal").Value)), 1, 11)), "0") & Mid(Trim(CStr(snpWk.Fields("NrDocumentoLegal").Value)), 1, 11) & "/" & Format6(snpWk.Fields("DtAnoDocumentoLegal").Value, "0000", 0, 0)
								
								If Not (CStr(locTpTextoJuridico) & locNrDocumentoLegalAnt = locTempGeraTextoJuridico And locTempGeraTextoJuridico <> "") Then
									
									locTempGeraTextoJuridico = CStr(locTpTextoJuridico) & locNrDocumentoLegalAnt
									
									locComando = "INSERT INTO " & locNomeTabelaWork3 & " (tpTexto, nrTexto,cdNatureza, dsEmenta, inLei, nrLei, dtLei, DtPublicacao, CdTipoPublicacao) VALUES ("
									
									locComando = locComando & """" & Format6(locTpTextoJuridico, "00", 0, 0) & """" & ","
									If Len6(locNrDocumentoLegalAnt) >= 16 Then
										locComando = locComando & """" & Mid(locNrDocumentoLegalAnt, 1, 16) & """" & ","
									Else
										locComando = locComando & """" & Trim(locNrDocumentoLegalAnt) & Space(16 - Len6(Trim(locNrDocumentoLegalAnt))) & """" & ","
									End If
									
									' In this pass the nature is looked up without the null check
									' made in the first pass.
									glbItemSelect = Val(BuscaDescricaoTabela("DORVOLIXNaturezaTextoJuridico", snpWk.Fields("cdNaturezaDocumentoLegal").Value, "cdNaturezaDocumentoLegal", "cdTipoNaturezaTextoJuridico", True))
									locComando = locComando & """" & Format6(glbItemSelect, "00", 0, 0) & """" & ","
									
									If Trim(snpWk.Fields("DsDocumentoLegal").Value) <> "" Then
										glbItemSelect = Trim(Mid(snpWk.Fields("DsDocumentoLegal").Value, 1, 255))
										glbItemSelect = TiraEnter(glbItemSelect)
										If Len6(glbItemSelect) >= 255 Then
											locComando = locComando & """" & supDuplicaAspas(glbItemSelect) & """" & ","
										Else
											locComando = locComando & """" & supDuplicaAspas(glbItemSelect) & Space(255 - Len6(glbItemSelect)) & """" & ","
										End If
									Else
										locComando = locComando & """" & Space(255) & """" & ","
									End If
									
									locComando = locComando & """" & "S" & """" & ","
									
									glbSQL = "SELECT nrDocumentoLegal, DtAnoDocumentoLegal, DtEmissao FROM DocumentoLegal"
									glbSQL = glbSQL & " WHERE nrDocumentoLegal = " & """" & supDuplicaAspas(CStr(snpWk.Fields("NrDocumentoEdital").Value)) & """"
									glbSQL = glbSQL & " AND dtAnoDocumentoLegal = " & snpWk.Fields("DtAnoDocumentoEdital").Value
									glbSQL = glbSQL & " AND CdTipoDocumentoLegal = " & snpWk.Fields("cdTipoDocumentoEdital").Value
									
									If Not supCreateRecordset(glbSQL, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynamic, glbPlataforma) Then
										locComando = locComando & """" & Space(16) & """" & ","
										
										locComando = locComando & """" & Space(8) & """" & ","
									Else
										If Not glbSnapShot.EOF Then
											glbItemSelect = String6(11 - Len6(Mid(RTrim(CStr(glbSnapShot.Fields("NrDocumentoLegal").Value)), 1, 11)), "0") & Mid(Trim(CStr(glbSnapShot.Fields("NrDocumentoLegal").Value)), 1, 11) & "/" & Format6(glbSnapShot.Fields("DtAnoDocumentoLegal").Value, "0000", 0, 0)
											If Len6(Trim(CStr(glbItemSelect))) >= 16 Then
												locComando = locComando & """" & Mid(CStr(glbItemSelect), 1, 16) & """" & ","
											Else
												locComando = locComando & """" & Trim(CStr(glbItemSelect)) & Space(16 - Len6(Trim(CStr(glbItemSelect)))) & """" & ","
											End If
											locComando = locComando & """" & Format6(glbSnapShot.Fields("dtemissao").Value, "yyyymmdd", 0, 0) & """" & ","
										Else
											locComando = locComando & """" & Space(16) & """" & ","
											locComando = locComando & """" & Space(8) & """" & ","
										End If
										glbSnapShot.Close()
									End If
									
									If IsDate6(snpWk.Fields("DtPublicacao").Value) Then
										locComando = locComando & """" & Format6(snpWk.Fields("DtPublicacao").Value, "yyyymmdd", 0, 0) & """" & ","
									Else
										locComando = locComando & """" & Space(8) & """" & ","
									End If
									
									locComando = locComando & """" & Format6(snpWk.Fields("cdTipoPUblicacao").Value, "00", 0, 0) & """" & ")"
									
									If Not supCreateRecordset(locComando, &H0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.snpSnapshot, glbPlataforma) Then
										Exit Function
									End If
									
									If Trim(snpWk.Fields("dsCaminhoArquivo").Value) <> "" Then
										glbSQL = "INSERT INTO " & locNomeTabelaTempTep & " (cdTpTextoJuridico, NrDocumentoLegal, dsCaminhoArquivo) VALUES ("
										
										glbSQL = glbSQL & CStr(locTpTextoJuridico) & ", "
										
										glbSQL = glbSQL & """" & supDuplicaAspas(locNrDocumentoLegalAnt) & """" & ", "
										
										glbSQL = glbSQL & """" & supDuplicaAspas(CStr(snpWk.Fields("dsCaminhoArquivo").Value)) & """" & ")"
										
										If Not supCreateRecordset(glbSQL, &H0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.snpSnapshot, glbPlataforma) Then
											Exit Function
										End If
									End If
								End If
								
								snpWk.MoveNext()
							Loop 
							
							snpWk.Close()
							
							' In the third pass, each distinct referenced-document key from
							' locNomeTabelaWork2 is fetched in full and added to
							' locNomeTabelaWork3.
							glbSQL = "SELECT DISTINCT * FROM " & locNomeTabelaWork2 & " ORDER BY NrDocumentoLegal "
							
							If (Not supCreateRecordset(glbSQL, &H0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.snpDynamic, glbPlataforma, snpWk)) = 0 Then
								
								Do While Not snpWk.EOF
									
									glbSQL = "SELECT * FROM DocumentoLegal"
									' The key is split at "/". The part before it, still
									' zero-padded, is compared as the document number, and Val of
									' the part after it gives the year. For example,
									' "00000000045/2019" gives number "00000000045" and year 2019.
									' Here cdTpTextoJuridico holds the cdTipoDocumentoEdital value
									' stored in the first pass.
									glbSQL = glbSQL & " WHERE nrDocumentoLegal = " & """" & supDuplicaAspas(Mid(snpWk.Fields("NrDocumentoLegal").Value, 1, InStr(snpWk.Fields("NrDocumentoLegal").Value, "/") - 1)) & """"
									glbSQL = glbSQL & " AND dtAnoDocumentoLegal = " & Val(Mid(snpWk.Fields("NrDocumentoLegal").Value, InStr(snpWk.Fields("NrDocumentoLegal").Value, "/") + 1, Len6(snpWk.Fields("NrDocumentoLegal").Value)))
									glbSQL = glbSQL & " AND CdTipoDocumentoLegal = " & snpWk.Fields("cdTpTextoJuridico").Value
									
									' The result of this call is not checked; the code goes
									' straight on to read snpWk2.
									If Not supCreateRecordset(glbSQL, &H0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynamic, glbPlataforma, snpWk2) Then
									End If
									
									If Not snpWk2.EOF Then
										
										' Type, key, nature, summary and publication fields are
										' built as in the first pass. nrLei and dtLei are always
										' blank here, because a referenced document's own
										' reference is not looked up.
										locTpTextoJuridico = Val(BuscaDescricaoTabela("DORVOLIXTxtJurDoctoLegal", snpWk2.Fields("CdTipoDocumentoLegal").Value, "CdTipoDocumentoLegal", "cdTpTextoJuridico", True))
										
										locNrDocumentoLegalAnt = String6(11 - Len6(Mid(RTrim(CStr(snpWk2.Fields("NrDocumentoLegal").Value)), 1, 11)), "0") & Mid(Trim(CStr(snpWk2.Fields("NrDocumentoLegal").Value)), 1, 11) & "/" & Format6(snpWk2.Fields("DtAnoDocumentoLegal").Value, "0000", 0, 0)
										
										locComando = "INSERT INTO " & locNomeTabelaWork3 & " (tpTexto, nrTexto,cdNatureza, dsEmenta, inLei, nrLei, dtLei, DtPublicacao, CdTipoPublicacao) VALUES ("
										
										locComando = locComando & """" & Format6(locTpTextoJuridico, "00", 0, 0) & """" & ","
										If Len6(locNrDocumentoLegalAnt) >= 16 Then
											locComando = locComando & """" & Mid(locNrDocumentoLegalAnt, 1, 16) & """" & ","
										Else
											locComando = locComando & """" & Trim(locNrDocumentoLegalAnt) & Space(16 - Len6(Trim(locNrDocumentoLegalAnt))) & """" & ","
										End If
										
										'UPGRADE_WARNING: Use of Null/IsNull() detected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
										If IsNull(snpWk2.Fields("cdNaturezaDocumentoLegal").Value) Then
											locComando = locComando & """" & "00" & """" & ","
										Else
											glbItemSelect = Val(BuscaDescricaoTabela("DORVOLIXNaturezaTextoJuridico", snpWk2.Fields("cdNaturezaDocumentoLegal").Value, "cdNaturezaDocumentoLegal", "cdTipoNaturezaTextoJuridico", True))
											locComando = locComando & """" & Format6(glbItemSelect, "00", 0, 0) & """" & ","
										End If
										
										If Trim(snpWk2.Fields("DsDocumentoLegal").Value) <> "" Then
											glbItemSelect = Trim(Mid(snpWk2.Fields("DsDocumentoLegal").Value, 1, 255))
											glbItemSelect = TiraEnter(glbItemSelect)
											If Len6(glbItemSelect) >= 255 Then
												locComando = locComando & """" & supDuplicaAspas(glbItemSelect) & """" & ","
											Else
												locComando = locComando & """" & supDuplicaAspas(glbItemSelect) & Space(255 - Len6(glbItemSelect)) & """" & ","
											End If
										Else
											locComando = locComando & """" & Space(255) & """" & ","
										End If
										
										locComando = locComando & """" & "S" & """" & ","
										
										locComando = locComando & """" & Space(16) & """" & ","
										
										locComando = locComando & """" & Space(8) & """" & ","
										
										If IsDate6(snpWk2.Fields("DtPublicacao").Value) Then
											locComando = locComando & """" & Format6(snpWk2.Fields("DtPublicacao").Value, "yyyymmdd", 0, 0) & """" & ","
										Else
											locComando = locComando & """" & Space(8) & """" & ","
										End If
										
										locComando = locComando & """" & Format6(snpWk2.Fields("cdTipoPUblicacao").Value, "00", 0, 0) & """" & ")"
										
										If Not supCreateRecordset(locComando, &H0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.snpSnapshot, glbPlataforma) Then
											Exit Function
										End If
										
									End If
									
									' snpWk2 is closed whether or not a row was found.
									snpWk2.Close()
									
									snpWk.MoveNext()
								Loop 
								
								snpWk.Close()
								
								' TextoJuridico.txt is written from the distinct
								' locNomeTabelaWork3 rows; sorting on the leading columns puts the
								' lines in text type and key order.
								glbSQL = "SELECT DISTINCT * FROM " & locNomeTabelaWork3 & " ORDER BY tpTexto, nrTexto,cdNatureza, dsEmenta, inLei, nrLei, dtLei"
								
								If (Not supCreateRecordset(glbSQL, &H0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.snpDynamic, glbPlataforma, snpWk)) = 0 Then
									
									Do While Not snpWk.EOF
										
										' Cancelling ends this loop, but the later files are still
										' opened and written.
										If locCancela <> 0 Then
											Exit Do
										End If
										
										' The line joins tpTexto, nrTexto, cdNatureza, dsEmenta,
										' inLei, nrLei and dtLei. When each column comes back at
										' its inserted width, this gives 2+16+2+255+1+16+8 = 300
										' characters.
										locRegistro = snpWk.Fields("tpTexto").Value & snpWk.Fields("nrTexto").Value & snpWk.Fields("cdNatureza").Value & snpWk.Fields("dsEmenta").Value & snpWk.Fields("inLei").Value & snpWk.Fields("nrLei").Value
										
										' An empty dtLei is replaced with 8 spaces so the line
										' keeps its length.
										If snpWk.Fields("dtLei").Value = "" Then
											locRegistro = locRegistro & Space(8)
										Else
											locRegistro = locRegistro & snpWk.Fields("dtLei").Value
										End If
										
										FilePrintLine6(1, locRegistro)
										
										' locTotalGerado counts TextoJuridico.txt lines only, and
										' later decides whether locUltimoGerado is set.
										locTotalGerado = locTotalGerado + 1
										
										snpWk.MoveNext()
									Loop 
									
									snpWk.Close()
									
									' The first file is closed before locNroArquivo is reused for
									' ArquivoTexto.txt.
									FileClose6(locNroArquivo)
									
									pnlAviso.Caption = "Aguarde... Gerando Arquivo Texto."
									
									LocTotalReg = 0
									
									locTxtNomeArq = "ArquivoTexto.txt"
									
									' A -1 from AbreArquivo here skips the remaining file and all
									' of the cleanup.
									locNroArquivo = AbreArquivo(locTxtNomeArq)
									
									If Not locNroArquivo = -1 Then
										
										' ArquivoTexto.txt lists each distinct (type, key, path)
										' row from locNomeTabelaTempTep.
										glbSQL = "SELECT DISTINCT * FROM " & locNomeTabelaTempTep & " ORDER BY cdTpTextoJuridico, NrDocumentoLegal, dsCaminhoArquivo"
										
										If (Not supCreateRecordset(glbSQL, &H0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.snpDynamic, glbPlataforma, snpWk)) = 0 Then
											
											Do While Not snpWk.EOF
												
												LocTotalReg = LocTotalReg + 1
												
												pnlAviso.Caption = "Aguarde...Gerando Arquivo Texto " & CStr(LocTotalReg) & " de " & CStr(snpWk.RecordCount)
												
												If locCancela <> 0 Then
													Exit Do
												End If
												
												' The line holds the two-digit type, the key cut or
												' padded to 16, and the trimmed path cut or padded
												' to 100, then goes through TiraEnter and gets a
												' closing "99". A 120-character path keeps only its
												' first 100 characters.
												locRegistro = Format6(snpWk.Fields("cdTpTextoJuridico").Value, "00", 0, 0)
												If Len6(Trim(snpWk.Fields("NrDocumentoLegal").Value)) >= 16 Then
													locRegistro = locRegistro & Mid(snpWk.Fields("NrDocumentoLegal").Value, 1, 16)
												Else
													locRegistro = locRegistro & Trim(snpWk.Fields("NrDocumentoLegal").Value) & Space(16 - Len6(Trim(snpWk.Fields("NrDocumentoLegal").Value)))
												End If
												
												If Len6(Trim(snpWk.Fields("dsCaminhoArquivo").Value)) >= 100 Then
													locRegistro = locRegistro & Mid(Trim(snpWk.Fields("dsCaminhoArquivo").Value), 1, 100)
												Else
													locRegistro = locRegistro & Trim(snpWk.Fields("dsCaminhoArquivo").Value) & Space(100 - Len6(Trim(snpWk.Fields("dsCaminhoArquivo").Value)))
												End If
												
												locRegistro = TiraEnter(locRegistro)
												
												locRegistro = locRegistro & "99"
												
												FilePrintLine6(1, locRegistro)
												
												snpWk.MoveNext()
											Loop 
											
											snpWk.Close()
											
											FileClose6(locNroArquivo)
											
											pnlAviso.Caption = "Aguarde... Gerando Arquivo Publicidade."
											
											LocTotalReg = 0
											
											locTxtNomeArq = "Publicidade.txt"
											
											locNroArquivo = AbreArquivo(locTxtNomeArq)
											
											If Not locNroArquivo = -1 Then
												
												' Publicidade.txt reads the same distinct
												' locNomeTabelaWork3 rows, ordered so that rows for
												' one text and publication date are adjacent.
												glbSQL = "SELECT DISTINCT * FROM " & locNomeTabelaWork3
												glbSQL = glbSQL & " ORDER BY tpTexto, nrTexto, dtPublicacao"
												
												If (Not supCreateRecordset(glbSQL, &H0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.snpDynamic, glbPlataforma, snpWk)) = 0 Then
													
													locTempGeraPublicidade = ""
													
													locContador = 0
													
													Do While Not snpWk.EOF
														
														LocTotalReg = LocTotalReg + 1
														
														pnlAviso.Caption = "Aguarde...Gerando Arquivo Publicidade " & CStr(LocTotalReg) & " de " & CStr(snpWk.RecordCount)
														
														If locCancela <> 0 Then
															Exit Do
														End If
														
														' locContador numbers rows that share tpTexto,
														' nrTexto and DtPublicacao with the previous row.
														' Three such rows in a row get 01, 02 and 03, and a
														' new combination restarts at 01. DISTINCT compares
														' every column, so rows that differ only elsewhere,
														' such as in CdTipoPublicacao, are counted
														' separately. A count past 99 is written with three
														' digits by the "00" format.
														If snpWk.Fields("tpTexto").Value & snpWk.Fields("nrTexto").Value & snpWk.Fields("DtPublicacao").Value = locTempGeraPublicidade And locTempGeraPublicidade <> "" Then
															locContador = locContador + 1
														Else
															locContador = 1
															locTempGeraPublicidade = snpWk.Fields("tpTexto").Value & snpWk.Fields("nrTexto").Value & snpWk.Fields("DtPublicacao").Value
														End If
														
														' The line holds tpTexto, nrTexto, DtPublicacao, the
														' two-digit counter, the two-digit media code found
														' from cdTipoPUblicacao, 100 spaces and "N".
														locRegistro = snpWk.Fields("tpTexto").Value
														
														locRegistro = locRegistro & snpWk.Fields("nrTexto").Value
														locRegistro = locRegistro & snpWk.Fields("DtPublicacao").Value
														locRegistro = locRegistro & Format6(locContador, "00", 0, 0)
														
														glbItemSelect = BuscaDescricaoTabela("DORVOLIXTipoPublicacao", snpWk.Fields("cdTipoPUblicacao").Value, "CdTipoPublicacao", "cdMeioComunicacao", True)
														
														' A non-numeric or missing media code from
														' DORVOLIXTipoPublicacao is written as "00".
														If IsNumeric6(glbItemSelect) Then
															locRegistro = locRegistro & Format6(glbItemSelect, "00", 0, 0)
														Else
															locRegistro = locRegistro & "00"
														End If
														
														locRegistro = locRegistro & Space(100)
														
														locRegistro = locRegistro & "N"
														
														locRegistro = TiraEnter(locRegistro)
														
														FilePrintLine6(1, locRegistro)
														
														snpWk.MoveNext()
													Loop 
													
													snpWk.Close()
													
													FileClose6(locNroArquivo)
													
													' Cleanup also runs after a cancel, because the
													' loops only exit early; the three staging tables
													' are dropped here.
													ExcluiTabelaTemp(locNomeTabelaTempTep)
													ExcluiTabelaTemp(locNomeTabelaWork3)
													ExcluiTabelaTemp(locNomeTabelaWork2)
													
													' Dropping the selection table ignores any failure.
													glbSQL = "Drop Table " & LocNomeTabelaCargoTexto
													If Not supCreateRecordset(glbSQL, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma) Then
													End If
													
													' The pointer is restored only on this path.
													Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
													
													' By now locTxtNomeArq holds "Publicidade.txt", so
													' that is the name stored in locUltimoGerado when
													' any TextoJuridico.txt line was written.
													If CDbl(locTotalGerado) > 0 Then
														locUltimoGerado = locTxtNomeArq
													End If
													
													' The result is True only when the cancel flag is
													' not set; a cancelled run still leaves the partly
													' written files and returns 0.
													If Not locCancela Then
														GeraTextoJuridico = True
													End If
												End If
											End If
										End If
									End If
								End If
							End If
						End If
					End If
				End If
			End If
		End If
		
	End Function
End Class
