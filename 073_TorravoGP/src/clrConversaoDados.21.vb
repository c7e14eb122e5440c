' Converts legacy data in two independent steps. One step reads a fixed-width bank table file from
' the selected directory into ArrayBanco. The other step migrates the DependenteWork table and
' copies its new rows into Dependente. Both steps share the glbSQL text and the glbSnapShot
' recordset filled by supCreateRecordset, and each SQL statement is executed in sequence. The If
' blocks around supCreateRecordset are empty, so a statement's result never stops the steps that
' follow it.
Option Strict Off
Option Explicit On

Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports System.Windows.Forms
Partial Public Class clrConversaoDados
	Inherits SULibrary.SUControlador
	
	''' <summary>
	''' Parses Tab2.fpg through file number 1. Every line whose first two characters are "02" adds
	''' one ArrayBanco entry. Reading stops at the first line whose two-character code is
	''' numerically above 2, and lines coded 00 or 01 are skipped.
	''' </summary>
	Private Sub ConverteBanco()
		
		locArquivotxt = dirArquivo.List(dirArquivo.ListIndex) & "\Tab2.fpg"
		VB6FileMethods.FileOpen6(1, locArquivotxt, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
		' An empty file skips parsing entirely, but the file is still closed at the end.
		' ArrayBanco is then not reset.
		If FileLen(locArquivotxt) > 0 Then
			' Index 0 is left empty because the array grows before each write. After two "02"
			' lines, UBound is 2 and the records sit at indexes 1 and 2.
			ReDim ArrayBanco(0)
			Do While Not VB6FileMethods.EOF6(1)
				locLinha = VB6FileMethods.FileLineInput6(1)
				' LocX is not reset here, so the on-screen count continues from its current value.
				' DoEvents lets txtSequencia repaint during long files.
				LocX = LocX + 1
				VB6Methods.DoEvents6()
				txtSequencia.Text = VB6Methods.Format6(LocX, "######", 0, 0)
				If Mid(locLinha, 1, 2) = "02" Then
					ReDim Preserve ArrayBanco(VB6ArrayMethods.UBound6(ArrayBanco, 1) + 1)
					' Fixed columns are used: characters 3-5 go to campo1, 18-20 go to campo2, and
					' 49-52 go to campo3. Each value is formatted with the zero mask of matching
					' width.
					ArrayBanco(VB6ArrayMethods.UBound6(ArrayBanco, 1)).campo1 = VB6Methods.Format6(Mid(locLinha, 3, 3), "000", 0, 0)
					ArrayBanco(VB6ArrayMethods.UBound6(ArrayBanco, 1)).campo2 = VB6Methods.Format6(Mid(locLinha, 18, 3), "000", 0, 0)
					ArrayBanco(VB6ArrayMethods.UBound6(ArrayBanco, 1)).campo3 = VB6Methods.Format6(Mid(locLinha, 49, 4), "0000", 0, 0)
				ElseIf Val(Mid(locLinha, 1, 2)) > 2 Then 
					Exit Do
				End If
			Loop 
		End If
		VB6FileMethods.FileClose6(1)
	End Sub
	
	''' <summary>
	''' Adds the relation columns to DependenteWork and zeroes the null codes. It then calls
	''' ConverteDependentePessoa, drops the personal-data columns, and inserts the DependenteWork
	''' rows missing from Dependente.
	''' </summary>
	Private Sub ConverteDependenteNovo()
		glbSQL = "ALTER TABLE DependenteWork ADD COLUMN cdPessoaDependente float"
		If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
		End If
		' The zero fill follows each ADD COLUMN, so existing rows get 0 instead of null. The two
		' date columns get no fill.
		glbSQL = "UPDATE DependenteWork set cdPessoaDependente = 0"
		glbSQL = glbSQL & " where cdPessoaDependente is null"
		If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
		End If
		glbSQL = "ALTER TABLE DependenteWork ADD COLUMN cdMotivoInicioRelacao SMALLINT"
		If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
		End If
		glbSQL = "UPDATE DependenteWork set cdMotivoInicioRelacao = 0"
		glbSQL = glbSQL & " where cdMotivoInicioRelacao is null"
		If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
		End If
		glbSQL = "ALTER TABLE DependenteWork ADD COLUMN cdMotivoFimRelacao SMALLINT"
		If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
		End If
		glbSQL = "UPDATE DependenteWork set cdMotivoFimRelacao = 0"
		glbSQL = glbSQL & " where cdMotivoFimRelacao is null"
		If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
		End If
		glbSQL = "ALTER TABLE DependenteWork ADD COLUMN DtInicioRelacao datetime"
		If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
			
		End If
		glbSQL = "ALTER TABLE DependenteWork ADD COLUMN DtFimRelacao datetime"
		If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
			
		End If
		
		' This call is made after the new columns exist and are defaulted, and before the old
		' columns are dropped. Moving it changes which columns are present when it runs.
		ConverteDependentePessoa()
		
		glbSQL = "Alter Table DependenteWork Drop Column dtRegistro"
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
			
		End If
		glbSQL = "Alter Table DependenteWork Drop Column nmCartorio"
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
			
		End If
		glbSQL = "Alter Table DependenteWork Drop Column nrFolha"
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
			
		End If
		glbSQL = "Alter Table DependenteWork Drop Column nrLivro"
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
			
		End If
		
		glbSQL = "Alter Table DependenteWork Drop Column nrRegistro"
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
			
		End If
		glbSQL = "Alter Table DependenteWork Drop Column NmDependente"
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
			
		End If
		glbSQL = "Alter Table DependenteWork Drop Column DtNascimento"
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
			
		End If
		glbSQL = "Alter Table DependenteWork Drop Column CdDeficiente"
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
			
		End If
		glbSQL = "Alter Table DependenteWork Drop Column TpSexoDependente"
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
			
		End If
		glbSQL = "Alter Table DependenteWork Drop Column cdTipoDeficiencia"
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
			
		End If
		
		' A row is missing when no Dependente row has the same cdPessoa and cdDependente pair.
		' Only those rows are copied, so rerunning does not duplicate existing pairs.
		glbSQL = "Select * from DependenteWork"
		glbSQL = glbSQL & " where not exists(Select * from Dependente"
		glbSQL = glbSQL & "          where Dependente.cdPessoa = DependenteWork.cdPessoa"
		glbSQL = glbSQL & "            and Dependente.cdDependente = DependenteWork.cdDependente)"
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynamic, glbPlataforma) = False Then
		End If
		
		' The loop walks the glbSnapShot recordset from the select above. Each insert goes through
		' supCreateRecordset, which reuses glbSQL.
		Do While Not glbSnapShot.EOF
			glbSQL = "INSERT INTO Dependente "
			glbSQL = glbSQL & "(cdMotivoFimRelacao, cdMotivoInicioRelacao, cdPessoaDependente, DtFimRelacao, DtInicioRelacao, CdPessoa, CdDependente, CdGrauDependencia, InEstuda, InTrabalha) VALUES ("
			' Values are concatenated without quotes, so every copied field is used as a numeric
			' literal. Both relation dates are written as null regardless of the work table's date
			' columns.
			glbSQL = glbSQL & glbSnapShot("cdMotivoFimrelacao").Value & ", "
			glbSQL = glbSQL & glbSnapShot("cdMotivoInicioRelacao").Value & ", "
			glbSQL = glbSQL & glbSnapShot("CdPessoaDependente").Value & ", "
			glbSQL = glbSQL & "null, "
			glbSQL = glbSQL & "null, "
			glbSQL = glbSQL & glbSnapShot("cdPessoa").Value & ", "
			glbSQL = glbSQL & glbSnapShot("CdDependente").Value & ", "
			glbSQL = glbSQL & glbSnapShot("cdGrauDependencia").Value & ", "
			glbSQL = glbSQL & glbSnapShot("inEstuda").Value & ", "
			glbSQL = glbSQL & glbSnapShot("inTrabalha").Value & ")"
			If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
				
			End If
			glbSnapShot.MoveNext()
			
		Loop 
		glbSnapShot.Close()
	End Sub
End Class
