' Rebuilds the MotivoAfastamento leave-reason structure in the company database when
' AuditaBaseDados reports it is not yet in place. The old view is dropped, a table keyed on
' cdAfastamento is created, and rows are copied from MotivoAfastamentoAnterior in the other
' database. CreateLeaveIntervalTable then runs as the next step. Each failure logs the SQL and
' error to locFile, sets glbRelatorioCancelado, calls supRollback and returns False, so callers
' read True as success or as nothing left to do.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports VBLibrary
Imports SULibrary
Imports GPDAO
Partial Module AbsenceIntervalMigration

	''' <summary>
	''' Returns True when the audit already passes, or when every step including
	''' CreateLeaveIntervalTable completes and glbRelatorioCancelado is not set afterwards;
	''' otherwise returns False.
	''' </summary>
	Private Function RebuildLeaveReasonTable() As Object

		' Starts as False so each early Return reports failure; it becomes True only just before
		' the normal exit.
		Dim m As Object = False


		' When the audit returns True the whole rebuild is skipped and the function still returns
		' True.
		If Not AuditaBaseDados("GP", "MotivoAfastamento", " ", " ", 0) Then

			On Error GoTo PobDB70

			' Apaga VIEW MotivoAfastamento
			glbSQL = "DROP VIEW MotivoAfastamento"

			' Errors are ignored for this one statement so a missing view does not stop the
			' migration; the error handler is restored before CREATE TABLE.
			On Error Resume Next
			supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TABLE_SNAPSHOT, glbPlataforma)

			' Cria tabela MotivoAfastamento

			On Error GoTo PobDB70
			glbSQL = "CREATE TABLE MotivoAfastamento ("
			glbSQL = glbSQL & "cdAfastamento SMALLINT NOT NULL," ' Código do afastamento
			glbSQL = glbSQL & "dsAfastamento VARCHAR(30) NOT NULL," ' Descrição do afastamento
			glbSQL = glbSQL & "cdTipoMedia SMALLINT NOT NULL," ' Código tipo de média
			glbSQL = glbSQL & "inSexo VARCHAR(1) NOT NULL," ' Indicador de sexo
			glbSQL = glbSQL & "cdVerbaAfastamentoAno SMALLINT NOT NULL," ' Código verba afastamento do ano
			glbSQL = glbSQL & "nrMesCalculo SMALLINT NOT NULL," ' Número do mês do cálculo
			glbSQL = glbSQL & "inBloqueioMvtoAfast VARCHAR(1) NOT NULL," ' Indicador de bloqueio de movimento
			glbSQL = glbSQL & "inPagaSalFamInicio VARCHAR(1) NOT NULL," ' Indicador de pagamento de salário família
			glbSQL = glbSQL & "inAfastMaternidadeFundoPrev SMALLINT NOT NULL," ' Indicador afastamento maternidade
			glbSQL = glbSQL & "inParticipaSefip SMALLINT NOT NULL," ' Indicador de participação na SEFIP
			glbSQL = glbSQL & "nrDiasReincidenciaAfast SMALLINT NOT NULL," ' Número de dias para reincidencia
			glbSQL = glbSQL & "cdSefipReincidencia VARCHAR(4) NOT NULL" ' Código SEFIP em caso de reincidencia
			glbSQL = glbSQL & ")"

			' A False result from this or any later statement follows the same path: log the SQL
			' and error text, flag the run as cancelled, roll back and return False.
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TABLE_SNAPSHOT, glbPlataforma) Then

				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
				glbRelatorioCancelado = True
				supRollback()
				Return m
			Else

				' Cria chave primária para tabela MotivoAfastamento
				glbSQL = "ALTER TABLE  MotivoAfastamento WITH NOCHECK ADD"
				glbSQL = glbSQL & " CONSTRAINT PK_MotivoAfastamento PRIMARY KEY CLUSTERED "
				glbSQL = glbSQL & "(cdAfastamento)"
				glbSQL = glbSQL & " ON [PRIMARY]"

				If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TABLE_SNAPSHOT, glbPlataforma) Then

					VB6FileMethods.FilePrintLine6(locFile, glbSQL)
					VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
					glbRelatorioCancelado = True
					supRollback()
					Return m
				Else

					' Popula tabela
					glbSQL = "SELECT * FROM MotivoAfastamentoAnterior"
					' Source rows are read from glbDataBase while inserts go to
					' glbDataBaseEmpresa; snpWork is the recordset walked by the loop below.
					If Not supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, TABLE_DYNASET, glbPlataforma, snpWork) Then

						VB6FileMethods.FilePrintLine6(locFile, glbSQL)
						VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
						glbRelatorioCancelado = True
						supRollback()
						Return m
					Else
						' One INSERT is issued per source row; an empty source inserts nothing and
						' still moves on to CreateLeaveIntervalTable.
						Do While Not snpWork.EOF

							glbSQL = "INSERT INTO MotivoAfastamento ("
							glbSQL = glbSQL & "cdAfastamento,"
							glbSQL = glbSQL & "dsAfastamento,"
							glbSQL = glbSQL & "cdTipoMedia,"
							glbSQL = glbSQL & "inSexo,"
							glbSQL = glbSQL & "cdVerbaAfastamentoAno,"
							glbSQL = glbSQL & "nrMesCalculo,"
							glbSQL = glbSQL & "inBloqueioMvtoAfast,"
							glbSQL = glbSQL & "inPagaSalFamInicio,"
							glbSQL = glbSQL & "inAfastMaternidadeFundoPrev,"
							glbSQL = glbSQL & "inParticipaSefip,"
							glbSQL = glbSQL & "nrDiasReincidenciaAfast,"
							glbSQL = glbSQL & "cdSefipReincidencia"
							glbSQL = glbSQL & ") VALUES ("
							glbSQL = glbSQL & snpWork.Fields("cdAfastamento").Value & ","
							' Text columns are wrapped in double quotes with the field value
							' concatenated as read; only the last value goes through
							' supDuplicaAspas.
							glbSQL = glbSQL & """" & snpWork.Fields("dsAfastamento").Value & ""","
							glbSQL = glbSQL & snpWork.Fields("cdTipoMedia").Value & ","
							glbSQL = glbSQL & """" & snpWork.Fields("inSexo").Value & ""","
							glbSQL = glbSQL & snpWork.Fields("cdVerbaAfastamentoAno").Value & ","
							glbSQL = glbSQL & snpWork.Fields("nrMesCalculo").Value & ","
							glbSQL = glbSQL & """" & snpWork.Fields("inBloqueioMvtoAfast").Value & ""","
							glbSQL = glbSQL & """" & snpWork.Fields("inPagaSalFamInicio").Value & ""","
							glbSQL = glbSQL & snpWork.Fields("inAfastMaternidadeFundoPrev").Value & ","
							glbSQL = glbSQL & snpWork.Fields("inParticipaSEFIP").Value & ","
							' nrDiasReincidenciaAfast has no source column and is set to 60 for
							' every row.
							glbSQL = glbSQL & "60,"
							' cdSefipReincidencia is derived from the first letter of the trimmed
							' cdFGTS: a value starting with O yields O2, one starting with P
							' yields P2, and anything else yields an empty string.
							Select Case VB.Left(Trim(snpWork.Fields("cdFGTS").Value), 1)
								Case "O"
									glbItemSelect = "O2"
								Case "P"
									glbItemSelect = "P2"
								Case Else
									glbItemSelect = ""
							End Select
							glbSQL = glbSQL & """" & supDuplicaAspas(glbItemSelect) & """"
							glbSQL = glbSQL & ")"

							If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TABLE_SNAPSHOT, glbPlataforma) Then

								VB6FileMethods.FilePrintLine6(locFile, glbSQL)
								VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
								glbRelatorioCancelado = True
								supRollback()
								Return m
							Else

								' The cursor advances only after a successful insert, since a
								' failed insert returns first.
								snpWork.MoveNext()
							End If

						Loop
						snpWork.Close()

						' The follow-on table creation runs only after all rows are copied; its
						' failure, or glbRelatorioCancelado being set afterwards, makes this
						' function return False as well.
						If Not CreateLeaveIntervalTable() Then
							Return m
						End If
						If glbRelatorioCancelado Then
							Return m
						End If
					End If
				End If
			End If
		End If
		m = True
		Return m
' Reached on any runtime error outside the Resume Next statement: the user sees a message box,
' then the same logging, cancel flag and rollback as the other failure paths apply, and m is still
' False.
PobDB70: 

		MsgBox(sysError & vbCrLf & _
		ErrorToString() & vbCrLf & "<Verifique se o arquivo SuProtheus está instalado " & "corretamente ou se o utilitário está sendo executado no " & "diretório <SuProtheus>/SuGP>." & "Caso o problema persista, contacte a área de Suporte " & "Técnico de Recursos Humanos.>",  _
		MsgBoxStyle.Exclamation, "Aviso")

		VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
		glbRelatorioCancelado = True
		supRollback()

		Return m
	End Function
End Module
