' Part of the pay-slip generation form: SQL helpers that look up lotação codes, job descriptions,
' zero-net checks and saved recovery settings, plus routines that walk the employee selection and
' Leave handlers that validate text boxes. Most helpers build the query text in the shared glbSQL
' or locSQL, run it through supCreateRecordset, and read glbSnapShot or a local recordset before
' closing it. The selection recordset snpSelecao, its bookmarks and the loc* fields are state
' shared with the rest of the form. VerificaRecuperacao fills locTpCalculo and the cboSqCalculo(0)
' entry that VerificaLiquido0 later puts into its query.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports VBLibrary

Imports GP.Comum.Categoria_ESocial

Partial Public Class frmGeraContracheque
	Inherits Torravo.GP.frmBase
	
	''' <summary>
	''' Returns the cdLotacao found in Lotacao for the employee's local, or an empty string when no
	''' Lotacao row matches. The local code comes from the Funcionario column named by parLocal. If
	''' the Funcionario row is missing or its query fails, the selection's cdLocalCCheque is used.
	''' </summary>
	Private Function BuscaLotacaoOriginal(ByVal parLocal As Object) As String
		Dim wsPos As Short
		Dim wswsPos As Short
        Dim wsposmask As Short
        Dim wsLotacaoFunc As DAORecordset
		Dim wscdOrganograma As Short
		Dim wsQtdPos As Short
		Dim wsCdLocal As Short
		Dim wsvisao As String

		wscdOrganograma = dadosSelecaoFuncionario.cdOrganograma
        wsvisao = ""
        wsQtdPos = 0
		wsCdLocal = snpSelecao("cdLocalCCheque").Value
		glbSQL = "Select Funcionario.cdLocal, Funcionario.cdLocalCCheque from Funcionario"
		glbSQL = glbSQL & " Where cdMatricula =" & snpSelecao("cdMatricula").Value
		glbSQL = glbSQL & " and sqContrato =" & snpSelecao("sqContrato").Value
		
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
			If glbSnapShot.EOF = False Then
				wsCdLocal = glbSnapShot(parLocal).Value
			End If
			glbSnapShot.Close()
		End If
		
		' Organogram codes above 100 are looked up under glbcdOrganogramaPrincipal; lower codes
		' use the selected organogram itself.
		If dadosSelecaoFuncionario.cdOrganograma > 100 Then
			glbSQL = "Select * from Lotacao where cdOrganograma = " & glbcdOrganogramaPrincipal
			glbSQL = glbSQL & " and cdLocal = " & wsCdLocal
		Else
			glbSQL = "Select * from Lotacao where cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
			glbSQL = glbSQL & " and cdLocal = " & wsCdLocal
		End If
		
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) = True Then
			If glbSnapShot.EOF = False Then
				wsvisao = glbSnapShot("cdLotacao").Value
				
				glbSnapShot.Close()
			End If
			BuscaLotacaoOriginal = wsvisao
			' wsQtdPos is still zero here, so the function returns the first lotação code found.
			If wsQtdPos = 0 Then Exit Function
			wswsPos = 0
			wsposmask = 1
			Do 
				wsPos = wsPos + 1
				If Mid(LocMascara, wsPos + 1, 1) = "" OrElse wsposmask > wsQtdPos Then
					Exit Do
				Else
					If Mid(LocMascara, wsPos + 1, 1) = "." Then
						wsposmask = wsposmask + 1
					Else
						wswsPos = wswsPos + 1
					End If
				End If
			Loop 
			
			glbSQL = "Select * from Lotacao where cdOrganograma = " & wscdOrganograma & " and cdLotacao LIKE '" & Mid(wsvisao, 1, wswsPos + 1) & "'"
			If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, wsLotacaoFunc) = True Then
				If wsLotacaoFunc.EOF = False Then
					BuscaLotacaoOriginal = wsLotacaoFunc("cdLotacao").Value
				End If
				wsLotacaoFunc.Close()
			End If
		End If
		
	End Function
	
	
	''' <summary>
	''' Returns a single space, not an empty string, when no CargoFuncao row matches the cargo and
	''' function pair or the query fails.
	''' </summary>
	Private Function BuscaDescricaoFuncao(ByVal pcdCargo As Double, ByVal PcdFuncao As String) As String
		Dim wsAux2 As String
		wsAux2 = " "
		
		glbSQL = "SELECT dsFuncao FROM CargoFuncao WHERE cdCargo = " & pcdCargo
		' The function code is wrapped in double quotes, and any quote inside it is doubled so it
		' stays one literal; for example A"B is sent as "A""B".
		glbSQL = glbSQL & " AND cdFuncao = " & Chr(34) & Replace(PcdFuncao, Chr(34), Chr(34) & Chr(34)) & Chr(34)
		Dim rdcAuxiliar As DAORecordset
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rdcAuxiliar) = True Then
			If rdcAuxiliar.EOF = False Then
				wsAux2 = rdcAuxiliar("dsFuncao").Value
			End If
			rdcAuxiliar.Close()
		End If
		BuscaDescricaoFuncao = wsAux2
	End Function
	
	
	''' <summary>
	''' Starts a new sequential pay slip by clearing the repeat bookmark, the overflow counter and
	''' the four message lines. If a next employee was stored earlier (locProximaMatricula not
	''' zero), the selection jumps to its saved bookmark and restores its matricula, contrato, verba
	''' and retificação. Otherwise the cursor is pushed to EOF, so MontaLinha is not called.
	''' </summary>
	Private Sub TrataCchequeSequencial()
		
		LocBookMarkRepet = ""
		locEstouraCcheque = 0
		
		snpSelecao.MoveFirst()
		locPrimeiraMensagem = ""
		locSegundaMensagem = ""
		locTerceiraMensagem = ""
		locQuartaMensagem = ""
		If snpSelecao.EOF = False And locProximaMatricula <> 0 Then
			snpSelecao.Bookmark = VB6Support.CloneArray6(locProximoBookMark)
			locMatricula = locProximaMatricula
			locSqcontrato = locProximasqContrato
			locBookMark = VB6Support.CloneArray6(snpSelecao.Bookmark, False)
			loccdVerba = locProximaVerba
			locidRetificacao = locProximaRetificacao
		Else
			' Moving to the last row and then one step further leaves snpSelecao at EOF, which
			' skips MontaLinha below.
			snpSelecao.MoveLast(0)
			snpSelecao.MoveNext()
		End If
		If snpSelecao.EOF = False Then
			MontaLinha()
		End If
		
	End Sub
	
	
	''' <summary>
	''' The amount in words is built only while at least one of the two extenso lines is still
	''' empty; once both are filled, later calls change nothing.
	''' </summary>
	Private Sub TrataExtenso(ByVal parValor As Object)
		
		If Not (locPrimeiroExtenso <> "" And locSegundoExtenso <> "") Then
			MontaValorExtenso(parValor)
		End If
		
	End Sub
	
	
	
	''' <summary>
	''' Modality is required: after supValidaCampo passes, blank text shows a warning and sends
	''' focus back to tab 0. Otherwise only the trailing spaces are removed.
	''' </summary>
	Private Sub txtCdModalidade_Leave() Handles txtCdModalidade.Leave
		
		Try
			If supValidaCampo(txtCdModalidade) = False Then
				Exit Sub
			Else
				If Trim(txtCdModalidade.Text) = "" Then
					supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation + vbOKOnly)
					supVoltaCampoComSSTab(picTabs, txtCdModalidade, 0)
					Exit Sub
				Else
					txtCdModalidade.Text = RTrim(txtCdModalidade.Text)
				End If
			End If
			
		Catch ex As Exception
			supTrataErro(Err, "frmGeraContracheque_txtCdModalidade_Leave")
		End Try
		
	End Sub

	Private Sub txtCdProduto_Leave() Handles txtCdProduto.Leave
		
		Try
			If supValidaCampo(txtCdProduto) = False Then
				Exit Sub
			End If
			
			' Unlike the modality field, the required check here is left to supCampoPreenchidoTab
			' with tab 0; only a true result trims the text.
			If supCampoPreenchidoTab(txtCdProduto, picTabs, 0) = False Then
				Exit Sub
			Else
				txtCdProduto.Text = RTrim(txtCdProduto.Text)
			End If
			
		Catch ex As Exception
			supTrataErro(Err, "frmGeraContracheque_txtCdProduto_Leave")
		End Try
		
	End Sub

	''' <summary>
	''' Proposes a default output file in the current directory when the box is empty, with the name
	''' chosen by the active tab: tab 0 gives EDO001, tab 1 CCheBrad.TXT, tab 2 CChCEF.TXT and tab 3
	''' CChSB.TXT. Any other tab, or text already typed, leaves the box unchanged.
	''' </summary>
	Private Sub txtNmArquivo_Enter() Handles txtNmArquivo.Enter
		
		Try
			If CType(picTabs, VB6SSTab).Tab = 0 AndAlso txtNmArquivo.Text = "" Then
				txtNmArquivo.Text = VB6VariantMethods.CurDir6("") & "\EDO001"
			End If
			If CType(picTabs, VB6SSTab).Tab = 1 AndAlso txtNmArquivo.Text = "" Then
				txtNmArquivo.Text = VB6VariantMethods.CurDir6("") & "\CCheBrad.TXT"
			End If
			If CType(picTabs, VB6SSTab).Tab = 2 AndAlso txtNmArquivo.Text = "" Then
				txtNmArquivo.Text = VB6VariantMethods.CurDir6("") & "\CChCEF.TXT"
			End If
			If CType(picTabs, VB6SSTab).Tab = 3 AndAlso txtNmArquivo.Text = "" Then
				txtNmArquivo.Text = VB6VariantMethods.CurDir6("") & "\CChSB.TXT"
			End If
			
		Catch ex As Exception
			supTrataErro(Err, "frmGeraContracheque_txtNmArquivo_Enter")
		End Try
		
	End Sub

	Private Sub txtNmArquivo_Leave() Handles txtNmArquivo.Leave
		
		Try
			If supValidaCampo(txtNmArquivo) = False Then
				Exit Sub
			End If
			
			' This field uses supCampoPreenchido, without a tab argument, instead of the tab-aware
			' check used by the other fields.
			If supCampoPreenchido(txtNmArquivo) = False Then
				Exit Sub
			End If
			
			If Trim(txtNmArquivo.Text) <> "" Then
			End If
			
		Catch ex As Exception
			supTrataErro(Err, "frmGeraContracheque_txtNmArquivo_Leave")
		End Try
		
	End Sub

	''' <summary>
	''' The agency, account, contract, extra and file-sequence handlers below share one pattern:
	''' validate, check the field is filled on tab 0, then trim trailing spaces.
	''' </summary>
	Private Sub txtNrAgencia_Leave() Handles txtNrAgencia.Leave
		
		Try
			If supValidaCampo(txtNrAgencia) = False Then
				Exit Sub
			End If
			
			If supCampoPreenchidoTab(txtNrAgencia, picTabs, 0) = False Then
				Exit Sub
			Else
				txtNrAgencia.Text = RTrim(txtNrAgencia.Text)
			End If
			
		Catch ex As Exception
			supTrataErro(Err, "frmGeraContracheque_txtNrAgencia_Leave")
		End Try
		
	End Sub

	Private Sub txtNrConta_Leave() Handles txtNrConta.Leave
		
		Try
			If supValidaCampo(txtNrConta) = False Then
				Exit Sub
			End If
			
			If supCampoPreenchidoTab(txtNrConta, picTabs, 0) = False Then
				Exit Sub
			Else
				txtNrConta.Text = RTrim(txtNrConta.Text)
			End If
			
		Catch ex As Exception
			supTrataErro(Err, "frmGeraContracheque_txtNrConta_Leave")
		End Try
		
	End Sub

	Private Sub txtNrContrato_Leave() Handles txtNrContrato.Leave
		
		Try
			If supValidaCampo(txtNrContrato) = False Then
				Exit Sub
			End If
			
			If supCampoPreenchidoTab(txtNrContrato, picTabs, 0) = False Then
				Exit Sub
			Else
				txtNrContrato.Text = RTrim(txtNrContrato.Text)
			End If
			
		Catch ex As Exception
			supTrataErro(Err, "frmGeraContracheque_txtNrContrato_Leave")
		End Try
		
	End Sub

	Private Sub txtNrExtra_Leave() Handles txtNrExtra.Leave
		
		Try
			If supValidaCampo(txtNrExtra) = False Then
				Exit Sub
			End If
			
			If supCampoPreenchidoTab(txtNrExtra, picTabs, 0) = False Then
				Exit Sub
			Else
				txtNrExtra.Text = RTrim(txtNrExtra.Text)
			End If
			
		Catch ex As Exception
			supTrataErro(Err, "frmGeraContracheque_txtNrExtra_Leave")
		End Try
		
	End Sub

	Private Sub txtNrSqArquivo_Leave() Handles txtNrSqArquivo.Leave
		
		Try
			If supValidaCampo(txtNrSqArquivo) = False Then
				Exit Sub
			End If
			
			If supCampoPreenchidoTab(txtNrSqArquivo, picTabs, 0) = False Then
				Exit Sub
			Else
				txtNrSqArquivo.Text = RTrim(txtNrSqArquivo.Text)
			End If
			
		Catch ex As Exception
			supTrataErro(Err, "frmGeraContracheque_txtNrSqArquivo_Leave")
		End Try
		
	End Sub

	
	''' <summary>
	''' Checks that every field registered for report type 3 exists as a column of a user table.
	''' Fields of bank "GP" are looked up in the company database and all others in glbDatabase.
	''' Returns -1 when every checked field is found and 0 when any table or column is missing. It
	''' also returns 0 when the field list cannot be read, because the result stays at its initial
	''' value.
	''' </summary>
	Private Function VerificaCadastroTabelas() As Short
		Dim LocCampo As String = ""
		Dim rdcAuxiliar As DAORecordset
		Dim rdcAuxiliar2 As DAORecordset
		Dim iCont2 As Short
		Dim iContL As Short
		Dim Locok As Short
		
		VerificaCadastroTabelas = 0
		
		glbSQL = "Select * from CampoBaseDados"
		glbSQL = "select campobasedados.* from campobasedados, tiporelatorioxcampo"
		glbSQL = glbSQL & " where campobasedados.cdcampo = tiporelatorioxcampo.cdcampo"
		glbSQL = glbSQL & " and tiporelatorioxcampo.cdTiporelatorio = 3"
		glbSQL = glbSQL & " order by campobasedados.cdcampo"
		If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rdcAuxiliar) = True Then
			Locok = -1
			Do While Not rdcAuxiliar.EOF
				
				' Entries from bank OV, the Mensagem table and Funcionario.dsMensagem are skipped
				' without any check.
				If rdcAuxiliar("NmBanco").Value = "OV" OrElse rdcAuxiliar("nmTabela").Value = "Mensagem" OrElse rdcAuxiliar("nmCampo").Value = "Funcionario.dsMensagem" Then
					GoTo sai
				End If
				If rdcAuxiliar("NmBanco").Value = "GP" Then
					For iCont2 = 0 To glbDataBaseEmpresa.TableDefs.Count - 1
						' Tables whose attributes match mask &H80000002, and tables whose names
						' start with MSYS, are ignored; a match on any other table name opens that
						' table as a dynaset.
						If Not ((glbDataBaseEmpresa.TableDefs.Item(iCont2).Attributes And &H80000002) Or UCase(glbDataBaseEmpresa.TableDefs.Item(iCont2).Name) Like "MSYS*") Then
							If UCase(glbDataBaseEmpresa.TableDefs.Item(iCont2).Name) = UCase(rdcAuxiliar("nmTabela").Value) Then
								rdcAuxiliar2 = glbDataBaseEmpresa.OpenRecordset(rdcAuxiliar("nmTabela").Value, DAOEnums.RecordsetTypeEnum.dbOpenDynaset, Nothing, Nothing)
								GoTo jafoi
							End If
						End If
					Next iCont2
				Else
					For iCont2 = 0 To glbDatabase.TableDefs.Count - 1
						If Not ((glbDatabase.TableDefs.Item(iCont2).Attributes And &H80000002) Or UCase(glbDatabase.TableDefs.Item(iCont2).Name) Like "MSYS*") Then
							If UCase(glbDatabase.TableDefs.Item(iCont2).Name) = UCase(rdcAuxiliar("nmTabela").Value) Then
								rdcAuxiliar2 = glbDatabase.OpenRecordset(rdcAuxiliar("nmTabela").Value, DAOEnums.RecordsetTypeEnum.dbOpenDynaset, Nothing, Nothing)
								GoTo jafoi
							End If
						End If
					Next iCont2
				End If
				' Reached only when neither loop found the table, so the field counts as missing.
				' Locok is never set back to -1, so one miss makes the whole result 0.
				Locok = 0
				GoTo sai
jafoi: 
				iContL = 0
				For iCont2 = 0 To rdcAuxiliar2.Fields.Count - 1
					' A table prefix is dropped before the compare: Funcionario.nmFuncionario is
					' matched as nmFuncionario.
					If InStr(rdcAuxiliar("nmCampo").Value, ".") > 0 Then
						LocCampo = Mid(rdcAuxiliar("nmCampo").Value, InStr(rdcAuxiliar("nmCampo").Value, ".") + 1)
					Else
						LocCampo = rdcAuxiliar("nmCampo").Value
					End If
					If UCase(rdcAuxiliar2(iCont2).Name) = UCase(LocCampo) Then
						iContL = -1
						Exit For
					End If
				Next 
				
				If iContL = 0 Then
					Locok = 0
				End If
				
				rdcAuxiliar2.Close()
sai: 
				rdcAuxiliar.MoveNext()
			Loop 
			rdcAuxiliar.Close()
			VerificaCadastroTabelas = Locok
		End If
		
	End Function

	
	''' <summary>
	''' Returns -1 only when the FichaFinanceira row for verba 1013 exists and its vlMensal is zero;
	''' a missing row or a failed query returns 0. The row is picked by employee, contract,
	''' competence, locTpCalculo, the number in cboSqCalculo(0) and retificação 'B'.
	''' </summary>
	Private Function VerificaLiquido0(ByVal PMatricula As Object, ByVal PContrato As Object) As Short
		
		VerificaLiquido0 = 0
		
		locSQL = "Select * from FichaFinanceira"
		locSQL = locSQL & " where FichaFinanceira.cdMatricula = " & PMatricula
		locSQL = locSQL & " AND FichaFinanceira.SqContrato = " & PContrato
		
		' Day 01 is put in front of the mask's month/year text and the result is formatted
		' month-first inside # delimiters, so month 05 becomes #05/01/…#.
		locSQL = locSQL & " AND FichaFinanceira.dtCompetencia = #" & VB6Methods.Format6("01/" & mskDataCompetencia(0).FormattedText, "mm/dd/yyyy", 0, 0) & "#"
		locSQL = locSQL & " AND FichaFinanceira.tpCalculo = " & locTpCalculo
		locSQL = locSQL & " AND FichaFinanceira.sqHabilitacao = " & CDbl(Val(CType(cboSqCalculo(0), VB6ComboBox).Text))
		
		locSQL = locSQL & " AND FichaFinanceira.inRetificacao = " & "'B'"
		locSQL = locSQL & " AND FichaFinanceira.cdVerba = " & 1013
		
		If supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) = True Then
			If glbSnapShot.EOF = False Then
				If glbSnapShot("vlMensal").Value = 0 Then
					VerificaLiquido0 = -1
				End If
			End If
			glbSnapShot.Close()
		End If
		
	End Function

	
	''' <summary>
	''' Loads the saved recovery for report 96. With no row, locSqlCadastro is emptied and the other
	''' settings stay as they were. Otherwise it sets the query, the classification order and
	''' locTpCalculo, and reduces cboSqCalculo(0) to the single saved sqHabilitacao, selected.
	''' </summary>
	Private Sub VerificaRecuperacao()
		
		glbSQL = "Select * from SqlRecuperacao where cdRelatorio = " & 96
		
		Dim rdcAuxiliar As DAORecordset
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rdcAuxiliar) = True Then
			If rdcAuxiliar.EOF = True Then
				locSqlCadastro = ""
			Else
				locSqlCadastro = rdcAuxiliar("sqlRecuperacao").Value
				dadosSelecaoFuncionario.inOrdemClass.Value = rdcAuxiliar("idClassificacao").Value
				locTpCalculo = rdcAuxiliar("cdTipoCalculo").Value
				CType(cboSqCalculo(0), VB6ComboBox).Clear()
				CType(cboSqCalculo(0), VB6ComboBox).AddItem(rdcAuxiliar("sqHabilitacao").Value, -1)
				CType(cboSqCalculo(0), VB6ComboBox).ListIndex = 0
			End If
			rdcAuxiliar.Close()
		End If
		
	End Sub
	
	
	''' <summary>
	''' Skips every following row that has the same matricula and contrato, so that employee's rows
	''' must be consecutive in snpSelecao. At the next employee it stores the new key and bookmark.
	''' At EOF the old key stays, and the printed-copy counter is reset in both cases.
	''' </summary>
	Private Sub VerificaTipoImpressao()
		
		snpSelecao.MoveNext()
		Do While Not snpSelecao.EOF
			If snpSelecao("cdMatricula").Value = locMatricula And snpSelecao("sqContrato").Value = locSqcontrato Then
				snpSelecao.MoveNext()
			Else
				Exit Do
			End If
		Loop 
		If snpSelecao.EOF = False Then
			locMatricula = snpSelecao("cdMatricula").Value
			locSqcontrato = snpSelecao("sqContrato").Value
			locBookMark = VB6Support.CloneArray6(snpSelecao.Bookmark, False)
			LocNrViasImpressas = 0
		Else
			LocNrViasImpressas = 0
		End If
		
	End Sub
	
	
	''' <summary>
	''' The current slip is the last one only when both verba pointers have passed the upper bounds
	''' of their tables; for example, with TabDesconto up to 10 and locPDVerba 11, locPXVerba must
	''' also be beyond TabProvvant's bound.
	''' </summary>
	Private Sub VerificaUltimoCcheque()
		If locPDVerba > VB6ArrayMethods.UBound6(TabDesconto, 1) And locPXVerba > VB6ArrayMethods.UBound6(TabProvvant, 1) Then
			locUltimoCcheque = -1
		Else
			locUltimoCcheque = 0
		End If
	End Sub
	
	
	''' <summary>
	''' Builds a comma list of verba codes, seeded with 1155 and 1157, and adds the
	''' cdVerbaEspecifica of each TabPosicaoCampo entry from index 1 whose boletim field is 121,
	''' 122, 124, 126, 194 or 211. Fields 123 and 125 add nothing.
	''' </summary>
	Private Sub VerificaVerbasEspecificas()
		Dim wsQtd As Short
		LocVerbasEspec = "1155,1157,"
		For wsQtd = 1 To VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)
			Select Case TabPosicaoCampo(wsQtd).nrCampoBoletim
			Case 121
				LocVerbasEspec = LocVerbasEspec & TabPosicaoCampo(wsQtd).cdVerbaEspecifica & ","
			Case 122
				LocVerbasEspec = LocVerbasEspec & TabPosicaoCampo(wsQtd).cdVerbaEspecifica & ","
			Case 123
			Case 124
				LocVerbasEspec = LocVerbasEspec & TabPosicaoCampo(wsQtd).cdVerbaEspecifica & ","
			Case 125
			Case 126
				LocVerbasEspec = LocVerbasEspec & TabPosicaoCampo(wsQtd).cdVerbaEspecifica & ","
			Case 194
				LocVerbasEspec = LocVerbasEspec & TabPosicaoCampo(wsQtd).cdVerbaEspecifica & ","
			Case 211
				LocVerbasEspec = LocVerbasEspec & TabPosicaoCampo(wsQtd).cdVerbaEspecifica & ","
			End Select
		Next wsQtd
		' Drops the final comma; the seed always ends in one, so for a single field 121 with verba
		' 900 the result is 1155,1157,900.
		LocVerbasEspec = Mid(LocVerbasEspec, 1, VB6Methods.Len6(LocVerbasEspec) - 1)
	End Sub
End Class
