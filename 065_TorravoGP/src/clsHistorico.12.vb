' Copies one employee contract's payroll sheet rows for the history month into the "Sistema"
' snapshot tables, and writes, updates or deletes that contract's rows in the cargo, vinculo,
' lotacao and afastamento history tables. Every function keys its SQL on the shared globals
' glfcdMatricula, glfSqcontrato and glfDtInicioHistorico, so callers must set them before calling.
' Each function builds one Access-style statement, with #mm/dd/yyyy# date literals and
' double-quoted text passed through supDuplicaAspas, and runs it with supCreateRecordset. A
' function returns True only when that returns SS_SUCCESS or a guard skips the work. Any runtime
' error jumps to MyErrorHandler and leaves the False set at entry.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports GP.Dominio
Imports VB = Microsoft.VisualBasic
Imports GARMETIX.eSocial.eSocialFila
Imports VBLibrary
Imports GP.DAO
Imports SULibrary
Imports System.Runtime.InteropServices
Imports GARMETIX.eSocial.Model

Partial Public Class clsHistorico


    ''' <summary>
    ''' Snapshots the FichaFinanceiraHeader rows of one record type into
    ''' FichaFinanceiraHeaderSistema. A skipped copy also returns True, so callers cannot tell a
    ''' copy from a skip.
    ''' </summary>
    Private Function zzzGeraFichaFinanceiraHeaderSistema(ByVal partpRegistro As Short) As Boolean

        'Esta Funcao cria uma copia da Ficha Financeira Corrente

        Dim strSql As String

        ' Any runtime error lands on the label at the end, and the function returns the False
        ' assigned next.
        On Error GoTo MyErrorHandler

        ' Starts as False, so any path that reaches MyErrorHandler, including a failed insert,
        ' returns False.
        zzzGeraFichaFinanceiraHeaderSistema = False

        ' Record type 1 is never snapshotted here and counts as success.
        If partpRegistro = 1 Then
            zzzGeraFichaFinanceiraHeaderSistema = True
            Exit Function
        End If

        ' The months are compared as "yyyymm" strings, which sort like numbers. For example, a
        ' history month of 202403 against a reference of 202403 returns True with no copy, so only
        ' months before the reference month are copied.
        If VB6Methods.Format6(glfDtInicioHistorico, "yyyymm", 0, 0) >= VB6Methods.Format6(glbDtRef, "yyyymm", 0, 0) Then
            zzzGeraFichaFinanceiraHeaderSistema = True
            Exit Function
        End If

        'If transferencia ainda nao foi paga nao faz parte do historico ainda.
        glfDataNBCASP = NBCASPData_Leitura()
        ' NBCASPData_Leitura is reread on every call and stored in the global glfDataNBCASP. A
        ' history month earlier than that date is skipped. For example, 202401 < 202402 returns
        ' True without copying.
        If VB6Methods.Format6(glfDtInicioHistorico, "yyyymm", 0, 0) < VB6Methods.Format6(glfDataNBCASP, "yyyymm", 0, 0) Then
            zzzGeraFichaFinanceiraHeaderSistema = True
            Exit Function
        End If

        'Ja foi criado a ficha
        If zzzTemFichaFinanceiraHeaderSistema(partpRegistro) Then
            ' Keeps the copy from running twice. A second insert of the same header rows would
            ' duplicate them.
            zzzGeraFichaFinanceiraHeaderSistema = True
            Exit Function
        End If

        ' The INSERT has no column list, so it only works while both tables have the same columns
        ' in the same order.
        strSql = "INSERT INTO FichaFinanceiraHeaderSistema"
        strSql = strSql & " SELECT * FROM FichaFinanceiraHeader "
        strSql = strSql & " WHERE cdMatricula = " & glfcdMatricula
        strSql = strSql & " AND sqContrato = " & CStr(glfSqcontrato)
        strSql = strSql & " AND tpRegistro = " & CStr(Val(partpRegistro))
        ' Matches the exact history date, not the whole month, so header rows with another day in
        ' that month are not copied.
        strSql = strSql & " AND dtCompetencia = #" & VB6Methods.Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#"

        ' Mode 4 is the one used for every write in this class. When it fails, the code falls
        ' through to the handler and returns False.
        If supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) = SS_SUCCESS Then

            zzzGeraFichaFinanceiraHeaderSistema = True
            Exit Function

        End If

MyErrorHandler:

    End Function
    ''' <summary>
    ''' Snapshots every FichaFinanceira line of the history month into FichaFinanceiraSistema.
    ''' Unlike the header copies, it has no guard against the reference month, so the current month
    ''' can be snapshotted as well.
    ''' </summary>
    Private Function zzzGeraFichaFinanceiraSistema() As Boolean

        'Esta Funcao cria uma copia da Ficha Financeira Corrente

        Dim strSql As String

        ' Errors go to MyErrorHandler and leave False.
        On Error GoTo MyErrorHandler

        zzzGeraFichaFinanceiraSistema = False

        'If transferencia ainda nao foi paga nao faz parte do historico ainda.
        glfDataNBCASP = NBCASPData_Leitura()
        ' Skips months before the NBCASP date, with the same "yyyymm" string comparison as the
        ' header copy. Skipping still returns True.
        If VB6Methods.Format6(glfDtInicioHistorico, "yyyymm", 0, 0) < VB6Methods.Format6(glfDataNBCASP, "yyyymm", 0, 0) Then
            zzzGeraFichaFinanceiraSistema = True
            Exit Function
        End If

        'Ja foi criado a ficha
        If zzzTemFichaFinanceiraSistema() Then
            ' zzzTemFichaFinanceiraSistema reports an existing snapshot, so repeated calls do not
            ' duplicate lines.
            zzzGeraFichaFinanceiraSistema = True
            Exit Function
        End If

        ' The explicit column lists on both sides let the target have columns of its own and keep
        ' source and target in step by name, not by position.
        strSql = "INSERT INTO FichaFinanceiraSistema"
        strSql = strSql & " (cdMatricula, sqContrato, dtCompetencia, tpCalculo, sqHabilitacao, cdVerba,inRetificacao, dtPagamento, "
        strSql = strSql & " vlComplemento,vlBaseCalculo,vlIntegral,vlMensal,qtIntegral,qtMensal,inGerado,vlAuxiliar,qtHorasIntegral,qtHorasMensal,"
        strSql = strSql & " InHabilitadoMovto,vlMedia, MemoriaCalculo, dtGravacao )"
        strSql = strSql & " SELECT cdMatricula, sqContrato, dtCompetencia, tpCalculo, sqHabilitacao, cdVerba,inRetificacao, dtPagamento, "
        strSql = strSql & " vlComplemento,vlBaseCalculo,vlIntegral,vlMensal,qtIntegral,qtMensal,inGerado,vlAuxiliar,qtHorasIntegral,qtHorasMensal,"
        ' dtGravacao is filled with GETDATE(), so each copied line records when the snapshot was
        ' taken, not a value from the source row.
        strSql = strSql & " InHabilitadoMovto,vlMedia, MemoriaCalculo, GETDATE() FROM FichaFinanceira "
        strSql = strSql & " WHERE cdMatricula = " & glfcdMatricula
        strSql = strSql & " And sqContrato = " & CStr(glfSqcontrato)
        strSql = strSql & " And dtCompetencia = #" & VB6Methods.Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#"

        ' Returns True only when the insert succeeds.
        If supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) = SS_SUCCESS Then
            zzzGeraFichaFinanceiraSistema = True
            Exit Function
        End If

