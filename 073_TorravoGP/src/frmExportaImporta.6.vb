Option Strict Off
Option Explicit On
Imports SULibrary
Imports VBLibrary
Partial Public Class frmExportaImporta
	Inherits Torravo.GP.frmBase
	
	
	
	Private Function ProcuraEstrangeira(ByVal PTabela As Object, ByVal PCodigo As Object, ByVal PCampo As Object, ByVal PVisualiza As Object, ByVal PWhere As Object) As String
		
		Dim i As Short
		
		ProcuraEstrangeira = ""
		'UPGRADE_WARNING: Não foi possível resolver todas as sobrecargas da Propriedade padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		glbSQL = "Select top 1 * from " & PTabela
		If supCreateRecordset(glbSQL, glbTypeCreateRecordSet_Forward, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma) Then
			
			'UPGRADE_WARNING: Não foi possível resolver todas as sobrecargas da Propriedade padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			glbSQL = "Select * from " & PTabela
			If InStr(ArrayDePara(trgEstrangeira.RowIndex).campo10, "@Fim") = 0 Then
				'UPGRADE_WARNING: Não foi possível resolver todas as sobrecargas da Propriedade padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				glbSQL = glbSQL & " Where " & PCampo
			Else
				glbSQL = glbSQL & Mid(CStr(PWhere), 1, InStr(CStr(PWhere), "@Fim") - 1)
				'UPGRADE_WARNING: Não foi possível resolver todas as sobrecargas da Propriedade padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				glbSQL = glbSQL & " and " & PCampo
			End If
			
			
			For i = 0 To glbSnapShot.Fields.Count - 1
				'UPGRADE_WARNING: Não foi possível resolver todas as sobrecargas da Propriedade padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				If PCampo = glbSnapShot(i).Name Then
					Select Case glbSnapShot(i).Type
						Case 1, 2, 3, 4, 5, 6, 7, 21
							If Not IsNumeric(PCodigo) Then
								glbSnapShot.Close()
								Exit Function
							End If
							'UPGRADE_WARNING: Não foi possível resolver todas as sobrecargas da Propriedade padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							glbSQL = glbSQL & " = " & Str(CDbl(PCodigo))
						Case 10, 12
							'UPGRADE_WARNING: Não foi possível resolver todas as sobrecargas da Propriedade padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							glbSQL = glbSQL & " = '" & Replace(CStr(PCodigo), "'", "''") & "'"
						Case 11
							If Not IsNumeric(PCodigo) Then
								glbSnapShot.Close()
								Exit Function
							End If
							'UPGRADE_WARNING: Não foi possível resolver todas as sobrecargas da Propriedade padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							glbSQL = glbSQL & " = " & Str(CDbl(PCodigo))
						Case 8, 23
							If Not IsDate(PCodigo) OrElse InStr(CStr(PCodigo), "#") > 0 Then
								glbSnapShot.Close()
								Exit Function
							End If
							'UPGRADE_WARNING: Não foi possível resolver todas as sobrecargas da Propriedade padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							glbSQL = glbSQL & " = #" & PCodigo & "#"
					End Select
					Exit For
				End If
			Next 
			glbSnapShot.Close()
			
			If supCreateRecordset(glbSQL, glbTypeCreateRecordSet_Forward, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma) Then
				If Not glbSnapShot.EOF Then
					ProcuraEstrangeira = glbSnapShot(PVisualiza).Value
				End If
				glbSnapShot.Close()
			End If
		End If
		
	End Function
	
	
	Private Function ProcuraProcesso(ByVal PProcesso As Object) As Short
		
		ProcuraProcesso = False
		If Not IsNumeric(PProcesso) Then Exit Function
		'UPGRADE_WARNING: Não foi possível resolver todas as sobrecargas da Propriedade padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		glbSQL = "Select * from Processo where "
		'UPGRADE_WARNING: Não foi possível resolver todas as sobrecargas da Propriedade padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		glbSQL = glbSQL & " cdProcesso = " & PProcesso
		
		If supCreateRecordset(glbSQL, glbTypeCreateRecordSet_Forward, glbDataBase, glbDataBaseODBC, TipoRecordset.snpSnapShot, glbPlataforma) Then
			If glbSnapShot.EOF Then
				lbldsProcesso.Caption = ""
			Else
				ProcuraProcesso = True
				'UPGRADE_WARNING: Não foi possível resolver todas as sobrecargas da Propriedade padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				lbldsProcesso.Caption = glbSnapShot("DsProcesso").Value
			End If
			glbSnapShot.Close()
		End If
	End Function
	
	Private Function TipoDoCampo(ByVal PTabela As Object, ByVal PCampo As Object) As Short
		
		TipoDoCampo = False
		'UPGRADE_WARNING: Não foi possível resolver todas as sobrecargas da Propriedade padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		locSQL = "Select " & PCampo & " from " & PTabela & " where 1 = 0 "
		If Not supCreateRecordset(locSQL, glbTypeCreateRecordSet_Forward, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma) Then
		End If
		
		For x = 0 To glbSnapShot.Fields.Count - 1
			'UPGRADE_WARNING: Não foi possível resolver todas as sobrecargas da Propriedade padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			If PCampo = glbSnapShot(x).Name Then
				TipoDoCampo = glbSnapShot(x).Type
				Exit For
			End If
		Next 
		glbSnapShot.Close()
		
	End Function
	
	Private Sub trgEstrangeira_CellChange() Handles trgEstrangeira.CellChange
		
		Try
			
			Call supTGCellChange(trgEstrangeira)
			Exit Sub
			
		Catch ex As Exception
			
			Call supTrataErro(Err, Nothing)
			Exit Sub
			
		End Try
		
	End Sub
	
	Private Sub trgEstrangeira_ButtonClick() Handles trgEstrangeira.ButtonClick
		
		Dim loccdEstrangeiro As String
		loccdEstrangeiro = ""
		Try
			Dim loccol As Integer
			
			loccol = trgEstrangeira.ColumnIndex
			Select Case loccol
				Case 3
					
					If glbPlataforma = 1 Then
						glbConnect = ""
						glbNomeDatabase = glbDataBaseEmpresa.Name
					Else
						glbNomeDatabase = ""
						glbConnect = glbDatabaseEmpresaODBC.Connect
					End If
					
					glbTituloConsulta = ArrayDePara(trgEstrangeira.RowIndex).campo7
					glbNomeTabela = ArrayDePara(trgEstrangeira.RowIndex).campo7
					glbCampo = "[" & ArrayDePara(trgEstrangeira.RowIndex).campo8 & "]" & "[" & ArrayDePara(trgEstrangeira.RowIndex).campo9 & "]"
					'UPGRADE_WARNING: Não foi possível resolver todas as sobrecargas da Propriedade padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					glbNomeColunas = "[Código] [Descrição]"
					'UPGRADE_WARNING: Não foi possível resolver todas as sobrecargas da Propriedade padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					glbRetorno = ArrayDePara(trgEstrangeira.RowIndex).campo8
					If InStr(ArrayDePara(trgEstrangeira.RowIndex).campo10, "@Fim") = 0 Then
						'UPGRADE_WARNING: Não foi possível resolver todas as sobrecargas da Propriedade padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
						glbSQL = ""
					Else
						'UPGRADE_WARNING: Não foi possível resolver todas as sobrecargas da Propriedade padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
						glbSQL = "Select * from " & glbNomeTabela & " "
						glbSQL = glbSQL & Mid(ArrayDePara(trgEstrangeira.RowIndex).campo10, 1, InStr(ArrayDePara(trgEstrangeira.RowIndex).campo10, "@Fim") - 1)
					End If
					
					Call supConsultaTabela("", Nothing)
					If glbItemSelect <> "" Then
						ArrayDePara(trgEstrangeira.RowIndex).campo3 = glbItemSelect
						loccdEstrangeiro = ProcuraEstrangeira(ArrayDePara(trgEstrangeira.RowIndex).campo7, ArrayDePara(trgEstrangeira.RowIndex).campo3, ArrayDePara(trgEstrangeira.RowIndex).campo8, ArrayDePara(trgEstrangeira.RowIndex).campo9, ArrayDePara(trgEstrangeira.RowIndex).campo10)
						ArrayDePara(trgEstrangeira.RowIndex).campo4 = loccdEstrangeiro
						trgEstrangeira.Refresh(0)
						'UPGRADE_WARNING: Não foi possível resolver todas as sobrecargas da Propriedade padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
						glbItemSelect = VB6VariantMethods.Null6
						SendKeys("{TAB}", False)
					End If
			End Select
			
		Catch ex As Exception
			
			Call supSMsgBox(supRetornaErroTraduzido(Err, True), MB_ICONERROR)
			Exit Sub
			
		End Try
		
	End Sub
	
	Private Sub trgEstrangeira_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgEstrangeira.Fetch
		
		Try
			If VB6ArrayMethods.UBound6(ArrayDePara, 1) = 0 Then Exit Sub
			
			Select Case Col
				Case 1
					Value = ArrayDePara(Row).campo1
					
				Case 2
					Value = ArrayDePara(Row).campo2
					
				Case 3
					Value = ArrayDePara(Row).campo3
					
				Case 4
					Value = ArrayDePara(Row).campo4
			End Select
			
			Exit Sub
			
		Catch ex As Exception
			
			Call supTrataErro(Err, Nothing)
			Exit Sub
			
		End Try
		
	End Sub
	
	Private Sub trgEstrangeira_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgEstrangeira.FetchAttributes
		
		Try
			If Me.trgEstrangeira.ColumnText(2) <> Me.trgEstrangeira.ColumnText(4) Then
				FgColor = 0
				BgColor = &H80FFFF
			End If
			Exit Sub
			
		Catch ex As Exception
			
			Call supTrataErro(Err, Nothing)
			Exit Sub
			
		End Try
		
	End Sub
	
	Private Sub trgEstrangeira_Enter() Handles trgEstrangeira.Enter
		
		Try
			
			Call supTGGotFocus(trgEstrangeira)
			Exit Sub
			
		Catch ex As Exception
			
			Call supTrataErro(Err, Nothing)
			Exit Sub
			
		End Try
		
	End Sub
	
	Private Sub trgEstrangeira_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgEstrangeira.KeyDown
		
		Try
			
			Select Case supTGKeyDown(trgEstrangeira, KeyCode, Shift)
				
				Case SUConstantes.SUGridCellActive
					
					Call supVoltaCampo(sbbButtonBar)
					
				Case SUConstantes.SUGridCellInactive
					
					Call supVoltaCampo(sbbButtonBar)
					
				Case SUConstantes.SUGridResultDoubleClick
					Call trgEstrangeira_ButtonClick()
					
				Case SUConstantes.SUGridAddRow
					
			End Select
			
			Exit Sub
			
		Catch ex As Exception
			
			Call supSMsgBox(supRetornaErroTraduzido(Err, True), MB_ICONERROR)
			Exit Sub
			
		End Try
		
	End Sub
	
	Private Sub trgEstrangeira_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgEstrangeira.CellValidate
		
		Dim loccdEstrangeiro As String
		loccdEstrangeiro = ""
		Try
			
			If Not supValidaCampo(trgEstrangeira) Then Exit Sub
			
			Select Case Col
				Case 3
					If Value <> "" Then
						loccdEstrangeiro = ProcuraEstrangeira(ArrayDePara(Row).campo7, Value, ArrayDePara(Row).campo8, ArrayDePara(Row).campo9, ArrayDePara(Row).campo10)
						If loccdEstrangeiro = "" Then
							Call supSMsgBox("Conteúdo inválido", MB_ICONEXCLAMATION)
							SendKeys("{HOME}", False)
							Cancel = True
							Exit Sub
						End If
					End If
					ArrayDePara(Row).campo3 = Value
					ArrayDePara(Row).campo4 = loccdEstrangeiro
					trgEstrangeira.RefreshRow = Row
			End Select
			
			Exit Sub
			
		Catch ex As Exception
			
			Call supSMsgBox(supRetornaErroTraduzido(Err, True), MB_ICONERROR)
			Exit Sub
			
		End Try
		
	End Sub
	
	Private Sub txtNmArquivo_Leave() Handles txtNmArquivo.Leave
		
		Try
			If ActiveControl Is optImporta Then Exit Sub
			If ActiveControl Is optExporta Then Exit Sub
			If Not supValidaCampo(txtNmArquivo) Then Exit Sub
			
			If InStr(txtNmArquivo.Text, ".") = 0 Then
				Call supSMsgBox("Arquivo Inválido!", MB_ICONEXCLAMATION)
				Call supVoltaCampo(txtNmArquivo)
				Exit Sub
			End If
			
			If UCase(Mid(txtNmArquivo.Text, InStr(txtNmArquivo.Text, "."))) <> UCase(".ger") Then
				Call supSMsgBox("Arquivo Inválido!", MB_ICONEXCLAMATION)
				Call supVoltaCampo(txtNmArquivo)
				Exit Sub
			End If
			
			locNomeArquivoBinario = txtNmArquivo.Text
			'UPGRADE_WARNING: Tratando de novo a string para mid$ Upgrade. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
			Mid(locNomeArquivoBinario, InStr(UCase(locNomeArquivoBinario), ".GER"), 4) = ".BIN"
			
			
			If optExporta.Value Then Exit Sub
			If Dir(txtNmArquivo.Text) <> "" Then
				locArquivo = FreeFile()
				'UPGRADE_WARNING: Não foi possível resolver todas as sobrecargas da Propriedade padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				FileOpen(locArquivo, txtNmArquivo.Text, OpenMode.Input)
				locLinha = LineInput(locArquivo)
				locLinha = Decode(locLinha, 0)
				locTemArquivoBinario = IIf(Mid(locLinha, 1, 1) = "S", True, False)
				If IsNumeric(Mid(locLinha, 3)) Then
					locPosicaoDePara = CDbl(Mid(locLinha, 3))
				Else
					Call supSMsgBox("Arquivo Inválido", MB_ICONEXCLAMATION)
					FileClose(locArquivo)
					Exit Sub
				End If
				locLinha = LineInput(locArquivo)
				locLinha = Decode(locLinha, 0)
				If InStr(locLinha, "GPcetil - Arquivo de Importação e Exportaçao - ") = 0 Then
					Call supSMsgBox("Arquivo Inválido", MB_ICONEXCLAMATION)
					FileClose(locArquivo)
					Exit Sub
				End If
				locLinha = LineInput(locArquivo)
				locLinha = Decode(locLinha, 0)
				mskCdProcesso.Text = Mid(locLinha, 10, 4)
				If Not ProcuraProcesso(mskCdProcesso.Text) Then
					Call supSMsgBox("Processo de importação inválido", MB_ICONEXCLAMATION)
					FileClose(locArquivo)
					Exit Sub
				End If
				locLinha = LineInput(locArquivo)
				locLinha = Decode(locLinha, 0)
				If LeVersaoBanco() <> Mid(locLinha, 8) Then
					Call supSMsgBox("Versão inválida", MB_ICONEXCLAMATION)
					FileClose(locArquivo)
					Exit Sub
				End If
				FileClose(locArquivo)
				
				glbRelatorioCancelado = False
				Call CarregaDePara()
				If glbRelatorioCancelado Then
					Call supLimpaForm(Me)
					
					Exit Sub
				End If
				If cboEstrangeira.ListCount > 0 Then
					cboEstrangeira.ListIndex = 0
				End If
			End If
			
			
		Catch ex As Exception
			
			Call supTrataErro(Err, Nothing)
			Exit Sub
			
		End Try
		
	End Sub
	
	Private Sub VerificaFoto()
		Dim loccdPessoa As DAORecordset
		
		'UPGRADE_WARNING: Não foi possível resolver todas as sobrecargas da Propriedade padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		glbSQL = "Select cdPessoa from Pessoa order by cdPessoa"
		If Not supCreateRecordset(glbSQL, glbTypeCreateRecordSet_Forward, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, loccdPessoa) Then Exit Sub
		Do While Not loccdPessoa.EOF()
			'UPGRADE_WARNING: Não foi possível resolver todas as sobrecargas da Propriedade padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			glbSQL = "Select cdPessoa from Foto where cdPessoa = " & loccdPessoa("cdPessoa").Value
			If Not supCreateRecordset(glbSQL, glbTypeCreateRecordSet_Forward, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma) Then Exit Sub
			If glbSnapShot.EOF Then
				'UPGRADE_WARNING: Não foi possível resolver todas as sobrecargas da Propriedade padrão. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				glbSQL = "Insert into foto (cdPessoa,foto) values (" & loccdPessoa("cdPessoa").Value & ",NULL)"
				If Not supCreateRecordset(glbSQL, glbTypeCreateRecordSet_ReadWrite, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpModifiable, glbPlataforma) Then Exit Sub
				
			End If
			glbSnapShot.Close()
			loccdPessoa.MoveNext()
		Loop 
		loccdPessoa.Close()
	End Sub

#Region " Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Me.ObjectIsInitializing = False
    End Sub
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
#End Region
End Class
