' Brings the company database schema up to date. Each private routine calls AuditaBaseDados for a
' table or column, and only when that call returns False does it build DDL or UPDATE text in the
' shared glbSQL and run it through supCreateRecordset against glbDataBaseEmpresa. The routines
' rebuild three integer columns by staging their values in a temporary Work column, create the
' CONC_ tables with composite primary keys, add two columns and widen five path columns to 250
' characters. glbSQL is overwritten before every statement, so each statement is run before the
' next one is built. Some failures set glbRelatorioCancelado for the caller.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary
Imports GP.DAO
Imports GP.Dominio

Partial Public Module modVersaoTempAposUnificacao
    ''' <summary>
    ''' Recreates NrDias and NrOcorrencia in MovimentoAtoLegal, and NrOcorrencia in
    ''' MovimentoAtoLegalTabela, as INTEGER while keeping their values. Each of the three blocks
    ''' uses the same six steps: copy to Work, clear dependencies, drop, re-add, copy back, drop
    ''' Work.
    ''' </summary>
    Private Sub AlteraCamponrDiasMovtoAto()

        ' The rebuild runs only when the audit call returns False for this column with the
        ' arguments "L" and 0. Otherwise the column is left as it is.
        If Not AuditaBaseDados("GP", "MovimentoAtoLegal", "NrDias", "L", 0) Then
            ' Work is a scratch column shared by all three blocks. Each block drops it at its end,
            ' so the next block can add it again under the same name.
            glbSQL = "ALTER TABLE MovimentoAtoLegal ADD COLUMN Work INTEGER"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpTabelaExterna, glbPlataforma) Then
            End If
            ' Values must be copied out before the drop below. For example, a row with NrDias 15
            ' gets Work 15, and after the re-add and copy back it has NrDias 15 again.
            glbSQL = "UPDATE MovimentoAtoLegal set Work = NrDias"
            ' The result is not acted on in these empty If blocks. The following statements run
            ' whether or not this one succeeded.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpTabelaExterna, glbPlataforma) Then
            End If

            ' Called on this table and column before the DROP COLUMN. On SQL Server a column still
            ' referenced by a constraint or index cannot be dropped.
            supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "MovimentoAtoLegal", "NrDias", 2)
            glbSQL = "ALTER TABLE MovimentoAtoLegal Drop COLUMN NrDias"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpTabelaExterna, glbPlataforma) Then
            End If

            ' The column comes back empty as INTEGER. Existing rows get their values only from the
            ' UPDATE that follows.
            glbSQL = "ALTER TABLE MovimentoAtoLegal ADD COLUMN NrDias INTEGER"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpTabelaExterna, glbPlataforma) Then
            End If
            ' Copying back from Work converts each staged value into the new INTEGER column.
            ' Dropping Work before this line would lose the data.
            glbSQL = "UPDATE MovimentoAtoLegal set NrDias = Work"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpTabelaExterna, glbPlataforma) Then
            End If
            glbSQL = "ALTER TABLE MovimentoAtoLegal DROP COLUMN Work"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpTabelaExterna, glbPlataforma) Then
            End If
        End If

        ' Same staging recipe as above, applied to NrOcorrencia in MovimentoAtoLegal. It reuses
        ' the name Work, which the previous block dropped.
        If Not AuditaBaseDados("GP", "MovimentoAtoLegal", "NrOcorrencia", "L", 0) Then
            glbSQL = "ALTER TABLE MovimentoAtoLegal ADD COLUMN Work INTEGER"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpTabelaExterna, glbPlataforma) Then
            End If
            glbSQL = "UPDATE MovimentoAtoLegal set Work = NrOcorrencia"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpTabelaExterna, glbPlataforma) Then
            End If

            supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "MovimentoAtoLegal", "NrOcorrencia", 2)
            glbSQL = "ALTER TABLE MovimentoAtoLegal Drop COLUMN NrOcorrencia"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpTabelaExterna, glbPlataforma) Then
            End If

            glbSQL = "ALTER TABLE MovimentoAtoLegal ADD COLUMN NrOcorrencia INTEGER"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpTabelaExterna, glbPlataforma) Then
            End If
            glbSQL = "UPDATE MovimentoAtoLegal set NrOcorrencia = Work"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpTabelaExterna, glbPlataforma) Then
            End If
            glbSQL = "ALTER TABLE MovimentoAtoLegal DROP COLUMN Work"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpTabelaExterna, glbPlataforma) Then
            End If
        End If

        ' Same recipe again, this time for NrOcorrencia in the related table
        ' MovimentoAtoLegalTabela.
        If Not AuditaBaseDados("GP", "MovimentoAtoLegalTabela", "NrOcorrencia", "L", 0) Then
            glbSQL = "ALTER TABLE MovimentoAtoLegalTabela ADD COLUMN Work INTEGER"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpTabelaExterna, glbPlataforma) Then
            End If
            glbSQL = "UPDATE MovimentoAtoLegalTabela set Work = NrOcorrencia"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpTabelaExterna, glbPlataforma) Then
            End If

            supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "MovimentoAtoLegalTabela", "NrOcorrencia", 2)
            glbSQL = "ALTER TABLE MovimentoAtoLegalTabela Drop COLUMN NrOcorrencia"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpTabelaExterna, glbPlataforma) Then
            End If

            glbSQL = "ALTER TABLE MovimentoAtoLegalTabela ADD COLUMN NrOcorrencia INTEGER"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpTabelaExterna, glbPlataforma) Then
            End If
            glbSQL = "UPDATE MovimentoAtoLegalTabela set NrOcorrencia = Work"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpTabelaExterna, glbPlataforma) Then
            End If
            glbSQL = "ALTER TABLE MovimentoAtoLegalTabela DROP COLUMN Work"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpTabelaExterna, glbPlataforma) Then
            End If
        End If

    End Sub

    ''' <summary>
    ''' Creates the CONC_TipoProva lookup table and then its primary key on cdTipoProva, only when
    ''' the audit call returns False for the table.
    ''' </summary>
    Private Sub Cria_CONC_TipoProva()

        ' Blank column and type arguments are passed, so here the audit is made at the table
        ' level.
        If Not AuditaBaseDados("GP", "CONC_TipoProva", " ", " ", 0) Then
            glbSQL = "CREATE TABLE CONC_TipoProva ("
            glbSQL = glbSQL & "cdTipoProva SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsTipoProva VARCHAR (50)"

            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpTabelaExterna, glbPlataforma) Then
            End If

            'Cria Chaves
            glbSQL = "ALTER TABLE CONC_TipoProva WITH NOCHECK ADD"
            ' The key is added in a second statement after the table exists. WITH NOCHECK skips
            ' validation of existing rows, and CLUSTERED orders stored rows by cdTipoProva.
            glbSQL = glbSQL & " CONSTRAINT PK_CONC_TipoProva PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdTipoProva)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpTabelaExterna, glbPlataforma) Then
            End If
        End If
    End Sub
    ''' <summary>
    ''' Creates the table that links a concurso, cargo and inscrição to an employee matrícula and
    ''' contract sequence.
    ''' </summary>
    Private Sub Cria_CONC_ConcursoFuncionario()

        If Not AuditaBaseDados("GP", "CONC_ConcursoFuncionario", " ", " ", 0) Then
            glbSQL = "CREATE TABLE CONC_ConcursoFuncionario ("
            glbSQL = glbSQL & "cdTipoConcurso SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdNroAno Double NOT NULL,"
            glbSQL = glbSQL & "cdCargo SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdInscricao DOUBLE NOT NULL,"
            glbSQL = glbSQL & "cdMatricula DOUBLE NOT NULL,"
            glbSQL = glbSQL & "sqContrato SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dtInclusao DATETIME"


            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpTabelaExterna, glbPlataforma) Then
                ' A failed CREATE sets glbRelatorioCancelado, but execution still goes on to the
                ' key statement below.
                glbRelatorioCancelado = True
            End If

            glbSQL = "ALTER TABLE CONC_ConcursoFuncionario WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_CONC_ConcursoFuncionario PRIMARY KEY CLUSTERED"
            ' All six columns form the key. For example, rows (1, 7, 5, 100, 200, 1) and (1, 7, 5,
            ' 100, 200, 2) can coexist because they differ only in sqContrato.
            glbSQL = glbSQL & "(cdTipoConcurso,cdNroAno,cdCargo,cdInscricao,cdMatricula,sqContrato)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpTabelaExterna, glbPlataforma) Then
            End If
        End If
    End Sub
    ''' <summary>
    ''' Creates CONC_Concurso, keyed by type and number/year. The date and vigência columns are
    ''' nullable.
    ''' </summary>
    Private Sub Cria_CONC_Concurso()

        If Not AuditaBaseDados("GP", "CONC_Concurso", " ", " ", 0) Then
            glbSQL = "CREATE TABLE CONC_Concurso ("
            glbSQL = glbSQL & "cdTipoConcurso SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdNroAno Double NOT NULL,"
            glbSQL = glbSQL & "cdLeiDecreto Double,"
            glbSQL = glbSQL & "dtPublicacao DateTime,"
            glbSQL = glbSQL & "cdLocalPublicacao SMALLINT,"
            glbSQL = glbSQL & "dtHomologacao DateTime,"
            glbSQL = glbSQL & "dtValidade DateTime,"
            glbSQL = glbSQL & "dtProrrogacao DateTime,"
            glbSQL = glbSQL & "qtDiasVigencia SMALLINT"

            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpTabelaExterna, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If

            glbSQL = "ALTER TABLE CONC_Concurso WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_CONC_Concurso PRIMARY KEY CLUSTERED"
            ' One row per (cdTipoConcurso, cdNroAno). A second concurso of type 1 with cdNroAno 7
            ' would violate this key.
            glbSQL = glbSQL & "(cdTipoConcurso,cdNroAno)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpTabelaExterna, glbPlataforma) Then
            End If
        End If
    End Sub
    ''' <summary>
    ''' Creates CONC_Classificacao, holding a candidate's classification, grade, name, deficiency
    ''' type and notes per inscrição.
    ''' </summary>
    Private Sub Cria_CONC_Classificacao()

        If Not AuditaBaseDados("GP", "CONC_Classificacao", " ", " ", 0) Then
            glbSQL = "CREATE TABLE CONC_Classificacao ("
            glbSQL = glbSQL & "cdTipoConcurso SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdNroAno Double NOT NULL,"
            glbSQL = glbSQL & "cdCargo SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdInscricao DOUBLE NOT NULL,"
            glbSQL = glbSQL & "nrClassificacao DOUBLE,"
            glbSQL = glbSQL & "nrNota DOUBLE,"
            glbSQL = glbSQL & "dsNome TEXT(100),"
            glbSQL = glbSQL & "cdTipoDeficiencia SMALLINT,"
            glbSQL = glbSQL & "dsObs MEMO"

            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpTabelaExterna, glbPlataforma) Then
            End If

            'Cria Chaves
            glbSQL = "ALTER TABLE CONC_Classificacao WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_CONC_Classificacao PRIMARY KEY CLUSTERED"
            ' The key repeats the concurso columns plus cdCargo and cdInscricao. The same
            ' inscrição number can therefore appear under different cargos or concursos.
            glbSQL = glbSQL & "(cdTipoConcurso,cdNroAno,cdCargo,cdInscricao)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpTabelaExterna, glbPlataforma) Then
            End If
        End If
    End Sub
    ''' <summary>
    ''' Creates CONC_Cargo when missing. It then makes sure dtResultado exists, which also covers a
    ''' table created before that column was part of the definition.
    ''' </summary>
    Private Sub Cria_CONC_Cargo()
        If Not AuditaBaseDados("GP", "CONC_Cargo", " ", " ", 0) Then
            glbSQL = "CREATE TABLE CONC_Cargo ("
            glbSQL = glbSQL & "cdTipoConcurso SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdNroAno Double NOT NULL,"
            glbSQL = glbSQL & "cdCargo SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdVinculoEmpregaticio SMALLINT,"
            glbSQL = glbSQL & "cdEstruturaSalarial SMALLINT,"
            glbSQL = glbSQL & "cdGrupoFaixaSalarial SMALLINT,"
            glbSQL = glbSQL & "nrSequenciaFaixa SMALLINT,"
            glbSQL = glbSQL & "cdTipoProva SMALLINT,"
            glbSQL = glbSQL & "nrVagas Double,"
            glbSQL = glbSQL & "dtHomologacao DateTime,"
            glbSQL = glbSQL & "cdLeiDecreto Double,"
            glbSQL = glbSQL & "dtResultado DateTime,"
            glbSQL = glbSQL & "dsObs MEMO,"
            ' CdNivelCargo is NOT NULL because it is part of the primary key below.
            glbSQL = glbSQL & "CdNivelCargo SMALLINT NOT NULL,"

            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpTabelaExterna, glbPlataforma) Then
            End If

            'Cria Chaves
            glbSQL = "ALTER TABLE CONC_Cargo WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_CONC_Cargo PRIMARY KEY CLUSTERED"
            ' The key includes CdNivelCargo, so one cargo in a concurso can have several rows, one
            ' per level.
            glbSQL = glbSQL & "(cdTipoConcurso,cdNroAno,cdCargo,CdNivelCargo)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpTabelaExterna, glbPlataforma) Then
            End If
        End If

        ' The CREATE above already lists dtResultado. This block adds it only when the audit call
        ' returns False for that column.
        If Not AuditaBaseDados("GP", "CONC_Cargo", "dtResultado", " ", 0) Then
            glbSQL = "ALTER TABLE CONC_Cargo ADD COLUMN dtResultado " & " datetime"
            ' This call passes option 128, where the CREATE passed 0. A failure sets
            ' glbRelatorioCancelado.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpTabelaExterna, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Adds dsConteudoInformado as TEXT(20) to ImportacaoOrigemCampo when the audit call returns
    ''' False for it.
    ''' </summary>
    Private Sub Altera_Tabela_ImportacaoOrigemCampo()
        If Not AuditaBaseDados("GP", "ImportacaoOrigemCampo", "dsConteudoInformado", " ", 0) Then
            glbSQL = "ALTER TABLE ImportacaoOrigemCampo ADD COLUMN dsConteudoInformado " & " TEXT(20)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpTabelaExterna, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Widens the five document path columns of CONC_Concurso to VarChar(250). Each ALTER runs only
    ''' when the audit call with "A" and 250 returns False for that column.
    ''' </summary>
    Private Sub Altera_TamanhosCamposCaminhoArquivos()

        Try
            If Not AuditaBaseDados("GP", "CONC_Concurso", "dsCaminhoDocumentoDigital", "A", 250) Then

                glbSQL = "ALTER TABLE CONC_Concurso ALTER COLUMN dsCaminhoDocumentoDigital VarChar (250)"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpTabelaExterna, glbPlataforma) Then
                    glbRelatorioCancelado = True
                    ' Stops at the first failed ALTER after setting glbRelatorioCancelado. The
                    ' path columns checked after it are then left unchanged until a later run.
                    Exit Sub
                End If
            End If
            If Not AuditaBaseDados("GP", "CONC_Concurso", "dsCaminhoTextoLeiEspecial", "A", 250) Then

                glbSQL = "ALTER TABLE CONC_Concurso ALTER COLUMN dsCaminhoTextoLeiEspecial VarChar (250)"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpTabelaExterna, glbPlataforma) Then
                    glbRelatorioCancelado = True
                    Exit Sub
                End If
            End If
            If Not AuditaBaseDados("GP", "CONC_Concurso", "dsCaminhoTextoLeiLDO", "A", 250) Then

                glbSQL = "ALTER TABLE CONC_Concurso ALTER COLUMN dsCaminhoTextoLeiLDO VarChar (250)"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpTabelaExterna, glbPlataforma) Then
                    glbRelatorioCancelado = True
                    Exit Sub
                End If
            End If
            If Not AuditaBaseDados("GP", "CONC_Concurso", "dsCaminhoTextoLeiLOA", "A", 250) Then

                glbSQL = "ALTER TABLE CONC_Concurso ALTER COLUMN dsCaminhoTextoLeiLOA VarChar (250)"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpTabelaExterna, glbPlataforma) Then
                    glbRelatorioCancelado = True
                    Exit Sub
                End If
            End If
            If Not AuditaBaseDados("GP", "CONC_Concurso", "dsCaminhoTextoLeiPPA", "A", 250) Then

                glbSQL = "ALTER TABLE CONC_Concurso ALTER COLUMN dsCaminhoTextoLeiPPA VarChar (250)"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpTabelaExterna, glbPlataforma) Then
                    ' As the last step, this one only sets the flag. Nothing follows that an Exit
                    ' Sub would skip.
                    glbRelatorioCancelado = True
                End If
            End If

        Catch Excecao As Exception
            ' Any exception raised inside the Try is handed to supTrataErro with the Err object.
            ' No further columns are processed after it.
            supTrataErro(Err, Nothing)
        End Try

    End Sub

End Module
