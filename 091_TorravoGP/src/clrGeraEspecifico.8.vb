' Builds fixed-width payment detail lines for two bank layouts, one per selected employee row in
' snpSelecao, and appends them to the open output file. Both detail builders write the layout
' header first when the file is still empty. They grow the shared locRegistro string field by
' field, then bump shared counters and per-account-type totals. GeraDetalheCEF relies on MontarE04
' for its account section, which reads a cached table of operation codes per account type.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Public Class clrGeraEspecifico
	Inherits SULibrary.SUControlador
	
	''' <summary>
	''' Count of Banestado detail lines written; bumped once per line, apart from the running
	''' sequence.
	''' </summary>
	Dim locQtde1 As Short
	''' <summary>
	''' Running sums of vlParcela per account type, keyed by the digit in the name.
	''' </summary>
	Dim locTotalModalidade2 As Decimal
	Dim locTotalModalidade3 As Decimal
	Dim locTotalModalidade4 As Decimal
	Dim locTotalModalidade5 As Decimal
	Dim locTotalModalidade6 As Decimal
	Dim locTotalModalidade7 As Decimal
	''' <summary>
	''' Set by ApuraValorBruto and tested against the value band when gross mode is selected.
	''' </summary>
	Dim LocProvento As Double
	''' <summary>
	''' Sequence number used only by SIACC CEF lines, separate from locQtdeRegistro.
	''' </summary>
	Dim locQtRegistro As Short
	
	''' <summary>
	''' Filled from CONFIG_CC_FEBRABAN on the first MontarE04 call and reused after that, so the
	''' query runs once per instance.
	''' </summary>
	Dim locContainerTipoConta As SULibrary.clsContainer
	
	Private Sub GeraDetalheBanestado()
		' Any statement that raises is skipped and execution goes on with the next one, so a bad
		' field value does not abort the run.
		On Error Resume Next
				
		If optLiquido.Value Then
			' The band filter applies only when the upper limit is above zero; net mode tests the
			' parcel itself.
			If txtVlFaixaAte.Text > 0 Then
				If snpSelecao.Fields.Item("vlParcela").Value > txtVlFaixaAte.Text Or snpSelecao.Fields.Item("vlParcela").Value < txtVlFaixaDe.Text Then
					Exit Sub
				End If
			End If
		End If
		
		If optBruto.Value Then
			If txtVlFaixaAte.Text > 0 Then
				Call ApuraValorBruto()
				If LocProvento > txtVlFaixaAte.Text Or LocProvento < txtVlFaixaDe.Text Then
					Exit Sub
				End If
			End If
		End If
		
		' Rows whose amount rounds to zero cents are skipped, e.g. 0.004 * 100 formats to all
		' zeros.
		If Val(VBLibrary.VB6Methods.Format6(snpSelecao.Fields.Item("vlParcela").Value * 100, "000000000000000")) = 0 Then
			Exit Sub
		End If
		
		' Only account types 1 to 5 are accepted, and each one also needs its matching checkbox
		' ticked.
		If Val(snpSelecao.Fields.Item("cdTipoContaCorrente").Value) = 0 Then
			Exit Sub
		End If
		
		If Val(snpSelecao.Fields.Item("cdTipoContaCorrente").Value) > 5 Then
			Exit Sub
		End If
		
		If Val(snpSelecao.Fields.Item("cdTipoContaCorrente").Value) = 1 Then
			If chkContaCorrente.Value = 0 Then
				Exit Sub
			End If
		End If
		
		If Val(snpSelecao.Fields.Item("cdTipoContaCorrente").Value) = 2 Then
			If chkContaPoupanca.Value = 0 Then
				Exit Sub
			End If
		End If
		
		If Val(snpSelecao.Fields.Item("cdTipoContaCorrente").Value) = 3 Then
			If chkCartao.Value = 0 Then
				Exit Sub
			End If
		End If
		
		If Val(snpSelecao.Fields.Item("cdTipoContaCorrente").Value) = 4 Then
			If chkOrdem.Value = 0 Then
				Exit Sub
			End If
		End If
		
		If Val(snpSelecao.Fields.Item("cdTipoContaCorrente").Value) = 5 Then
			If chkcheque.Value = 0 Then
				Exit Sub
			End If
		End If
		
		' An empty file means this is the first detail line, so the header must come before it.
		If VBLibrary.VB6FileMethods.LOF6(locNumeroArquivo) = 0 Then
			Call GeraHeaderBanestado()
		End If
		
		locRegistro = "1"
		locRegistro = locRegistro & VBLibrary.VB6Methods.Format6(snpSelecao.Fields.Item("cdTipoContaCorrente").Value, "00")
		' Ten-digit beneficiary id: zeros, the CPF without its last two digits, or the
		' registration number, chosen by the combo index.
		If cboTpBeneficiario.ListIndex = 0 Then
			locRegistro = locRegistro & "0000000000"
		ElseIf cboTpBeneficiario.ListIndex = 1 Then 
			' For CPF "12345678909" (length 11), Mid(1, 9) gives "123456789", which is padded to
			' "0123456789".
			locRegistro = locRegistro & VBLibrary.VB6Methods.Format6(Mid(CStr(snpSelecao.Fields.Item("nrCPF").Value), 1, VBLibrary.VB6Methods.Len6(CStr(snpSelecao.Fields.Item("nrCPF").Value)) - 2), "0000000000")
		Else
			locRegistro = locRegistro & VBLibrary.VB6Methods.Format6(snpSelecao.Fields.Item("cdMatricula").Value, "0000000000")
		End If
		locRegistro = locRegistro & "0000"
		If cboTpBeneficiario.ListIndex = 1 Then
			' The last two CPF characters go into the two-digit check field, "09" in the example
			' above; other modes write "00".
			locRegistro = locRegistro & VBLibrary.VB6Methods.Format6(Mid(CStr(snpSelecao.Fields.Item("nrCPF").Value), VBLibrary.VB6Methods.Len6(CStr(snpSelecao.Fields.Item("nrCPF").Value)) - 1, 2), "00")
		Else
			locRegistro = locRegistro & "00"
		End If
		
		locNome.Value = UCase(modComum.funTiraAcentuacao(CStr(snpSelecao.Fields.Item("nmFuncionario").Value)))
		' The name is uppercased, stripped of accents, cleaned, cut to 40 characters and then
		' padded with spaces, so the field is always 40 wide.
		locNome.Value = Trim(Left(modComum.LimpaDados(locNome.Value, 1), 40))
		locRegistro = locRegistro & Mid(locNome.Value, 1, 40) & Space(40 - VBLibrary.VB6Methods.Len6(Mid(locNome.Value, 1, 40)))
		
		' A destination bank typed on the form overrides each employee's own bank.
		If Val(txtNrBancoDestino.Text) > 0 Then
			locRegistro = locRegistro & VBLibrary.VB6Methods.Format6(txtNrBancoDestino.Text, "0000")
		Else
			locRegistro = locRegistro & VBLibrary.VB6Methods.Format6(snpSelecao.Fields.Item("nrBancoContaCorrente").Value, "0000")
		End If
		locRegistro = locRegistro & VBLibrary.VB6Methods.Format6(snpSelecao.Fields.Item("nrAgenciaContaCorrente").Value, "0000")
		locRegistro = locRegistro & Right(VBLibrary.VB6Methods.Format6(snpSelecao.Fields.Item("NrContaCorrente").Value, "0000000000"), 10) & VBLibrary.VB6Methods.Format6(Mid(CStr(snpSelecao.Fields.Item("dgContaCorrente").Value), 1, 1), "@")
		
		locRegistro = locRegistro & VBLibrary.VB6Methods.Format6(modComum.glbDtRef, "yyyymm")
		locRegistro = locRegistro & VBLibrary.VB6Methods.Format6(mskDtCredito.Text, "yyyymmdd")
		
		' Amount in cents, 14 digits: 1234.56 gives "00000000123456".
		locRegistro = locRegistro & VBLibrary.VB6Methods.Format6(snpSelecao.Fields.Item("vlParcela").Value * 100, "00000000000000")
		
		If snpSelecao.Fields.Item("cdTipoContaCorrente").Value = 1 Then
			locTotalModalidade1 = locTotalModalidade1 + snpSelecao.Fields.Item("vlParcela").Value
		Else
			If snpSelecao.Fields.Item("cdTipoContaCorrente").Value = 2 Then
				locTotalModalidade2 = locTotalModalidade2 + snpSelecao.Fields.Item("vlParcela").Value
			Else
				If snpSelecao.Fields.Item("cdTipoContaCorrente").Value = 3 Then
					locTotalModalidade3 = locTotalModalidade3 + snpSelecao.Fields.Item("vlParcela").Value
				Else
					If snpSelecao.Fields.Item("cdTipoContaCorrente").Value = 4 Then
						locTotalModalidade4 = locTotalModalidade4 + snpSelecao.Fields.Item("vlParcela").Value
					Else
						If snpSelecao.Fields.Item("cdTipoContaCorrente").Value = 5 Then
							locTotalModalidade5 = locTotalModalidade5 + snpSelecao.Fields.Item("vlParcela").Value
						Else
							If snpSelecao.Fields.Item("cdTipoContaCorrente").Value = 6 Then
								locTotalModalidade6 = locTotalModalidade6 + snpSelecao.Fields.Item("vlParcela").Value
							Else
								locTotalModalidade7 = locTotalModalidade7 + snpSelecao.Fields.Item("vlParcela").Value
							End If
						End If
					End If
				End If
			End If
		End If
		
		locRegistro = locRegistro & "01"
		locRegistro = locRegistro & "1"
		locRegistro = locRegistro & Space(35)
		' The sequence is incremented before it is written, so the first detail after the header
		' carries the value that follows the header's count.
		locQtdeRegistro = locQtdeRegistro + 1
		locRegistro = locRegistro & VBLibrary.VB6Methods.Format6(locQtdeRegistro, "000000")
		locQtde1 = locQtde1 + 1
		
		' TiraEnter works on glbParametro, so the record is copied there and read back before it
		' is written.
		glbParametro = locRegistro
		Call TiraEnter()
		locRegistro = glbParametro
		VBLibrary.VB6FileMethods.FilePrintLine6(locNumeroArquivo, locRegistro)
		
	End Sub
	
	''' <summary>
	''' Appends the 14-character account section of a CEF line, using the operation code configured
	''' for the row's account type.
	''' </summary>
	Private Sub MontarE04()
		Dim strSQL As String = ""
		Dim fl_Encontrou As Boolean
		Dim varOperacao As String = ""
		Dim varContaCorrente As String = ""
		
		' A blank account number becomes "0" so the zero-padded formats below still produce
		' digits.
		If Trim(snpSelecao.Fields.Item("NrContaCorrente").Value) = "" Then
			varContaCorrente = "0"
		Else
			varContaCorrente = snpSelecao.Fields.Item("NrContaCorrente").Value
		End If
		
		If locContainerTipoConta Is Nothing Then
			locContainerTipoConta = New SULibrary.clsContainer
			
			strSQL = "      SELECT CD_BANCO"
			strSQL = strSQL & "      ,CD_TIPO_CONTA_CORRENTE"
			strSQL = strSQL & "      ,CD_OPERACAO"
			strSQL = strSQL & " FROM  CONFIG_CC_FEBRABAN"
			
			locContainerTipoConta.LoadFromSQL(strSQL, modComum.glbDatabaseEmpresaODBC, 0)
		End If
		
		locContainerTipoConta.MoveFirst()
		While Not locContainerTipoConta.EOF
			' A row with account type 0 matches the first configuration row, whatever that row's
			' type is.
			If locContainerTipoConta.Fields("CD_TIPO_CONTA_CORRENTE").AsInteger = snpSelecao.Fields.Item("cdTipoContaCorrente").Value Or snpSelecao.Fields.Item("cdTipoContaCorrente").Value = 0 Then
				fl_Encontrou = True
				varOperacao = locContainerTipoConta.Fields("CD_OPERACAO").AsString
				Exit While
			End If
			locContainerTipoConta.MoveNext()
		End While

		' Every branch yields 14 characters. A zero operation gives "00" + 9 account digits +
		' digit + 2 spaces, and the others give 3 + 8 + 1 + 2. For example, operation "013" with
		' account "12345" gives "013" + "00012345" + digit.
		If fl_Encontrou And (Not optSICOV.Value) Then
			If varOperacao = "0" Or varOperacao = "00" Or varOperacao = "000" Or varOperacao = "0000" Then
				locRegistro = locRegistro & "00"
				locRegistro = locRegistro & Right(VBLibrary.VB6Methods.Format6(varContaCorrente, "000000000"), 9) & VBLibrary.VB6Methods.Format6(Mid(CStr(snpSelecao.Fields.Item("dgContaCorrente").Value), 1, 1), "@")
				locRegistro = locRegistro & Space(2)
			Else
				If varOperacao <> "" Then
					locRegistro = locRegistro & VBLibrary.VB6Methods.Format6(Left(varOperacao, 3), "000")
					' Right(..., 8) keeps only the last eight digits when the account number is
					' longer.
					locRegistro = locRegistro & Right(VBLibrary.VB6Methods.Format6(varContaCorrente, "00000000"), 8) & VBLibrary.VB6Methods.Format6(Mid(CStr(snpSelecao.Fields.Item("dgContaCorrente").Value), 1, 1), "@")
					locRegistro = locRegistro & Space(2)
				Else
					locRegistro = locRegistro & VBLibrary.VB6Methods.Format6(snpSelecao.Fields.Item("cdTipoContaCorrente").Value, "000")
					locRegistro = locRegistro & Right(VBLibrary.VB6Methods.Format6(varContaCorrente, "00000000"), 8) & VBLibrary.VB6Methods.Format6(Mid(CStr(snpSelecao.Fields.Item("dgContaCorrente").Value), 1, 1), "@")
					locRegistro = locRegistro & Space(2)
				End If
			End If
		Else
			' With no configured match, or in SICOV mode, the account type itself fills the
			' three-digit operation field.
			locRegistro = locRegistro & VBLibrary.VB6Methods.Format6(snpSelecao.Fields.Item("cdTipoContaCorrente").Value, "000")
			locRegistro = locRegistro & Right(VBLibrary.VB6Methods.Format6(varContaCorrente, "00000000"), 8) & VBLibrary.VB6Methods.Format6(Mid(CStr(snpSelecao.Fields.Item("dgContaCorrente").Value), 1, 1), "@")
			locRegistro = locRegistro & Space(2)
		End If

	End Sub
	
	Private Sub GeraDetalheCEF()
		
		On Error Resume Next
		
		' Zero-cent amounts are skipped here too, but unlike Banestado this path has no band or
		' account-type filter.
		If Val(VBLibrary.VB6Methods.Format6(snpSelecao.Fields.Item("vlParcela").Value * 100, "000000000000000")) = 0 Then
			Exit Sub
		End If
		If VBLibrary.VB6FileMethods.LOF6(locNumeroArquivo) = 0 Then
			Call GeraHeaderCEF()
		End If
		
		' The line is "E" + 25-char name + 4-digit agency + the 14-char account section + credit
		' date + 15-digit cents + "03".
		locRegistro = "E"
		locNome.Value = UCase(modComum.funTiraAcentuacao(CStr(snpSelecao.Fields.Item("nmFuncionario").Value)))
		locNome.Value = Trim(Left(modComum.LimpaDados(locNome.Value, 1), 25))
		locRegistro = locRegistro & Mid(locNome.Value, 1, 25) & Space(25 - VBLibrary.VB6Methods.Len6(Mid(locNome.Value, 1, 25)))
		locRegistro = locRegistro & VBLibrary.VB6Methods.Format6(snpSelecao.Fields.Item("nrAgenciaContaCorrente").Value, "0000")
		
		MontarE04()

		locRegistro = locRegistro & VBLibrary.VB6Methods.Format6(mskDtCredito.Text, "yyyymmdd")
		
		locRegistro = locRegistro & VBLibrary.VB6Methods.Format6(snpSelecao.Fields.Item("vlParcela").Value * 100, "000000000000000")
		' CEF lines add every amount into the type-1 total, whatever their account type.
		locTotalModalidade1 = locTotalModalidade1 + snpSelecao.Fields.Item("vlParcela").Value
		locRegistro = locRegistro & "03"
		
		Dim CodIdent As String
		
		' The identifier is the trimmed payment reason followed by the 10-digit registration
		' number, padded with spaces to 60.
		CodIdent = Trim(txtMotivoPagamento.Text) & VBLibrary.VB6Methods.Format6(snpSelecao.Fields.Item("cdMatricula").Value, "0000000000")
		
		locRegistro = locRegistro & CodIdent
		locRegistro = locRegistro & Space(60 - VBLibrary.VB6Methods.Len6(CodIdent))
		
		' Both tails are 21 characters. SIACC writes the sequence twice around 8 spaces, plus a
		' movement code of 0, 1 or 5 taken from the combo index. Other modes write 20 spaces and
		' "2".
		If optSIACC.Value Then
			locQtRegistro = locQtRegistro + 1
			locRegistro = locRegistro & VBLibrary.VB6Methods.Format6(locQtRegistro, "000000")
			locRegistro = locRegistro & Space(8)
			locRegistro = locRegistro & VBLibrary.VB6Methods.Format6(locQtRegistro, "000000")
			
			If cbocdMovimento.ListIndex = 0 Then
				locRegistro = locRegistro & "0"
			ElseIf cbocdMovimento.ListIndex = 1 Then 
				locRegistro = locRegistro & "1"
			ElseIf cbocdMovimento.ListIndex = 2 Then 
				locRegistro = locRegistro & "5"
			End If
		Else
			locRegistro = locRegistro & Space(20)
			locRegistro = locRegistro & "2"
		End If
		
		VBLibrary.VB6FileMethods.FilePrintLine6(locNumeroArquivo, locRegistro)
		' Unlike Banestado, the shared count is bumped after the line is written.
		locQtdeRegistro = locQtdeRegistro + 1
		
	End Sub
End Class
