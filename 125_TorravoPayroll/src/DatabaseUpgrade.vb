' Brings a company payroll database up to the 5060200 level: it adds columns, creates and keys
' tables, fills new columns for existing rows, seeds lookup rows and deletes some old entries.
' AtualizaVersao5060200 calls the other routines in a fixed order and records the version last.
' Most steps are guarded by AuditaBaseDados on the table or column they add, so a rerun skips any
' step whose guard returns True; a few unguarded steps run on every call. Every statement is built
' in the shared glbSQL, run through supCreateRecordset, and its DDL dialect is chosen by
' glbPlataforma.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary.modSUPRINT
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports Torravo.Payroll.modComum
Imports Torravo.Payroll.modREL
''' <summary>
''' The module keeps no state of its own and works through globals. glbSQL holds the statement being
''' built. snpWork and glbSnapShot carry rows being read. locFile receives failed statements with
''' their error text. glbRelatorioCancelado records that some step failed. glbPlataforma (1, 2 or 3)
''' picks the SQL dialect. Steps audited under "GP" run against glbDataBaseEmpresa; those audited
''' under "GPG" use glbDatabase and glbDataBaseODBC.
''' </summary>
Module DatabaseUpgrade

    ''' <summary>
    ''' Copies every employee indicator into HistoricoIndicadorFuncional as an open period starting
    ''' on the admission date. It has no guard and runs on every upgrade call. It depends on
    ''' CriaTabelaHistoricoIndicadorFuncional having created the table and its key first, which is
    ''' the order AtualizaVersao5060200 uses.
    ''' </summary>
    Public Sub AtualizaHistoricoIndicador()
        ' The inner join on cdMatricula and sqContrato puts the contract's dtAdmissao beside each
        ' indicator row. An indicator row with no matching Funcionario contract is left out and
        ' gets no history.
        glbSQL = "SELECT dtAdmissao, IndicadorFuncionalFuncionario.* FROM IndicadorFuncionalFuncionario, Funcionario"
        glbSQL = glbSQL & " WHERE IndicadorFuncionalFuncionario.cdmatricula = funcionario.cdMatricula"
        glbSQL = glbSQL & " AND IndicadorFuncionalFuncionario.sqContrato = funcionario.sqContrato"
        ' The joined rows are read as a snapshot into the shared snpWork. If the read fails, the
        ' else branch logs the SELECT with its error and flags cancellation, and nothing is
        ' inserted.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, snpWork) Then

            While Not snpWork.EOF
                glbSQL = "INSERT INTO HistoricoIndicadorFuncional ("
                glbSQL = glbSQL & " cdMatricula,"
                glbSQL = glbSQL & " sqContrato,"
                glbSQL = glbSQL & " cdPessoa,"
                glbSQL = glbSQL & " cdIndicador,"
                glbSQL = glbSQL & " nrSequencia,"
                glbSQL = glbSQL & " dtInicio,"
                glbSQL = glbSQL & " dtFim) VALUES ("
                ' The five key values are concatenated without quotes, so these columns must hold
                ' numbers; their order must match the column list built just above.
                glbSQL = glbSQL & snpWork("cdMatricula").Value & ", "
                glbSQL = glbSQL & snpWork("Sqcontrato").Value & ", "
                glbSQL = glbSQL & snpWork("cdPessoa").Value & ", "
                glbSQL = glbSQL & snpWork("cdIndicador").Value & ", "
                glbSQL = glbSQL & snpWork("nrSequencia").Value & ", "
                ' dtInicio takes the admission date as a #mm/dd/yyyy# literal, with the month
                ' first whatever the locale. For an admission on 5 March 2010 the text is
                ' #03/05/2010#.
                glbSQL = glbSQL & "#" & VB6Methods.Format6(snpWork("dtAdmissao").Value, "mm/dd/yyyy", 0, 0) & "#, "
                ' dtFim is written as null, so each copied period is open-ended.
                glbSQL = glbSQL & "null)"
                ' The key built by CriaTabelaHistoricoIndicadorFuncional spans cdMatricula,
                ' sqContrato, CdPessoa, cdIndicador, nrSequencia and dtInicio. Inserting values
                ' already present therefore fails. The first failed insert logs the statement,
                ' flags cancellation and leaves the routine, so the rows after it are not copied.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                End If
                snpWork.MoveNext()
            End While
            snpWork.Close()
        Else
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
        End If
    End Sub
    ''' <summary>
    ''' Registers IndicadorFuncionalFuncionario.cdIndicador as field 1016 in CampoBaseDados and
    ''' links it to report type 2 through TipoRelatorioXCampo. Both If blocks are empty, so a failed
    ''' insert writes nothing to locFile and does not set glbRelatorioCancelado. With no guard, the
    ''' pair is attempted on every call.
    ''' </summary>
    Private Sub AtualizaTabelaCampoBaseDados5060200()

        ' INC 056834 - Campo para inclusão na pasta ficha '
        glbSQL = " INSERT INTO CampoBaseDados (cdCampo, dsCampo, nmBanco,nmTabela,nmCampo, tpCampo, nrTamanho, nrDecimais, cdChaveEstrangeira, dsArgumento, dsCamposSql, idRepeticao, cdVariavelTipo, nrVariavelCampo)"
        glbSQL = glbSQL & " values (1016, 'Indicador FuncionalFuncionário','GP','IndicadorFuncionalFuncionario','cdIndicador', 'N', 8, 0, 0, ' ', ' ', 'N', 0, 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
        End If

        ' The link row reuses code 1016 and refers back to the field inserted above. It is
        ' attempted even when that first insert failed.
        glbSQL = " INSERT INTO TipoRelatorioXCampo (cdTipoRelatorio, cdCampo)"
        glbSQL = glbSQL & " values (2, 1016)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
        End If
    End Sub
    ''' <summary>
    ''' Creates HistoricoIndicadorFuncional and its six-column primary key when AuditaBaseDados
    ''' reports the table missing. AtualizaHistoricoIndicador fills the table afterwards, so this
    ''' must run before it.
    ''' </summary>
    Public Sub CriaTabelaHistoricoIndicadorFuncional()
        If Not AuditaBaseDados("GP", "HistoricoIndicadorFuncional", " ", " ", 0) Then
            ' Platform 2 declares every column except dtFim as NOT NULL. The other branch uses
            ' Jet-style types (LONG, DOUBLE) with no nullability clause. dtFim stays nullable in
            ' both branches so that open periods can be stored.
            If glbPlataforma = 2 Then
                glbSQL = "CREATE TABLE HistoricoIndicadorFuncional ("
                glbSQL = glbSQL & "cdMatricula INT NOT NULL,"
                glbSQL = glbSQL & "sqContrato SMALLINT NOT NULL,"
                glbSQL = glbSQL & "CdPessoa FLOAT NOT NULL,"
                glbSQL = glbSQL & "cdIndicador SMALLINT NOT NULL,"
                glbSQL = glbSQL & "nrSequencia SMALLINT NOT NULL,"
                glbSQL = glbSQL & "dtInicio DATETIME NOT NULL,"
                glbSQL = glbSQL & "dtFim DATETIME)"
            Else
                glbSQL = "CREATE TABLE HistoricoIndicadorFuncional ("
                glbSQL = glbSQL & "cdMatricula LONG,"
                glbSQL = glbSQL & "sqContrato INTEGER,"
                glbSQL = glbSQL & "CdPessoa DOUBLE,"
                glbSQL = glbSQL & "cdIndicador INTEGER,"
                glbSQL = glbSQL & "nrSequencia INTEGER,"
                glbSQL = glbSQL & "dtInicio DATETIME,"
                glbSQL = glbSQL & "dtFim DATETIME)"
            End If
            ' If the CREATE fails, the error is logged and flagged, but the key statement below is
            ' still attempted. On success, platform 1 refreshes the DAO TableDefs collection so
            ' the new table is visible through the object model.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
            ' The key is written in three dialects. Platform 1 uses CREATE INDEX PrimaryKey ...
            ' WITH PRIMARY, platform 2 adds a named clustered constraint WITH NOCHECK, and any
            ' other platform uses ALTER TABLE ADD PRIMARY KEY. All three cover the same six
            ' columns, so rows for the same contract, person and indicator must differ in
            ' nrSequencia or dtInicio.
            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON HistoricoIndicadorFuncional"
                glbSQL = glbSQL & "(cdMatricula,sqContrato,CdPessoa,cdIndicador,nrSequencia,dtInicio) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE HistoricoIndicadorFuncional WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_HistoricoIndicadorFuncional PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdMatricula,sqContrato,CdPessoa,cdIndicador,nrSequencia,dtInicio)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE HistoricoIndicadorFuncional ADD PRIMARY KEY (cdMatricula,sqContrato,CdPessoa,cdIndicador,nrSequencia,dtInicio)"
            End If
            ' The key statement is sent with 640 instead of the 128 used for the CREATE. On
            ' failure it logs, flags and jumps to Sair, skipping the TableDefs refresh.
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                GoTo Sair
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
Sair:
    End Sub
    ''' <summary>
    ''' Adds nrInscricao and tpInscricao to HistoricoTempoServico and sets them to 0 in existing
    ''' rows. The guard tests only nrInscricao, so both columns are added in the same pass and
    ''' tpInscricao is never checked on its own.
    ''' </summary>
    Public Sub AtualizaTabelaHistoricoTempoServico()

        If Not AuditaBaseDados("GP", "HistoricoTempoServico", "nrInscricao", " ", 0) Then
            ' Platform 1 adds a nullable DOUBLE. The other platforms add FLOAT NOT NULL DEFAULT 0,
            ' which gives existing rows 0 at once, so on those platforms the later UPDATE finds no
            ' Null rows.
            If glbPlataforma = 1 Then
                glbSQL = "ALTER TABLE HistoricoTempoServico"
                glbSQL = glbSQL & " ADD COLUMN nrInscricao DOUBLE"
            Else
                glbSQL = "ALTER TABLE HistoricoTempoServico"
                glbSQL = glbSQL & " ADD nrInscricao FLOAT NOT NULL DEFAULT 0"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' tpInscricao follows the same split as nrInscricao: nullable SMALLINT on platform 1,
            ' and NOT NULL DEFAULT 0 elsewhere.
            If glbPlataforma = 1 Then
                glbSQL = "ALTER TABLE HistoricoTempoServico"
                glbSQL = glbSQL & " ADD COLUMN tpInscricao SMALLINT"
            Else
                glbSQL = "ALTER TABLE HistoricoTempoServico"
                glbSQL = glbSQL & " ADD tpInscricao SMALLINT NOT NULL DEFAULT 0"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
            ' The filter tests only nrInscricao but sets both columns, which relies on the two
            ' having been added together. A row with Null nrInscricao gets nrInscricao 0 and
            ' tpInscricao 0. A failure here jumps to Sair.
            glbSQL = "update HistoricoTempoServico set nrInscricao = 0, tpInscricao = 0 where nrInscricao is null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                GoTo Sair
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
        End If
Sair:
    End Sub

    ''' <summary>
    ''' Copies dsCargo into nmCargo for each Cargo row, issuing one UPDATE per row keyed by cdCargo.
    ''' It is called from AtualizaTabelaCargoFuncao right after nmCargo is added. If the read fails
    ''' it returns without logging anything.
    ''' </summary>
    Private Sub AtualizaNmCargo()
        glbSQL = "SELECT cdCargo, dsCargo from Cargo"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, snpWork) Then
            Exit Sub
        End If
        While Not snpWork.EOF
            glbSQL = "UPDATE Cargo "
            'o FOX não aceita a plica na string do SQL. Colocamos duas aspas, pois FOX não aceita ''
            glbSQL = glbSQL & " SET nmCargo = " & Chr(34) & supDuplicaAspas(snpWork("dsCargo").Value) & Chr(34)
            ' cdCargo is written unquoted, so it must be numeric. A failed update is logged and
            ' flagged, and the loop then goes on to the next Cargo row.
            glbSQL = glbSQL & " WHERE cdCargo = " & snpWork("cdCargo").Value
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
            snpWork.MoveNext()
        End While
        snpWork.Close()
    End Sub
    ''' <summary>
    ''' Adds the 50-character nmCargo column to Cargo. Inside the same guarded block it fills the
    ''' column from dsCargo through AtualizaNmCargo; the fill is attempted even if the ALTER failed.
    ''' </summary>
    Private Sub AtualizaTabelaCargoFuncao()
        If Not AuditaBaseDados("GP", "Cargo", "nmCargo", " ", 0) Then
            If glbPlataforma = 1 Then
                glbSQL = "ALTER TABLE Cargo"
                glbSQL = glbSQL & " ADD COLUMN nmCargo text(50)"
            Else
                glbSQL = "ALTER TABLE Cargo"
                glbSQL = glbSQL & " ADD nmCargo Varchar(50)"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
            ' This call sits inside the guard, so it runs only in the pass that finds nmCargo
            ' missing. On later upgrades, values edited in nmCargo are not overwritten from
            ' dsCargo.
            AtualizaNmCargo()
        End If
    End Sub
    ''' <summary>
    ''' Adds inAvaliacao to Evento and sets it to 0 in existing rows. This step is audited under
    ''' "GPG" and runs against glbDatabase and glbDataBaseODBC rather than the company database used
    ''' by the "GP" steps.
    ''' </summary>
    Public Sub AtualizaTabelaEvento()
        If Not AuditaBaseDados("GPG", "Evento", "inAvaliacao", " ", 0) Then
            If glbPlataforma = 1 Then
                glbSQL = "ALTER TABLE Evento "
                glbSQL = glbSQL & "ADD COLUMN inAvaliacao INTEGER "
            Else
                glbSQL = "ALTER TABLE Evento "
                glbSQL = glbSQL & "ADD inAvaliacao SMALLINT "
            End If
            ' Platform 1 adds an INTEGER column and the others a SMALLINT. Neither form has a
            ' default, so existing rows start Null.
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
            ' This UPDATE is what gives existing Evento rows the value 0. It runs even when the
            ' ALTER failed, in which case a second error is logged.
            glbSQL = "UPDATE Evento SET inAvaliacao = 0 WHERE inAvaliacao is Null"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Adds two smallint flags to PeriodoConcessao in separate guarded blocks, each followed by an
    ''' UPDATE that turns Null into 0. The same ADD COLUMN text is sent on every platform. Because
    ''' the blocks are independent, a database that already has inPagaAdtoAnalitico still receives
    ''' inSituacaoAnalitico.
    ''' </summary>
    Public Sub UpdatePeriodoConcessaoTable()
        If Not AuditaBaseDados("GP", "PeriodoConcessao", "inPagaAdtoAnalitico", " ", 0) Then
            glbSQL = " ALTER TABLE PeriodoConcessao ADD COLUMN inPagaAdtoAnalitico smallint"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
            glbSQL = " UPDATE PeriodoConcessao SET inPagaAdtoAnalitico = 0 WHERE inPagaAdtoAnalitico is null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
        ' The second flag repeats the add-then-zero pattern on its own guard, so it is unaffected
        ' by whether the first block ran.
        If Not AuditaBaseDados("GP", "PeriodoConcessao", "inSituacaoAnalitico", " ", 0) Then
            glbSQL = " ALTER TABLE PeriodoConcessao ADD COLUMN inSituacaoAnalitico smallint"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
            glbSQL = " UPDATE PeriodoConcessao SET inSituacaoAnalitico = 0 WHERE inSituacaoAnalitico is null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Adds the field 'insomentebasetposerv' to each import layout of table 1 that has
    ''' 'inavaliacao' but not yet the new field, placing it right after inavaliacao. The step is
    ''' unguarded, and the NOT IN filter is what stops a rerun from inserting the field twice into a
    ''' layout.
    ''' </summary>
    Public Sub AtualizaTabelaImportacaoOrigemCampoMC()
        glbSQL = "SELECT ImportacaoOrigemCampoMC.*"
        glbSQL = glbSQL & " FROM ImportacaoOrigemMC, ImportacaoOrigemCampoMC"
        glbSQL = glbSQL & " WHERE ImportacaoOrigemCampoMC.cdFormatacao = ImportacaoOrigemMC.cdFormatacao"
        glbSQL = glbSQL & " AND ImportacaoOrigemCampoMC.cdTabela = ImportacaoOrigemMC.cdTabela"
        ' Only layouts whose ImportacaoOrigemMC row has cdTabela 1 are considered, and within them
        ' only the 'inavaliacao' field rows are returned.
        glbSQL = glbSQL & " AND ImportacaoOrigemMC.cdTabela = 1"
        glbSQL = glbSQL & " AND nmCampo = 'inavaliacao'"
        ' The subquery lists every cdFormatacao that already holds the new field, under any
        ' cdTabela. NOT IN removes those layouts, so a layout already having the field under
        ' another table is also skipped.
        glbSQL = glbSQL & " AND  ImportacaoOrigemCampoMC.cdFormatacao NOT IN(SELECT ImportacaoOrigemCampoMC.cdFormatacao"
        glbSQL = glbSQL & " FROM ImportacaoOrigemCampoMC WHERE nmCampo = 'insomentebasetposerv')"
        glbSQL = glbSQL & " ORDER BY ImportacaoOrigemCampoMC.cdFormatacao,ImportacaoOrigemCampoMC.cdCampo"

        ' The read uses a snapshot in snpWork. If it fails, the routine returns without logging.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, snpWork) Then
            Exit Sub
        End If

        While Not snpWork.EOF
            glbSQL = "INSERT INTO ImportacaoOrigemCampoMC ("
            glbSQL = glbSQL & " cdFormatacao,"
            glbSQL = glbSQL & " cdTabela,"
            glbSQL = glbSQL & " cdCampo,"
            glbSQL = glbSQL & " nmCampo,"
            glbSQL = glbSQL & " dsCampo,"
            glbSQL = glbSQL & " nrColuna,"
            glbSQL = glbSQL & " nrLargura,"
            glbSQL = glbSQL & " tpCampo,"
            glbSQL = glbSQL & " nrCampoIntegracao,"
            glbSQL = glbSQL & " dsConteudo,"
            glbSQL = glbSQL & " dsConteudoInformado)"
            glbSQL = glbSQL & " VALUES ("
            ' cdFormatacao and cdTabela are taken from the inavaliacao row, so the new field joins
            ' the same layout and table.
            glbSQL = glbSQL & snpWork("cdFormatacao").Value & ", "
            glbSQL = glbSQL & snpWork("cdTabela").Value & ", "

            ' The other values are fixed: field code 18, integration number 18, type 10, width 1,
            ' an empty dsConteudo and a null dsConteudoInformado.
            glbSQL = glbSQL & "18, "        'cdCampo
            glbSQL = glbSQL & "'insomentebasetposerv', "
            glbSQL = glbSQL & "'Indicador de Somente Base', "

            ' The position is derived from the inavaliacao field. Because + binds tighter than &,
            ' nrColuna + nrLargura is added before the text is appended. A field at column 120
            ' with width 1 places the new field at column 121, directly after it.
            glbSQL = glbSQL & snpWork("nrColuna").Value + snpWork("nrLargura").Value & ", "  'colocamos o numero da coluna
            glbSQL = glbSQL & "1, "        'nrLargura
            glbSQL = glbSQL & "10, "        'tpCampo
            glbSQL = glbSQL & "18, "        'nrCampoIntegracao
            glbSQL = glbSQL & "'', "        'dsConteudo
            glbSQL = glbSQL & "null) "       'dsConteudoInformado


            ' The insert result is ignored. A failed row is neither logged nor flagged, and the
            ' loop moves on.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
            End If
            snpWork.MoveNext()
        End While
        snpWork.Close()

    End Sub
    ''' <summary>
    ''' Adds the one-character inEnquadramento to MotivoEvolucao in the "GPG" database and sets it
    ''' to 'N' where it is Null. Nothing here logs or sets glbRelatorioCancelado.
    ''' AtualizaVersao5060200 runs it before opening the SEFIP transaction.
    ''' </summary>
    Public Sub Atualiza_TabelaMotivoEvolucaoENQ_5060200()
        If Not AuditaBaseDados("GPG", "MotivoEvolucao", "inEnquadramento", " ", 0) Then
            ' The same ADD COLUMN ... TEXT (1) statement is sent on every platform, with 0 in
            ' place of 128 as the second argument.
            glbSQL = "ALTER TABLE MotivoEvolucao ADD COLUMN inEnquadramento TEXT (1)"
            If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaSet, glbPlataforma) Then
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
            ' On platform 1 the TableDefs are refreshed a second time whatever the ALTER returned,
            ' so the UPDATE below works against a current definition.
            If glbPlataforma = 1 Then
                glbDatabase.TableDefs.Refresh()
            End If
            'atualiza o campo
            glbSQL = "UPDATE MotivoEvolucao set inEnquadramento = 'N'"
            glbSQL = glbSQL & " where inEnquadramento is null"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaSet, glbPlataforma) Then
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds the smallint inPagaAdtoAnalitico to InstalacaoFerias and sets it to 0 in existing rows.
    ''' It follows the same add, log, refresh and zero pattern as the PeriodoConcessao flags.
    ''' </summary>
    Public Sub UpdateInstalacaoFeriasTable()
        If Not AuditaBaseDados("GP", "InstalacaoFerias", "inPagaAdtoAnalitico", " ", 0) Then
            glbSQL = " ALTER TABLE InstalacaoFerias ADD COLUMN inPagaAdtoAnalitico smallint"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
            glbSQL = " UPDATE InstalacaoFerias SET inPagaAdtoAnalitico = 0 WHERE inPagaAdtoAnalitico is null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Adds six columns to MovimentoFuncao in separate guarded blocks and backfills most of them.
    ''' cdTipoFerias is copied from Funcionario and also pushed into PeriodoAquisicao. Between the
    ''' blocks, two unguarded updates turn Null cdTipoFerias into 0 on every call.
    ''' </summary>
    Public Sub AtualizaTabelaMovimentoFuncao()
        'inclui campo inSomenteBaseTpoServ na tabela MovimentoFuncao
        If Not AuditaBaseDados("GP", "MovimentoFuncao", "inSomenteBaseTpoServ", " ", 0) Then
            ' Platform 1 uses ADD COLUMN and the others plain ADD; both declare text(1). The
            ' UPDATE that follows gives existing rows 'N'.
            If glbPlataforma = 1 Then
                glbSQL = "ALTER TABLE MovimentoFuncao"
                glbSQL = glbSQL & " ADD COLUMN inSomenteBaseTpoServ text(1)"
            Else
                glbSQL = "ALTER TABLE MovimentoFuncao"
                glbSQL = glbSQL & " ADD inSomenteBaseTpoServ text(1)"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
            glbSQL = "UPDATE MovimentoFuncao SET inSomenteBaseTpoServ = 'N' WHERE inSomenteBaseTpoServ is Null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

        ' No dialect branch here: ADD COLUMN with SMALLINT is sent on every platform.
        If Not AuditaBaseDados("GP", "MovimentoFuncao", "cdTipoFerias", " ", 0) Then
            glbSQL = "ALTER TABLE MovimentoFuncao"
            glbSQL = glbSQL & " ADD COLUMN cdTipoFerias SMALLINT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
            ' Platforms 2 and 3 fill the column with a correlated subquery, and the other branch
            ' uses the Jet multi-table UPDATE join. The subquery form has no WHERE clause, so a
            ' MovimentoFuncao row without a matching Funcionario contract receives Null. The join
            ' form leaves such a row untouched, also Null. In both cases the unguarded update
            ' below turns these rows into 0.
            If glbPlataforma = 2 Or glbPlataforma = 3 Then
                glbSQL = "UPDATE MovimentoFuncao SET "
                glbSQL = glbSQL & " MovimentoFuncao.CdTipoFerias = (Select Funcionario.CdTipoFerias "
                glbSQL = glbSQL & " from Funcionario"
                glbSQL = glbSQL & " Where Funcionario.cdMatricula = MovimentoFuncao.cdMatricula"
                glbSQL = glbSQL & " and Funcionario.sqContrato = MovimentoFuncao.sqContrato) "
            Else
                glbSQL = "UPDATE MovimentoFuncao, Funcionario SET "
                glbSQL = glbSQL & " MovimentoFuncao.CdTipoFerias = Funcionario.CdTipoFerias"
                glbSQL = glbSQL & " Where Funcionario.cdMatricula = MovimentoFuncao.cdMatricula"
                glbSQL = glbSQL & " and Funcionario.sqContrato = MovimentoFuncao.sqContrato"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
            ' PeriodoAquisicao receives Funcionario's cdTipoFerias only where its own value is
            ' Null or 0. A row holding 0 for an employee whose type is 2 becomes 2, while a row
            ' already holding 3 keeps 3. This code never adds the column to PeriodoAquisicao, so
            ' it must already exist there.
            If glbPlataforma = 2 Or glbPlataforma = 3 Then
                glbSQL = "UPDATE PeriodoAquisicao SET "
                glbSQL = glbSQL & " PeriodoAquisicao.CdTipoFerias = (Select Funcionario.CdTipoFerias "
                glbSQL = glbSQL & " from Funcionario"
                glbSQL = glbSQL & " Where Funcionario.cdMatricula = PeriodoAquisicao.cdMatricula"
                glbSQL = glbSQL & " and Funcionario.sqContrato = PeriodoAquisicao.sqContrato) "
                ' On the subquery platforms the WHERE clause applies to PeriodoAquisicao's own
                ' cdTipoFerias, so only Null or 0 rows are overwritten.
                glbSQL = glbSQL & " WHERE cdTipoFerias is Null or cdTipoFerias = 0"
            Else
                glbSQL = "UPDATE PeriodoAquisicao, Funcionario SET "
                glbSQL = glbSQL & " PeriodoAquisicao.CdTipoFerias = Funcionario.CdTipoFerias"
                glbSQL = glbSQL & " Where Funcionario.cdMatricula = PeriodoAquisicao.cdMatricula"
                glbSQL = glbSQL & " and Funcionario.sqContrato = PeriodoAquisicao.sqContrato"
                glbSQL = glbSQL & " and (PeriodoAquisicao.cdTipoFerias is Null or PeriodoAquisicao.cdTipoFerias = 0)"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
        ' These two updates sit outside any guard and run on every call, with results ignored.
        ' Afterwards neither table holds a Null cdTipoFerias, which covers rows the copy from
        ' Funcionario could not match.
        glbSQL = "Update PeriodoAquisicao set cdTipoFerias = 0 where cdTipoFerias is null"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
        End If
        glbSQL = "Update MovimentoFuncao set cdTipoFerias = 0 where cdTipoFerias is null"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
        End If

        ' cdVinculoEmpregaticio is added as SMALLINT and set to 0 for existing rows.
        If Not AuditaBaseDados("GP", "MovimentoFuncao", "cdVinculoEmpregaticio", " ", 0) Then
            glbSQL = "ALTER TABLE MovimentoFuncao"
            glbSQL = glbSQL & " ADD COLUMN cdVinculoEmpregaticio SMALLINT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
            glbSQL = "UPDATE MovimentoFuncao SET cdVinculoEmpregaticio = 0 WHERE cdVinculoEmpregaticio is Null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

        'Fundo de Previdencia
        If Not AuditaBaseDados("GP", "MovimentoFuncao", "cdFundoPrevidencia", " ", 0) Then
            ' The retirement fund code and, in the next block, the DOUBLE nrInscricaoFundoPrev
            ' follow the same add-then-zero pattern, each under its own guard.
            glbSQL = "ALTER TABLE MovimentoFuncao"
            glbSQL = glbSQL & " ADD COLUMN cdFundoPrevidencia SMALLINT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
            glbSQL = "UPDATE MovimentoFuncao SET cdFundoPrevidencia = 0 WHERE cdFundoPrevidencia is Null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
        If Not AuditaBaseDados("GP", "MovimentoFuncao", "nrInscricaoFundoPrev", " ", 0) Then
            glbSQL = "ALTER TABLE MovimentoFuncao"
            glbSQL = glbSQL & " ADD COLUMN nrInscricaoFundoPrev DOUBLE"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
            glbSQL = "UPDATE MovimentoFuncao SET nrInscricaoFundoPrev = 0 WHERE nrInscricaoFundoPrev is Null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

        ' The two fund date columns get no backfill, so existing rows keep Null start and end
        ' dates.
        If Not AuditaBaseDados("GP", "MovimentoFuncao", "dtInicioFundoPrev", " ", 0) Then
            glbSQL = "ALTER TABLE MovimentoFuncao"
            glbSQL = glbSQL & " ADD COLUMN dtinicioFundoPrev DateTime"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
        End If

        If Not AuditaBaseDados("GP", "MovimentoFuncao", "dtFimFundoPrev", " ", 0) Then
            glbSQL = "ALTER TABLE MovimentoFuncao"
            glbSQL = glbSQL & " ADD COLUMN dtFimFundoPrev  DateTime"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                ' A failure here jumps to Sair. Since this is the last block, that skips only the
                ' TableDefs refresh.
                GoTo Sair
            End If
            If glbPlataforma = 1 Then
                glbDatabase.TableDefs.Refresh()
            End If
        End If
Sair:
    End Sub
    ''' <summary>
    ''' Creates the PersonalizacaoVerbaCustom lookup, keyed by cdPersonalizacao, and seeds codes 1
    ''' to 3. The seeds go in only in the pass that creates the table.
    ''' CriaTabelaVinculoEmpregaticioVerbaCustom, which AtualizaVersao5060200 runs next, seeds rows
    ''' that use the same three codes.
    ''' </summary>
    Public Sub CriaTabelaPersonalizacaoVerbaCustom()
        If Not AuditaBaseDados("GP", "PersonalizacaoVerbaCustom", " ", " ", 0) Then
            glbSQL = "CREATE TABLE PersonalizacaoVerbaCustom"
            glbSQL = glbSQL & " (cdPersonalizacao SmallInt Not Null,"
            glbSQL = glbSQL & "  dsPersonalizacao VarChar(50))"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
            ' The key on cdPersonalizacao uses the same three-dialect pattern as the other created
            ' tables. It is attempted even when the CREATE failed.
            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON PersonalizacaoVerbaCustom"
                glbSQL = glbSQL & "(cdPersonalizacao) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE PersonalizacaoVerbaCustom WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_PersonalizacaoVerbaCustom PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdPersonalizacao)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE PersonalizacaoVerbaCustom ADD PRIMARY KEY (cdPersonalizacao)"
            End If
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If


            ' Each seed insert is checked separately, so a failed one is logged and flagged while
            ' the later seeds are still tried. Codes 1, 2 and 3 must stay distinct to satisfy the
            ' key.
            glbSQL = " INSERT INTO PersonalizacaoVerbaCustom (cdPersonalizacao,dsPersonalizacao)"
            glbSQL = glbSQL & " values (1,'Férias Abono Constitucional')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = " INSERT INTO PersonalizacaoVerbaCustom (cdPersonalizacao,dsPersonalizacao)"
            glbSQL = glbSQL & " values (2,'Férias Abono Pecuniário')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = " INSERT INTO PersonalizacaoVerbaCustom (cdPersonalizacao,dsPersonalizacao)"
            glbSQL = glbSQL & " values (3,'Férias Pagamento Antecipado')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Removes the eight listed verba codes from VerbaTipoProcesso, then deletes their
    ''' FichaFinanceira entries with a competence date before 1 January 2005. The step is unguarded,
    ''' and neither delete result is logged.
    ''' </summary>
    Public Sub DeleteVerbasFromFicha()
        'INC 056774
        ' Exclusão de registros na tabela FichaFinanceira
        ' Motivo: Criar integridade nas verbas de 13. salario e ferias do sistema GP no periodo anterior a 01/2005
        ' Verbas envolvidas no processo de exclusão
        ' 1028-13o Salário (integral)
        ' 1030-Férias Integrais
        ' 1031-Terço de férias
        ' 1032-Abono de férias
        ' 1033-Terço de abono
        ' 1034-Média Férias 
        ' 1036-Terco Media de Férias 
        ' 1037-Média Abono Férias
        glbSQL = "Delete * from VerbaTipoProcesso"
        ' The same eight-code IN list is repeated in the probe and in the final delete, so all
        ' three copies must be changed together.
        glbSQL = glbSQL & " where cdVerba in(1028,1030,1031,1032,1033,1034,1036,1037)"
        ' The FichaFinanceira work happens only when the VerbaTipoProcesso delete succeeds. If
        ' that delete fails, FichaFinanceira is left untouched and nothing is logged.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
            ' A TOP 1 probe checks that at least one old entry exists before deleting. The
            ' #01/01/2005# literal is month-first, meaning 1 January 2005. The Jet-style forms
            ' used here (Delete *, TOP, #date#) are sent on every platform.
            glbSQL = "select top 1 dtCompetencia from FichaFinanceira where dtCompetencia < #01/01/2005#"
            glbSQL = glbSQL & " and cdVerba in(1028,1030,1031,1032,1033,1034,1036,1037)"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
                ' The probe's result is read through glbSnapShot. EOF means there are no old
                ' entries to remove, so the routine closes it and returns, which is what happens
                ' on every pass after the first successful delete.
                If glbSnapShot.EOF Then
                    glbSnapShot.Close()
                    Exit Sub
                End If
                glbSnapShot.Close()
                ' The delete repeats the probe's filter exactly, so it removes every matching
                ' entry, not just the one row the probe returned.
                glbSQL = "delete * from FichaFinanceira"
                glbSQL = glbSQL & " where dtCompetencia < #01/01/2005#"
                glbSQL = glbSQL & " and cdVerba in(1028,1030,1031,1032,1033,1034,1036,1037)"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Adds five columns to Funcionario with ADD COLUMN on every platform, each under its own
    ''' guard. cdMatriculaSupl, sqContratoSupl, cdMatriculaSub and sqContratoSub are set to 0 for
    ''' existing rows; dtFimMovtoSupl is left Null.
    ''' </summary>
    Public Sub AtualizaTabelaFuncionario()
        If Not AuditaBaseDados("GP", "Funcionario", "cdMatriculaSupl", " ", 0) Then
            glbSQL = "ALTER TABLE Funcionario"
            glbSQL = glbSQL & " ADD COLUMN cdMatriculaSupl LONG"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
            glbSQL = "UPDATE Funcionario SET cdMatriculaSupl = 0 WHERE cdMatriculaSupl is Null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

        If Not AuditaBaseDados("GP", "Funcionario", "sqContratoSupl", " ", 0) Then
            glbSQL = "ALTER TABLE Funcionario"
            glbSQL = glbSQL & " ADD COLUMN sqContratoSupl SMALLINT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
            glbSQL = "UPDATE Funcionario SET sqContratoSupl = 0 WHERE sqContratoSupl is Null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

        ' The date column is added without a backfill, so existing employees keep a Null value.
        If Not AuditaBaseDados("GP", "Funcionario", "dtFimMovtoSupl", " ", 0) Then
            glbSQL = "ALTER TABLE Funcionario"
            glbSQL = glbSQL & " ADD COLUMN dtFimMovtoSupl DATETIME"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
        End If

        ' The two Sub columns repeat the pattern used for the two Supl columns above: a LONG and a
        ' SMALLINT, each zeroed where Null.
        If Not AuditaBaseDados("GP", "Funcionario", "cdMatriculaSub", " ", 0) Then
            glbSQL = "ALTER TABLE Funcionario"
            glbSQL = glbSQL & " ADD COLUMN cdMatriculaSub LONG"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            glbSQL = "UPDATE Funcionario SET cdMatriculaSub = 0 WHERE cdMatriculaSub is Null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

        If Not AuditaBaseDados("GP", "Funcionario", "sqContratoSub", " ", 0) Then
            glbSQL = "ALTER TABLE Funcionario"
            glbSQL = glbSQL & " ADD COLUMN sqContratoSub SMALLINT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
            glbSQL = "UPDATE Funcionario SET sqContratoSub = 0 WHERE sqContratoSub is Null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Creates three SEFIP grouping tables and rebuilds the primary keys of SEFIPMovimento and
    ''' SEFIPHistorico to include a new cdEmpresa column. The result starts False and becomes True
    ''' only when control reaches the end, so any GoTo Sair reports failure and makes
    ''' AtualizaVersao5060200 roll back. No failure in this function is written to locFile.
    ''' </summary>
    Private Function AtualizaSEFIPTabelas() As Boolean

        If Not AuditaBaseDados("GP", "SEFIPEmpresaAgrupadaHistorico", " ", " ", 0) Then
            ' Platform 1 uses DATE and INTEGER columns with no nullability clause. The other
            ' branch, covering platforms 2 and 3, uses DATETIME and SMALLINT and marks the two key
            ' columns NOT NULL, since they form the key added next.
            If glbPlataforma = 1 Then
                glbSQL = "CREATE TABLE SEFIPEmpresaAgrupadaHistorico ("
                glbSQL = glbSQL & "dtCompetencia DATE,"
                glbSQL = glbSQL & "cdEmpresa INTEGER,"
                glbSQL = glbSQL & "inAgrupadora INTEGER)"
            Else ' SQL SERVER
                glbSQL = "CREATE TABLE SEFIPEmpresaAgrupadaHistorico ("
                glbSQL = glbSQL & "dtCompetencia DATETIME NOT NULL,"
                glbSQL = glbSQL & "cdEmpresa SMALLINT NOT NULL,"
                glbSQL = glbSQL & "inAgrupadora SMALLINT)"
            End If
            ' If a create or key statement fails, the function leaves with its result still False.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                GoTo Sair
            End If
            If glbPlataforma = 1 Then
                glbDatabase.TableDefs.Refresh()
            End If

            'RAISE PK
            If glbPlataforma = 1 Then
                ' The key on dtCompetencia and cdEmpresa allows one history row per company per
                ' competence.
                glbSQL = "CREATE INDEX PrimaryKey ON SEFIPEmpresaAgrupadaHistorico"
                glbSQL = glbSQL & "(dtCompetencia,cdEmpresa) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE SEFIPEmpresaAgrupadaHistorico WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_SEFIPEmpresaAgrupadaHistorico PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(dtCompetencia,cdEmpresa)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE SEFIPEmpresaAgrupadaHistorico ADD PRIMARY KEY (dtCompetencia,cdEmpresa)"
            End If
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                GoTo Sair
            End If

            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' SEFIPEmpresaAgrupada and SEFIPEmpresaAgrupadora below each hold a single company-code
        ' column that is its own primary key, so a company can be listed only once in each table.
        If Not AuditaBaseDados("GP", "SEFIPEmpresaAgrupada", " ", " ", 0) Then
            If glbPlataforma = 1 Then
                glbSQL = "CREATE TABLE SEFIPEmpresaAgrupada ("
                glbSQL = glbSQL & "cdEmpresa INTEGER)"
            Else ' SQL SERVER
                glbSQL = "CREATE TABLE SEFIPEmpresaAgrupada ("
                glbSQL = glbSQL & "cdEmpresa SMALLINT NOT NULL)"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                GoTo Sair
            End If
            If glbPlataforma = 1 Then
                glbDatabase.TableDefs.Refresh()
            End If

            'RAISE PK
            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON SEFIPEmpresaAgrupada"
                glbSQL = glbSQL & "(cdEmpresa) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE SEFIPEmpresaAgrupada WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_SEFIPEmpresaAgrupada PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdEmpresa)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE SEFIPEmpresaAgrupada ADD PRIMARY KEY (cdEmpresa)"
            End If
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                GoTo Sair
            End If

            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

        End If

        ' This table is built exactly like SEFIPEmpresaAgrupada, using cdEmpresaAgrupadora as its
        ' single key column.
        If Not AuditaBaseDados("GP", "SEFIPEmpresaAgrupadora", " ", " ", 0) Then
            If glbPlataforma = 1 Then
                glbSQL = "CREATE TABLE SEFIPEmpresaAgrupadora ("
                glbSQL = glbSQL & "cdEmpresaAgrupadora INTEGER)"
            Else ' SQL SERVER
                glbSQL = "CREATE TABLE SEFIPEmpresaAgrupadora ("
                glbSQL = glbSQL & "cdEmpresaAgrupadora SMALLINT NOT NULL)"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                GoTo Sair
            End If
            If glbPlataforma = 1 Then
                glbDatabase.TableDefs.Refresh()
            End If

            'RAISE PK
            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON SEFIPEmpresaAgrupadora"
                glbSQL = glbSQL & "(cdEmpresaAgrupadora) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE SEFIPEmpresaAgrupadora WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_SEFIPEmpresaAgrupadora PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdEmpresaAgrupadora)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE SEFIPEmpresaAgrupadora ADD PRIMARY KEY (cdEmpresaAgrupadora)"
            End If
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                GoTo Sair
            End If

            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        'SEFIPMovimento
        If Not AuditaBaseDados("GP", "SEFIPMovimento", "cdEmpresa", " ", 0) Then

            ' cdEmpresa must join the SEFIPMovimento key, so the existing key is dropped first and
            ' rebuilt after the column is filled. The guard on cdEmpresa makes this sequence run
            ' once. Platform 2 first lists the sysobjects entries whose parent_obj is the table's
            ' id, found through sysindexes; these are the objects the table owns, such as its key
            ' constraint.
            If glbPlataforma = 2 Then
                glbSQL = "SELECT *"
                glbSQL = glbSQL & " from sysobjects"
                glbSQL = glbSQL & " WHERE parent_obj in"
                glbSQL = glbSQL & " (Select sysindexes.id"
                glbSQL = glbSQL & " from sysindexes, sysobjects"
                glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
                glbSQL = glbSQL & " and sysobjects.name = 'SEFIPMovimento')"
                ' The result is read through the shared glbSnapShot, which the loops below iterate
                ' and which is closed after both paths.
                If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
                    ' When the table owns no such objects, the code falls back to the table's
                    ' sysindexes rows and issues DROP CONSTRAINT for each index name found. Drop
                    ' failures are ignored.
                    If glbSnapShot.EOF Then
                        glbSnapShot.Close()
                        ' consulta para remover as PK
                        glbSQL = "Select sysindexes.*"
                        glbSQL = glbSQL & " from sysindexes, sysobjects"
                        glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
                        glbSQL = glbSQL & " and sysobjects.name = 'SEFIPMovimento'"
                        If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
                            While Not glbSnapShot.EOF
                                glbSQL = "ALTER TABLE SEFIPMovimento "
                                glbSQL = glbSQL & "DROP CONSTRAINT " & glbSnapShot.Fields("Name").Value
                                If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                                    If glbPlataforma = 1 Then
                                        glbDataBaseEmpresa.TableDefs.Refresh()
                                    End If
                                End If

                                glbSnapShot.MoveNext()
                            End While
                        End If
                    Else
                        ' Otherwise each owned object is dropped by its Name, and failures are
                        ' ignored so the remaining objects are still tried.
                        While Not glbSnapShot.EOF
                            glbSQL = "ALTER TABLE SEFIPMovimento "
                            glbSQL = glbSQL & "DROP CONSTRAINT " & glbSnapShot.Fields("Name").Value
                            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                            End If

                            glbSnapShot.MoveNext()
                        End While
                    End If
                    glbSnapShot.Close()
                End If
            ElseIf glbPlataforma = 3 Then
                ' Platform 3 queries the Oracle dictionary views user_indexes and user_ind_columns
                ' for unique indexes on SEFIPMOVIMENTO, comparing in upper case. Because the join
                ' returns one row per indexed column, a multi-column key yields several rows that
                ' share one index_name.
                glbSQL = "Select user_indexes.index_name, user_ind_columns.COLUMN_NAME"
                glbSQL = glbSQL & " from user_indexes, user_ind_columns"
                glbSQL = glbSQL & "  where upper(user_indexes.table_name) = 'SEFIPMOVIMENTO'"
                glbSQL = glbSQL & "  and UNIQUENESS = 'UNIQUE'"
                glbSQL = glbSQL & "  and user_indexes.index_name = user_ind_columns.index_name"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
                End If
                ' Only the first row is used: its index_name becomes the constraint to drop, and
                ' the snapshot is closed before the drop runs.
                If Not glbSnapShot.EOF Then
                    'remove todas as primary keys
                    glbSQL = "ALTER TABLE SEFIPMovimento DROP CONSTRAINT " & glbSnapShot.Fields("index_name").Value
                    glbSnapShot.Close()
                    If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                    End If
                End If

            Else ' Access
                ' Platform 1 drops the index named PrimaryKey, the name this module gives to keys
                ' created with CREATE INDEX ... WITH PRIMARY.
                glbSQL = "Drop INDEX PrimaryKey ON SEFIPMovimento"
                If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                End If
            End If
            ' Adicionando campo na tabela
            If glbPlataforma = 2 Then
                ' Platform 2 adds cdEmpresa as NOT NULL DEFAULT 0, so existing rows get 0 at once.
                ' The other form adds a nullable INTEGER, which the UPDATE below fills before the
                ' key is rebuilt, because key columns cannot hold Null.
                glbSQL = "ALTER TABLE SEFIPMovimento ADD cdEmpresa SMALLINT NOT NULL DEFAULT 0"
            Else
                glbSQL = "ALTER TABLE SEFIPMovimento ADD COLUMN cdEmpresa INTEGER"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                GoTo Sair
            End If

            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            ' The fill has two steps. First every row is set to 0. Then rows whose tpRegistro is
            ' not 0 or 90 take the current company code glbCdEmpresa. With glbCdEmpresa 7, a row
            ' with tpRegistro 30 gets 7 and a row with tpRegistro 90 keeps 0.
            glbSQL = "UPDATE SEFIPMovimento SET cdEmpresa = 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                GoTo Sair
            End If

            glbSQL = "UPDATE SEFIPMovimento SET cdEmpresa = " & glbCdEmpresa
            glbSQL = glbSQL & " WHERE tpRegistro NOT IN(0,90)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                GoTo Sair
            End If

            'CRIANDO AS CHAVES PRIMARIAS
            If glbPlataforma = 2 Then
                ' The rebuilt key has nine columns, with cdEmpresa second after dtCompetencia. If
                ' rows that differ only by company collide, this statement fails and the function
                ' returns False.
                glbSQL = "ALTER TABLE SEFIPMovimento WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_SEFIPMovimento PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(dtCompetencia,cdEmpresa,cdMatricula,sqContrato,cdlayout,tpRegistro,cdModalidade,cdChave,inCompetencia13)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            ElseIf glbPlataforma = 3 Then
                glbSQL = "ALTER TABLE SEFIPMovimento ADD Primary Key (dtCompetencia,cdEmpresa,cdMatricula,sqContrato,cdlayout,tpRegistro,cdModalidade,cdChave,inCompetencia13)"
            Else
                glbSQL = "CREATE INDEX PrimaryKey ON SEFIPMovimento"
                glbSQL = glbSQL & "(dtCompetencia,cdEmpresa,cdMatricula,sqContrato,cdlayout,tpRegistro,cdModalidade,cdChave,inCompetencia13) WITH PRIMARY"
            End If
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                GoTo Sair
            End If

            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

        End If

        'SEFIPHistorico
        If Not AuditaBaseDados("GP", "SEFIPHistorico", "cdEmpresa", " ", 0) Then

            ' SEFIPHistorico repeats the SEFIPMovimento sequence with only the table name changed:
            ' drop the key, add cdEmpresa, fill it in two steps and rebuild the nine-column key.
            If glbPlataforma = 2 Then
                glbSQL = "SELECT *"
                glbSQL = glbSQL & " from sysobjects"
                glbSQL = glbSQL & " WHERE parent_obj in"
                glbSQL = glbSQL & " (Select sysindexes.id"
                glbSQL = glbSQL & " from sysindexes, sysobjects"
                glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
                glbSQL = glbSQL & " and sysobjects.name = 'SEFIPHistorico')"
                If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
                    If glbSnapShot.EOF Then
                        glbSnapShot.Close()
                        ' consulta para remover as PK
                        glbSQL = "Select sysindexes.*"
                        glbSQL = glbSQL & " from sysindexes, sysobjects"
                        glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
                        glbSQL = glbSQL & " and sysobjects.name = 'SEFIPHistorico'"
                        If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
                            While Not glbSnapShot.EOF
                                glbSQL = "ALTER TABLE SEFIPHistorico "
                                glbSQL = glbSQL & "DROP CONSTRAINT " & glbSnapShot.Fields("Name").Value
                                If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                                    If glbPlataforma = 1 Then
                                        glbDataBaseEmpresa.TableDefs.Refresh()
                                    End If
                                End If

                                glbSnapShot.MoveNext()
                            End While
                        End If
                    Else
                        While Not glbSnapShot.EOF
                            glbSQL = "ALTER TABLE SEFIPHistorico "
                            glbSQL = glbSQL & "DROP CONSTRAINT " & glbSnapShot.Fields("Name").Value
                            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                            End If

                            glbSnapShot.MoveNext()
                        End While
                    End If
                    glbSnapShot.Close()
                End If
            ElseIf glbPlataforma = 3 Then
                ' As for SEFIPMovimento, the Oracle query returns one row per key column, and only
                ' the first row's index_name is dropped.
                glbSQL = "Select user_indexes.index_name, user_ind_columns.COLUMN_NAME"
                glbSQL = glbSQL & " from user_indexes, user_ind_columns"
                glbSQL = glbSQL & "  where upper(user_indexes.table_name) = 'SEFIPHISTORICO'"
                glbSQL = glbSQL & "  and UNIQUENESS = 'UNIQUE'"
                glbSQL = glbSQL & "  and user_indexes.index_name = user_ind_columns.index_name"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
                End If

                If Not glbSnapShot.EOF Then
                    'remove todas as primary keys
                    glbSQL = "ALTER TABLE SEFIPHistorico DROP CONSTRAINT " & glbSnapShot.Fields("index_name").Value
                    glbSnapShot.Close()
                    If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                    End If
                End If

            Else ' Access
                glbSQL = "Drop INDEX PrimaryKey ON SEFIPHistorico"
                If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                End If
            End If
            ' Adicionando campo na tabela
            If glbPlataforma = 2 Then
                ' The column definitions per platform are the same as for SEFIPMovimento. The
                ' filled cdEmpresa must be free of Null before the key below is added.
                glbSQL = "ALTER TABLE SEFIPHistorico ADD cdEmpresa SMALLINT NOT NULL DEFAULT 0"
            Else
                glbSQL = "ALTER TABLE SEFIPHistorico ADD COLUMN cdEmpresa INTEGER"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                GoTo Sair
            End If

            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = "UPDATE SEFIPHistorico SET cdEmpresa = 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                GoTo Sair
            End If

            ' Rows whose tpRegistro is not 0 or 90 take glbCdEmpresa, and rows with 0 or 90 keep
            ' 0, matching the SEFIPMovimento fill.
            glbSQL = "UPDATE SEFIPHistorico SET cdEmpresa = " & glbCdEmpresa
            glbSQL = glbSQL & " WHERE tpRegistro NOT IN(0,90)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                GoTo Sair
            End If

            'CRIANDO AS CHAVES PRIMARIAS
            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE SEFIPHistorico WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_SEFIPHistorico PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(dtCompetencia,cdEmpresa,cdMatricula,sqContrato,cdlayout,tpRegistro,cdModalidade,cdChave,inCompetencia13)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            ElseIf glbPlataforma = 3 Then
                glbSQL = "ALTER TABLE SEFIPHistorico ADD Primary Key (dtCompetencia,cdEmpresa,cdMatricula,sqContrato,cdlayout,tpRegistro,cdModalidade,cdChave,inCompetencia13)"
            Else
                glbSQL = "CREATE INDEX PrimaryKey ON SEFIPHistorico"
                glbSQL = glbSQL & "(dtCompetencia,cdEmpresa,cdMatricula,sqContrato,cdlayout,tpRegistro,cdModalidade,cdChave,inCompetencia13) WITH PRIMARY"
            End If
            ' Unlike the other steps, a failure creating this final key does not jump to Sair, so
            ' the function can still return True.
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
            End If

            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

        End If

        ' Reached only when no earlier step jumped to Sair. It is the sole place the result turns
        ' True.
        AtualizaSEFIPTabelas = True

Sair:
    End Function
    ''' <summary>
    ''' Sets dtAnoChegada to 0 where it is Null in Pessoa. There is no guard and the result is
    ''' ignored, so it runs on every call.
    ''' </summary>
    Public Sub UpdatePessoaTable()
        glbSQL = "UPDATE Pessoa SET dtAnoChegada = 0 WHERE dtAnoChegada is Null"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
        End If
    End Sub
    ''' <summary>
    ''' Adds two one-character flags to TipoMediaIncidencia, each under its own guard, and gives
    ''' existing rows 'N'.
    ''' </summary>
    Public Sub UpdateTipoMediaIncidenciaTable()

        ' Atualiza campos na tabela TipoMediaIncidencia

        If Not AuditaBaseDados("GP", "TipoMediaIncidencia", "inConsiderarDiasLancados", " ", 0) Then
            If glbPlataforma = 1 Then
                glbSQL = "ALTER TABLE TipoMediaIncidencia"
                glbSQL = glbSQL & " ADD COLUMN inConsiderarDiasLancados text(1)"
            Else
                glbSQL = "ALTER TABLE TipoMediaIncidencia"
                glbSQL = glbSQL & " ADD inConsiderarDiasLancados text(1)"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
            glbSQL = "UPDATE TipoMediaIncidencia SET inConsiderarDiasLancados = 'N' WHERE inConsiderarDiasLancados is Null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

        ' inMaiorValor repeats the dialect split and the 'N' default used for
        ' inConsiderarDiasLancados.
        If Not AuditaBaseDados("GP", "TipoMediaIncidencia", "inMaiorValor", " ", 0) Then
            If glbPlataforma = 1 Then
                glbSQL = "ALTER TABLE TipoMediaIncidencia"
                glbSQL = glbSQL & " ADD COLUMN inMaiorValor text(1)"
            Else
                glbSQL = "ALTER TABLE TipoMediaIncidencia"
                glbSQL = glbSQL & " ADD inMaiorValor text(1)"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
            glbSQL = "UPDATE TipoMediaIncidencia SET inMaiorValor = 'N' WHERE inMaiorValor is Null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs the whole 5060200 upgrade: it reads the reference date, converts the SEFIP tables
    ''' inside a transaction, then runs the remaining steps in order and finally records the
    ''' version. Steps that log to locFile do not stop the run, and glbRelatorioCancelado is not
    ''' checked before the version is recorded.
    ''' </summary>
    Public Sub AtualizaVersao5060200()

        ' This line comes before On Error GoTo, so an error raised while reading the reference
        ' date is not caught by this routine's handler.
        glbDtRef = LeDataReferencia()

        ' From here on, a runtime error in any step jumps to ErrorHandler, skipping the remaining
        ' steps and the version stamp.
        On Error GoTo ErrorHandler
        ' The MotivoEvolucao change runs against the "GPG" database before the transaction opens,
        ' so a later rollback does not cover it.
        Atualiza_TabelaMotivoEvolucaoENQ_5060200()
        ' The transaction wraps only AtualizaSEFIPTabelas. If that returns False, the rollback
        ' runs and the routine exits without running any later step or recording the version.
        supBeginTrans()
        If Not AtualizaSEFIPTabelas() Then
            supRollback()
            Exit Sub
        End If
        supCommitTrans()

        ' The order carries dependencies. CriaTabelaPersonalizacaoVerbaCustom runs before the
        ' VinculoEmpregaticio seeds that use its codes, CriaTabelaHistoricoIndicadorFuncional runs
        ' before AtualizaHistoricoIndicador, and AtualizaTabelaCampoBaseDados5060200 runs last
        ' before the stamp.
        UpdatePessoaTable()
        UpdateTipoMediaIncidenciaTable()
        AtualizaTabelaFuncionario()
        DeleteVerbasFromFicha()
        AtualizaTabelaMovimentoFuncao()
        AtualizaTabelaImportacaoOrigemCampoMC()
        UpdateInstalacaoFeriasTable()
        UpdatePeriodoConcessaoTable()
        CriaTabelaPersonalizacaoVerbaCustom()
        CriaTabelaVinculoEmpregaticioVerbaCustom()
        AtualizaTabelaCargoFuncao()
        AtualizaTabelaEvento()
        AtualizaTabelaHistoricoSalarial()
        AtualizaTabelaTipoClassificacaoContabilCampo()
        AtualizaTabelaHistoricoTempoServico()
        ' The table and its key must exist before the next call copies the indicators into it.
        CriaTabelaHistoricoIndicadorFuncional()
        AtualizaHistoricoIndicador()
        AtualizaTabelaCampoBaseDados5060200()
        ' The version is recorded with supAtualizaVersao and then AtualizaVersaoEmpresa, both
        ' given 5060200 twice. When both return True the routine exits. If either returns False,
        ' control falls through into ErrorHandler and shows a message built from the current Err.
        If supAtualizaVersao(5060200, 5060200) Then
            If AtualizaVersaoEmpresa(5060200, 5060200) Then
                Exit Sub
            End If
        End If
ErrorHandler:
        ' Shows the translated error as a critical message box. The routine then ends without
        ' recording the version.
        VB6Methods.MsgBox6(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical, Nothing)
    End Sub
    ''' <summary>
    ''' Adds InContaContabil to TipoClassificacaoContabilCampo and sets it to 0. This step passes 0
    ''' instead of 128 to supCreateRecordset and refreshes no TableDefs.
    ''' </summary>
    Public Sub AtualizaTabelaTipoClassificacaoContabilCampo()

        If Not AuditaBaseDados("GP", "TipoClassificacaoContabilCampo", "InContaContabil", " ", 0) Then
            glbSQL = "ALTER TABLE TipoClassificacaoContabilCampo"
            glbSQL = glbSQL & " ADD COLUMN InContaContabil INTEGER"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
            ' The UPDATE has no WHERE clause and sets every row to 0. It runs only in the pass
            ' that added the column, even if the ALTER failed.
            glbSQL = "UPDATE TipoClassificacaoContabilCampo SET InContaContabil = 0"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Adds InSistema and DtGeracao to HistoricoSalarial. Existing rows get 'S' for InSistema,
    ''' while DtGeracao is left Null.
    ''' </summary>
    Public Sub AtualizaTabelaHistoricoSalarial()

        If Not AuditaBaseDados("GP", "HistoricoSalarial", "InSistema", " ", 0) Then
            If glbPlataforma = 1 Then
                glbSQL = "ALTER TABLE HistoricoSalarial"
                glbSQL = glbSQL & " ADD COLUMN InSistema text(1)"
            Else
                glbSQL = "ALTER TABLE HistoricoSalarial"
                glbSQL = glbSQL & " ADD InSistema text(1)"
            End If

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' Existing salary rows are marked 'S', unlike the new text flags elsewhere in this
            ' module, which start as 'N'.
            glbSQL = "UPDATE HistoricoSalarial SET InSistema = 'S' WHERE InSistema is Null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
        If Not AuditaBaseDados("GP", "HistoricoSalarial", "DtGeracao", " ", 0) Then
            glbSQL = "ALTER TABLE HistoricoSalarial"
            glbSQL = glbSQL & " ADD COLUMN DtGeracao DATETIME"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Creates VinculoEmpregaticioVerbaCustom, keyed on cdVinculoEmpregaticio, cdPersonalizacao and
    ''' cdVerbaOrigem, and seeds 18 rows. For personalizations 2, 3 and 1, in that order, it inserts
    ''' the six origin verbas 1030, 1031, 1032, 1033, 1034 and 1036 under cdVinculoEmpregaticio 0.
    ''' Seeding happens only in the pass that creates the table.
    ''' </summary>
    Public Sub CriaTabelaVinculoEmpregaticioVerbaCustom()
        If Not AuditaBaseDados("GP", "VinculoEmpregaticioVerbaCustom", " ", " ", 0) Then
            ' One CREATE statement is sent on every platform. The two destination verba columns
            ' are explicitly nullable, while the three key columns are NOT NULL.
            glbSQL = " CREATE TABLE VinculoEmpregaticioVerbaCustom"
            glbSQL = glbSQL & " (cdVinculoEmpregaticio SmallInt Not Null,"
            glbSQL = glbSQL & " cdPersonalizacao SmallInt Not Null,"
            glbSQL = glbSQL & " cdVerbaOrigem SmallInt Not Null,"
            glbSQL = glbSQL & " tpCategoriaDestino varchar(1),"
            glbSQL = glbSQL & " dsPersonalizacao varchar(50),"
            glbSQL = glbSQL & " cdVerbaDestino SmallInt  Null,"
            glbSQL = glbSQL & " cdVerbaDestinoLiqPago SmallInt Null,"
            glbSQL = glbSQL & " tpCategoriaDestinoLiqPago varchar(1))"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
            ' The key uses the same three-dialect pattern as the other created tables. Each
            ' combination of vínculo, personalization and origin verba can appear only once.
            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON VinculoEmpregaticioVerbaCustom"
                glbSQL = glbSQL & "(cdVinculoEmpregaticio,cdPersonalizacao,cdVerbaOrigem) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE VinculoEmpregaticioVerbaCustom WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_VinculoEmpregaticioVerbaCustom PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdVinculoEmpregaticio,cdPersonalizacao,cdVerbaOrigem)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE VinculoEmpregaticioVerbaCustom ADD PRIMARY KEY (cdVinculoEmpregaticio,cdPersonalizacao,cdVerbaOrigem)"
            End If
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If


            ' Every seed shares cdVinculoEmpregaticio 0, tpCategoriaDestino 'P', destination
            ' verbas 0 and 'D' for tpCategoriaDestinoLiqPago. Only the personalization, origin
            ' verba and description vary. Each insert is checked separately, so one failure is
            ' logged and flagged while the rest are still tried.
            glbSQL = " INSERT INTO VinculoEmpregaticioVerbaCustom (cdVinculoEmpregaticio,cdPersonalizacao,cdVerbaOrigem,tpCategoriaDestino,dsPersonalizacao,cdVerbaDestino,cdVerbaDestinoLiqPago,tpCategoriaDestinoLiqPago)"
            glbSQL = glbSQL & " values (0,2,1030,'P','Adto Férias',0,0,'D')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If


            glbSQL = " INSERT INTO VinculoEmpregaticioVerbaCustom (cdVinculoEmpregaticio,cdPersonalizacao,cdVerbaOrigem,tpCategoriaDestino,dsPersonalizacao,cdVerbaDestino,cdVerbaDestinoLiqPago,tpCategoriaDestinoLiqPago)"
            glbSQL = glbSQL & " values (0,2,1031,'P','Adto Férias 1/3',0,0,'D')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = " INSERT INTO VinculoEmpregaticioVerbaCustom (cdVinculoEmpregaticio,cdPersonalizacao,cdVerbaOrigem,tpCategoriaDestino,dsPersonalizacao,cdVerbaDestino,cdVerbaDestinoLiqPago,tpCategoriaDestinoLiqPago)"
            glbSQL = glbSQL & " values (0,2,1032,'P','Adto Férias Abono',0,0,'D')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = " INSERT INTO VinculoEmpregaticioVerbaCustom (cdVinculoEmpregaticio,cdPersonalizacao,cdVerbaOrigem,tpCategoriaDestino,dsPersonalizacao,cdVerbaDestino,cdVerbaDestinoLiqPago,tpCategoriaDestinoLiqPago)"
            glbSQL = glbSQL & " values (0,2,1033,'P','Adto Férias Abono 1/3',0,0,'D')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = " INSERT INTO VinculoEmpregaticioVerbaCustom (cdVinculoEmpregaticio,cdPersonalizacao,cdVerbaOrigem,tpCategoriaDestino,dsPersonalizacao,cdVerbaDestino,cdVerbaDestinoLiqPago,tpCategoriaDestinoLiqPago)"
            glbSQL = glbSQL & " values (0,2,1034,'P','Adto Média Férias',0,0,'D')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = " INSERT INTO VinculoEmpregaticioVerbaCustom (cdVinculoEmpregaticio,cdPersonalizacao,cdVerbaOrigem,tpCategoriaDestino,dsPersonalizacao,cdVerbaDestino,cdVerbaDestinoLiqPago,tpCategoriaDestinoLiqPago)"
            glbSQL = glbSQL & " values (0,2,1036,'P','Adto Média Férias 1/3',0,0,'D')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' Personalization 3 receives the same six origin verbas and descriptions as
            ' personalization 2.
            glbSQL = " INSERT INTO VinculoEmpregaticioVerbaCustom (cdVinculoEmpregaticio,cdPersonalizacao,cdVerbaOrigem,tpCategoriaDestino,dsPersonalizacao,cdVerbaDestino,cdVerbaDestinoLiqPago,tpCategoriaDestinoLiqPago)"
            glbSQL = glbSQL & " values (0,3,1030,'P','Adto Férias',0,0,'D')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If


            glbSQL = " INSERT INTO VinculoEmpregaticioVerbaCustom (cdVinculoEmpregaticio,cdPersonalizacao,cdVerbaOrigem,tpCategoriaDestino,dsPersonalizacao,cdVerbaDestino,cdVerbaDestinoLiqPago,tpCategoriaDestinoLiqPago)"
            glbSQL = glbSQL & " values (0,3,1031,'P','Adto Férias 1/3',0,0,'D')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = " INSERT INTO VinculoEmpregaticioVerbaCustom (cdVinculoEmpregaticio,cdPersonalizacao,cdVerbaOrigem,tpCategoriaDestino,dsPersonalizacao,cdVerbaDestino,cdVerbaDestinoLiqPago,tpCategoriaDestinoLiqPago)"
            glbSQL = glbSQL & " values (0,3,1032,'P','Adto Férias Abono',0,0,'D')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = " INSERT INTO VinculoEmpregaticioVerbaCustom (cdVinculoEmpregaticio,cdPersonalizacao,cdVerbaOrigem,tpCategoriaDestino,dsPersonalizacao,cdVerbaDestino,cdVerbaDestinoLiqPago,tpCategoriaDestinoLiqPago)"
            glbSQL = glbSQL & " values (0,3,1033,'P','Adto Férias Abono 1/3',0,0,'D')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = " INSERT INTO VinculoEmpregaticioVerbaCustom (cdVinculoEmpregaticio,cdPersonalizacao,cdVerbaOrigem,tpCategoriaDestino,dsPersonalizacao,cdVerbaDestino,cdVerbaDestinoLiqPago,tpCategoriaDestinoLiqPago)"
            glbSQL = glbSQL & " values (0,3,1034,'P','Adto Média Férias',0,0,'D')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = " INSERT INTO VinculoEmpregaticioVerbaCustom (cdVinculoEmpregaticio,cdPersonalizacao,cdVerbaOrigem,tpCategoriaDestino,dsPersonalizacao,cdVerbaDestino,cdVerbaDestinoLiqPago,tpCategoriaDestinoLiqPago)"
            glbSQL = glbSQL & " values (0,3,1036,'P','Adto Média Férias 1/3',0,0,'D')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' Personalization 1 completes the set, again with the same six origin verbas, bringing
            ' the seeds to 18 rows.
            glbSQL = " INSERT INTO VinculoEmpregaticioVerbaCustom (cdVinculoEmpregaticio,cdPersonalizacao,cdVerbaOrigem,tpCategoriaDestino,dsPersonalizacao,cdVerbaDestino,cdVerbaDestinoLiqPago,tpCategoriaDestinoLiqPago)"
            glbSQL = glbSQL & " values (0,1,1030,'P','Adto Férias',0,0,'D')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = " INSERT INTO VinculoEmpregaticioVerbaCustom (cdVinculoEmpregaticio,cdPersonalizacao,cdVerbaOrigem,tpCategoriaDestino,dsPersonalizacao,cdVerbaDestino,cdVerbaDestinoLiqPago,tpCategoriaDestinoLiqPago)"
            glbSQL = glbSQL & " values (0,1,1031,'P','Adto Férias 1/3',0,0,'D')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = " INSERT INTO VinculoEmpregaticioVerbaCustom (cdVinculoEmpregaticio,cdPersonalizacao,cdVerbaOrigem,tpCategoriaDestino,dsPersonalizacao,cdVerbaDestino,cdVerbaDestinoLiqPago,tpCategoriaDestinoLiqPago)"
            glbSQL = glbSQL & " values (0,1,1032,'P','Adto Férias Abono',0,0,'D')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = " INSERT INTO VinculoEmpregaticioVerbaCustom (cdVinculoEmpregaticio,cdPersonalizacao,cdVerbaOrigem,tpCategoriaDestino,dsPersonalizacao,cdVerbaDestino,cdVerbaDestinoLiqPago,tpCategoriaDestinoLiqPago)"
            glbSQL = glbSQL & " values (0,1,1033,'P','Adto Férias Abono 1/3',0,0,'D')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = " INSERT INTO VinculoEmpregaticioVerbaCustom (cdVinculoEmpregaticio,cdPersonalizacao,cdVerbaOrigem,tpCategoriaDestino,dsPersonalizacao,cdVerbaDestino,cdVerbaDestinoLiqPago,tpCategoriaDestinoLiqPago)"
            glbSQL = glbSQL & " values (0,1,1034,'P','Adto Média Férias',0,0,'D')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = " INSERT INTO VinculoEmpregaticioVerbaCustom (cdVinculoEmpregaticio,cdPersonalizacao,cdVerbaOrigem,tpCategoriaDestino,dsPersonalizacao,cdVerbaDestino,cdVerbaDestinoLiqPago,tpCategoriaDestinoLiqPago)"
            glbSQL = glbSQL & " values (0,1,1036,'P','Adto Média Férias 1/3',0,0,'D')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaSet, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If
    End Sub

End Module
