' Brings a company database and the shared program database up to the table layout the
' transport-voucher code reads, then seeds one default report definition.
' AtualizaValeTransporte5060100 runs a fixed sequence of guarded steps. Each step asks
' AuditaBaseDados about a table or column and acts only when the answer is False, running DDL and
' a null backfill through supCreateRecordset. SQL text travels through the shared glbSQL string
' and query results come back in the shared glbSnapShot recordset, so each statement must be fully
' built, and each snapshot read, before the next call replaces them. Syntax and column types
' branch on glbPlataforma, and on platform 1 the DAO TableDefs collection is refreshed after
' structural changes.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports SULibrary
Imports VBLibrary
Partial Module AccountingFieldSetup

	''' <summary>
	''' Company tables are changed through glbDataBaseEmpresa, while ProgramaEspecificoVT and
	''' ParametrosRelatorio go through glbDatabase. Every Exit Sub sits in the final report section,
	''' so all schema steps have been attempted before the routine can return early.
	''' </summary>
	Public Sub AtualizaValeTransporte5060100()
		'-------------------------------------------------------------------------------
		' Alteração em MovimentoTransporte para vales recebidos de uma
		' Empresa Cedente do Vale Transporte
		'-------------------------------------------------------------------------------
		If Not AuditaBaseDados("GP", "MovimentoTransporte", "QtCedido", " ", 0) Then
			' Adding the column leaves it null on rows that already exist; only the UPDATE that
			' follows gives those rows a value.
			glbSQL = "ALTER TABLE MovimentoTransporte ADD COLUMN QtCedido SMALLINT"
			' Only this ALTER and the inTarifaMensal one write the failing SQL text, Err.Number
			' and ErrorToString() to locFile. The later steps ignore the Boolean result and carry
			' straight on to the next statement.
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSQLDirect, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
			End If
			' On platform 1 the DAO TableDefs collection is refreshed, so the cached table
			' definitions include the new column before the backfill runs against it.
			If glbPlataforma = 1 Then
				glbDataBaseEmpresa.TableDefs.Refresh()
			End If

			glbSQL = "UPDATE MovimentoTransporte set QtCedido = 0"
			' The is-null filter limits the backfill to rows with no value, so any row that
			' already holds a value keeps it.
			glbSQL = glbSQL & " where QtCedido is null"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSQLDirect, glbPlataforma) Then
			End If
			If glbPlataforma = 1 Then
				glbDataBaseEmpresa.TableDefs.Refresh()
			End If
		End If
		'-------------------------------------------------------------------------------
		' Alteração em MovimentoTransporte para forçar pagamento
		' de vales mensal que digitado em meses retroativos com
		' novas inclusões que fazem com que tais vales façam parte
		' dos eventos mensais nos meses anteriores (retroativos).
		'-------------------------------------------------------------------------------
		If Not AuditaBaseDados("GP", "MovimentoTransporte", "inTarifaMensal", " ", 0) Then
			' Same add, refresh and backfill sequence as QtCedido, including the failure logging
			' to locFile; afterwards every previously null row holds 0.
			glbSQL = "ALTER TABLE MovimentoTransporte ADD COLUMN inTarifaMensal SMALLINT"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSQLDirect, glbPlataforma) Then
				VB6FileMethods.FilePrintLine6(locFile, glbSQL)
				VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
			End If
			If glbPlataforma = 1 Then
				glbDataBaseEmpresa.TableDefs.Refresh()
			End If

			glbSQL = "UPDATE MovimentoTransporte set inTarifaMensal = 0"
			glbSQL = glbSQL & " where inTarifaMensal is null"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSQLDirect, glbPlataforma) Then
			End If
			If glbPlataforma = 1 Then
				glbDataBaseEmpresa.TableDefs.Refresh()
			End If
		End If
		'-------------------------------------------------------------------------------
		' Alteracão na tabela InstalacaoValeTransportedistinto
		'-------------------------------------------------------------------------------

		If Not AuditaBaseDados("GP", "InstalacaoValeTransporteDistinto", " ", " ", 0) Then
			' Platform 2 declares the 16 columns as SMALLINT and every other platform declares
			' them as INTEGER. The per-column ALTER blocks below always use SMALLINT, so a
			' column's type depends on whether it came from this CREATE or from an ALTER.
			If glbPlataforma = 2 Then
				glbSQL = "CREATE TABLE InstalacaoValeTransporteDistinto ("
				glbSQL = glbSQL & " inFeriasDistinto SMALLINT, inFeriasDistintoMesAnt SMALLINT, inFeriasDistintoMesSeg SMALLINT, NrDiaInicioFerias SMALLINT, inFeriadoDistinto SMALLINT, inFeriadoDistintoMesAnt SMALLINT, inFeriadoDistintoMesSeg SMALLINT, NrDiaInicioFeriado SMALLINT, inAfastamentoDistinto SMALLINT, inAfastamentoDistintoMesAnt SMALLINT, inAfastamentoDistintoMesSeg SMALLINT, NrDiaInicioAfastamento SMALLINT, inFaltasDistinto SMALLINT, inFaltasDistintoMesAnt SMALLINT, inFaltasDistintoMesSeg SMALLINT, NrDiaInicioFaltas SMALLINT) "
			Else
				glbSQL = "CREATE TABLE InstalacaoValeTransporteDistinto ("
				glbSQL = glbSQL & " inFeriasDistinto INTEGER, inFeriasDistintoMesAnt INTEGER, inFeriasDistintoMesSeg INTEGER, NrDiaInicioFerias INTEGER, inFeriadoDistinto INTEGER, inFeriadoDistintoMesAnt INTEGER, inFeriadoDistintoMesSeg INTEGER, NrDiaInicioFeriado INTEGER, inAfastamentoDistinto INTEGER, inAfastamentoDistintoMesAnt INTEGER, inAfastamentoDistintoMesSeg INTEGER, NrDiaInicioAfastamento INTEGER, inFaltasDistinto INTEGER, inFaltasDistintoMesAnt INTEGER, inFaltasDistintoMesSeg INTEGER, NrDiaInicioFaltas INTEGER)"
			End If
			' The table is created with no key, and no backfill is needed because it starts with
			' no rows.
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSQLDirect, glbPlataforma) Then
			End If
		End If

		' The columns come in four groups of four, for Ferias, Feriado, Afastamento and Faltas.
		' Each group has a flag, a MesAnt, a MesSeg and an NrDiaInicio column, which together make
		' up the 16 names of the CREATE list. A table that lacks only some of them gets just the
		' missing ones.
		If Not AuditaBaseDados("GP", "InstalacaoValeTransporteDistinto", "inFeriasDistinto", " ", 0) Then
			glbSQL = "ALTER TABLE InstalacaoValeTransporteDistinto ADD COLUMN inFeriasDistinto SMALLINT"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSQLDirect, glbPlataforma) Then
			End If
			If glbPlataforma = 1 Then
				glbDataBaseEmpresa.TableDefs.Refresh()
			End If

			' On a table created moments earlier there are no rows, so this backfill changes
			' nothing; it matters only when the table already held rows before the column was
			' added.
			glbSQL = "UPDATE InstalacaoValeTransporteDistinto set inFeriasDistinto = 0"
			glbSQL = glbSQL & " where inFeriasDistinto is null"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSQLDirect, glbPlataforma) Then
			End If
		End If

		' When the CREATE above has just run, this column is already in its list, so this block,
		' like the others for the 16 listed columns, is skipped once AuditaBaseDados sees it.
		If Not AuditaBaseDados("GP", "InstalacaoValeTransporteDistinto", "inFeriasDistintoMesAnt", " ", 0) Then
			glbSQL = "ALTER TABLE InstalacaoValeTransporteDistinto ADD COLUMN inFeriasDistintoMesAnt SMALLINT"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSQLDirect, glbPlataforma) Then
			End If
			If glbPlataforma = 1 Then
				glbDataBaseEmpresa.TableDefs.Refresh()
			End If

			glbSQL = "UPDATE InstalacaoValeTransporteDistinto set inFeriasDistintoMesAnt = 0"
			glbSQL = glbSQL & " where inFeriasDistintoMesAnt is null"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSQLDirect, glbPlataforma) Then
			End If
		End If

		If Not AuditaBaseDados("GP", "InstalacaoValeTransporteDistinto", "inFeriasDistintoMesSeg", " ", 0) Then
			glbSQL = "ALTER TABLE InstalacaoValeTransporteDistinto ADD COLUMN inFeriasDistintoMesSeg SMALLINT"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSQLDirect, glbPlataforma) Then
			End If
			If glbPlataforma = 1 Then
				glbDataBaseEmpresa.TableDefs.Refresh()
			End If

			glbSQL = "UPDATE InstalacaoValeTransporteDistinto set inFeriasDistintoMesSeg = 0"
			glbSQL = glbSQL & " where inFeriasDistintoMesSeg is null"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSQLDirect, glbPlataforma) Then
			End If
		End If

		' The NrDiaInicio columns receive the same 0 backfill as the flag columns, so 0 is the
		' value every column in this table ends with on rows that existed before it was added.
		If Not AuditaBaseDados("GP", "InstalacaoValeTransporteDistinto", "NrDiaInicioFerias", " ", 0) Then
			glbSQL = "ALTER TABLE InstalacaoValeTransporteDistinto ADD COLUMN NrDiaInicioFerias SMALLINT"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSQLDirect, glbPlataforma) Then
			End If
			If glbPlataforma = 1 Then
				glbDataBaseEmpresa.TableDefs.Refresh()
			End If

			glbSQL = "UPDATE InstalacaoValeTransporteDistinto set NrDiaInicioFerias = 0"
			glbSQL = glbSQL & " where NrDiaInicioFerias is null"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSQLDirect, glbPlataforma) Then
			End If
		End If

		' Second group; a failure in any earlier group does not stop it, because no step here
		' depends on the result of another.
		If Not AuditaBaseDados("GP", "InstalacaoValeTransporteDistinto", "inFeriadoDistinto", " ", 0) Then
			glbSQL = "ALTER TABLE InstalacaoValeTransporteDistinto ADD COLUMN inFeriadoDistinto SMALLINT"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSQLDirect, glbPlataforma) Then
			End If
			If glbPlataforma = 1 Then
				glbDataBaseEmpresa.TableDefs.Refresh()
			End If

			glbSQL = "UPDATE InstalacaoValeTransporteDistinto set inFeriadoDistinto = 0"
			glbSQL = glbSQL & " where inFeriadoDistinto is null"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSQLDirect, glbPlataforma) Then
			End If
		End If

		If Not AuditaBaseDados("GP", "InstalacaoValeTransporteDistinto", "inFeriadoDistintoMesAnt", " ", 0) Then
			glbSQL = "ALTER TABLE InstalacaoValeTransporteDistinto ADD COLUMN inFeriadoDistintoMesAnt SMALLINT"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSQLDirect, glbPlataforma) Then
			End If
			If glbPlataforma = 1 Then
				glbDataBaseEmpresa.TableDefs.Refresh()
			End If

			glbSQL = "UPDATE InstalacaoValeTransporteDistinto set inFeriadoDistintoMesAnt = 0"
			glbSQL = glbSQL & " where inFeriadoDistintoMesAnt is null"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSQLDirect, glbPlataforma) Then
			End If
		End If

		If Not AuditaBaseDados("GP", "InstalacaoValeTransporteDistinto", "inFeriadoDistintoMesSeg", " ", 0) Then
			glbSQL = "ALTER TABLE InstalacaoValeTransporteDistinto ADD COLUMN inFeriadoDistintoMesSeg SMALLINT"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSQLDirect, glbPlataforma) Then
			End If
			If glbPlataforma = 1 Then
				glbDataBaseEmpresa.TableDefs.Refresh()
			End If

			glbSQL = "UPDATE InstalacaoValeTransporteDistinto set inFeriadoDistintoMesSeg = 0"
			glbSQL = glbSQL & " where inFeriadoDistintoMesSeg is null"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSQLDirect, glbPlataforma) Then
			End If
		End If

		If Not AuditaBaseDados("GP", "InstalacaoValeTransporteDistinto", "NrDiaInicioFeriado", " ", 0) Then
			glbSQL = "ALTER TABLE InstalacaoValeTransporteDistinto ADD COLUMN NrDiaInicioFeriado SMALLINT"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSQLDirect, glbPlataforma) Then
			End If
			If glbPlataforma = 1 Then
				glbDataBaseEmpresa.TableDefs.Refresh()
			End If

			glbSQL = "UPDATE InstalacaoValeTransporteDistinto set NrDiaInicioFeriado = 0"
			glbSQL = glbSQL & " where NrDiaInicioFeriado is null"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSQLDirect, glbPlataforma) Then
			End If
		End If

		' Third group, identical in shape; when adding a new group, the four blocks and the CREATE
		' list both have to change for the table to come out the same either way.
		If Not AuditaBaseDados("GP", "InstalacaoValeTransporteDistinto", "inAfastamentoDistinto", " ", 0) Then
			glbSQL = "ALTER TABLE InstalacaoValeTransporteDistinto ADD COLUMN inAfastamentoDistinto SMALLINT"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSQLDirect, glbPlataforma) Then
			End If
			If glbPlataforma = 1 Then
				glbDataBaseEmpresa.TableDefs.Refresh()
			End If

			glbSQL = "UPDATE InstalacaoValeTransporteDistinto set inAfastamentoDistinto = 0"
			glbSQL = glbSQL & " where inAfastamentoDistinto is null"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSQLDirect, glbPlataforma) Then
			End If
		End If

		If Not AuditaBaseDados("GP", "InstalacaoValeTransporteDistinto", "inAfastamentoDistintoMesAnt", " ", 0) Then
			glbSQL = "ALTER TABLE InstalacaoValeTransporteDistinto ADD COLUMN inAfastamentoDistintoMesAnt SMALLINT"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSQLDirect, glbPlataforma) Then
			End If
			If glbPlataforma = 1 Then
				glbDataBaseEmpresa.TableDefs.Refresh()
			End If

			glbSQL = "UPDATE InstalacaoValeTransporteDistinto set inAfastamentoDistintoMesAnt = 0"
			glbSQL = glbSQL & " where inAfastamentoDistintoMesAnt is null"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSQLDirect, glbPlataforma) Then
			End If
		End If

		If Not AuditaBaseDados("GP", "InstalacaoValeTransporteDistinto", "inAfastamentoDistintoMesSeg", " ", 0) Then
			glbSQL = "ALTER TABLE InstalacaoValeTransporteDistinto ADD COLUMN inAfastamentoDistintoMesSeg SMALLINT"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSQLDirect, glbPlataforma) Then
			End If
			If glbPlataforma = 1 Then
				glbDataBaseEmpresa.TableDefs.Refresh()
			End If

			glbSQL = "UPDATE InstalacaoValeTransporteDistinto set inAfastamentoDistintoMesSeg = 0"
			glbSQL = glbSQL & " where inAfastamentoDistintoMesSeg is null"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSQLDirect, glbPlataforma) Then
			End If
		End If

		If Not AuditaBaseDados("GP", "InstalacaoValeTransporteDistinto", "NrDiaInicioAfastamento", " ", 0) Then
			glbSQL = "ALTER TABLE InstalacaoValeTransporteDistinto ADD COLUMN NrDiaInicioAfastamento SMALLINT"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSQLDirect, glbPlataforma) Then
			End If
			If glbPlataforma = 1 Then
				glbDataBaseEmpresa.TableDefs.Refresh()
			End If

			glbSQL = "UPDATE InstalacaoValeTransporteDistinto set NrDiaInicioAfastamento = 0"
			glbSQL = glbSQL & " where NrDiaInicioAfastamento is null"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSQLDirect, glbPlataforma) Then
			End If
		End If

		' Last group of four; once it has run, every name in the CREATE list is covered by its own
		' guard.
		If Not AuditaBaseDados("GP", "InstalacaoValeTransporteDistinto", "inFaltasDistinto", " ", 0) Then
			glbSQL = "ALTER TABLE InstalacaoValeTransporteDistinto ADD COLUMN inFaltasDistinto SMALLINT"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSQLDirect, glbPlataforma) Then
			End If
			If glbPlataforma = 1 Then
				glbDataBaseEmpresa.TableDefs.Refresh()
			End If

			glbSQL = "UPDATE InstalacaoValeTransporteDistinto set inFaltasDistinto = 0"
			glbSQL = glbSQL & " where inFaltasDistinto is null"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSQLDirect, glbPlataforma) Then
			End If
		End If

		If Not AuditaBaseDados("GP", "InstalacaoValeTransporteDistinto", "inFaltasDistintoMesAnt", " ", 0) Then
			glbSQL = "ALTER TABLE InstalacaoValeTransporteDistinto ADD COLUMN inFaltasDistintoMesAnt SMALLINT"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSQLDirect, glbPlataforma) Then
			End If
			If glbPlataforma = 1 Then
				glbDataBaseEmpresa.TableDefs.Refresh()
			End If

			glbSQL = "UPDATE InstalacaoValeTransporteDistinto set inFaltasDistintoMesAnt = 0"
			glbSQL = glbSQL & " where inFaltasDistintoMesAnt is null"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSQLDirect, glbPlataforma) Then
			End If
		End If

		If Not AuditaBaseDados("GP", "InstalacaoValeTransporteDistinto", "inFaltasDistintoMesSeg", " ", 0) Then
			glbSQL = "ALTER TABLE InstalacaoValeTransporteDistinto ADD COLUMN inFaltasDistintoMesSeg SMALLINT"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSQLDirect, glbPlataforma) Then
			End If
			If glbPlataforma = 1 Then
				glbDataBaseEmpresa.TableDefs.Refresh()
			End If

			glbSQL = "UPDATE InstalacaoValeTransporteDistinto set inFaltasDistintoMesSeg = 0"
			glbSQL = glbSQL & " where inFaltasDistintoMesSeg is null"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSQLDirect, glbPlataforma) Then
			End If
		End If

		If Not AuditaBaseDados("GP", "InstalacaoValeTransporteDistinto", "NrDiaInicioFaltas", " ", 0) Then
			glbSQL = "ALTER TABLE InstalacaoValeTransporteDistinto ADD COLUMN NrDiaInicioFaltas SMALLINT"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSQLDirect, glbPlataforma) Then
			End If
			If glbPlataforma = 1 Then
				glbDataBaseEmpresa.TableDefs.Refresh()
			End If

			glbSQL = "UPDATE InstalacaoValeTransporteDistinto set NrDiaInicioFaltas = 0"
			glbSQL = glbSQL & " where NrDiaInicioFaltas is null"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSQLDirect, glbPlataforma) Then
			End If
		End If
		' InDistinto is not in the CREATE list, so even a freshly created table gets it only
		' through this ALTER. That makes it SMALLINT on every platform, even where the CREATE used
		' INTEGER.
		If Not AuditaBaseDados("GP", "InstalacaoValeTransporteDistinto", "InDistinto", " ", 0) Then
			glbSQL = "ALTER TABLE InstalacaoValeTransporteDistinto ADD COLUMN InDistinto SMALLINT"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSQLDirect, glbPlataforma) Then
			End If
			If glbPlataforma = 1 Then
				glbDataBaseEmpresa.TableDefs.Refresh()
			End If

			glbSQL = "UPDATE InstalacaoValeTransporteDistinto set InDistinto = 0"
			glbSQL = glbSQL & " where InDistinto is null"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSQLDirect, glbPlataforma) Then
			End If
		End If

		' ParametroValeTransporte gets InOpcaoDistinto the same way. The routine never creates
		' that table, so this step requires it to exist already in the company database.
		If Not AuditaBaseDados("GP", "ParametroValeTransporte", "InOpcaoDistinto", " ", 0) Then
			glbSQL = "ALTER TABLE ParametroValeTransporte ADD COLUMN InOpcaoDistinto SMALLINT"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSQLDirect, glbPlataforma) Then
			End If
			If glbPlataforma = 1 Then
				glbDataBaseEmpresa.TableDefs.Refresh()
			End If

			glbSQL = "UPDATE ParametroValeTransporte set InOpcaoDistinto = 0"
			glbSQL = glbSQL & " where InOpcaoDistinto is null"
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSQLDirect, glbPlataforma) Then
			End If

		End If

		' This probe passes "GPG" instead of "GP", and every statement in the block goes to
		' glbDatabase and glbDataBaseODBC rather than the company database.
		If Not AuditaBaseDados("GPG", "ProgramaEspecificoVT", " ", " ", 0) Then
			If glbPlataforma = 3 Then
				glbSQL = "Create Table ProgramaEspecificoVT as Select ProgramaEspecifico.*"
			Else
				' SELECT INTO creates ProgramaEspecificoVT with the columns of ProgramaEspecifico
				' and a copy of its rows; the DELETE at the end of the block removes those rows
				' again.
				glbSQL = "Select ProgramaEspecifico.* into ProgramaEspecificoVT from ProgramaEspecifico"
			End If
			If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.rsSQLDirect, glbPlataforma) Then
			End If

			' The key on cdExecutavel is added while the copied rows are still present. Platform 1
			' gets a plain index named PrimaryKey, platform 2 gets a clustered primary-key
			' constraint in T-SQL form, and other platforms get a standard ADD PRIMARY KEY.
			If glbPlataforma = 1 Then
				glbSQL = "CREATE INDEX PrimaryKey ON ProgramaEspecificoVT(cdExecutavel)"
			ElseIf glbPlataforma = 2 Then
				glbSQL = "ALTER TABLE ProgramaEspecificoVT WITH NOCHECK ADD"

				glbSQL = glbSQL & " CONSTRAINT IDXProgramaEspecificoVT PRIMARY KEY CLUSTERED"
				glbSQL = glbSQL & " (cdExecutavel) ON [PRIMARY]"
			Else
				glbSQL = "ALTER TABLE ProgramaEspecificoVT ADD PRIMARY KEY (cdExecutavel)"
			End If
			' Key creation passes 512 + 128, that is 640, as the options value, where the plain
			' DDL and DML steps pass 128; the key on InstalacaoValeTransporteEspecifico uses the
			' same 640.
			If Not supCreateRecordset(glbSQL, 512 + 128, glbDatabase, glbDataBaseODBC, TipoRecordset.rsSQLDirect, glbPlataforma) Then
			End If
			If glbPlataforma = 1 Then
				glbDatabase.TableDefs.Refresh()
			End If

			' After this delete, ProgramaEspecificoVT has the structure of ProgramaEspecifico and
			' its key, but no rows.
			glbSQL = "DELETE FROM ProgramaEspecificoVT  "
			If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.rsSQLDirect, glbPlataforma) Then
			End If
		End If

		' The key spans inTabela, cdTabela, nrDiasDe and NrDiaAte together, so two rows may share
		' inTabela and cdTabela as long as their day bounds differ.
		If Not AuditaBaseDados("GP", "InstalacaoValeTransporteEspecifico", " ", " ", 0) Then
			' Same SMALLINT or INTEGER split as the Distinto table, but no per-column ALTER blocks
			' follow, so a table that already exists is not checked column by column.
			If glbPlataforma = 2 Then
				glbSQL = "CREATE TABLE InstalacaoValeTransporteEspecifico ("
				glbSQL = glbSQL & " inTabela SMALLINT, cdTabela SMALLINT, nrDiasDe SMALLINT, NrDiaAte SMALLINT, nrValescedido SMALLINT) "
			Else
				glbSQL = "CREATE TABLE InstalacaoValeTransporteEspecifico ("
				glbSQL = glbSQL & " inTabela INTEGER, cdTabela INTEGER, nrDiasDe INTEGER, NrDiaAte INTEGER, nrValescedido INTEGER)"
			End If
			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSQLDirect, glbPlataforma) Then
			End If

			If glbPlataforma = 1 Then
				glbSQL = "CREATE INDEX PrimaryKey ON InstalacaoValeTransporteEspecifico(inTabela,cdTabela, nrDiasDe, NrDiaAte)"
			ElseIf glbPlataforma = 2 Then
				glbSQL = "ALTER TABLE InstalacaoValeTransporteEspecifico WITH NOCHECK ADD"

				glbSQL = glbSQL & " CONSTRAINT IDXInstalacaoValeTransporteEspecifico PRIMARY KEY CLUSTERED"
				glbSQL = glbSQL & " (inTabela,cdTabela, nrDiasDe, NrDiaAte) ON [PRIMARY]"
			Else
				glbSQL = "ALTER TABLE InstalacaoValeTransporteEspecifico ADD PRIMARY KEY (inTabela,cdTabela, nrDiasDe, NrDiaAte)"
			End If
			' The key is added only on the branch that just created the table, so a table that
			' already existed keeps whatever key it has.
			If Not supCreateRecordset(glbSQL, 512 + 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rsSQLDirect, glbPlataforma) Then
			End If
			If glbPlataforma = 1 Then
				glbDataBaseEmpresa.TableDefs.Refresh()
			End If
		End If

		'-------------------------------------------------------------------------------
		'Criação do relatorio Padrão de Vale Transporte
		' Projeto: 0030220101 Versão: 47
		'-------------------------------------------------------------------------------
		Dim locRelatorioVT As Short
		' locRelatorioVT (225) is the code of the report row this section ensures. locTituloVT
		' becomes its name and locArquivoVT is stored as dsNomeArquivo exactly as written.
		Dim locTituloVT As String
		Dim locArquivoVT As String
		locRelatorioVT = 225
		locTituloVT = "Vale Transporte Padrão"
		locArquivoVT = "VTPro@@@.rel"

		' If a row with code 225 already exists, the routine stops at the EOF test below. The
		' report is therefore inserted at most once, and an existing row is never overwritten.
		glbSQL = "Select * from ParametrosRelatorio where cdRelatorio = " & locRelatorioVT
		' A failed query also ends the routine here, before glbSnapShot is read.
		If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsSnapShot, glbPlataforma) Then
			Exit Sub
		End If
		If glbSnapShot.EOF = False Then
			glbSnapShot.Close()
			Exit Sub
		End If
		' The snapshot has to be closed before the next supCreateRecordset call, which loads the
		' template row into the same global recordset.
		glbSnapShot.Close()

		' Report 179 serves as the template, and every layout value not fixed in the INSERT is
		' copied from the current row of this query. If 179 is missing, EOF is True, nothing is
		' inserted, and the routine only closes the snapshot.
		glbSQL = "Select * from ParametrosRelatorio where cdRelatorio = 179"
		If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsSnapShot, glbPlataforma) Then
			Exit Sub
		End If
		If glbSnapShot.EOF = False Then
			' The column list and the VALUES list are matched by position, with 34 names and 34
			' values in the same order. Adding a column means adding its value at the same
			' position, or every later value shifts into the wrong column.
			glbSQL = "INSERT INTO ParametrosRelatorio ( "
			glbSQL = glbSQL & "cdRelatorio,"
			glbSQL = glbSQL & "nmRelatorio,"
			glbSQL = glbSQL & "dsTituloPrincipal,"
			glbSQL = glbSQL & "dsCabecalho1, "
			glbSQL = glbSQL & "dsCabecalho2, "
			glbSQL = glbSQL & "nmFonteTitulo,"
			glbSQL = glbSQL & "nmFonteCabecalho1,"
			glbSQL = glbSQL & "nmFonteCabecalho2,"
			glbSQL = glbSQL & "tmFonteTitulo,"
			glbSQL = glbSQL & "tmFonteCabecalho1,"
			glbSQL = glbSQL & "tmFonteCabecalho2,"
			glbSQL = glbSQL & "inAlinhamentoTitulo,"
			glbSQL = glbSQL & "inAlinhamentoCabecalho1,"
			glbSQL = glbSQL & "inAlinhamentoCabecalho2,"
			glbSQL = glbSQL & "nrLinhasAposTitulo,"
			glbSQL = glbSQL & "nrLinhasAposCabecalho1,"
			glbSQL = glbSQL & "nrLinhasAposCabecalho2,"
			glbSQL = glbSQL & "nmFonteDados, "
			glbSQL = glbSQL & "tmFonteDados, "
			glbSQL = glbSQL & "tmLinha,"
			glbSQL = glbSQL & "nrLinhasPagina,"
			glbSQL = glbSQL & "inImpressaoGrade,"
			glbSQL = glbSQL & "nrColunas, "
			glbSQL = glbSQL & "inUsaTrueGrid, "
			glbSQL = glbSQL & "inSaidaPadrao,"
			glbSQL = glbSQL & "dsNomeArquivo,"
			glbSQL = glbSQL & "inSaidaCriptografada,"
			glbSQL = glbSQL & "inImprimeRodape,"
			glbSQL = glbSQL & "dsTextoFinal,"
			glbSQL = glbSQL & "dsCaminhoFigura,"
			glbSQL = glbSQL & "vlCoordenadaXFigura,"
			glbSQL = glbSQL & "vlCoordenadaYFigura,"
			glbSQL = glbSQL & "vlComprimentoFigura,"
			glbSQL = glbSQL & "vlAlturaFigura "
			glbSQL = glbSQL & ") VALUES ("
			' cdRelatorio goes in unquoted because it is numeric.
			glbSQL = glbSQL & locRelatorioVT
			' Mid$ caps the name at 40 characters, so the 22-character title "Vale Transporte
			' Padrão" passes through whole, while a 50-character title would keep only its first
			' 40. Each text value is passed through supDuplicaAspas and wrapped in double quotes.
			glbSQL = glbSQL & ",""" & supDuplicaAspas(Mid$(locTituloVT, 1, 40)) & """"
			' A null title or header in the template becomes a single space, so these columns
			' never receive null from this INSERT.
			glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot![dsTituloPrincipal].Value), " ", glbSnapShot![dsTituloPrincipal].Value)) & """"
			glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot![dsCabecalho1].Value), " ", glbSnapShot![dsCabecalho1].Value)) & """"
			glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot![dsCabecalho2].Value), " ", glbSnapShot![dsCabecalho2].Value)) & """"
			' All four font names, including the data font further down, are fixed to "Roman
			' 17cpi" and all four sizes to 8, whatever the template holds.
			glbSQL = glbSQL & ",""" & supDuplicaAspas("Roman 17cpi") & """"
			glbSQL = glbSQL & ",""" & supDuplicaAspas("Roman 17cpi") & """"
			glbSQL = glbSQL & ",""" & supDuplicaAspas("Roman 17cpi") & """"
			glbSQL = glbSQL & ",8"
			glbSQL = glbSQL & ",8"
			glbSQL = glbSQL & ",8"
			' Alignment and line-spacing values are copied from the template as bare numbers, with
			' no null substitute, unlike the text and figure fields.
			glbSQL = glbSQL & "," & glbSnapShot![inAlinhamentoTitulo].Value
			glbSQL = glbSQL & "," & glbSnapShot![inAlinhamentoCabecalho1].Value
			glbSQL = glbSQL & "," & glbSnapShot![inAlinhamentoCabecalho2].Value
			glbSQL = glbSQL & "," & glbSnapShot![nrLinhasAposTitulo].Value
			glbSQL = glbSQL & "," & glbSnapShot![nrLinhasAposCabecalho1].Value
			glbSQL = glbSQL & "," & glbSnapShot![nrLinhasAposCabecalho2].Value
			glbSQL = glbSQL & ",""" & supDuplicaAspas("Roman 17cpi") & """"
			glbSQL = glbSQL & ",8"
			glbSQL = glbSQL & "," & glbSnapShot![tmLinha].Value
			' nrLinhasPagina is written as 0 instead of being taken from the template.
			glbSQL = glbSQL & ",0"
			' inImpressaoGrade and inUsaTrueGrid are written as quoted text, with a space when
			' null, while the other in* fields are written as bare numbers.
			glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot![inImpressaoGrade].Value), " ", glbSnapShot![inImpressaoGrade].Value)) & """"
			glbSQL = glbSQL & "," & glbSnapShot![nrColunas].Value
			glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot![inUsaTrueGrid].Value), " ", glbSnapShot![inUsaTrueGrid].Value)) & """"
			glbSQL = glbSQL & "," & glbSnapShot![inSaidaPadrao].Value
			' The stored file name comes from locArquivoVT, not from the template row.
			glbSQL = glbSQL & ",""" & supDuplicaAspas(locArquivoVT) & """"
			glbSQL = glbSQL & "," & glbSnapShot![inSaidaCriptografada].Value
			glbSQL = glbSQL & "," & glbSnapShot![inImprimeRodape].Value
			glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot![dsTextoFinal].Value), " ", glbSnapShot![dsTextoFinal].Value)) & """"
			glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot![dsCaminhoFigura].Value), " ", glbSnapShot![dsCaminhoFigura].Value)) & """"
			' Figure position and size fall back to 0 when null, so a template without a figure
			' produces four zeros.
			glbSQL = glbSQL & "," & If(IsNull(glbSnapShot![vlCoordenadaXFigura].Value), 0, glbSnapShot![vlCoordenadaXFigura].Value)
			glbSQL = glbSQL & "," & If(IsNull(glbSnapShot![vlCoordenadaYFigura].Value), 0, glbSnapShot![vlCoordenadaYFigura].Value)
			glbSQL = glbSQL & "," & If(IsNull(glbSnapShot![vlComprimentoFigura].Value), 0, glbSnapShot![vlComprimentoFigura].Value)
			glbSQL = glbSQL & "," & If(IsNull(glbSnapShot![vlAlturaFigura].Value), 0, glbSnapShot![vlAlturaFigura].Value)
			glbSQL = glbSQL & ")"
			' By this point glbSQL has already been built from the template, and the snapshot is
			' still open. That is why a failed insert closes the snapshot before leaving.
			If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsSQLDirect, glbPlataforma) Then
				glbSnapShot.Close()
				Exit Sub
			End If
		End If
		' Reached both after a successful insert and when report 179 is missing; on either path
		' the snapshot opened for 179 is closed here once.
		glbSnapShot.Close()
		If glbPlataforma = 1 Then
			glbDataBaseEmpresa.TableDefs.Refresh()
		End If
	End Sub

End Module