MyErrorHandler:

    End Function
    ''' <summary>
    ''' Same as zzzGeraFichaFinanceiraHeaderSistema, but without the tpRegistro filter and without
    ''' the type 1 exemption. It copies the header rows of every record type for the history date.
    ''' </summary>
    Private Function zzzGeraFichaFinanceiraHeaderSistemaSEMTIPO() As Boolean

        'Esta Funcao cria uma copia da Ficha Financeira Corrente

        Dim strSql As String

        ' Errors go to MyErrorHandler and leave False.
        On Error GoTo MyErrorHandler

        zzzGeraFichaFinanceiraHeaderSistemaSEMTIPO = False

        ' Months from the reference month onward return True without copying.
        If VB6Methods.Format6(glfDtInicioHistorico, "yyyymm", 0, 0) >= VB6Methods.Format6(glbDtRef, "yyyymm", 0, 0) Then
            zzzGeraFichaFinanceiraHeaderSistemaSEMTIPO = True
            Exit Function
        End If

        'If transferencia ainda nao foi paga nao faz parte do historico ainda.
        glfDataNBCASP = NBCASPData_Leitura()
        ' Months before the NBCASP date are not history yet, so they return True without copying.
        If VB6Methods.Format6(glfDtInicioHistorico, "yyyymm", 0, 0) < VB6Methods.Format6(glfDataNBCASP, "yyyymm", 0, 0) Then
            zzzGeraFichaFinanceiraHeaderSistemaSEMTIPO = True
            Exit Function
        End If

        'Ja foi criado a ficha
        If zzzTemFichaFinanceiraHeaderSistemaSEMTIPO() Then
            ' The existence check must also be type-free, or the insert could duplicate rows of
            ' types that were already copied.
            zzzGeraFichaFinanceiraHeaderSistemaSEMTIPO = True
            Exit Function
        End If

        ' Like the typed copy, this relies on both tables having identical column order.
        strSql = "INSERT INTO FichaFinanceiraHeaderSistema"
        strSql = strSql & " SELECT FichaFinanceiraHeader.* FROM FichaFinanceiraHeader "
        strSql = strSql & " WHERE cdMatricula = " & glfcdMatricula
        strSql = strSql & " And sqContrato = " & CStr(glfSqcontrato)
        strSql = strSql & " And dtCompetencia = #" & VB6Methods.Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#"

        ' Returns True only when the insert succeeds.
        If supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) = SS_SUCCESS Then
            zzzGeraFichaFinanceiraHeaderSistemaSEMTIPO = True
            Exit Function
        End If

