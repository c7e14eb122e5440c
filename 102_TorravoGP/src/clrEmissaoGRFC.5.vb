' Loads a branch's phone, state, city, registration number, economic activity and address from the
' company database into form-level variables, and handles events of the guide screen's controls.
' BuscaDadosEmpresa runs one query for branch and company data, then a second query for the
' address. The event handlers default the activity combo, enable or clear the late-payment value
' fields, route toolbar events, and fill either date mask from the shared calendar form. The
' calendar handlers share state with that form only through the glbTopCalendario,
' glbLeftCalendario and glbdtCalendario globals.
Imports SUControls
Imports SULibrary
Imports VBLibrary

Partial Public Class clrEmissaoGRFC
	Inherits SUControlador

	Public WithEvents mskDtDissidio As ISUMask
	Public WithEvents CboTpAtividade As ISUComboBox
	Public WithEvents chkEmAtraso As ISUCheckBox
	Public WithEvents txtVlInFgts As ISUMask
	Public WithEvents txtVlInMulta As ISUMask
	Public WithEvents mskdtEmissao As ISUMask

	''' <summary>
	''' The branch code is passed through Val, so non-numeric text becomes 0. If a query fails, the
	''' mouse pointer is reset and the sub returns early, leaving the Loc variables as they were.
	''' </summary>
	Private Sub BuscaDadosEmpresa(PFilial As String)
		Dim SQLErros As DAORecordset

		glbSQL = "SELECT NrFone, Filial.CdPais, Filial.CdUF, Filial.CdMunicipio, Filial.NmFilial, Filial.NrInscricao as NrInscricaoFilial, "
		glbSQL += "Empresa.NrInscricao as NrInscricaoEmpresa, Empresa.CdAtividadeEconomica, Empresa.TpInscricao, Filial.CdLogradouro "
		glbSQL = glbSQL & "FROM Filial, Empresa WHERE Filial.CdFilial = " & Val(PFilial)
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CursorSomenteLeitura, glbPlataforma, SQLErros) Then
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If

		If SQLErros.EOF = False Then
			' The phone is unmasked and re-edited into glbItemSelect, and supRetiraRetorno then
			' reads its parts in turn, so the order of the next two calls decides which part lands
			' in LocDDD and which in LocFone.
			glbItemSelect = CStr(TiraMascaraFone(SQLErros![NrFone].Value))
			glbItemSelect = CStr(funEditaTelefoneFax(glbItemSelect))
			LocDDD = supRetiraRetorno()
			LocFone = supRetiraRetorno()
			glbItemSelect = ProcuraUF(SQLErros![cdPais].Value, SQLErros![cdUF].Value)
			locUF = supRetiraRetorno()
			LocCidade = ProcuraMunicipio(SQLErros![cdPais].Value, SQLErros![cdUF].Value, SQLErros![cdMunicipio].Value)
			' For type 1 the number is built from the first 8 digits of the company number padded
			' to 14 and the first 6 characters of the branch number padded to 6. For example,
			' company 1234567 and branch 12345 give "00000001" & "012345" = "00000001012345". A
			' type outside 1 to 4 leaves locInscricao unchanged.
			If SQLErros![tpInscricao].Value = 1 Then
				locInscricao = Mid$(VB6Methods.Format6(SQLErros![NrInscricaoEmpresa].Value, "00000000000000", 0, 0), 1, 8) & VB6Methods.Format6(Mid$(CStr(SQLErros![NrInscricaoFilial].Value), 1, 6), "000000", 0, 0)
			ElseIf SQLErros![tpInscricao].Value = 2 Then
				locInscricao = VB6Methods.Format6(SQLErros![NrInscricaoEmpresa].Value, "00000000000000", 0, 0)
			ElseIf SQLErros![tpInscricao].Value = 3 Then
				locInscricao = VB6Methods.Format6(SQLErros![NrInscricaoEmpresa].Value, "00000000000000", 0, 0)
			ElseIf SQLErros![tpInscricao].Value = 4 Then
				' Type 4 is padded to 11 digits, while types 2 and 3 use the full 14-digit company
				' number.
				locInscricao = VB6Methods.Format6(SQLErros![NrInscricaoEmpresa].Value, "00000000000", 0, 0)
			End If
			LocCdAtividade = CInt(SQLErros![CdAtividadeEconomica].Value)
			locTpInscricao = CShort(SQLErros![tpInscricao].Value)
			' Busca Dados Endereco
			If SQLErros![cdLogradouro].Value > 0 Then
				glbSQL = "SELECT Logradouro.nmLogradouro, nmTipoLogradouro,"
				glbSQL += " PosicaoLogradouro.dsSegmento, PosicaoLogradouro.cdCEP,"
				glbSQL += " Bairro.nmBairro, Filial.cdPais, Filial.cdUF, Filial.cdUF,"
				glbSQL += " Filial.CdFilial, Filial.NrEndereco"
				glbSQL += " FROM Filial, PosicaoLogradouro, Bairro, Logradouro, TipoLogradouro"
				glbSQL += " Where Filial.cdPais = PosicaoLogradouro.cdPais"
				glbSQL += " AND Filial.cdUF = PosicaoLogradouro.cdUF"
				glbSQL += " AND Filial.CdMunicipio = PosicaoLogradouro.cdMunicipio"
				glbSQL += " AND Filial.CdLogradouro = PosicaoLogradouro.cdLogradouro"
				glbSQL += " AND Filial.cdPais = Bairro.cdPais"
				glbSQL += " AND PosicaoLogradouro.cdBairro = Bairro.cdBairro"
				glbSQL += " AND Filial.cdUF = Bairro.cdUF"
				glbSQL += " AND Filial.CdMunicipio = Bairro.cdMunicipio"
				glbSQL += " AND PosicaoLogradouro.cdBairro = Bairro.cdBairro"
				glbSQL += " AND Filial.cdPais = Logradouro.cdPais"
				glbSQL += " AND Filial.cdUF = Logradouro.cdUF"
				glbSQL += " AND Filial.CdMunicipio = Logradouro.cdMunicipio"
				glbSQL += " AND Filial.CdLogradouro = Logradouro.cdLogradouro"
				glbSQL += " AND PosicaoLogradouro.cdTipoLogradouro = TipoLogradouro.cdTipoLogradouro"
				glbSQL = glbSQL & " AND Filial.CdFilial = " & Val(PFilial)
				' The same recordset variable is reused for the address query, so the first result
				' is closed before it is reopened.
				SQLErros.Close()
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CursorSomenteLeitura, glbPlataforma, SQLErros) Then
					VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
					Exit Sub
				End If
				LocEndereco = SQLErros![NmTipoLogradouro].Value & " " & SQLErros![NmLogradouro].Value & " " & SQLErros![NrEndereco].Value
				LocCep = CStr(SQLErros![cdCep].Value)
				LocBairro = CStr(SQLErros![NmBairro].Value)
			Else
				glbSQL = "SELECT EnderecoFilial.dsEndereco, EnderecoFilial.cdCep, Filial.nrEndereco, "
				glbSQL += " Bairro.nmBairro, Filial.CdFilial"
				glbSQL += " FROM EnderecoFilial, Filial, Bairro"
				glbSQL += " Where Filial.cdPais = Bairro.cdPais AND Filial.cdUF = Bairro.cdUF"
				glbSQL += " AND Filial.CdMunicipio = Bairro.cdMunicipio"
				glbSQL += " AND EnderecoFilial.cdBairro = Bairro.cdBairro"
				glbSQL += " AND Filial.cdfilial = EnderecoFilial.cdfilial"
				glbSQL = glbSQL & " AND Filial.CdFilial = " & Val(PFilial)
				SQLErros.Close()
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CursorSomenteLeitura, glbPlataforma, SQLErros) Then
					VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
					Exit Sub
				End If

				If SQLErros.EOF = False Then
					LocEndereco = SQLErros![DsEndereco].Value & " " & SQLErros![NrEndereco].Value
					LocCep = CStr(SQLErros![cdCep].Value)
					LocBairro = CStr(SQLErros![NmBairro].Value)
				End If
			End If
		End If
		' Fecha Recordset
		SQLErros.Close()
	End Sub

	''' <summary>
	''' ListIndex is zero-based, so leaving the combo with nothing selected picks its second item as
	''' the default.
	''' </summary>
	Public Sub CboTpAtividade_Leave()
		Try
			If CboTpAtividade.ListIndex = -1 Then
				CboTpAtividade.ListIndex = 1
			End If

		Catch ex As Exception
			supTrataErro(Err, Nothing)

		End Try
	End Sub

	''' <summary>
	''' Any non-zero check state enables both value fields and returns focus to the first one.
	''' Unchecking clears the fields before disabling them, so no stale amounts remain.
	''' </summary>
	Public Sub chkEmAtraso_Click()
		Try

			If chkEmAtraso.Value <> 0 Then
				txtVlInFgts.Enabled = True
				txtVlInMulta.Enabled = True
				supVoltaCampo(txtVlInFgts)
			Else
				txtVlInFgts.Clear()
				txtVlInMulta.Clear()
				txtVlInFgts.Enabled = False
				txtVlInMulta.Enabled = False
			End If

		Catch ex As Exception
			supTrataErro(Err, Nothing)

		End Try
	End Sub

	''' <summary>
	''' Only the "Seleciona" and "Gera" event names are acted on, and any other name is ignored.
	''' Errors are shown as a translated message with style 16.
	''' </summary>
	Public Sub sbbButtonBar_OutrosEventos(parEvento As String)
		Try
			Select Case parEvento
				Case "Seleciona"
					cmdSeleciona_Click()
				Case "Gera"
					sbbButtonBar_Imprime()
			End Select

		Catch ex As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
		End Try
	End Sub

	''' <summary>
	''' On the desktop the calendar opens modally at the date field's position. Its choice comes
	''' back in glbdtCalendario, and an empty value leaves the field unchanged.
	''' </summary>
	Public Sub mskDtDissidio_ButtonClick()
		Try
			If supAmbienteDesktop() Then
				glbTopCalendario = CInt(Form.Top + CObj(mskDtDissidio).Top)
				glbLeftCalendario = CInt(Form.Left + CObj(mskDtDissidio).Left)
				CType(GPForms.frmCalendario, frmBase).Show(1, Nothing)
			End If

			If glbdtCalendario <> "" Then
				mskDtDissidio.Text = glbdtCalendario
			End If

			supVoltaCampo(mskDtDissidio)
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try

	End Sub

	''' <summary>
	''' This handler works the same way as the dissidio date picker, but fills the emission date
	''' field.
	''' </summary>
	Public Sub mskdtEmissao_ButtonClick()
		Try
			If supAmbienteDesktop() Then
				glbTopCalendario = CInt(Form.Top + CObj(mskdtEmissao).Top)
				glbLeftCalendario = CInt(Form.Left + CObj(mskdtEmissao).Left)
				CType(GPForms.frmCalendario, frmBase).Show(1, Nothing)
			End If

			If glbdtCalendario <> "" Then
				mskdtEmissao.Text = glbdtCalendario
			End If

			supVoltaCampo(mskdtEmissao)

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

End Class
