' Prepares and reacts to the GRPM emission screen: it loads the branch's registration number and
' address into the class's loc fields, reads the 13th-salary installation flag, fills the
' calculation-type combo and checks supplementary pension rates per fund. The event handlers keep
' the chkUnica choice mutually exclusive with the employer and employee checkboxes. All queries
' are assembled in the shared glbSQL string, so each method overwrites whatever SQL the previous
' one left there. Lookups talk to supConsultaTabela only through the glb* globals, which must be
' set before it is called.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports Torravo.SUConnection
Imports SUControls.modSUControls
Imports System.Data.Odbc
Imports System.Math
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports ElrovikSistemas
Imports SUControls
Imports ElrovikSistemas.modElrovikSistemas
Imports SULibrary

Partial Public Class clrEmissaoGRPM
	Inherits SUControlador

	Public WithEvents mskcdFundo As ISUMask

	''' <summary>
	''' Filled by carregaTpCalculo with the descriptions of calculation types 9 and 6.
	''' </summary>
	Public WithEvents cboTipoCalculo As ISUComboBox

	''' <summary>
	''' Enabled by default, and filled and locked by funVerificaPrevSuplementar when exactly one
	''' type-5 rate exists for the fund.
	''' </summary>
	Public WithEvents mskAliquotaSupl As ISUMask

	''' <summary>
	''' Cleared and disabled by funVerificaPrevSuplementar when the type-2 query returns more than
	''' one row.
	''' </summary>
	Public WithEvents optUnica As ISUOptionButton

	Public WithEvents chkCarimbo As ISUCheckBox

	Public WithEvents chkEmiteEmpregado As ISUCheckBox

	''' <summary>
	''' Checking this clears and disables chkEmiteEmpregado and chkEmiteEmpregador, and checking
	''' either of those clears and disables this one.
	''' </summary>
	Public WithEvents chkUnica As ISUCheckBox

	Public WithEvents chkEmiteEmpregador As ISUCheckBox

	''' <summary>
	''' Sets locUF, LocCidade, locNmEmpresa and locInscricao from the first row of the branch query,
	''' then sets LocEndereco, LocCep and LocBairro from one of two address queries. If a query
	''' fails, it restores the mouse pointer and leaves the remaining fields as they were.
	''' </summary>
	Private Sub BuscaDadosEmpresa(ByVal PFilial As Object)
		Dim SnapShot As DAORecordset
		glbSQL = "SELECT TOP 1 Empresa.NrInscricao as NrInscricaoEmpresa, Filial.NrInscricao as NrInscricaoFilial, "
		glbSQL = glbSQL & "Filial.CdPais, Filial.CdUF, Filial.CdMunicipio, Filial.CdLogradouro, Filial.NmFilial, Filial.NrFone, Empresa.TpInscricao "
		' PFilial is appended as plain text, so the caller passes the numeric branch code itself.
		glbSQL = glbSQL & "FROM Filial, Empresa WHERE Filial.CdFilial = " & PFilial

		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.CreateDynaset_Renamed, SULibrary.glbPlataforma, SnapShot) Then
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If

		If Not SnapShot.EOF Then

			' supRetiraRetorno is called right after ProcuraUF, whose result is first stored in
			' glbItemSelect.
			glbItemSelect = ProcuraUF(SnapShot.Field("cdPais").Value, SnapShot.Field("cdUF").Value)

			locUF = supRetiraRetorno()

			LocCidade = ProcuraMunicipio(SnapShot.Field("cdPais").Value, SnapShot.Field("cdUF").Value, SnapShot.Field("cdMunicipio").Value)
			locNmEmpresa = SnapShot.Field("NmFilial").Value

			' Type 1 keeps the first 8 of the 14 padded company digits and appends the branch
			' number. For example, company 12345678000199 with branch 1 gives
			' "12.345.678/0000-01".
			If SnapShot.Field("tpInscricao").Value = 1 Then
				locInscricao.Value = Format6(VB.Mid(Format6(SnapShot.Field("NrInscricaoEmpresa").Value, "00000000000000", 0, 0), 1, 8), "@@.@@@.@@@", 0, 0) & "/" & Format6(SnapShot.Field("NrInscricaoFilial").Value, "0000-00", 0, 0)
			ElseIf SnapShot.Field("tpInscricao").Value = 2 Then
				locInscricao.Value = Format6(SnapShot.Field("NrInscricaoEmpresa").Value, "00000000000000", 0, 0)
			ElseIf SnapShot.Field("tpInscricao").Value = 3 Then
				locInscricao.Value = Format6(SnapShot.Field("NrInscricaoEmpresa").Value, "00000000000000", 0, 0)
			ElseIf SnapShot.Field("tpInscricao").Value = 4 Then
				' Type 4 splits the raw value by its length into a body and a two-character
				' suffix. Under 10 characters the body is characters 1-7, exactly 10 characters
				' gives 8, and longer values give 9. Any other tpInscricao leaves locInscricao
				' unchanged.
				If Len6(SnapShot.Field("NrInscricaoEmpresa").Value) < 10 Then
					locInscricao.Value = Format6(VB.Mid(SnapShot.Field("NrInscricaoEmpresa").Value, 1, 7), "000,000,000", 0, 0) & "-" & Format6(VB.Mid(SnapShot.Field("NrInscricaoEmpresa").Value, 8, 2), "00", 0, 0)
				ElseIf Len6(SnapShot.Field("NrInscricaoEmpresa").Value) < 11 Then
					locInscricao.Value = Format6(VB.Mid(SnapShot.Field("NrInscricaoEmpresa").Value, 1, 8), "000,000,000", 0, 0) & "-" & Format6(VB.Mid(SnapShot.Field("NrInscricaoEmpresa").Value, 9, 2), "00", 0, 0)
				Else

					locInscricao.Value = Format6(VB.Mid(SnapShot.Field("NrInscricaoEmpresa").Value, 1, 9), "000,000,000", 0, 0) & "-" & Format6(VB.Mid(SnapShot.Field("NrInscricaoEmpresa").Value, 10, 2), "00", 0, 0)

				End If

			End If

			' A positive street code selects the structured street tables, and zero or less falls
			' back to the free-text EnderecoFilial row.
			If SnapShot.Field("cdLogradouro").Value > 0 Then
				glbSQL = " SELECT PosicaoLogradouro.dsSegmento, PosicaoLogradouro.cdCep, Bairro.nmBairro, Filial.cdPais, "
				glbSQL = glbSQL & " Filial.cdUF, filial.cdFilial, Logradouro.naLogradouro, PosicaoLogradouro.CdTipoLogradouro, Filial.NrEndereco "
				glbSQL = glbSQL & " FROM Filial, PosicaoLogradouro, Bairro, Logradouro "
				glbSQL = glbSQL & " Where Filial.CdLogradouro = PosicaoLogradouro.cdLogradouro "
				glbSQL = glbSQL & " AND Filial.CdMunicipio = PosicaoLogradouro.cdMunicipio"
				glbSQL = glbSQL & " AND Filial.NrSegmento = PosicaoLogradouro.NrSegmento"
				glbSQL = glbSQL & " AND Filial.cdUF = PosicaoLogradouro.cdUF"
				glbSQL = glbSQL & " AND Filial.cdPais = PosicaoLogradouro.cdPais"
				glbSQL = glbSQL & " AND PosicaoLogradouro.cdBairro = Bairro.cdBairro"
				glbSQL = glbSQL & " AND Filial.CdMunicipio = Bairro.cdMunicipio AND Filial.cdUF = Bairro.cdUF"
				glbSQL = glbSQL & " AND PosicaoLogradouro.cdBairro = Bairro.cdBairro"
				glbSQL = glbSQL & " AND Filial.cdPais = Bairro.cdPais"
				glbSQL = glbSQL & " AND Filial.CdLogradouro = Logradouro.cdLogradouro AND Filial.cdUF = Logradouro.cdUF AND Filial.CdMunicipio = Logradouro.cdMunicipio AND Filial.cdPais = Logradouro.cdPais"
				glbSQL = glbSQL & " AND Filial.CdFilial = " & PFilial

				' This query reuses the SnapShot variable, so the Close at the end applies to the
				' recordset opened last.
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.CreateDynaset_Renamed, SULibrary.glbPlataforma, SnapShot) Then
					Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
					Exit Sub
				End If

				' Builds the address as the trimmed street-type name, the trimmed street name and
				' the door number, separated by spaces.
				LocEndereco = RTrim(ProcuraTpLogradouro(SnapShot.Field("cdTipoLogradouro").Value)) & " " & RTrim(SnapShot.Field("NaLogradouro").Value) & " " & SnapShot.Field("NrEndereco").Value
				LocCep = SnapShot.Field("cdCep").Value
				LocBairro = SnapShot.Field("NmBairro").Value
			Else
				glbSQL = "SELECT EnderecoFilial.dsEndereco, EnderecoFilial.cdCep, "
				glbSQL = glbSQL & " Bairro.nmBairro, Filial.NrEndereco "
				glbSQL = glbSQL & " FROM Filial, EnderecoFilial, Bairro"
				glbSQL = glbSQL & " Where Filial.CdFilial = EnderecoFilial.CdFilial"
				glbSQL = glbSQL & " AND Filial.CdMunicipio = Bairro.cdMunicipio"
				glbSQL = glbSQL & " AND Filial.cdUF = Bairro.cdUF"
				glbSQL = glbSQL & " AND Filial.cdPais = Bairro.cdPais"
				glbSQL = glbSQL & " AND Filial.cdPais = Bairro.cdPais"
				glbSQL = glbSQL & " AND EnderecoFilial.cdBairro = Bairro.cdBairro"
				glbSQL = glbSQL & " AND Filial.cdPais = Bairro.cdPais"
				glbSQL = glbSQL & " AND Filial.CdFilial = " & PFilial


				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.CreateDynaset_Renamed, SULibrary.glbPlataforma, SnapShot) Then
					Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
					Exit Sub
				End If

				If Not SnapShot.EOF Then
					LocEndereco = SnapShot.Field("DsEndereco").Value & " " & SnapShot.Field("NrEndereco").Value
					LocCep = SnapShot.Field("cdCep").Value
					LocBairro = SnapShot.Field("NmBairro").Value
				End If

			End If

		End If

		' Also reached when the first query returned no rows. In that case the address fields are
		' not touched.
		SnapShot.Close()

	End Sub

	''' <summary>
	''' The flag is reset to False before querying, so a failed query or an empty
	''' Instalacao13Salario table leaves it False. Without an explicit recordset, the result is read
	''' through glbSnapShot.
	''' </summary>
	Private Sub BuscaInstalacao13()

		LocNaoTransita13Folha = False

		glbSQL = "Select * from Instalacao13Salario "

		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.CreateDynaset_Renamed, SULibrary.glbPlataforma) Then

			If Not glbSnapShot.EOF Then
				LocNaoTransita13Folha = glbSnapShot.Field("inNaoTransita13Folha").Value
				glbSnapShot.Close()
			End If

		End If

	End Sub

	''' <summary>
	''' Reads from glbDatabase rather than the company database. The descending order puts code 9
	''' before 6, so ListIndex 0 selects type 9 when both rows exist.
	''' </summary>
	Private Sub carregaTpCalculo()
		Dim TbTipoCalculo As DAORecordset
		glbSQL = "select * from TipoCalculo "
		glbSQL = glbSQL & " where cdTipoCalculo = 9 or cdTipoCalculo = 6 "
		glbSQL = glbSQL & " order by cdtipoCalculo DESC"
		cboTipoCalculo.Clear()

		If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.CreateDynaset_Renamed, SULibrary.glbPlataforma, TbTipoCalculo) Then
			Exit Sub
		End If

		While Not TbTipoCalculo.EOF
			cboTipoCalculo.AddItem(TbTipoCalculo.Field("dsTipoCalculo").Value, -1)
			TbTipoCalculo.MoveNext()
		End While

		TbTipoCalculo.Close()

		cboTipoCalculo.ListIndex = 0
	End Sub

	''' <summary>
	''' Both queries list the distinct CNPJ and constant pairs from GRPM verbs whose formula
	''' multiplies by a calculation constant. cdTipo 2 is used for the single-guide check and cdTipo
	''' 5 for the supplementary rate. A PcdFundo of zero or less leaves out the fund filter, so all
	''' funds are considered.
	''' </summary>
	Public Sub funVerificaPrevSuplementar(PcdFundo As Short)
		Dim sqlPrev As String
		Dim TbPrev As DAORecordset
		' Re-enabling first clears any lock left by an earlier call for another fund.
		mskAliquotaSupl.Enabled = True
		sqlPrev = "select distinct nrCNPJ, vlConstante from GRPMVERBAS inner join Verba on Verba.CdVerba = GRPMVERBAS.cdVerba "
		sqlPrev = sqlPrev & " inner join BaseFORMULA on BaseFORMULA.cdFormula = Verba.CdFormula and TpLancamento = 'CT'"
		sqlPrev = sqlPrev & " inner join CONSTANTECALCULO on CONSTANTECALCULO.CdConstante = BASEFORMULA.CdConteudo and tpOperacao = '*'"
		sqlPrev = sqlPrev & " inner join TipoFundoPrevidencia on TipoFundoPrevidencia.cdFundoPrevidencia = GRPMVERBAS.cdFundo "
		sqlPrev = sqlPrev & " Where cdTipo = 2"
		If (PcdFundo > 0) Then
			sqlPrev = sqlPrev & " and TipoFundoPrevidencia.cdFundoPrevidencia = " & PcdFundo
		End If
		supConsultaSQL(sqlPrev, 0, glbDatabaseEmpresaODBC, TbPrev)
		If Not (TbPrev.EOF) Then
			' For example, if fund 3 has verbs for two different CNPJs, RecordCount is 2 and the
			' single-guide option is switched off.
			If TbPrev.RecordCount <> 1 Then
				optUnica.Value = False
				optUnica.Enabled = False
			End If
		End If
		TbPrev.Close()
		sqlPrev = "select distinct nrCNPJ, vlConstante from GRPMVERBAS inner join Verba on Verba.CdVerba = GRPMVERBAS.cdVerba "
		sqlPrev = sqlPrev & " inner join BaseFORMULA on BaseFORMULA.cdFormula = Verba.CdFormula and TpLancamento = 'CT'"
		sqlPrev = sqlPrev & " inner join CONSTANTECALCULO on CONSTANTECALCULO.CdConstante = BASEFORMULA.CdConteudo and tpOperacao = '*'"
		sqlPrev = sqlPrev & " inner join TipoFundoPrevidencia on TipoFundoPrevidencia.cdFundoPrevidencia = GRPMVERBAS.cdFundo "
		sqlPrev = sqlPrev & " Where cdTipo = 5"
		If (PcdFundo > 0) Then
			sqlPrev = sqlPrev & " and TipoFundoPrevidencia.cdFundoPrevidencia = " & PcdFundo
		End If
		supConsultaSQL(sqlPrev, 0, glbDatabaseEmpresaODBC, TbPrev)
		If Not (TbPrev.EOF) Then
			' Only a single distinct rate is taken as the fund's rate. With several rates, the
			' field stays editable and GlfAliquotaSupl keeps its previous value.
			If TbPrev.RecordCount = 1 Then
				mskAliquotaSupl.Text = TbPrev.Field("vlConstante").Value
				GlfAliquotaSupl = TbPrev.Field("vlConstante").Value
				mskAliquotaSupl.Enabled = False
			End If
		End If
		TbPrev.Close()
	End Sub


	Sub cboTipoCalculo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
		Try
			' F2 is translated into F4, which opens the combo's drop-down list.
			If KeyCode = System.Windows.Forms.Keys.F2 Then
				SendKeys("{F4}", False)
			End If
		Catch excpErro As Exception
			supTrataErro(Err, vbNullString)
		End Try

	End Sub
	Sub cboTipoCalculo_Leave()
		Try
			If Not supValidaCampo(cboTipoCalculo) Then
				Exit Sub
			End If
			' TesteTpCalculo runs only after the field passes supValidaCampo.
			TesteTpCalculo()
		Catch excpErro As Exception
			supTrataErro(Err, vbNullString)
		End Try

	End Sub
	Sub chkCarimbo_Leave()
		Try
			If Not supValidaCampo(chkCarimbo) Then
				Exit Sub
			End If

		Catch excpErro As Exception
			supTrataErro(Err, vbNullString)
		End Try

	End Sub
	Sub chkEmiteEmpregado_Click()
		Try
			' Unlike the employer handler, this one also returns focus to chkUnica when both
			' options end up unchecked.
			If chkEmiteEmpregado.Value Then
				chkUnica.Value = 0
				chkUnica.Enabled = False
			ElseIf chkEmiteEmpregador.Value = 0 And chkEmiteEmpregado.Value = 0 Then
				chkUnica.Enabled = True
				supVoltaCampo(chkUnica)
			End If
		Catch excpErro As Exception
			supTrataErro(Err, vbNullString)
		End Try

	End Sub
	Sub chkEmiteEmpregado_Enter()
		Try
			If chkUnica.Value Then
			End If
		Catch excpErro As Exception
			supTrataErro(Err, vbNullString)
		End Try

	End Sub
	Sub chkEmiteEmpregador_Click()
		Try
			If chkEmiteEmpregador.Value Then
				chkUnica.Value = 0
				chkUnica.Enabled = False
			ElseIf chkEmiteEmpregador.Value = 0 And chkEmiteEmpregado.Value = 0 Then
				chkUnica.Enabled = True
			End If
		Catch excpErro As Exception
			supTrataErro(Err, vbNullString)
		End Try

	End Sub

	''' <summary>
	''' Checking the single option clears and locks both per-party options, and unchecking frees
	''' them again.
	''' </summary>
	Sub chkUnica_Click()
		Try
			If chkUnica.Value Then
				chkEmiteEmpregador.Value = 0
				chkEmiteEmpregado.Value = 0
				chkEmiteEmpregador.Enabled = False
				chkEmiteEmpregado.Enabled = False
			Else
				chkEmiteEmpregador.Enabled = True
				chkEmiteEmpregado.Enabled = True
			End If
		Catch excpErro As Exception
			supTrataErro(Err, vbNullString)
		End Try

	End Sub


	Sub mskAliquotaSupl_Enter()
		Try
			' Strips the mask so the rate is edited as raw digits.
			mskAliquotaSupl.Text = supTiraMascara(mskAliquotaSupl.Text, 1)
		Catch excpErro As Exception
			supTrataErro(Err, vbNullString)
		End Try

	End Sub
	Sub mskAliquotaSupl_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
		Try
			supVerificaTeclasEspeciais((mskAliquotaSupl), KeyCode)
		Catch excpErro As Exception
			supTrataErro(Err, vbNullString)
		End Try

	End Sub

	Sub mskAliquotaSupl_Leave()
		Try
			If Not supValidaCampo(mskAliquotaSupl) Then
				Exit Sub
			End If

			If mskAliquotaSupl.Text = "" Then
				' An empty rate defaults to zero, written in the comma-decimal format the mask
				' expects.
				mskAliquotaSupl.Text = "00,000000"
			End If

		Catch excpErro As Exception
			supTrataErro(Err, vbNullString)
		End Try

	End Sub

	''' <summary>
	''' Only the "Seleciona" event is handled. Errors are shown as a message box with style 16, the
	''' critical icon, instead of going through supTrataErro.
	''' </summary>
	Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

		Try
			Select Case parEvento
				Case "Seleciona"
					cmdSeleciona_Click()
			End Select
		Catch excpErro As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
			Exit Sub
		End Try

	End Sub
	''' <summary>
	''' Configures the generic lookup through the glb* globals and lists only funds that have rows
	''' in GRPMVERBAS.
	''' </summary>
	Public Sub mskcdFundo_ButtonClick()

		Try
			DoEvents6()
			glbNomeDatabase = ""
			glbConnect = glbDatabaseEmpresaODBC.Connect
			glbTituloConsulta = "Tipo de Fundo de Previdência"
			glbNomeTabela = "TipoFundoPrevidencia"
			glbCampo = "[cdFundoPrevidencia][dsFundoPrevidencia]"
			glbNomeColunas = "[Código] [Descrição]"
			glbRetorno = "cdFundoPrevidencia"

			glbSQL = "Select distinct cdFundoPrevidencia, dsFundoPrevidencia from TipoFundoPrevidencia "
			glbSQL = glbSQL & " inner join GRPMVERBAS on GRPMVERBAS.cdFundo = cdFundoPrevidencia  "
			glbSQL = glbSQL & " order by cdFundoPrevidencia"

			supConsultaTabela("", Nothing)

			' An empty glbItemSelect means nothing was chosen, and mskcdFundo keeps its text.
			' Otherwise the code is copied, glbItemSelect is reset and TAB moves focus on.
			If CBool(glbItemSelect <> "") Then
				mskcdFundo.Text = glbItemSelect
				glbItemSelect = VB6VariantMethods.Null6

				SendKeys("{TAB}", False)
			End If
			supVoltaCampo(mskcdFundo)

		Catch excpErro As Exception
			supTrataErro(Err, vbNullString)
		End Try

	End Sub
End Class
