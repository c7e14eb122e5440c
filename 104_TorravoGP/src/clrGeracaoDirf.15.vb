' Builds the header lines of the Dirf output file from a layout recordset and handles the form
' events that choose between a first and a rectifying declaration. optPrimeira_Enter loads
' snpInstalacaoDirf for the base year and sets glfNrBytesRegistro from the chosen format.
' MontaLinhaHeader reads both, so they must be set before it runs. The option handlers enable
' mskNrRecibo only for a rectification with a base year after 2001. That is the same condition
' under which MontaLinhaHeader writes the receipt number into the header.
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports GPLIB
Imports SUControls
Imports SULibrary

Partial Public Class clrGeracaoDirf
    Inherits SUControlador

    ''' <summary>
    ''' Declared WithEvents so its Enter and Leave handlers fire, and so optPrimeira_Leave can test
    ''' whether focus is moving to it.
    ''' </summary>
    Public WithEvents optRetificacao As ISUOptionButton

	''' <summary>
	''' Walks snpFormatacaoHeader, grouping consecutive rows by nrLinha. Each group becomes one
	''' output line, built as an array of single characters indexed by column. Each row writes
	''' nrTamanhoCampo characters starting at nrColuna. The finished line is written to file number
	''' 1, which must already be open, and glfGerouHeader is then set.
	''' </summary>
	Private Sub MontaLinhaHeader(ByVal PCgc As Double)

		Dim lvContador As Short
		Dim lvPosicao As Short
		Dim lvCount2 As Short
		Dim lvLinha As Short
		Dim lvTamanho As Short
		Dim lvTexto As String
		Dim lvReferencia As String
		lvTexto = ""
		snpFormatacaoHeader.MoveFirst()
		Do While Not snpFormatacaoHeader.EOF
			lvLinha = snpFormatacaoHeader.Fields("nrLinha").Value
			' Holds one character per column, from index 0 to glfNrBytesRegistro. Columns that no
			' row fills stay Nothing and add nothing when the line is joined.
			Dim lvCampos(glfNrBytesRegistro) As String
			Do While lvLinha = snpFormatacaoHeader.Fields("nrLinha").Value
				lvTexto = ""
				Select Case snpFormatacaoHeader.Fields("cdCampo").Value
					Case 9003 '-- Zeros
						lvPosicao = snpFormatacaoHeader.Fields("nrColuna").Value
						lvTamanho = snpFormatacaoHeader.Fields("nrTamanhoCampo").Value
						For lvContador = 1 To lvTamanho
							lvCampos(lvPosicao) = "0"
							lvPosicao = lvPosicao + 1
						Next 
					Case 9004 '-- Branco
						lvPosicao = snpFormatacaoHeader.Fields("nrColuna").Value
						lvTamanho = snpFormatacaoHeader.Fields("nrTamanhoCampo").Value
						For lvContador = 1 To lvTamanho
							lvCampos(lvPosicao) = " "
							lvPosicao = lvPosicao + 1
						Next 
					' Each occurrence consumes the next value of the shared glfNumeroSequencial.
					' The number is right-aligned and zero-padded with the same rule used for
					' numeric fields below.
					Case 9006 '-- Numero Sequencial
						glfNumeroSequencial = glfNumeroSequencial + 1
						lvPosicao = snpFormatacaoHeader.Fields("nrColuna").Value
						lvTexto = Trim(Str6(glfNumeroSequencial))
						lvCount2 = 0
						For lvContador = 1 To snpFormatacaoHeader.Fields("nrTamanhoCampo").Value
							' Pads with zeros while the remaining text is shorter than the
							' remaining width. For width 5 and text "42", the first three passes
							' write "0" and the last two write "4" and "2", giving "00042". A
							' longer text keeps its leftmost characters.
							If Len6(lvTexto) - 1 < snpFormatacaoHeader.Fields("nrTamanhoCampo").Value - lvContador Then
								lvCampos(lvPosicao) = "0"
							Else
								lvCount2 = lvCount2 + 1
								lvCampos(lvPosicao) = Mid(lvTexto, lvCount2, 1)
							End If
							lvPosicao = lvPosicao + 1
						Next 
					Case 9008 '-- Descricao do Campo com tratamento
						lvTexto = funTiraAcentuacao(Trim(UCase(snpFormatacaoHeader.Fields("dsCampo").Value)))
						lvPosicao = snpFormatacaoHeader.Fields("nrColuna").Value
						For lvContador = 1 To snpFormatacaoHeader.Fields("nrTamanhoCampo").Value
							lvCampos(lvPosicao) = Mid(snpFormatacaoHeader.Fields("dsCampo").Value, lvContador, 1)
							lvPosicao = lvPosicao + 1
						Next 
					Case 9999 '-- Descricao do Campo
						lvTexto = funTiraAcentuacao(Trim(UCase(snpFormatacaoHeader.Fields("dsCampo").Value)))
						lvTexto = Trim(LimpaDados(lvTexto, 1))
						lvPosicao = snpFormatacaoHeader.Fields("nrColuna").Value
						For lvContador = 1 To snpFormatacaoHeader.Fields("nrTamanhoCampo").Value
							lvCampos(lvPosicao) = Mid(snpFormatacaoHeader.Fields("dsCampo").Value, lvContador, 1)
							lvPosicao = lvPosicao + 1
						Next 
					Case 9010 '-- Ano Base
						If snpFormatacaoHeader.Fields("nrTamanhoCampo").Value = 2 Then
							lvCampos(lvPosicao) = Mid(mskdtAnoBase.Text, 3, 2)
						Else
							If snpFormatacaoHeader.Fields("nrTamanhoCampo").Value = 4 Then lvCampos(lvPosicao) = Mid(mskdtAnoBase.Text, 1, 4)
						End If
					Case 9011 '-- Nome do Arquivo
						lvTexto = UCase(Trim(glfTxtNomeArq))
						lvCount2 = 0
						For lvContador = 1 To snpFormatacaoHeader.Fields("nrTamanhoCampo").Value
							If Len6(lvTexto) - 1 < snpFormatacaoHeader.Fields("nrTamanhoCampo").Value - lvContador Then
								lvCampos(lvPosicao) = " "
							Else
								lvCount2 = lvCount2 + 1
								lvCampos(lvPosicao) = Mid(lvTexto, lvCount2, 1)
							End If
							lvPosicao = lvPosicao + 1
						Next 
					Case 214 '-- EnrInscricao
						' Takes the first 8 digits of the 14-digit EnrInscricao and appends
						' FnrInscricao as 6 digits. For example, 12345678000199 and 199 give
						' "12345678" & "000199".
						lvTexto = Mid(Format6(snpEmpresa.Fields("EnrInscricao").Value, "00000000000000", 0, 0), 1, 8) & Format6(snpEmpresa.Fields("FnrInscricao").Value, "000000", 0, 0)
					Case 215 '-- Codigo do Grupo
						lvTexto = PCgc
					Case 304 '-- tpInscricao
						' A tpInscricao of 4 maps to "1"; every other value maps to "2".
						If snpEmpresa.Fields("tpInscricao").Value = 4 Then
							lvTexto = "1"
						Else
							lvTexto = "2"
						End If
					Case Else
						' funBuscaCampo returns a reference whose part after the first dot, up to
						' 30 characters, names the snpEmpresa column. With no dot, InStr returns 0
						' and the whole string is used.
						lvReferencia = funBuscaCampo((snpFormatacaoHeader.Fields("cdCampo").Value))
						lvTexto = snpEmpresa.Fields(Mid(lvReferencia, InStr(lvReferencia, ".") + 1, 30)).Value
				End Select
				' Codes 9000 and above have already placed their characters. Only lower codes are
				' laid out here, according to tpCampo.
				If snpFormatacaoHeader.Fields("cdCampo").Value < 9000 Then
					lvPosicao = snpFormatacaoHeader.Fields("nrColuna").Value
					Select Case snpFormatacaoHeader.Fields("tpCampo").Value
						' Text is left-aligned, truncated to the width and padded on the right
						' with spaces.
						Case "A" '-- Texto
							lvTexto = funTiraAcentuacao(lvTexto)
							lvTexto = Trim(LimpaDados(lvTexto, 0))
							For lvContador = 1 To snpFormatacaoHeader.Fields("nrTamanhoCampo").Value
								If lvContador > Len6(lvTexto) Then
									lvCampos(lvPosicao) = " "
								Else
									lvCampos(lvPosicao) = Mid(lvTexto, lvContador, 1)
								End If
								lvPosicao = lvPosicao + 1
							Next 
						Case "N" '-- Numero
							lvCount2 = 0
							For lvContador = 1 To snpFormatacaoHeader.Fields("nrTamanhoCampo").Value
								If Len6(lvTexto) - 1 < snpFormatacaoHeader.Fields("nrTamanhoCampo").Value - lvContador Then
									lvCampos(lvPosicao) = "0"
								Else
									lvCount2 = lvCount2 + 1
									lvCampos(lvPosicao) = Mid(lvTexto, lvCount2, 1)
								End If
								lvPosicao = lvPosicao + 1
							Next 
						Case "D" '-- Data
							lvCount2 = 0
							For lvContador = 1 To snpFormatacaoHeader.Fields("nrTamanhoCampo").Value
								If Len6(lvTexto) - 1 < snpFormatacaoHeader.Fields("nrTamanhoCampo").Value - lvContador Then
									lvCampos(lvPosicao) = "0"
								Else
									lvCount2 = lvCount2 + 1
									lvCampos(lvPosicao) = Mid(lvTexto, lvCount2, 1)
								End If
								lvPosicao = lvPosicao + 1
							Next 
						Case "H" '-- Hora
							lvCount2 = 0
							For lvContador = 1 To snpFormatacaoHeader.Fields("nrTamanhoCampo").Value
								If Len6(lvTexto) - 1 < snpFormatacaoHeader.Fields("nrTamanhoCampo").Value - lvContador Then
									lvCampos(lvPosicao) = "0"
								Else
									lvCount2 = lvCount2 + 1
									lvCampos(lvPosicao) = Mid(lvTexto, lvCount2, 1)
								End If
								lvPosicao = lvPosicao + 1
							Next 
					End Select
				End If
				snpFormatacaoHeader.MoveNext()
				' Stops before the loop condition reads Fields on a recordset that has run past
				' its end. The outer loop then ends on the same EOF test.
				If snpFormatacaoHeader.EOF Then Exit Do
			Loop 
			glfLinhaBordero = ""
			For lvContador = 0 To glfNrBytesRegistro
				glfLinhaBordero = glfLinhaBordero & lvCampos(lvContador)
			Next 
			' The Mid statement overwrites fixed columns in place after assembly, so these values
			' override anything the layout put there. The joined line must therefore reach at
			' least column 730. Column 32 gets "O" for a first declaration and "R" for a
			' rectification.
			Mid(glfLinhaBordero, 32, 1) = If(optPrimeira.Value, "O", "R")
			Mid(glfLinhaBordero, 35, 1) = snpInstalacaoDirf.Fields("TpNaturezaDeclarante").Value
			' The year written here is the base year plus one. For example, a base year of 2003
			' writes "2004".
			Mid(glfLinhaBordero, 37, 4) = Format6(glfAnoBase + 1, "0000", 0, 0)
			Mid(glfLinhaBordero, 103, 11) = Format6(snpInstalacaoDirf.Fields("nrCPF").Value, "00000000000", 0, 0)
			Mid(glfLinhaBordero, 730, 1) = "9"
			' The receipt number is written only for a rectification with a base year after 2001,
			' matching when mskNrRecibo is enabled.
			If glfAnoBase > 2001 AndAlso Not optPrimeira.Value Then
				Mid(glfLinhaBordero, 165, 12) = Val(mskNrRecibo.Text) & Space(12 - Len6(mskNrRecibo.Text))
			End If
			Mid(glfLinhaBordero, 42, 1) = "0"
			FilePrintLine6(1, glfLinhaBordero)
		Loop 
		glfGerouHeader = True
	End Sub

	Public Sub mskNrRecibo_Enter()
	End Sub

	Public Sub mskNrRecibo_Leave()
		Try
			' Base years before 2002 have no receipt number, so validation is skipped.
			If glfAnoBase < 2002 Then Exit Sub

			If Not supValidaCampo(mskNrRecibo) Then Exit Sub

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub optPrimeira_Enter()
		Dim lvEtiqueta As String

		Try
			' Fills snpInstalacaoDirf, which MontaLinhaHeader later reads for TpNaturezaDeclarante
			' and nrCPF.
			If Not supCreateRecordset("Select * from InstalacaoDirf where dtAnoBase = " & CStr(glfAnoBase), bd.dbEMPRESA, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUS.snpRowSet, glbPlataforma, snpInstalacaoDirf) Then Exit Sub

			If Not snpInstalacaoDirf.EOF Then
				' A cdFormato of 0 leaves the format and label captions, and glfNrBytesRegistro,
				' unchanged.
				If Not snpInstalacaoDirf.Fields("cdFormato").Value = 0 Then
					If Not supCreateRecordset("SELECT * FROM FormatacaoDirf WHERE cdFormatacao = " & (snpInstalacaoDirf.Fields("cdFormato").Value) & " AND cdTipoFormatacao = " & CStr(glbTipoFormatacao), bd.dbEMPRESA, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUS.snpRowSet, glbPlataforma, snpWk) Then Exit Sub
					Try 
						lbldsFormatacao.Caption = snpInstalacaoDirf.Fields("cdFormato").Value & " - " & snpWk.Fields("dsFormatacao").Value
						' This record size bounds the character array that MontaLinhaHeader builds
						' for each line.
						glfNrBytesRegistro = snpWk.Fields("nrTamanhoRegistro").Value
					Finally
						' snpWk is reused for the label query below, so it is closed in Finally
						' even if reading the fields fails.
						snpWk.Close()
					End Try

					lvEtiqueta = "SELECT * FROM ParametroRelatorio " & " WHERE cdTipoRelatorio = 2" & " AND cdRelatorio = " & snpInstalacaoDirf.Fields("cdEtiqueta").Value
					If Not supCreateRecordset(lvEtiqueta, bd.dbEMPRESA, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUS.snpRowSet, glbPlataforma, snpWk) Then Exit Sub
					Try 
						If Not snpWk.EOF Then
							lbldsEtiqueta.Caption = snpInstalacaoDirf.Fields("cdEtiqueta").Value & " - " & snpWk.Fields("nmRelatorio").Value
						End If
					Finally
						snpWk.Close()
					End Try

				End If
			End If
			sbbButtonBar.Buttons.Item("Seleciona").Enabled = True
			sbbButtonBar.Buttons.Item("Gera").Enabled = True

			' A first declaration needs no receipt number.
			mskNrRecibo.Enabled = False

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub optPrimeira_Leave()
		Try
			' When focus moves straight to optRetificacao, its own handlers manage mskNrRecibo and
			' the buttons, so validation and clearing are skipped.
			If MyBase.Form.ActiveControl6 Is optRetificacao Then Exit Sub

			If Not supValidaCampo(optPrimeira) Then Exit Sub

			' Clears the receipt so that a value typed during a rectification does not remain.
			mskNrRecibo.Clear()
			mskNrRecibo.Enabled = False

			sbbButtonBar.Buttons.Item("Gera").Enabled = True
			sbbButtonBar.Buttons.Item("Seleciona").Enabled = True

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub optRetificacao_Enter()
		Try
			' Uses the same year test as MontaLinhaHeader and mskNrRecibo_Leave.
			If glfAnoBase > 2001 Then mskNrRecibo.Enabled = True

			sbbButtonBar.Buttons.Item("Gera").Enabled = True
			sbbButtonBar.Buttons.Item("Seleciona").Enabled = True

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub optRetificacao_Leave()
		Try
			' Mirrors optPrimeira_Leave: moving directly to optPrimeira skips validation, because
			' optPrimeira_Enter disables the receipt field.
			If MyBase.Form.ActiveControl6 Is optPrimeira Then Exit Sub

			If Not supValidaCampo(optRetificacao) Then Exit Sub

			If glfAnoBase > 2001 Then
				mskNrRecibo.Enabled = True
			End If

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

End Class
