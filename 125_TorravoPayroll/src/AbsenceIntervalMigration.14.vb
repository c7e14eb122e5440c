' Backs up the leave-reason table MotivoAfastamento into MotivoAfastamentoAnterior, calls
' RebuildLeaveReasonTable, and then drops the original table; a second routine creates the
' ICEVENTO table in the company database. Every statement is built in the shared glbSQL string and
' run through supCreateRecordset. Any failure writes the SQL and error text to locFile and sets
' glbRelatorioCancelado, which later steps check. The backup routine does its work inside one
' transaction, while the ICEVENTO routine uses none.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Partial Module AbsenceIntervalMigration

''' <summary>
''' The copy only happens when the audit reports MotivoAfastamentoAnterior as absent, so a second
''' run skips the copy but still runs the rebuild and drop steps below.
''' </summary>
Private Sub CriaTabelaMotivoAfastamentoAnterior_1()

    ' The transaction opens before any DDL, and the commit comes only at the very end; each
    ' failure branch in the copy and drop steps rolls back before leaving.
    supBeginTrans()

    If Not AuditaBaseDados("GPG", "MotivoAfastamentoAnterior", " ", " ", CShort(0)) Then

        ' The column list mirrors MotivoAfastamento, and the INSERT below names the same columns
        ' in the same order. Adding a column means changing the CREATE, the column list and the
        ' VALUES list together.
        glbSQL = "CREATE TABLE MotivoAfastamentoAnterior ("

        glbSQL = glbSQL & "CdAfastamento SMALLINT NOT NULL, "
        glbSQL = glbSQL & "DsAfastamento VARCHAR(30) NOT NULL, "
        glbSQL = glbSQL & "InPagaProporcionalV VARCHAR(1) NOT NULL, "
        glbSQL = glbSQL & "inPerdeValeTransporte VARCHAR(1) NOT NULL, "
        glbSQL = glbSQL & "inPerdeTempoServico VARCHAR(1) NOT NULL, "
        glbSQL = glbSQL & "inPerdeFerias VARCHAR(1) NOT NULL, "
        glbSQL = glbSQL & "inPerde13Sal VARCHAR(1) NOT NULL, "
        glbSQL = glbSQL & "inPagaProporcional VARCHAR(1) NOT NULL, "
        glbSQL = glbSQL & "inPerdeAdiantamento VARCHAR(1) NOT NULL, "
        glbSQL = glbSQL & "inPerdeContribSindical VARCHAR(1) NOT NULL, "
        glbSQL = glbSQL & "cdFgts VARCHAR(4) NOT NULL, "
        glbSQL = glbSQL & "cdTipoMedia SMALLINT NOT NULL, "
        glbSQL = glbSQL & "inSexo VARCHAR(1) NOT NULL, "
        glbSQL = glbSQL & "InPgto13Afastamento VARCHAR(1) NOT NULL, "
        glbSQL = glbSQL & "InContagemTempo VARCHAR(1) NOT NULL, "
        glbSQL = glbSQL & "InSuspendeFerias VARCHAR(1) NOT NULL, "
        glbSQL = glbSQL & "InGeraVacancia VARCHAR(1) NOT NULL, "
        glbSQL = glbSQL & "InDeduzHorasTrab VARCHAR(1) NOT NULL, "
        glbSQL = glbSQL & "cdRais SMALLINT NOT NULL, "
        glbSQL = glbSQL & "inAvaliacao VARCHAR(1) NOT NULL, "
        glbSQL = glbSQL & "inPagaSalFamInicio VARCHAR(1) NOT NULL, "
        glbSQL = glbSQL & "inPerde14Sal SMALLINT NOT NULL, "
        glbSQL = glbSQL & "cdFGTSRetorno VARCHAR(4) NOT NULL, "
        glbSQL = glbSQL & "inParticipaSefip SMALLINT NOT NULL, "
        glbSQL = glbSQL & "inAfastMaternidadeFundoPrev SMALLINT NOT NULL, "
        glbSQL = glbSQL & "cdVerbaAfastamentoAno SMALLINT NOT NULL, "
        glbSQL = glbSQL & "nrMesCalculo SMALLINT NOT NULL, "
        glbSQL = glbSQL & "inInterrompeFerias VARCHAR(1) NOT NULL, "
        glbSQL = glbSQL & "inBloqueioMvtoAfast VARCHAR(1) NOT NULL "
        glbSQL = glbSQL & ")"

        ' If creation fails, the SQL and the error number and text go to the log file, the run is
        ' flagged as cancelled and the transaction is undone.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpRegistros, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
            glbRelatorioCancelado = True
            supRollback()
            Exit Sub
        End If


        ' The primary key on cdAfastamento means a repeated code in the source table makes its
        ' insert fail, and that failure takes the rollback path.
        glbSQL = "ALTER TABLE  MotivoAfastamentoAnterior WITH NOCHECK ADD"
        glbSQL = glbSQL & " CONSTRAINT PK_MotivoAfastamentoAnterior PRIMARY KEY CLUSTERED "
        glbSQL = glbSQL & "(cdAfastamento)"
        glbSQL = glbSQL & " ON [PRIMARY]"

        If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.snpRegistros, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
            glbRelatorioCancelado = True
            supRollback()
            Exit Sub
        End If

        glbSQL = "SELECT * FROM MotivoAfastamento"

        ' snpWork is opened with snpPadrao so the source rows can be walked one by one; an empty
        ' source table skips the loop and leaves the backup empty.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpPadrao, glbPlataforma, snpWork) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
            glbRelatorioCancelado = True
            supRollback()
            Exit Sub
        End If

        Do Until snpWork.EOF

            glbSQL = "INSERT INTO MotivoAfastamentoAnterior ("
            glbSQL = glbSQL & "CdAfastamento, "
            glbSQL = glbSQL & "DsAfastamento, "
            glbSQL = glbSQL & "InPagaProporcionalV, "
            glbSQL = glbSQL & "inPerdeValeTransporte, "
            glbSQL = glbSQL & "inPerdeTempoServico, "
            glbSQL = glbSQL & "inPerdeFerias, "
            glbSQL = glbSQL & "inPerde13Sal, "
            glbSQL = glbSQL & "inPagaProporcional, "
            glbSQL = glbSQL & "inPerdeAdiantamento, "
            glbSQL = glbSQL & "inPerdeContribSindical, "
            glbSQL = glbSQL & "cdFgts, "
            glbSQL = glbSQL & "cdTipoMedia, "
            glbSQL = glbSQL & "inSexo, "
            glbSQL = glbSQL & "InPgto13Afastamento, "
            glbSQL = glbSQL & "InContagemTempo, "
            glbSQL = glbSQL & "InSuspendeFerias, "
            glbSQL = glbSQL & "InGeraVacancia, "
            glbSQL = glbSQL & "InDeduzHorasTrab, "
            glbSQL = glbSQL & "cdRais, "
            glbSQL = glbSQL & "inAvaliacao, "
            glbSQL = glbSQL & "inPagaSalFamInicio, "
            glbSQL = glbSQL & "inPerde14Sal, "
            glbSQL = glbSQL & "cdFGTSRetorno, "
            glbSQL = glbSQL & "inParticipaSefip, "
            glbSQL = glbSQL & "inAfastMaternidadeFundoPrev, "
            glbSQL = glbSQL & "cdVerbaAfastamentoAno, "
            glbSQL = glbSQL & "nrMesCalculo, "
            glbSQL = glbSQL & "inInterrompeFerias, "
            glbSQL = glbSQL & "inBloqueioMvtoAfast"
            glbSQL = glbSQL & ") VALUES ("

            ' Numeric columns are appended without quotes and text columns inside double quotes.
            ' Only the description has embedded double quotes doubled; for example, a description
            ' of 2"x becomes "2""x". The flag and code columns are appended exactly as read.
            glbSQL = glbSQL & snpWork("cdAfastamento").Value

            ' Appending an empty string before Replace ensures a string is passed even when the
            ' description value is not one.
            glbSQL = glbSQL & ",""" & Replace(snpWork("dsAfastamento").Value & "", """", """""") & """"
            glbSQL = glbSQL & ",""" & snpWork("inPagaProporcionalV").Value & """"
            glbSQL = glbSQL & ",""" & snpWork("inPerdeValeTransporte").Value & """"
            glbSQL = glbSQL & ",""" & snpWork("inPerdeTempoServico").Value & """"
            glbSQL = glbSQL & ",""" & snpWork("inPerdeFerias").Value & """"
            glbSQL = glbSQL & ",""" & snpWork("inPerde13Sal").Value & """"
            glbSQL = glbSQL & ",""" & snpWork("inPagaProporcional").Value & """"
            glbSQL = glbSQL & ",""" & snpWork("inPerdeAdiantamento").Value & """"
            glbSQL = glbSQL & ",""" & snpWork("inPerdeContribSindical").Value & """"
            glbSQL = glbSQL & ",""" & snpWork("cdFGTS").Value & """"
            glbSQL = glbSQL & "," & snpWork("cdTipoMedia").Value
            glbSQL = glbSQL & ",""" & snpWork("inSexo").Value & """"
            glbSQL = glbSQL & ",""" & snpWork("inPgto13Afastamento").Value & """"
            glbSQL = glbSQL & ",""" & snpWork("inContagemTempo").Value & """"
            glbSQL = glbSQL & ",""" & snpWork("inSuspendeFerias").Value & """"
            glbSQL = glbSQL & ",""" & snpWork("inGeraVacancia").Value & """"
            glbSQL = glbSQL & ",""" & snpWork("inDeduzHorasTrab").Value & """"
            glbSQL = glbSQL & "," & snpWork("cdRais").Value
            glbSQL = glbSQL & ",""" & snpWork("inAvaliacao").Value & """"
            glbSQL = glbSQL & ",""" & snpWork("inPagaSalFamInicio").Value & """"
            glbSQL = glbSQL & "," & snpWork("inPerde14Sal").Value
            glbSQL = glbSQL & ",""" & snpWork("cdFGTSRetorno").Value & """"
            glbSQL = glbSQL & "," & snpWork("inParticipaSEFIP").Value
            glbSQL = glbSQL & "," & snpWork("inAfastMaternidadeFundoPrev").Value
            glbSQL = glbSQL & "," & snpWork("cdVerbaAfastamentoAno").Value
            glbSQL = glbSQL & "," & snpWork("nrMesCalculo").Value
            glbSQL = glbSQL & ",""" & snpWork("inInterrompeFerias").Value & """"
            glbSQL = glbSQL & ",""" & snpWork("inBloqueioMvtoAfast").Value & """"

            glbSQL = glbSQL & ")"

            ' A failed insert stops the copy partway through; the rollback discards the rows
            ' already inserted along with the new table.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpRegistros, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            End If

            ' Without MoveNext the loop never reaches EOF.
            snpWork.MoveNext()

        Loop

        snpWork.Close()

    End If

    ' Runs on every call, whether or not the backup was just built. A False result ends the sub
    ' here, before the drop step.
    If Not RebuildLeaveReasonTable() Then
        Exit Sub
    End If

    ' The cancel flag may have been set by earlier steps; it also stops the drop from running.
    If glbRelatorioCancelado Then
        Exit Sub
    End If

    'Se a tabela MotivoAfastamento existir, deleta-la
    'Elimina a base, somente se pertencer a mesma empresa
    If AuditaBaseDados("GPG", "MotivoAfastamento", " ", " ", CShort(0)) Then

        ' When the two company codes differ, the original table is kept and the transaction still
        ' goes on to commit.
        If glbCdEmpresa = glbUltimocdEmpresa Then

            glbSQL = "DROP TABLE MotivoAfastamento"

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpRegistros, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                supRollback()
                Exit Sub
            End If

        End If

    End If

    ' When the duplicate-key flag is set, the transaction is rolled back instead of committed.
    If locExisteChaveDuplicada Then
        supRollback()
        Exit Sub
    End If

    supCommitTrans()

End Sub

''' <summary>
''' Creates ICEVENTO with a primary key on cdEvento, only when the audit reports the table as
''' missing. It targets glbDataBaseEmpresa and its ODBC handle rather than glbDatabase and opens no
''' transaction.
''' </summary>
Private Sub CriaTabelaEventoContabil()

    If Not AuditaBaseDados("GP", "ICEVENTO", " ", " ", CShort(0)) Then
        glbSQL = "CREATE TABLE ICEVENTO ("
        glbSQL = glbSQL & "cdEvento SMALLINT NOT NULL,"
        glbSQL = glbSQL & "dsEvento VARCHAR(50) NOT NULL,"
        glbSQL = glbSQL & "cdTipoDespesa VARCHAR(50) NOT NULL,"
        glbSQL = glbSQL & "inNaturezaConta SMALLINT NOT NULL,"
        glbSQL = glbSQL & "inDeduzirRetificacaoD SMALLINT NOT NULL,"
        glbSQL = glbSQL & "inEventoTotalizacao SMALLINT NOT NULL"
        glbSQL = glbSQL & ")"
        ' Unlike the routine above, a failure here is logged and flagged without leaving the sub,
        ' so the key statement below is still attempted.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRegistros, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If

        glbSQL = "ALTER TABLE  ICEvento WITH NOCHECK ADD"
        glbSQL = glbSQL & " CONSTRAINT PK_ICEvento PRIMARY KEY CLUSTERED "
        glbSQL = glbSQL & "(cdEvento)"
        glbSQL = glbSQL & " ON [PRIMARY]"
        ' The second argument is 512 here, as in the key statement of the routine above, where the
        ' other statements pass 0. A failure is logged and flagged like the CREATE.
        If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRegistros, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
    End If

End Sub


End Module