MyErrorHandler:

    End Function


    ''' <summary>
    ''' Replaces the HistoricoCargo row for one history date by deleting it and then inserting fresh
    ''' values. Calling it again with the same date leaves one row, not two.
    ''' </summary>
    Private Function zzzGravaHistoricoCargo(ByVal pardtHistorico As String, ByVal parDtValidade As String, ByVal parcdMotivo As Short, ByVal parCdCargo As Short, ByVal parnrNivelCargo As Short, ByVal parcdFuncaoCargo As String, ByVal parsqVaga As Short, ByVal parcdAgenteNocivo As Short) As Boolean

        Dim strSql As String = ""


        ' Errors go to MyErrorHandler and leave False.
        On Error GoTo MyErrorHandler

        zzzGravaHistoricoCargo = False

        ' Se Historico ja existe
        ' Deleta antes de Incluir novamente
        strSql = "DELETE * "
        ' The DELETE * form follows the Access SQL dialect used throughout this class.
        strSql = strSql & " FROM HistoricoCargo "
        strSql = strSql & "WHERE CdMatricula = " & glfcdMatricula
        strSql = strSql & " And SqContrato = " & CStr(glfSqcontrato)
        ' Deletes only the row for the exact pardtHistorico date, so rows for other dates stay.
        strSql = strSql & " And dtHistorico = #" & VB6Methods.Format6(pardtHistorico, "MM/DD/YYYY", 0, 0) & "#"

        ' The insert runs only after the delete succeeds. If the delete fails, the function
        ' returns False with nothing written.
        If supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) = SS_SUCCESS Then
            strSql = "INSERT INTO HistoricoCargo ("
            strSql = strSql & "CdMatricula, "
            strSql = strSql & "sqContrato, "
            strSql = strSql & "dtHistorico, "
            strSql = strSql & "dtValidade, "
            strSql = strSql & "CdMotivo, "
            strSql = strSql & "CdCargo, "
            strSql = strSql & "nrNivelCargo, "
            strSql = strSql & "CdFuncaoCargo, "
            strSql = strSql & "sqVaga, "
            strSql = strSql & "cdAgenteNocivo)"
            strSql = strSql & " VALUES ("
            strSql = strSql & glfcdMatricula
            strSql = strSql & ", " & CStr(glfSqcontrato)
            ' dtHistorico comes from the parameter, not from glfDtInicioHistorico, so the caller
            ' chooses which history date is written.
            strSql = strSql & ",#" & VB6Methods.Format6(pardtHistorico, "mm/dd/yyyy", 0, 0) & "#"
            ' When parDtValidade is not a date, for example "", the validity date falls back to
            ' the history date, so dtValidade is never left out of the statement.
            If (VB6Methods.IsDate6(parDtValidade)) Then
                strSql = strSql & ",#" & VB6Methods.Format6(parDtValidade, "mm/dd/yyyy", 0, 0) & "#"
            Else
                strSql = strSql & ",#" & VB6Methods.Format6(pardtHistorico, "mm/dd/yyyy", 0, 0) & "#"
            End If
            strSql = strSql & ", " & CStr(parcdMotivo)
            strSql = strSql & ", " & CStr(parCdCargo)
            ' nrNivelCargo is written as a whole number.
            strSql = strSql & ", " & CStr(CShort(Val(parnrNivelCargo)))
            ' Por serem campos de texto e poder estar vazios
            ' Tem que estar dentro de Aspas
            If IsNull(parcdFuncaoCargo) Then
                ' A missing function code is stored as a single space inside quotes, never as an
                ' empty string.
                strSql = strSql & ", " & Chr(34) & supDuplicaAspas(Space(1)) & Chr(34)
            Else
                ' Blank or whitespace-only codes also become one space. Other values are trimmed
                ' and have their quotes doubled before being quoted.
                strSql = strSql & ", " & Chr(34) & supDuplicaAspas(If(Trim(parcdFuncaoCargo) = "", " ", Trim(parcdFuncaoCargo))) & Chr(34)
            End If
            ' sqVaga is written as the literal 0 in this insert.
            strSql = strSql & ", 0"
            strSql = strSql & ", " & CStr(parcdAgenteNocivo)
            strSql = strSql & ")"

            ' True only when both the delete and the insert succeed.
            If supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) = SS_SUCCESS Then
                zzzGravaHistoricoCargo = True
                Exit Function
            End If

        End If

