Option Strict Off
Option Explicit On

Imports SUControls
Imports SULibrary
Imports System.Object

Partial Public Class clrIntegracaoContabil
	Inherits SULibrary.SUControlador
	
	
	
	'Variaveis Locais
	
	'Usada no loop de verificação do tipo de cálculo
	
	Public WithEvents optDtPagto As ISUOptionButton
	Public WithEvents optEstorno As ISUOptionButton
	
	'No Leave do cdFormatacao
    Public Sub mskCdFormatacao_Leave()
        Try
            'Valida campo
            If Not supValidaCampo(Me.mskCdFormatacao) Then Exit Sub
			
			'Caso tenha sido preenchido
			If supCampoPreenchido(Me.mskCdFormatacao) Then
				glbSQL = "Select * from FormatacaoIntegracao where "
                ' Val makes both codes numeric, so non-numeric text becomes 0 rather than breaking
                ' the SQL.
                glbSQL = glbSQL & " CdFormatacao = " & Val(Me.mskCdFormatacao.Text)
                glbSQL = glbSQL & " and CdTipoFormatacao = " & Val(Me.mskcdtipointegracao.Text)
				
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura_ADODB, glbPlataforma, glbSnapShot) Then Exit Sub
                'Se não achar, avisa o usuário
                If glbSnapShot.EOF Then
					supSMsgBox("Código do Formato não cadastrado.", vbExclamation)
                    glbSnapShot.Close()
					supVoltaCampo(Me.mskCdFormatacao)
				Else
                    Me.mskCdFormatacao.Description = glbSnapShot("dsFormatacao").Value
                    Me.txtNmArquivo.Text = glbSnapShot("dsArquivo").Value
                    ' The record size from the format is kept for use when writing the export.
                    locNrBytesRegistro = glbSnapShot("nrTamanhoRegistro").Value
                    'Fecha o recordset
                    glbSnapShot.Close()
				End If
			End If
        Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	
	Public Sub mskcdtipointegracao_Leave()
        Try
            'Valida campo
            If Not supValidaCampo(Me.mskcdtipointegracao) Then Exit Sub
            If Not supCampoPreenchido(Me.mskcdtipointegracao) Then
                Me.mskcdtipointegracao.Description = ""
                Exit Sub
            Else
                Me.mskcdtipointegracao.Description = BuscaDescricao("TipoIntegracao", Me.mskcdtipointegracao.Text, "cdTipoIntegracao", "dsTipoIntegracao", "")
                If Trim(Me.mskcdtipointegracao.Description) = "" Then
                    supSMsgBox("Tipo de Integração não cadastrado.", vbExclamation)
                    supVoltaCampo(Me.mskcdtipointegracao)
                    Exit Sub
                End If
                ' Once a valid type is accepted, the field is locked so the values derived from it
                ' below stay consistent.
                Me.mskcdtipointegracao.Enabled = False

                glbSQL = "Select * from ParametrosIntegracaoGPCP"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura_ADODB, glbPlataforma) Then Exit Sub
                If glbSnapShot.EOF Then 'caso não tenha cadastrado irá deixar em clt
                    Me.cboTipoIntegracao.ListIndex = 0
                Else
                    ' The combo order differs from the idIntegracao codes: 1 maps to index 0, 3 to
                    ' index 1 and 2 to index 2. Any other value leaves the combo where it was.
                    ' Only the first parameter row is read.
                    If glbSnapShot("idIntegracao").Value = 1 Then 'para clt
                        Me.cboTipoIntegracao.ListIndex = 0
                    ElseIf glbSnapShot("idIntegracao").Value = 2 Then 'P/P
                        Me.cboTipoIntegracao.ListIndex = 2
                    ElseIf glbSnapShot("idIntegracao").Value = 3 Then 'All inc
                        Me.cboTipoIntegracao.ListIndex = 1
                    End If
                End If
                glbSnapShot.Close()
                Me.cboTipoIntegracao.Enabled = True

                ' Val turns an empty lookup into 0. The organogram code and the totalization level
                ' are copied into the employee selection.
                LocCdOrganogramaContabil = Val(BuscaDescricao("TipoIntegracao", Me.mskcdtipointegracao.Text, "cdTipoIntegracao", "cdOrganogramaContabil", ""))
                dadosSelecaoFuncionario.cdOrganograma = LocCdOrganogramaContabil
                locNivelInteg = Val(BuscaDescricao("TipoIntegracao", Me.mskcdtipointegracao.Text, "cdTipoIntegracao", "NrNivelIntegracao", ""))
                dadosSelecaoFuncionario.nrNivelTotalizacao = locNivelInteg
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
	Public Sub MskDtAte_Leave()
		
		Try
			'Valida campo
			
			If Not supValidaCampo(Me.mskdtAte) Then Exit Sub
			
			'Caso tenha sido preenchido
			If supCampoPreenchido(Me.mskdtAte) Then
				If Not VBLibrary.VB6Methods.IsDate6(Me.mskdtAte.FormattedText) Then
					
					supSMsgBox("Data inválida.", vbExclamation)
					supVoltaCampo(Me.mskdtAte)
					Exit Sub
					
				End If
				If CDbl(VBLibrary.VB6Methods.Format6(Me.mskdtAte.Text, "yyyymm", 0, 0)) < 175301 Then
					supSMsgBox("Data Até não pode ser menor que 01/01/1753 (" & Me.mskdtAte.Text & ").", vbExclamation)
					supVoltaCampo(Me.mskdtAte)
					Exit Sub
				End If
				' Mid from position 7 reads the year, which assumes the mask text is laid out as
				' dd/mm/yyyy.
				If CDbl(Mid(Me.mskdtAte.Text, 7)) < 1753 Then
					supSMsgBox("Data Até não pode ser menor que 01/01/1753 (" & Me.mskdtAte.Text & ").", vbExclamation)
					supVoltaCampo(Me.mskdtAte)
					Exit Sub
				End If
				
				' Both dates are formatted as yyyy/mm/dd so that the string comparison follows
				' chronological order.
				If VBLibrary.VB6Methods.Format6(Me.mskdtAte.FormattedText, "yyyy/mm/dd", 0, 0) < VBLibrary.VB6Methods.Format6(Me.mskDtDe.FormattedText, "yyyy/mm/dd", 0, 0) Then
					
					supSMsgBox("Valor final (" & Me.mskdtAte.Text & ") não pode ser menor valor inicial (" & Me.mskDtDe.Text & ") para o campo Data Até.", vbExclamation)
					supVoltaCampo(Me.mskdtAte)
					Exit Sub
					
					
				End If
				
				' DateDiff in months counts calendar month boundaries, not elapsed days. Only -1,
				' 0 or 1 month from glbDtRef is accepted. With glbDtRef in March, February, March
				' and April pass. 31 January against 1 February counts as 1.
				If VBLibrary.VB6VariantMethods.DateDiff6("m", glbDtRef, (Me.mskdtAte.FormattedText), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) = 0 Or VBLibrary.VB6VariantMethods.DateDiff6("m", glbDtRef, (Me.mskdtAte.FormattedText), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) = 1 Or VBLibrary.VB6VariantMethods.DateDiff6("m", glbDtRef, (Me.mskdtAte.FormattedText), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) = -1 Then
					
				Else
					supSMsgBox("Data deve ser de Competência, Mês Anterior ou Mês Posterior.", 48)
					supVoltaCampo(Me.mskdtAte)
					
					Exit Sub
					
				End If
				
				
				
			End If
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	Public Sub mskDtDe_Leave()
		
		Try
			'Valida campo
			If Not supValidaCampo(Me.mskdtDe) Then Exit Sub
			
			'Caso tenha sido preenchido
			If supCampoPreenchido(Me.mskdtDe) Then
				' yyyymm compared as a number: 175301 is January 1753, matching the limit in the
				' message.
				If CDbl(VBLibrary.VB6Methods.Format6(Me.mskdtDe.Text, "yyyymm", 0, 0)) < 175301 Then
					supSMsgBox("Data De não pode ser menor que 01/01/1753 (" & Me.mskdtDe.Text & ").", vbExclamation)
					supVoltaCampo(Me.mskdtDe)
					Exit Sub
				End If
				If CDbl(Mid(Me.mskdtDe.Text, 7)) < 1753 Then
					supSMsgBox("Data De não pode ser menor que 01/01/1753 (" & Me.mskdtDe.Text & ").", vbExclamation)
					supVoltaCampo(Me.mskdtDe)
					Exit Sub
				End If
				
				If VBLibrary.VB6VariantMethods.DateDiff6("m", glbDtRef, (Me.mskdtDe.FormattedText), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) = 0 Or VBLibrary.VB6VariantMethods.DateDiff6("m", glbDtRef, (Me.mskdtDe.FormattedText), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) = 1 Or VBLibrary.VB6VariantMethods.DateDiff6("m", glbDtRef, (Me.mskdtDe.FormattedText), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) = -1 Then
					
				Else
					supSMsgBox("Data deve ser de Competência, Mês Anterior ou Mês Posterior.", 48)
					supVoltaCampo(Me.mskdtDe)
					
					Exit Sub
					
				End If
				
				
				
			End If
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	Public Sub optDtCompetencia_Leave()
		
		Try
			'Valida campo
			supValidaCampo(Me.optDtCompetencia)
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	
	
	Public Sub optDtPagto_Leave()
		
		Try
			'Valida campo
			supValidaCampo(Me.optDtPagto)
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	
    Public Sub optEstorno_Leave()

        Try
			'Valida campo
			supValidaCampo(Me.optEstorno)
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	
    Public Sub optNormal_Leave()

        Try
			'Valida campo
			supValidaCampo(Me.optNormal)
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	
	Public Sub optProvisaoIntegral_Leave()
		
		
		Try
			'Valida campo
			supValidaCampo(Me.optProvisaoIntegral)
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Public Sub optProvisaoMes_Leave()
		
		Try
			'Valida campo
			supValidaCampo(Me.optProvisaoMes)
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	
	
	'Procedimento que soma os totais das quebras de campo
	'nos totais do campo imediatamente superior ao que está
	'sendo quebrado, e zera os totais de todos os campos
	'abaixo do que está sendo quebrado
	
	Private Sub SomaQuebraCampo(ByVal PIndiceCampo As Short)
		
		Dim locIndiceCampo As Short
		Dim locIndiceValor As Short
		
		'Soma o campo imediatamente acima do que está sendo quebrado
		
		For locIndiceCampo = VBLibrary.VB6ArrayMethods.UBound6(locTotalQuebraCampo, 1) To PIndiceCampo Step -1
			' Levels are walked from the deepest up to PIndiceCampo, so each level is added into
			' its parent before that parent is added into its own parent. Deep totals therefore
			' reach every level above the break. Example: with levels 0 to 3 and a break at 2,
			' level 3 goes into 2, then 2 (now holding 3) goes into 1. PIndiceCampo must be at
			' least 1, or index -1 is read.
			locTotalQuebraCampo(locIndiceCampo - 1).valor1 = locTotalQuebraCampo(locIndiceCampo - 1).valor1 + locTotalQuebraCampo(locIndiceCampo).valor1
			locTotalQuebraCampo(locIndiceCampo - 1).valor2 = locTotalQuebraCampo(locIndiceCampo - 1).valor2 + locTotalQuebraCampo(locIndiceCampo).valor2
			locTotalQuebraCampo(locIndiceCampo - 1).reglidos = locTotalQuebraCampo(locIndiceCampo - 1).reglidos + locTotalQuebraCampo(locIndiceCampo).reglidos
			'Totais Informativos
			For locIndiceValor = 1 To 18
				locTotalQuebraCampo(locIndiceCampo - 1).Valor(locIndiceValor) = locTotalQuebraCampo(locIndiceCampo - 1).Valor(locIndiceValor) + locTotalQuebraCampo(locIndiceCampo).Valor(locIndiceValor)
			Next 
		Next 
		
		'Zera o campo corrente e todos os que estão abaixo do
		'campo que está sendo quebrado
		
		For locIndiceCampo = VBLibrary.VB6ArrayMethods.UBound6(locTotalQuebraCampo, 1) To PIndiceCampo Step -1
			' Zeroing runs only after all the summing is done. Zeroing inside the first loop would
			' lose a child's total before its parent was passed up. Level PIndiceCampo - 1 and the
			' levels above it keep their totals.
			locTotalQuebraCampo(locIndiceCampo).valor1 = 0
			locTotalQuebraCampo(locIndiceCampo).valor2 = 0
			locTotalQuebraCampo(locIndiceCampo).reglidos = 0
			'Zerando Totais Informativos
			For locIndiceValor = 1 To 18
				
				locTotalQuebraCampo(locIndiceCampo).Valor(locIndiceValor) = 0
				
			Next 
		Next 
		
		
	End Sub
	
	Private Sub TesteTpCalculo()
		
		Dim snpTipoCalculo As VBLibrary.DAORecordset
		
		'Comparando com o tipo de cálculo do parametro
		glbSQL = "select * from TipoCalculo where DsTipoCalculo = '" & Replace(Me.cboTipoCalculo.Text, "'", "''") & "'"
        ' If the query cannot be created, locTpCalculo keeps its previous value.
        If supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, TipoRecordset.SomenteLeitura_ADODB, glbPlataforma, snpTipoCalculo) = True Then
            'Caso achar o tipo de calculo
            If snpTipoCalculo.EOF = False Then
                'Preenche com o codigo do tipo de calculo
                locTpCalculo = snpTipoCalculo("cdTipoCalculo").Value
                'Caso o tipo de calculo seja desconhecido
            Else
                'Coloca o tipo como 9 - Desconhecido
                locTpCalculo = 9
            End If
            snpTipoCalculo.Close()
        End If
	End Sub
	
	
	Private Function TipoClassificacao(ByVal PTipo As String) As String
		
		'Recupera a descrição do código do Tipo de Classificação
		
		Dim snpTipoClass As VBLibrary.DAORecordset
		
		' The function returns an empty string when the query fails or no row matches.
		TipoClassificacao = ""
		glbSQL = "SELECT dsTipoClassificacao FROM TipoClassificacaoContabil where cdTipoClassificacao = '" & Replace(PTipo, "'", "''") & "' and cdTipoIntegracao =" & Val(Me.mskcdTipoIntegracao.Text)
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura_DAO, glbPlataforma, snpTipoClass) = True Then
            If snpTipoClass.EOF = False Then
                TipoClassificacao = snpTipoClass("dsTipoClassificacao").Value
            End If
            snpTipoClass.Close()
        End If
		
	End Function
	
	Private Sub TotalizaValor()
		
		'Pesquisa a tabela que contém os lançamentos do mês
		'para totalizar o valor a ser pago
		
		Dim locValores(0) As Object
		Dim locBases(0) As Object
		Dim locFatores(0) As Object
		
		locValorTotal = 0
		
		While Not snpMovimentoContabilidade.EOF
			
            ' Every row's vlLotacao is added, and the cursor ends at EOF.
            locValorTotal = locValorTotal + snpMovimentoContabilidade("vlLotacao").Value
			
			snpMovimentoContabilidade.MoveNext()
		End While 
		
		
		'Para voltar pro 1º registro
        If snpMovimentoContabilidade.RecordCount > 0 Then snpMovimentoContabilidade.MoveFirst()
		
	End Sub
	
	
	Public Sub txtNmArquivo_Leave()
		
		'Verifica a validade do nome do arquivo
		
		'Valida o campo
		If Not supValidaCampo(Me.txtNmArquivo) Then Exit Sub
		
		'Caso não tenha sido preenchido, sai da rotina
		If Not supCampoPreenchido(Me.txtNmArquivo) Then Exit Sub
		
		'Caso não tenha sido digitada a extensão do arquivo
		'Completa o arquivo com .exp
		If InStr(Me.txtNmArquivo.Text, ".") = 0 Then Me.txtNmArquivo.Text = Me.txtNmArquivo.Text & ".exp"
		
		'Testa a extensão do arquivo
		If VBLibrary.VB6Methods.Len6(Trim(Me.txtNmArquivo.Text)) - InStr(Me.txtNmArquivo.Text, ".") > 3 Then
			
			'Se a extensão for maior que 3, mostro erro de extensão
			supSMsgBox("Extensão do arquivo inválida.", 48)
			supVoltaCampo(Me.txtNmArquivo)
			Exit Sub
			
		Else
			
			'Se a extensão menor que 3 forçar = .exp
            If LCase(Mid(txtNmArquivo.Text, InStr(txtNmArquivo.Text, ".") + 1)) <> "exp" Then
                supSMsgBox("Extens" & Chr(227) & "o do arquivo deve ser " & Chr(34) & ".exp" & Chr(34) & ".", vbExclamation)
                supVoltaCampo(Me.txtNmArquivo)
                Exit Sub
            Else
                'Testa se já existe arquivo com esse nome
                On Error Resume Next
                Err.Number = 0
                ' Opening for Input succeeds only when the file already exists. File number 1 is
                ' closed on both branches, so it is free for the next open.
                VBLibrary.VB6FileMethods.FileOpen6(1, Trim(Me.txtNmArquivo.Text), OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

                If Err.Number = 0 Then
                    VBLibrary.VB6FileMethods.FileClose6(1)
                    ' 36 asks a Yes/No question. Only Yes deletes the existing file.
                    If supFMsgBox("Arquivo " & Me.txtNmArquivo.Text & " já existe. Deseja substituí-lo?", 36, 0) = vbYes Then
                        Kill(Trim(Me.txtNmArquivo.Text))
                    Else
                        supVoltaCampo(Me.txtNmArquivo)
                        Exit Sub
                    End If
                Else
                    VBLibrary.VB6FileMethods.FileClose6(1)
                End If

                'Testa se a drive tem espaço disponível
                'Testa a capacidade de Criar o arquivo no caminho
                Err.Number = 0
                ' Opening for Output creates the file, which proves the path is writable. The file
                ' is closed at once and stays behind as an empty file.
                VBLibrary.VB6FileMethods.FileOpen6(1, Trim(Me.txtNmArquivo.Text), OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

                If Err.Number <> 0 Then
                    supSMsgBox("Erro na criação do arquivo " & Trim(Me.txtNmArquivo.Text) & ".", vbCritical)
                    supVoltaCampo(Me.txtNmArquivo)
                End If
                VBLibrary.VB6FileMethods.FileClose6(1)
            End If
        End If

    End Sub
	
End Class
