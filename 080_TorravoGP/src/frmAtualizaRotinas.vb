' Adds a cdRais SMALLINT column to MotivoAfastamentoIntervalo when AuditaBaseDados returns False
' for that table and column, logs the ALTER to file number 1, then sets null cdRais values to 0. A
' failed ALTER sets glbRelatorioCancelado; a failed UPDATE is ignored.
Imports SULibrary
Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmAtualizaRotinas
	Inherits frmBase
	'=========================================================================
	' Nome.....: GPES0015
	' Data.....: 03/07/2016
	'-------------------------------------------------------------------------
	' Descrição: Efetua Atualizações em Tabelas do GP para Release
	'=========================================================================

	Dim locAnoRefGeracaoArq As Short
	Dim locNmresumo As String

	Private Sub AtualizaMotivoAfastamento()

		If Not AuditaBaseDados("GP", "MotivoAfastamentoIntervalo", "cdRais", " ", 0) Then

			glbSQL = "ALTER TABLE MotivoAfastamentoIntervalo ADD COLUMN cdRais SMALLINT"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, xDB_PESSIMISTIC_LOCK_VALUE_MULTI_PAGE, glbPlataforma) Then
				' Setting the flag does not stop the routine, so the log line and the UPDATE still
				' run.
				glbRelatorioCancelado = True
			End If
			VB6FileMethods.FilePrintLine6(1, "2-                            - " & glbSQL)

			'Realiza updates na tabela
			glbSQL = "UPDATE MotivoAfastamentoIntervalo set cdRAIS = 0"
			' Only null rows are changed, so any existing cdRais values are kept.
			glbSQL = glbSQL + " where cdRais is null"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, xDB_PESSIMISTIC_LOCK_VALUE_MULTI_PAGE, glbPlataforma) Then
			End If

		End If

	End Sub

End Class
