' Brings the company database's schema and lookup rows up to the layout the payroll code reads.
' Each step checks the current state first, so a repeated run inserts no duplicate rows and
' re-adds no columns. Lookup routines load a row by fixed key into the shared snpWork recordset,
' then either insert it or rewrite its description. Column routines ask AuditaBaseDados about a
' column, then add, retype or drop it, and fill existing rows with 0. Statements are built in the
' shared glbSQL, so on failure that text is written to locFile with the error number and message,
' and glbRelatorioCancelado is set to True.
Option Strict Off
Option Explicit On

Imports System.Text.RegularExpressions
Imports SULibrary
Imports VBLibrary.VB6FileMethods
Imports GP.Global

Partial Module AfastamentoIntervaloHistory

    ''' <summary>
    ''' Makes sure movement type 21 exists with the description 'Quadro de Vagas'. The lookup by key
    ''' decides between insert and update, so running it twice still leaves a single row.
    ''' </summary>
    Private Function AtualizaAtoTipoMovimento()
        Const TpBD As TipoRecordset = TipoRecordset.dbOpenSnapshot

        glbSQL = "Select * from AtoTipoMovimento where CdTipoMovimentoAto = 21"
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork)) = 0 Then

            ' If no row has key 21, insert it with inTabelaMovimento 2. Otherwise only the
            ' description is rewritten, and the stored inTabelaMovimento is kept.
            If snpWork.RecordCount = 0 Then
                glbSQL = "INSERT INTO AtoTipoMovimento (CdTipoMovimentoAto,DsTipoMovimentoAto, inTabelaMovimento)"
                ' There is no space between the closing parenthesis of the column list and Values.
                ' The statement still parses as ')Values'.
                glbSQL = glbSQL & "Values (21,'Quadro de Vagas',2)"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TpBD, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Function
                End If
            Else
                glbSQL = "UPDATE AtoTipoMovimento SET DsTipoMovimentoAto = 'Quadro de Vagas'"
                glbSQL = glbSQL & " Where CdTipoMovimentoAto = 21"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TpBD, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Function
                End If
            End If
            ' Only the paths that reach this line close snpWork. The early Exit Function branches
            ' above return with it still open.
            snpWork.Close()
        End If

    End Function

    ''' <summary>
    ''' Uses the same insert-or-update pattern as AtualizaAtoTipoMovimento, for table code 3 of
    ''' MovimentoAtoLegalTipoTabela.
    ''' </summary>
    Private Function AtualizaMovimentoAtoLegalTipoTabela()

        Const TpBD As TipoRecordset = TipoRecordset.dbOpenSnapshot
        glbSQL = "Select * from MovimentoAtoLegalTipoTabela  where cdTabela = 3"
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork)) = 0 Then

            If snpWork.RecordCount = 0 Then
                glbSQL = "INSERT INTO MovimentoAtoLegalTipoTabela (cdTabela,dsTabela)"
                glbSQL = glbSQL & "Values (3,'Grupo de Cargos')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TpBD, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Function
                End If
            Else
                glbSQL = "UPDATE MovimentoAtoLegalTipoTabela SET dsTabela = 'Grupo de Cargo'"
                glbSQL = glbSQL & " Where cdTabela = 3"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TpBD, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Function
                End If
            End If
            snpWork.Close()
        End If
    End Function


    ''' <summary>
    ''' Registers field 1 of table code 3, pointing at cdCargoGrupo and dsCargoGrupo in CargoGrupo
    ''' with type 'N'. The existence check keys on cdTabela alone. Any row for table 3, whatever its
    ''' cdCampo, sends control to the update, which only touches cdCampo = 1.
    ''' </summary>
    Private Function AtualizaMovimentoAtoLegalTipoTabCampo()
        Const TpBD As TipoRecordset = TipoRecordset.dbOpenSnapshot
        glbSQL = "Select * from MovimentoAtoLegalTipoTabCampo  where cdTabela = 3"
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork)) = 0 Then

            If snpWork.RecordCount = 0 Then
                glbSQL = "INSERT INTO MovimentoAtoLegalTipoTabCampo (cdTabela,cdCampo,dsCampo,nmCampo,nmDescricaoCampo,nmTabelaOrigem,tpCampo)"
                glbSQL = glbSQL & "Values (3,1,'Grupo de Cargos','cdCargoGrupo','dsCargoGrupo','CargoGrupo','N')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TpBD, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Function
                End If
            Else
                glbSQL = "UPDATE MovimentoAtoLegalTipoTabCampo SET dsCampo = 'Grupo de Cargos'"
                glbSQL = glbSQL & " WHERE cdTabela = 3 AND cdCampo = 1"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TpBD, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Function
                End If
            End If
            snpWork.Close()
        End If

    End Function


    ''' <summary>
    ''' Adds nrCargaHoraria to Cargo when AuditaBaseDados returns False, then sets it to 0 on every
    ''' row so none is left null. If the column already exists nothing runs, so later runs keep the
    ''' stored hours.
    ''' </summary>
    Private Sub AtualizaTabelaCargos()
        If Not AuditaBaseDados("GP", "Cargo", "nrCargaHoraria") Then

            ' Platform 1 takes the ADD COLUMN form. Other platforms take ADD with an explicit
            ' NULL.
            If glbPlataforma = 1 Then
                glbSQL = "ALTER TABLE Cargo ADD COLUMN nrCargaHoraria SMALLINT"
            Else
                glbSQL = "ALTER TABLE Cargo ADD nrCargaHoraria SMALLINT NULL"
            End If
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

            glbSQL = "Select * from Cargo"
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork)) = 0 Then
                ' Any nonzero RecordCount shows the table has rows. An empty table needs no
                ' backfill, so the UPDATE is skipped.
                If snpWork.RecordCount > 0 Then
                    glbSQL = "Update CARGO set nrCargaHoraria = 0"
                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                        FilePrintLine6(locFile, glbSQL)
                        FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                        glbRelatorioCancelado = True
                        Exit Sub
                    End If
                End If
                snpWork.Close()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs the same add-and-backfill sequence twice, for inApresentouDeclaracaBens and then for
    ''' inApresentouLaudoSaude. Each column is checked on its own, so one can be added on a run
    ''' where the other already exists.
    ''' </summary>
    Private Sub AtualizaTabelaPessoa()

        If Not AuditaBaseDados("GP", "Pessoa", "inApresentouDeclaracaBens") Then
            If glbPlataforma = 1 Then
                glbSQL = "ALTER TABLE Pessoa ADD COLUMN inApresentouDeclaracaBens SMALLINT"
            Else
                glbSQL = "ALTER TABLE Pessoa ADD inApresentouDeclaracaBens SMALLINT NULL"
            End If
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

            glbSQL = "Select * from Pessoa"
            ' A failed select here leaves the sub at once, with nothing logged. The
            ' inApresentouLaudoSaude step is then not reached on that run.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) Then Exit Sub
            If snpWork.RecordCount > 0 Then
                glbSQL = "Update Pessoa set inApresentouDeclaracaBens = 0"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                End If
            End If
            snpWork.Close()
        End If


        ' This check runs whether or not the first column was just added. It is skipped only by an
        ' earlier Exit Sub.
        If Not AuditaBaseDados("GP", "Pessoa", "inApresentouLaudoSaude") Then

            If glbPlataforma = 1 Then
                glbSQL = "ALTER TABLE Pessoa ADD COLUMN inApresentouLaudoSaude SMALLINT"
            Else
                glbSQL = "ALTER TABLE Pessoa ADD inApresentouLaudoSaude SMALLINT NULL"
            End If
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

            glbSQL = "Select * from Pessoa"
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork)) = 0 Then
                If snpWork.RecordCount > 0 Then
                    glbSQL = "Update Pessoa set inApresentouLaudoSaude = 0"
                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                        FilePrintLine6(locFile, glbSQL)
                        FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                        glbRelatorioCancelado = True
                        Exit Sub
                    End If
                End If
                snpWork.Close()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Drops nrDocumentoLegalChar from the table named in PTabelas when AuditaBaseDados returns
    ''' True for that column with 'A' and 20. Failure is logged and flagged. No early exit is
    ''' needed, because the drop is the last step.
    ''' </summary>
    Function RetiraCamposConversao(PTabelas As String)

        If AuditaBaseDados("GP", PTabelas, "nrDocumentoLegalChar", "A", 20) Then 'Enquanto o banco esta sendo convertido

            ' The name is spliced into DDL text, so only a plain identifier gets through. For
            ' example, 'Movimento_1' passes, while 'Cargo;X', 'A B' or a name starting with a
            ' digit returns with no changes. A Nothing name also returns here.
            If PTabelas Is Nothing OrElse Not Regex.IsMatch(PTabelas, "^[A-Za-z_][A-Za-z0-9_]*$") Then Exit Function

            ' Runs before the drop so that whatever depends on the column is dealt with first. Its
            ' return value is not checked.
            supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, PTabelas, "nrDocumentoLegalChar", 2)

            glbSQL = " ALTER TABLE " & PTabelas & " DROP COLUMN nrDocumentoLegalChar"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Adds two Empresa columns and changes the type of a third, each behind its own
    ''' AuditaBaseDados check. Failures are logged and flagged but do not stop the sub. Later steps
    ''' still run, including the null backfill after a failed ADD.
    ''' </summary>
    Private Sub AlterTabEmpresa()
        ' The ADD form without COLUMN is used here for every platform value, with no glbPlataforma
        ' split.
        If Not AuditaBaseDados("GP", "Empresa", "inFichaRegistroPreenchimento", " ") Then
            glbSQL = "ALTER TABLE Empresa ADD inFichaRegistroPreenchimento SMALLINT "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
            ' On platform 1 this refreshes the DAO TableDefs collection so later schema reads see
            ' the changed table. It runs whether or not the ALTER succeeded.
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
            ' Only null values are replaced, so a row that already holds a value keeps it. Rows
            ' that existed before the ADD all start null and become 0.
            glbSQL = "UPDATE Empresa set inFichaRegistroPreenchimento = 0 WHERE inFichaRegistroPreenchimento is Null "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
        ' Same sequence for a FLOAT column: add, refresh on platform 1, then change nulls to 0.
        If Not AuditaBaseDados("GP", "Empresa", "nrRegistroFichaInicial", " ") Then
            glbSQL = "ALTER TABLE Empresa ADD nrRegistroFichaInicial FLOAT "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
            glbSQL = "UPDATE Empresa set nrRegistroFichaInicial = 0 WHERE nrRegistroFichaInicial is Null "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
        ' Changes nrFichaRegistro to FLOAT. The dependency step is called first, with table
        ' Funcionario and column nrFichaRegistro. No null backfill follows this ALTER.
        If Not AuditaBaseDados("GP", "Empresa", "nrFichaRegistro", " ") Then
            supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "Funcionario", "nrFichaRegistro", 2)
            glbSQL = "ALTER TABLE Empresa ALTER COLUMN nrFichaRegistro FLOAT "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Sets Pessoa.nrRegistro to VARCHAR(32) when AuditaBaseDados returns False for the 'A', 32
    ''' check. A failed dependency step is logged and flagged, but the ALTER is still tried
    ''' afterwards.
    ''' </summary>
    Private Sub AlterTabPessoa()
        If Not AuditaBaseDados("GP", "Pessoa", "nrRegistro", "A", 32) Then
            If supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "Pessoa", "nrRegistro", 2) = False Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' The refresh below runs for platform 1 both on success and again after the If block.
            ' The ADD-style routines above follow the same order.
            glbSQL = "ALTER TABLE Pessoa ALTER COLUMN nrRegistro VARCHAR(32) "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
            ' Fills null registrations with 0 so that no Pessoa row keeps a null nrRegistro after
            ' the type change.
            glbSQL = "UPDATE Pessoa set nrRegistro = 0 WHERE nrRegistro is Null "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
    End Sub

End Module
