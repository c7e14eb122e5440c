' Assigns the next registration sheet number for an employee and recalculates the 13th-salary
' period when its start date changes. GeraNrFichaRegistro reads the highest number in use, adds
' one, and stores the result either company-wide or per branch, depending on the company's
' InFichaRegistro setting. Grava13Salario opens the settings and employee recordsets before
' calling AtualizaPeriodo13S, then closes them.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.DAORecordset
Imports VBLibrary.DAOQueryDef

Imports SULibrary
Imports SULibrary.modSUSQL
Imports SUControls

Partial Public Class clrRegistroEmpregado
	Inherits SUControlador
	
	
	''' <summary>
	''' Masked input for the 13th-salary period start; Grava13Salario compares its text with
	''' glfDtInicioPeriodo13s.
	''' </summary>
	Public WithEvents ocxdtInicioPeriodo13s As ISUMask
	
	Private Sub GeraNrFichaRegistro()
		Dim snpIdentificacao As DAORecordset
		Dim libMaiorFR As Integer
		Dim lcsSessao As String
		
		' Gerando uma nova ficha de registro para a filial.
		
		lcsSessao = "SELECT COALESCE(MAX(NrFichaRegistro),0) AS maiorfr " & vbNewLine & "                                  FROM Funcionario"
		' Ficha de Registro gerado por Matrícula.
		If snpEmpresa.Item("InFichaRegistro").Value <> "G" Then
			' Unless the setting is "G", numbering is per branch, so only that branch's employees
			' count toward the maximum.
			lcsSessao = lcsSessao & " where CdFilial = " & CStr(Val(mskCdFilial.Text))
		End If
		
		' If the read fails, the transaction is rolled back and no counter is changed.
		If Not supCreateRecordset(lcsSessao, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpLeitura, glbPlataforma, snpIdentificacao) Then
			supRollback()
			Return 
		End If
		
		' COALESCE turns an empty table into 0, so the first number is 1; a maximum of 41 gives
		' 42.
		If snpIdentificacao.EOF Then
			libMaiorFR = libMaiorFR + 1
		Else
			libMaiorFR = TrataNulo(snpIdentificacao("maiorfr").Value, "V") + 1
		End If
		snpIdentificacao.Close()
		
		' Ficha de Registro gerado por Empregador.
		If snpEmpresa.Item("InFichaRegistro").Value = "G" Then
			' In "G" mode, the number is written to Empresa and mirrored in
			' glfNrFichaRegistroEmpresa.
			lcsSessao = "UPDATE Empresa " & "SET NrFichaRegistro = " & CStr(libMaiorFR)
			glfNrFichaRegistroEmpresa = libMaiorFR
			
			' Ficha de Registro para a Matrícula / Filial.
		Else
			' In the other modes, only the Filial row for the typed branch code and
			' glfNrFichaRegistroFilial are updated.
			lcsSessao = String.Format("UPDATE Filial " & vbNewLine & "                          SET NrFichaRegistro = {0}" & vbNewLine & "                        WHERE CdFilial        = ", libMaiorFR) & CStr(Val(mskCdFilial.Text))
			glfNrFichaRegistroFilial = libMaiorFR
		End If
		If Not supCreateRecordset(lcsSessao, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecuta, glbPlataforma) Then
			supRollback()
			Return 
		End If
	End Sub
	
	Private Sub Grava13Salario(ByVal PGravouOk As Object)
		' Recalculation runs only when the typed start date differs from the stored one.
		If glfDtInicioPeriodo13s <> ocxdtInicioPeriodo13s.Text Then
			glcDataCalculo = glbDtRef
			If Not supCreateRecordset("SELECT * " & vbNewLine & "                           FROM Empresa, InstalacaoGeral, InstalacaoFolha, Instalacao13Salario, InstalacaoRescisao ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpLeitura, glbPlataforma, snpInstalacaoGeral) Then
				Return 
			End If
			If Not supCreateRecordset(String.Format("SELECT * " & vbNewLine & "                         FROM Funcionario " & vbNewLine & "                        WHERE CdMatricula = {0}" & vbNewLine & "                          AND SqContrato  = {1}", glfcdMatricula, Val(mskSqContrato.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpLeitura, glbPlataforma, sncFuncionario) Then
				Return 
			End If
			glbGrupo3370 = LeituraGrupo3370
			' Both recordsets opened above stay open across this call and are closed only after it
			' returns.
			AtualizaPeriodo13S(glfcdMatricula, CShort(mskSqContrato.Text))
			sncFuncionario.Close()
			snpInstalacaoGeral.Close()
		End If
	End Sub
End Class