MyErrorHandler:

    End Function

    ''' <summary>
    ''' Overwrites the cargo fields of the HistoricoCargo row dated on the first day of the history
    ''' month.
    ''' </summary>
    Private Function zzzAtualizaHistoricoCargo(ByVal parDtValidade As String, ByVal parcdMotivo As Short, ByVal parCdCargo As Short, ByVal parnrNivelCargo As Short, ByVal parcdFuncaoCargo As String, ByVal parsqVaga As Short, ByVal parcdAgenteNocivo As Short) As Boolean
        'Objetivo: Atualiza Tabela de Historico Cargo

        Dim strSql As String

        ' Errors go to MyErrorHandler and leave False.
        On Error GoTo MyErrorHandler

        zzzAtualizaHistoricoCargo = False

        strSql = "UPDATE HistoricoCargo SET "
        ' Unlike the insert, this has no fallback for a non-date parDtValidade. The value is
        ' formatted as given.
        strSql = strSql & "dtValidade = #" & VB6Methods.Format6(parDtValidade, "mm/dd/yyyy", 0, 0) & "#"
        strSql = strSql & ", CdMotivo = " & Val(parcdMotivo)
        strSql = strSql & ", CdCargo = " & CStr(parCdCargo)
        strSql = strSql & ", nrNivelCargo = " & CStr(parnrNivelCargo)
        ' The function code is passed through TrataNulo, converted to a string and then has its
        ' quotes doubled before quoting.
        strSql = strSql & ", cdFuncaoCargo =" & Chr(34) & supDuplicaAspas(CStr(TrataNulo(parcdFuncaoCargo, "S"))) & Chr(34)
        strSql = strSql & ", sqVaga = " & CStr(parsqVaga)
        strSql = strSql & ", cdAgenteNocivo =" & Val(parcdAgenteNocivo)
        strSql = strSql & " WHERE cdMatricula =" & CStr(glfcdMatricula)
        strSql = strSql & " And sqContrato =" & CStr(glfSqcontrato)
        ' Builds a first-of-month date from the month and year of glfDtInicioHistorico. For
        ' example, a history start of 15 March 2024 gives "01/03/2024" before reformatting, so
        ' only a row stored on the 1st matches.
        strSql = strSql & " And DtHistorico = #" & VB6Methods.Format6("01" & "/" & VB6Methods.Format6(glfDtInicioHistorico, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"

        ' Returns True when the statement runs, even if no row matched.
        If supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) = SS_SUCCESS Then
            zzzAtualizaHistoricoCargo = True
            Exit Function
        End If

MyErrorHandler:

    End Function
    ''' <summary>
    ''' Moves the start date of the contract's HistoricoVinculo row from glfDtInicioHistorico to
    ''' parglbDtRef and sets its employment-link code in the same statement.
    ''' </summary>
    Private Function zzzAtualizaHistoricoVinculo(ByVal parcdVinculoEmpregaticio As Short, ByVal parglbDtRef As String) As Boolean

        Dim strSql As String

        ' Errors go to MyErrorHandler and leave False.
        On Error GoTo MyErrorHandler

        zzzAtualizaHistoricoVinculo = False

        strSql = "UPDATE HistoricoVinculo SET "
        ' The new dtInicio comes from parglbDtRef, not from the global history date.
        strSql = strSql & " dtInicio = #" & VB6Methods.Format6(parglbDtRef, "mm/dd/yyyy", 0, 0) & "#"
        strSql = strSql & ", cdVinculoEmpregaticio = " & Val(parcdVinculoEmpregaticio)
        strSql = strSql & " WHERE cdMatricula =" & CStr(glfcdMatricula)
        strSql = strSql & " And sqContrato =" & CStr(glfSqcontrato)
        ' The match uses the old start date. After one successful call the row carries the new
        ' date, so a second call with the same globals finds no row to change.
        strSql = strSql & " And dtInicio = #" & VB6Methods.Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#"

        ' Returns True when the update runs.
        If supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) = SS_SUCCESS Then
            zzzAtualizaHistoricoVinculo = True
            Exit Function
        End If

