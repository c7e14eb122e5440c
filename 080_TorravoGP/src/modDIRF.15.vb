' Brings the Rais and RaisAcertoValor tables up to the column layout that the rest of modDIRF
' reads, one column at a time. For each column the sub calls AuditaBaseDados with the GP base, the
' table and the column name. Only when that call returns False does it run an ALTER TABLE through
' supCreateRecordset, against the company database given by the globals glbDataBaseEmpresa,
' glbDatabaseEmpresaODBC and glbPlataforma. It then fills numeric columns with 0 wherever they are
' NULL and leaves datetime columns NULL. A failed ALTER sets the shared glbRelatorioCancelado flag
' to True, but the sub keeps going through every remaining column, so callers must read that flag
' after the call returns.
Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports SULibrary

Partial Module modDIRF

    ''' <summary>
    ''' Takes no arguments and returns nothing; its whole effect is on the schema plus the globals
    ''' glbSQL and glbRelatorioCancelado. The flag is only ever set to True here, never cleared, so
    ''' a True left by an earlier step or an earlier call survives; a caller that wants a fresh
    ''' result has to reset it first. Each block stands alone, so one failed column does not stop
    ''' the next from being checked and added.
    ''' </summary>
    Public Sub AtualizaTabelaRais()

        ' Every block below follows this pattern: a False result from the check is the only
        ' trigger for the ALTER. A run in which every check returns True executes no SQL at all.
        ' The arguments after the column name, a single space and 0, are passed unchanged in every
        ' block.
        If Not AuditaBaseDados("GP", "Rais", "cdmtAfast1", " ", 0) Then
            ' glbSQL is a shared global that each statement overwrites in turn; nothing here reads
            ' it back, but the last statement built stays in it after the sub returns.
            glbSQL = "ALTER TABLE Rais ADD COLUMN cdMtAfast1 SMALLINT"
            ' Only the result of the ALTER is tested. A False return marks the run as cancelled
            ' through glbRelatorioCancelado, yet control still falls through to the UPDATE below
            ' and to all later blocks.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If
            ' A newly added column holds NULL in rows that already exist, so this step backfills
            ' them with 0. For example, a Rais table with 300 existing rows ends with all 300
            ' reading cdMtAfast1 = 0 rather than NULL, so code that sums or compares the column
            ' gets numbers.
            glbSQL = "UPDATE Rais set cdMtAfast1 = 0"
            ' The IS NULL filter limits the change to rows without a value and leaves any value
            ' already present untouched.
            glbSQL += " where cdMtAfast1 is null"
            ' The return value is discarded, so a failed backfill leaves glbRelatorioCancelado
            ' unchanged. This statement also runs when the ALTER above returned False.
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
        End If

        ' The datetime columns get no UPDATE afterwards, so existing rows keep NULL start and end
        ' dates in each of the three numbered slots. Code that reads dtInicioAfastN or dtFimAfastN
        ' has to allow NULL.
        If Not AuditaBaseDados("GP", "Rais", "dtInicioAfast1", " ", 0) Then
            glbSQL = "ALTER TABLE Rais ADD COLUMN dtInicioAfast1 datetime"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If
        End If

        ' The end date of the first slot is added without a default, like its start date.
        If Not AuditaBaseDados("GP", "Rais", "dtFimAfast1", " ", 0) Then
            glbSQL = "ALTER TABLE Rais ADD COLUMN dtFimAfast1 datetime"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If
        End If

        ' The second slot repeats the shape of the first: a SMALLINT code backfilled to 0, then
        ' two datetime columns left NULL.
        If Not AuditaBaseDados("GP", "Rais", "cdMtAfast2", " ", 0) Then
            glbSQL = "ALTER TABLE Rais ADD COLUMN cdMtAfast2 SMALLINT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If
            glbSQL = "UPDATE Rais set cdMtAfast2 = 0"
            glbSQL += " where cdMtAfast2 is null"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
        End If

        ' The start date of slot two gets its own check, so it can be added even when cdMtAfast2
        ' already exists, and the reverse.
        If Not AuditaBaseDados("GP", "Rais", "dtInicioAfast2", " ", 0) Then
            glbSQL = "ALTER TABLE Rais ADD COLUMN dtInicioAfast2 datetime"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If
        End If

        ' The end date of slot two, like the other datetime columns, is added without a backfill.
        If Not AuditaBaseDados("GP", "Rais", "dtFimAfast2", " ", 0) Then
            glbSQL = "ALTER TABLE Rais ADD COLUMN dtFimAfast2 datetime"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If
        End If

        ' The third and last slot has the same three-column shape. Across these checks Rais gains
        ' ten columns in total: nine for the slots plus qtTotalAfast.
        If Not AuditaBaseDados("GP", "Rais", "cdMtAfast3", " ", 0) Then
            glbSQL = "ALTER TABLE Rais ADD COLUMN cdMtAfast3 SMALLINT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If
            glbSQL = "UPDATE Rais set cdMtAfast3 = 0"
            glbSQL += " where cdMtAfast3 is null"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
        End If

        ' The start date of slot three is added with no default value.
        If Not AuditaBaseDados("GP", "Rais", "dtInicioAfast3", " ", 0) Then
            glbSQL = "ALTER TABLE Rais ADD COLUMN dtInicioAfast3 datetime"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If
        End If

        ' The end date of slot three is the last datetime column this sub adds; every later column
        ' is numeric and zero-filled.
        If Not AuditaBaseDados("GP", "Rais", "dtFimAfast3", " ", 0) Then
            glbSQL = "ALTER TABLE Rais ADD COLUMN dtFimAfast3 datetime"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If
        End If

        ' qtTotalAfast is SMALLINT like the slot codes and is zero-filled the same way. Nothing
        ' here derives it from the three slots, so after the backfill it reads 0 even for rows
        ' whose slot columns hold values.
        If Not AuditaBaseDados("GP", "Rais", "qtTotalAfast", " ", 0) Then
            glbSQL = "ALTER TABLE Rais ADD COLUMN qtTotalAfast SMALLINT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If
            glbSQL = "UPDATE Rais set qtTotalAfast = 0"
            glbSQL += " where qtTotalAfast is null"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
        End If

        ' From here on the target is RaisAcertoValor. The check still passes GP as its first
        ' argument, as it did for Rais, while the statements go to the company database passed to
        ' supCreateRecordset.
        If Not AuditaBaseDados("GP", "RaisAcertoValor", "cdSindicato", " ", 0) Then
            ' cdSindicato is a SMALLINT code column and is zero-filled like the code columns of
            ' Rais.
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN cdSindicato SMALLINT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If
            glbSQL = "UPDATE RaisAcertoValor set cdSindicato = 0"
            glbSQL += " where cdSindicato is null"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
        End If

        ' In this section the Vl columns are FLOAT and their qt partners are SMALLINT. A SMALLINT
        ' holds whole numbers from -32768 to 32767, so the qt columns cannot store fractions or
        ' larger counts.
        If Not AuditaBaseDados("GP", "RaisAcertoValor", "VlFeriasIndenizadas", " ", 0) Then
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN VlFeriasIndenizadas FLOAT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If
            glbSQL = "UPDATE RaisAcertoValor set VlFeriasIndenizadas = 0"
            glbSQL += " where VlFeriasIndenizadas is null"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
        End If

        ' VlBancoHoras and qtBancoHoras are added by separate checks, so one can exist without the
        ' other if only one of the two ALTER statements succeeds.
        If Not AuditaBaseDados("GP", "RaisAcertoValor", "VlBancoHoras", " ", 0) Then
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN VlBancoHoras FLOAT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If
            glbSQL = "UPDATE RaisAcertoValor set VlBancoHoras = 0"
            glbSQL += " where VlBancoHoras is null"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
        End If

        ' After this block, a row that existed before the column was added reads qtBancoHoras = 0
        ' alongside VlBancoHoras = 0, never NULL, provided both backfills succeeded.
        If Not AuditaBaseDados("GP", "RaisAcertoValor", "qtBancoHoras", " ", 0) Then
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN qtBancoHoras SMALLINT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If
            glbSQL = "UPDATE RaisAcertoValor set qtBancoHoras = 0"
            glbSQL += " where qtBancoHoras is null"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
        End If

        ' This block uses the same FLOAT value and SMALLINT quantity pairing as the pair above.
        If Not AuditaBaseDados("GP", "RaisAcertoValor", "VlDissidioColetivo", " ", 0) Then
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN VlDissidioColetivo FLOAT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If
            glbSQL = "UPDATE RaisAcertoValor set VlDissidioColetivo = 0"
            glbSQL += " where VlDissidioColetivo is null"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
        End If

        ' This is the quantity partner of VlDissidioColetivo; it is checked, added and zero-filled
        ' independently of it.
        If Not AuditaBaseDados("GP", "RaisAcertoValor", "qtDissidioColetivo", " ", 0) Then
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN qtDissidioColetivo SMALLINT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If
            glbSQL = "UPDATE RaisAcertoValor set qtDissidioColetivo = 0"
            glbSQL += " where qtDissidioColetivo is null"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
        End If

        ' VlGratificacoes and qtGratificacoes are the third value and quantity pair, again FLOAT
        ' and SMALLINT.
        If Not AuditaBaseDados("GP", "RaisAcertoValor", "VlGratificacoes", " ", 0) Then
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN VlGratificacoes FLOAT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If
            glbSQL = "UPDATE RaisAcertoValor set VlGratificacoes = 0"
            glbSQL += " where VlGratificacoes is null"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
        End If

        ' The SMALLINT backfill follows the same IS NULL rule, so only rows without a value
        ' change.
        If Not AuditaBaseDados("GP", "RaisAcertoValor", "qtGratificacoes", " ", 0) Then
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN qtGratificacoes SMALLINT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If
            glbSQL = "UPDATE RaisAcertoValor set qtGratificacoes = 0"
            glbSQL += " where qtGratificacoes is null"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
        End If

        ' VlMultaRescisao is a FLOAT with no matching qt column in this sub.
        If Not AuditaBaseDados("GP", "RaisAcertoValor", "VlMultaRescisao", " ", 0) Then
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN VlMultaRescisao FLOAT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If
            glbSQL = "UPDATE RaisAcertoValor set VlMultaRescisao = 0"
            glbSQL += " where VlMultaRescisao is null"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
        End If

        ' VlContAssociativa1, VlContAssociativa2, VlContSindical, VlContAssistencial and
        ' VlContConfederativa are all FLOAT and zero-filled, each in its own block.
        If Not AuditaBaseDados("GP", "RaisAcertoValor", "VlContAssociativa1", " ", 0) Then
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN VlContAssociativa1 FLOAT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If
            glbSQL = "UPDATE RaisAcertoValor set VlContAssociativa1 = 0"
            glbSQL += " where VlContAssociativa1 is null"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
        End If

        If Not AuditaBaseDados("GP", "RaisAcertoValor", "VlContAssociativa2", " ", 0) Then
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN VlContAssociativa2 FLOAT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If
            glbSQL = "UPDATE RaisAcertoValor set VlContAssociativa2 = 0"
            glbSQL += " where VlContAssociativa2 is null"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
        End If

        ' Each of these blocks checks only its own column, so the five contribution columns can
        ' end up partly present if some ALTER statements fail.
        If Not AuditaBaseDados("GP", "RaisAcertoValor", "VlContSindical", " ", 0) Then
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN VlContSindical FLOAT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If
            glbSQL = "UPDATE RaisAcertoValor set VlContSindical = 0"
            glbSQL += " where VlContSindical is null"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
        End If

        If Not AuditaBaseDados("GP", "RaisAcertoValor", "VlContAssistencial", " ", 0) Then
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN VlContAssistencial FLOAT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If
            glbSQL = "UPDATE RaisAcertoValor set VlContAssistencial = 0"
            glbSQL += " where VlContAssistencial is null"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
        End If

        ' This is the last FLOAT column added here; the remaining blocks all add SMALLINT columns.
        If Not AuditaBaseDados("GP", "RaisAcertoValor", "VlContConfederativa", " ", 0) Then
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN VlContConfederativa FLOAT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If
            glbSQL = "UPDATE RaisAcertoValor set VlContConfederativa = 0"
            glbSQL += " where VlContConfederativa is null"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
        End If

        ' Unlike the other Vl columns, VlHoras1 through VlHoras12 are SMALLINT, so they store only
        ' whole numbers within the SMALLINT range. A value such as 7.5 written later is subject to
        ' the database's conversion rules for that type.
        If Not AuditaBaseDados("GP", "RaisAcertoValor", "VlHoras1", " ", 0) Then
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN VlHoras1 SMALLINT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If
            glbSQL = "UPDATE RaisAcertoValor set VlHoras1 = 0"
            glbSQL += " where VlHoras1 is null"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
        End If

        ' VlHoras2 is added and zero-filled exactly like VlHoras1. Each numbered column has its
        ' own check, so gaps in the sequence are possible after a partial failure.
        If Not AuditaBaseDados("GP", "RaisAcertoValor", "VlHoras2", " ", 0) Then
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN VlHoras2 SMALLINT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If
            glbSQL = "UPDATE RaisAcertoValor set VlHoras2 = 0"
            glbSQL += " where VlHoras2 is null"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
        End If

        If Not AuditaBaseDados("GP", "RaisAcertoValor", "VlHoras3", " ", 0) Then
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN VlHoras3 SMALLINT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If
            glbSQL = "UPDATE RaisAcertoValor set VlHoras3 = 0"
            glbSQL += " where VlHoras3 is null"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
        End If

        If Not AuditaBaseDados("GP", "RaisAcertoValor", "VlHoras4", " ", 0) Then
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN VlHoras4 SMALLINT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If
            glbSQL = "UPDATE RaisAcertoValor set VlHoras4 = 0"
            glbSQL += " where VlHoras4 is null"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
        End If

        ' The numbered hour columns repeat one block shape, so a new column in the series would
        ' follow the same order: the check, then the ALTER with its failure flag, then the zero
        ' backfill.
        If Not AuditaBaseDados("GP", "RaisAcertoValor", "VlHoras5", " ", 0) Then
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN VlHoras5 SMALLINT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If
            glbSQL = "UPDATE RaisAcertoValor set VlHoras5 = 0"
            glbSQL += " where VlHoras5 is null"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
        End If

        If Not AuditaBaseDados("GP", "RaisAcertoValor", "VlHoras6", " ", 0) Then
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN VlHoras6 SMALLINT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If
            glbSQL = "UPDATE RaisAcertoValor set VlHoras6 = 0"
            glbSQL += " where VlHoras6 is null"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
        End If

        If Not AuditaBaseDados("GP", "RaisAcertoValor", "VlHoras7", " ", 0) Then
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN VlHoras7 SMALLINT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If
            glbSQL = "UPDATE RaisAcertoValor set VlHoras7 = 0"
            glbSQL += " where VlHoras7 is null"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
        End If

        ' Existing rows end each of these backfills at 0; rows inserted afterwards get whatever
        ' the inserting code writes, since no column default is declared.
        If Not AuditaBaseDados("GP", "RaisAcertoValor", "VlHoras8", " ", 0) Then
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN VlHoras8 SMALLINT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If
            glbSQL = "UPDATE RaisAcertoValor set VlHoras8 = 0"
            glbSQL += " where VlHoras8 is null"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
        End If

        If Not AuditaBaseDados("GP", "RaisAcertoValor", "VlHoras9", " ", 0) Then
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN VlHoras9 SMALLINT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If
            glbSQL = "UPDATE RaisAcertoValor set VlHoras9 = 0"
            glbSQL += " where VlHoras9 is null"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
        End If

        If Not AuditaBaseDados("GP", "RaisAcertoValor", "VlHoras10", " ", 0) Then
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN VlHoras10 SMALLINT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If
            glbSQL = "UPDATE RaisAcertoValor set VlHoras10 = 0"
            glbSQL += " where VlHoras10 is null"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
        End If

        If Not AuditaBaseDados("GP", "RaisAcertoValor", "VlHoras11", " ", 0) Then
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN VlHoras11 SMALLINT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If
            glbSQL = "UPDATE RaisAcertoValor set VlHoras11 = 0"
            glbSQL += " where VlHoras11 is null"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
        End If

        ' This is the last block. The sub ends with no summary check, so the only record of a
        ' failed ALTER is glbRelatorioCancelado, and a failed backfill leaves no record at all.
        If Not AuditaBaseDados("GP", "RaisAcertoValor", "VlHoras12", " ", 0) Then
            glbSQL = "ALTER TABLE RaisAcertoValor ADD COLUMN VlHoras12 SMALLINT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If
            glbSQL = "UPDATE RaisAcertoValor set VlHoras12 = 0"
            glbSQL += " where VlHoras12 is null"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
        End If

    End Sub

End Module