MyErrorHandler:

    End Function
    ''' <summary>
    ''' Writes the legal-act and competition data onto HistoricoCargo rows.
    ''' </summary>
    Private Function zzzAtualizaHistoricoCargoAtoLegal(ByVal parCdCargo As Short, ByVal parnrConcurso As Double, ByVal parnrInscricaoConcurso As String, ByVal parcdAtoPessoal As Short, ByVal parcdTipoDocumentoLegal As Short, ByVal parDtAnoDocumentoLegal As Short, ByVal parNrDocumentoLegal As String) As Boolean
        'Objetivo: Atualiza dados referentes ao Ato Legal na tabela de Historico Cargo

        Dim strSql As String

        ' Errors go to MyErrorHandler and leave False.
        On Error GoTo MyErrorHandler

        zzzAtualizaHistoricoCargoAtoLegal = False

        strSql = "UPDATE HistoricoCargo SET "
        ' Val yields 0 for a non-numeric number, so the column always gets a number.
        strSql = strSql & " NrConcurso =" & Val(parnrConcurso) & ", "
        ' The inscription number goes through TrataNulo and quote doubling before quoting, like
        ' the function code in zzzAtualizaHistoricoCargo.
        strSql = strSql & " NrInscricaoConcurso = " & Chr(34) & supDuplicaAspas(CStr(TrataNulo(parnrInscricaoConcurso, "S"))) & Chr(34) & ","
        strSql = strSql & " CdAtoPessoal = " & CStr(parcdAtoPessoal) & ", "
        strSql = strSql & " CdTipoDocumentoLegal = " & CStr(parcdTipoDocumentoLegal) & ", "
        strSql = strSql & " DtAnoDocumentoLegal = " & CStr(parDtAnoDocumentoLegal) & ", "
        ' Unlike the inscription number, this value is not passed through TrataNulo before quote
        ' doubling.
        strSql = strSql & " NrDocumentoLegal = " & Chr(34) & supDuplicaAspas(parNrDocumentoLegal) & Chr(34)
        strSql = strSql & " WHERE cdMatricula =" & CStr(glfcdMatricula)
        strSql = strSql & " And sqContrato = " & CStr(glfSqcontrato)
        ' The filter uses the cargo code and no date, so every history row of this contract with
        ' that cargo is updated, across all history dates.
        strSql = strSql & " And cdCargo = " & CStr(parCdCargo)

        ' Returns True when the update runs.
        If supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) = SS_SUCCESS Then
            zzzAtualizaHistoricoCargoAtoLegal = True
            Exit Function
        End If

MyErrorHandler:

    End Function


    ''' <summary>
    ''' Deletes every HistoricoCargo row of the contract dated on or before the history start date,
    ''' not just the row for that date.
    ''' </summary>
    Private Function zzzExcluiHistoricoCargo() As Boolean

        ' Errors go to MyErrorHandler and leave False.
        On Error GoTo MyErrorHandler

        zzzExcluiHistoricoCargo = False

        ' Builds the statement in the global glbSQL, so whatever that global held before is
        ' overwritten.
        glbSQL = "DELETE * "
        glbSQL = glbSQL & " FROM HistoricoCargo "
        glbSQL = glbSQL & " WHERE CdMatricula = " & glfcdMatricula
        glbSQL = glbSQL & " And SqContrato = " & CStr(glfSqcontrato)
        ' With <=, a history start of 01/03/2024 also removes rows from 2023 and earlier.
        glbSQL = glbSQL & " And dtHistorico <= #" & VB6Methods.Format6(glfDtInicioHistorico, "MM/DD/YYYY", 0, 0) & "#"

        ' Returns True when the delete runs.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) = SS_SUCCESS Then
            zzzExcluiHistoricoCargo = True
            Exit Function
        End If

' Reached when the delete fails or an error occurs, and returns False.
MyErrorHandler:

    End Function
    ''' <summary>
    ''' Reports whether a HistoricoLotacao row exists for the first day of the history month with
    ''' the given transfer type. zzzGravaHistoricoLotacao uses it to choose between update and
    ''' insert.
    ''' </summary>
    Private Function zzzTemHistoricoLotacao(ByVal parTpTransferencia As String) As Boolean
        ' Filled by supCreateRecordset through its last argument. This call passes mode 2 with an
        ' output recordset, where the write calls pass 4 and none.
        Dim rst As DAORecordset

        ' Errors go to MyErrorHandler and leave False.
        On Error GoTo MyErrorHandler

        zzzTemHistoricoLotacao = False

        ' TOP 1 is enough because only the presence of a row matters. The date is built as the
        ' first day of the history month, the same way as in zzzAtualizaHistoricoCargo.
        If supCreateRecordset("SELECT TOP 1 cdMatricula " &
               " FROM HistoricoLotacao " &
               " WHERE cdMatricula = " & glfcdMatricula &
               " And sqContrato = " & glfSqcontrato &
               " And dtTransferencia = #" &
                  VB6Methods.Format6("01" & "/" & VB6Methods.Format6(glfDtInicioHistorico, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#" &
               " And TpTransferencia  = " & Chr(34) & supDuplicaAspas(parTpTransferencia) & Chr(34),
               0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rst) = SS_SUCCESS Then

            ' An empty result, with EOF already True, keeps the function False.
            If rst.EOF = False Then
                zzzTemHistoricoLotacao = True
            End If
            ' The recordset is closed on the success path before exiting. On the error path it is
            ' not closed here.
            rst.Close()

            ' Leaves before the handler so the result set above is returned.
            Exit Function
        End If

MyErrorHandler:

    End Function

    ''' <summary>
    ''' Saves the lotacao history row for the history date. It updates the row when
    ''' zzzTemHistoricoLotacao finds one of the same transfer type and inserts a new row otherwise.
    ''' </summary>
    Private Function zzzGravaHistoricoLotacao(ByVal parTpTransferencia As String, ByVal parCdMatriculaTransf As Integer, ByVal parSqContratoTransf As Short, ByVal parCdTipoAdmissao As Short, ByVal parCdTipoDesligamento As Short, ByVal parCdEmpresaTransf As Short, ByVal parcdFilial As Short, ByVal parcdLocal As Short, ByVal parinTransferencia As String, ByVal parcdAgenteNocivo As Short, Optional ByVal parinServico As String = "") As Boolean
        Dim strSql As String = ""


        ' Errors go to MyErrorHandler and leave False.
        On Error GoTo MyErrorHandler

        zzzGravaHistoricoLotacao = False

        ' Quando o Historico de Lotacao ja Existir, 
        ' O Mesmo sera Atualizado
        If zzzTemHistoricoLotacao(parTpTransferencia) Then
            ' parinServico is not passed on, so an existing row keeps its stored inServico.
            If zzzAtualizaHistoricoLotacao(parTpTransferencia, parCdMatriculaTransf, parSqContratoTransf, parCdTipoAdmissao, parCdTipoDesligamento, parCdEmpresaTransf, parcdFilial, parcdLocal, parinTransferencia, parcdAgenteNocivo) Then
                zzzGravaHistoricoLotacao = True
                Exit Function
            End If
            ' When the row exists but the update fails, the function returns False without falling
            ' back to an insert.
            Exit Function
        End If

        ' The insert sets dtTransferencia to the exact glfDtInicioHistorico date.
        strSql = "INSERT INTO HistoricoLotacao ("
        strSql = strSql & "CdMatricula, "
        strSql = strSql & "sqContrato, "
        strSql = strSql & "dtTransferencia, "
        strSql = strSql & "TpTransferencia, "
        strSql = strSql & "CdMatriculaTransf, "
        strSql = strSql & "SqContratoTransf, "
        strSql = strSql & "CdTipoAdmissao, "
        strSql = strSql & "CdTipoDesligamento, "
        strSql = strSql & "CdEmpresaTransf, "
        strSql = strSql & "cdFilialTransf, "
        strSql = strSql & "cdLocalTransf, "
        strSql = strSql & "inTransferencia, "
        strSql = strSql & "cdAgenteNocivo "
        ' The inServico column is added only when a non-blank value is given. The same check at
        ' the VALUES list keeps columns and values the same in number.
        If Trim(parinServico) <> "" Then
            strSql = strSql & ", inServico"
        End If
        strSql = strSql & ") "
        strSql = strSql & " VALUES ("
        strSql = strSql & glfcdMatricula
        strSql = strSql & ", " & CStr(glfSqcontrato)
        strSql = strSql & ",#" & VB6Methods.Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#"
        strSql = strSql & ", " & Chr(34) & supDuplicaAspas(parTpTransferencia) & Chr(34)
        ' A zero transfer registration means no other contract is involved, so the row points at
        ' its own registration and contract. The passed contract number is then ignored.
        If parCdMatriculaTransf = 0 Then
            strSql = strSql & ", " & CStr(glfcdMatricula)
            strSql = strSql & ", " & CStr(glfSqcontrato)
        Else
            strSql = strSql & ", " & CStr(parCdMatriculaTransf)
            strSql = strSql & ", " & CStr(parSqContratoTransf)
        End If
        strSql = strSql & ", " & CStr(parCdTipoAdmissao)
        strSql = strSql & ", " & CStr(parCdTipoDesligamento)
        strSql = strSql & ", " & CStr(parCdEmpresaTransf)
        strSql = strSql & ", " & CStr(parcdFilial)
        strSql = strSql & ", " & CStr(parcdLocal)
        ' The transfer flag is quoted and has its quotes doubled like the other text fields.
        strSql = strSql & ", " & Chr(34) & supDuplicaAspas(parinTransferencia) & Chr(34)
        strSql = strSql & ", " & CStr(parcdAgenteNocivo)
        ' Mirrors the column check above. The two checks must stay identical, or the insert gets a
        ' mismatched column count.
        If Trim(parinServico) <> "" Then
            strSql = strSql & ", " & Chr(34) & supDuplicaAspas(parinServico) & Chr(34)
        End If
        strSql = strSql & ")"

        ' Returns True when the insert succeeds.
        If supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) = SS_SUCCESS Then
            zzzGravaHistoricoLotacao = True
            Exit Function
        End If

MyErrorHandler:

    End Function
    ''' <summary>
    ''' Updates the lotacao row with the given transfer type on the exact history date.
    ''' </summary>
    Private Function zzzAtualizaHistoricoLotacao(ByVal parTpTransferencia As String, ByVal parCdMatriculaTransf As Integer, ByVal parSqContratoTransf As Short, ByVal parCdTipoAdmissao As Short, ByVal parCdTipoDesligamento As Short, ByVal parCdEmpresaTransf As Short, ByVal parcdFilial As Short, ByVal parcdLocal As Short, ByVal parinTransferencia As String, ByVal parcdAgenteNocivo As Short) As Boolean
        Dim strSql As String = ""


        ' Errors go to MyErrorHandler and leave False.
        On Error GoTo MyErrorHandler

        ' Starts as False, so a failed update or any error returns False.
        zzzAtualizaHistoricoLotacao = False

        ' Setting CdMatricula to the value it already has gives a fixed first assignment, so every
        ' optional or later clause can start with a comma.
        strSql = "UPDATE HistoricoLotacao SET CdMatricula = " & glfcdMatricula
        ' A transfer registration or contract of 0 leaves the stored value unchanged, so zero
        ' cannot clear these columns.
        If (Val(parCdMatriculaTransf) > 0) Then
            strSql = strSql & ", CdMatriculaTransf = " & parCdMatriculaTransf
        End If

        If (Val(parSqContratoTransf) > 0) Then
            strSql = strSql & ", SqContratoTransf = " & CStr(parSqContratoTransf)
        End If

        strSql = strSql & ", CdTipoAdmissao = " & CStr(parCdTipoAdmissao)
        strSql = strSql & ", CdTipoDesligamento = " & CStr(parCdTipoDesligamento)
        strSql = strSql & ", CdEmpresaTransf = " & CStr(parCdEmpresaTransf)
        strSql = strSql & ", cdFilialTransf = " & CStr(parcdFilial)
        strSql = strSql & ", cdLocalTransf = " & CStr(parcdLocal)
        strSql = strSql & ", inTransferencia = " & Chr(34) & supDuplicaAspas(parinTransferencia) & Chr(34)
        strSql = strSql & ", cdAgenteNocivo = " & CStr(parcdAgenteNocivo)
        strSql = strSql & " WHERE "
        strSql = strSql & " CdMatricula = " & glfcdMatricula
        strSql = strSql & " And sqContrato = " & CStr(glfSqcontrato)
        ' Matches the exact history date, while zzzTemHistoricoLotacao checks the first day of the
        ' month. The two find the same row only when the history date is the 1st.
        strSql = strSql & " And dtTransferencia = #" & VB6Methods.Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#"
        strSql = strSql & " And TpTransferencia = " & Chr(34) & supDuplicaAspas(parTpTransferencia) & Chr(34)

        ' Returns True when the update runs.
        If supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) = SS_SUCCESS Then
            zzzAtualizaHistoricoLotacao = True
            Exit Function
        End If

MyErrorHandler:

    End Function


    ''' <summary>
    ''' Deletes the contract's HistoricoLotacao rows, narrowed by each optional filter that is
    ''' non-blank.
    ''' </summary>
    Private Function zzzExcluiHistoricoLotacao(Optional ByVal pardtHistorico As String = "", Optional ByVal parTpTransferencia As String = "", Optional ByVal parinServico As String = "") As Boolean
        Dim strSql As String = ""


        ' Errors go to MyErrorHandler and leave False.
        On Error GoTo MyErrorHandler

        zzzExcluiHistoricoLotacao = False

        strSql = "DELETE "
        strSql = strSql & " FROM HistoricoLotacao "
        strSql = strSql & "WHERE CdMatricula = " & glfcdMatricula
        strSql = strSql & " And SqContrato = " & CStr(glfSqcontrato)
        ' With all three filters blank, the statement deletes every lotacao row of the contract.
        If Trim(pardtHistorico) <> "" Then
            ' A given date must match dtTransferencia exactly.
            strSql = strSql & " And dtTransferencia = #" & VB6Methods.Format6(pardtHistorico, "mm/dd/yyyy", 0, 0) & "#"
        End If

        If Trim(parTpTransferencia) <> "" Then
            ' The transfer type filter is added only when non-blank.
            strSql = strSql & " And TpTransferencia = " & Chr(34) & supDuplicaAspas(parTpTransferencia) & Chr(34)
        End If

        ' The service filter is added only when non-blank.
        If Trim(parinServico) <> "" Then
            strSql = strSql & " And inServico = " & Chr(34) & supDuplicaAspas(parinServico) & Chr(34)
        End If

        ' Returns True when the delete runs.
        If supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) = SS_SUCCESS Then
            zzzExcluiHistoricoLotacao = True
            Exit Function
        End If

MyErrorHandler:

    End Function
    ''' <summary>
    ''' Deletes one absence, identified by its reason code and start date, first from
    ''' HistoricoAfastamento and then from HistoricoAfastamentoIntervalo.
    ''' </summary>
    Private Function zzzExcluiHistoricoAfastamento(ByVal pardtHistorico As String, ByVal parCdMotivoAfastamento As Short) As Boolean


        ' Errors go to MyErrorHandler and leave False.
        On Error GoTo MyErrorHandler

        zzzExcluiHistoricoAfastamento = False

        ' This also builds its statements in the global glbSQL.
        glbSQL = "DELETE FROM HistoricoAfastamento WHERE "
        glbSQL = glbSQL & "CdMatricula = " & glfcdMatricula
        glbSQL = glbSQL & " And SqContrato = " & CStr(glfSqcontrato)
        glbSQL = glbSQL & " And CdMotivoAfastamento = " & CStr(parCdMotivoAfastamento)
        glbSQL = glbSQL & " And DtInicioAfastamento = #" & VB6Methods.Format6(pardtHistorico, "mm/dd/yyyy", 0, 0) & "#"

        ' The interval rows are deleted only after the main delete succeeds.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) = SS_SUCCESS Then
            glbSQL = "DELETE FROM HistoricoAfastamentoIntervalo WHERE "
            glbSQL = glbSQL & "CdMatricula = " & glfcdMatricula
            glbSQL = glbSQL & " And SqContrato = " & CStr(glfSqcontrato)
            ' In the interval table the reason code is matched against the CdAfastamento column.
            glbSQL = glbSQL & " And CdAfastamento = " & CStr(parCdMotivoAfastamento)
            glbSQL = glbSQL & " And DtInicioAfastamento = #" & VB6Methods.Format6(pardtHistorico, "mm/dd/yyyy", 0, 0) & "#"

            ' If this second delete fails, the function returns False, and nothing here reverses
            ' the first delete.
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) = SS_SUCCESS Then
                zzzExcluiHistoricoAfastamento = True
                Exit Function
            End If
        End If

' Reached on any failure or error, and returns False.
MyErrorHandler:

    End Function
End Class
