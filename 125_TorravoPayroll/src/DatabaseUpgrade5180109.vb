' Upgrades the payroll databases to release 5180109 in a single run. AtualizaVersao5180109 opens
' one transaction, calls the schema and data steps below in a fixed order, and commits only after
' the release number has been stamped through both supAtualizaVersao and AtualizaVersaoEmpresa.
' Most schema steps first ask AuditaBaseDados_AuditaDB whether their table or column already
' exists, so running the upgrade again skips work that is already done. Every step builds its
' statement in the shared global glbSQL. Failures are reported through subTrataErro, which writes
' that buffer and the current Err to locFile. Such logged failures do not stop the run, while a
' False result from the three frequency-control functions, or from the version stamping, rolls
' everything back and sets glbRelatorioCancelado.
Imports SULibrary
Imports VBLibrary

Module DatabaseUpgrade5180109

    ''' <summary>
    ''' Runs every step of this release inside one outer transaction. The only paths out are the
    ''' commit after both version stamps succeed, or the rollback at L0. Steps that merely log a
    ''' failure through subTrataErro still let the run reach the commit. Only a runtime error, a
    ''' False from a frequency-control function, or a failed version stamp cancels the whole
    ''' release.
    ''' </summary>
    Public Sub AtualizaVersao5180109()

        '
        ' Esta função atualiza a versao do banco de dados GP
        ' A rotina compara a versão do banco corrente com a
        ' versão da VERSAO SQL no formato AAMMDDRR e executa
        ' cada rotina de atualização para cada release
        '
        '   18            01       09          00
        ' Ano 2018   Mês Jan   Dia 09   RELEASE 00( INICIAL )
        '

        Dim strSQL As String

        glbDtRef = LeDataReferencia()

        ' Any runtime error raised here or propagated from a called step jumps to L0 and rolls
        ' back the whole transaction. A step whose supExecutaSQL simply returns False does not
        ' raise, so it does not reach this handler.
        On Error GoTo L0

        ' Opens the outer transaction before the first step runs. The commit further down is the
        ' only commit this routine issues.
        supBeginTrans()

        ' The order of the steps matters. VI_Atualiza_eSocial_Parametros adds
        ' eSocial_Parametros.inAmbiente before VI_AlteraDataInicioESocial reads that column.
        ' VI_AcertosgEstadoNascimento_5180109 reads cdPaisNascimento before the country-code
        ' remapping further down changes it.
        subNovoTipoAvisoPrevio6()
        CriaColunaCnpjEFR()
        VI_Atualiza_eSocial_Parametros()
        VI_AdicionaCampoControleUnicoMatricula()
        CriaColunaDataAgendamentoFilaeSocial()
        CriaColunanrProcHistoricoAfastamento_5180109()
        VI_Historico_Reintegracao()
        VI_AcertosgEstadoNascimento_5180109()

        ' The result of funHabilitaeSocial selects the direction of the country-code remapping.
        ' When it returns True, code 1 is moved to 105. Otherwise any earlier remapping is
        ' reversed.
        If funHabilitaeSocial("SEMTAGESOCIAL", False) Then

            VI_AjustePaisTabelas()
        Else

            VI_DesfazAjustePaisTabelas_eSocial()

        End If

        VI_AcertaCampocdCid_5180109()
        VI_AjusteGrauDependencia_eSocial()
        VI_AlteraDataInicioESocial()
        CriaColunaIdProcessoFGTS()

        ' The three frequency-control functions are the only steps whose failure is checked here.
        ' Their tables are created only when missing, so on a database that already has all three,
        ' each returns True without running SQL.
        If Not Controle_de_Frequencia_Tipo_MOC() Then
            ' Rolls back immediately and then jumps to L0, which calls supRollback a second time
            ' and marks the run as cancelled.
            supRollback()
            GoTo L0
        End If

        If Not Controle_de_Frequencia_MOC() Then
            supRollback()
            GoTo L0
        End If

        If Not Controle_de_Frequencia_Ocorrencia_MOC() Then
            supRollback()
            GoTo L0
        End If

        '
        ' Salva versao corrente do banco de dados GP
        '
        If supAtualizaVersao(5180109, 5180109) Then

            ' The release number is stamped in two places, and both stamps must return True for
            ' the commit to happen. If either fails, control falls through to L0 and the whole
            ' release, stamps included, is rolled back.
            If AtualizaVersaoEmpresa(5180109, 5180109) Then

                supCommitTrans()

                Exit Sub

            End If

        End If

' This is the common failure exit, reached from the error handler, from the three
' frequency-control checks, and from a failed version stamp.
L0:
        supRollback()

        ' Set only on this failure path. The success path leaves the sub before this label without
        ' changing the flag.
        glbRelatorioCancelado = True


    End Sub


    ''' <summary>
    ''' Creates HISTORICO_REINTEGRACAO and fills it from Funcionario. Then, independently, widens
    ''' Funcionario.nrProcessoJudicialReintegracao. Each part has its own existence check, so on a
    ''' rerun either part can run without the other.
    ''' </summary>
    Private Sub VI_Historico_Reintegracao()
        Dim strSQL As String
        '
        ' Cria tabela histórico reintegração

        If Not AuditaBaseDados_AuditaDB("GP", "HISTORICO_REINTEGRACAO", "", "", 0) Then

            ' The table is created only when the audit reports it missing. Because of that, the
            ' copy below also runs only once, and a rerun cannot insert duplicate history rows.
            glbSQL = "CREATE TABLE HISTORICO_REINTEGRACAO ("
            glbSQL = glbSQL & " cdMatricula INTEGER NOT NULL ,"
            glbSQL = glbSQL & " sqContrato SMALLINT NOT NULL ,"

            glbSQL = glbSQL & " dtRescisao DATETIME, "
            glbSQL = glbSQL & " dtReintegracao DATETIME, "

            glbSQL = glbSQL & " cdTipoReintegracao INTEGER,"
            glbSQL = glbSQL & " nrProcessoJudicialReintegracao varchar(20), "
            glbSQL = glbSQL & " nrLeiAnistia INTEGER, "

            glbSQL = glbSQL & " inReintegracaoPagaJuizo INTEGER)"


            ' On failure the statement is logged and the sub returns, so the copy is not attempted
            ' against a table that was never created.
            If Not supExecutaSQL(glbSQL, 2 ^ 9, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Sub
            End If


            ' Copies one row per Funcionario row with a non-NULL dtReintegracao. When that row's
            ' dtRescisao is NULL, the latest dtRescisao in HISTORICORESCISAO for the same
            ' matrícula and contrato is used instead. For example, rescission dates in two history
            ' rows give the later one. With no history row, the value stays NULL.
            glbSQL = "INSERT INTO HISTORICO_REINTEGRACAO (cdMatricula, sqContrato,dtRescisao,dtReintegracao, cdTipoReintegracao, nrProcessoJudicialReintegracao, nrLeiAnistia, inReintegracaoPagaJuizo) "
            glbSQL = glbSQL & " SELECT cdMatricula, sqContrato, COALESCE(dtRescisao,(SELECT MAX(dtRescisao) FROM HISTORICORESCISAO WHERE cdMatricula = Funcionario.cdMatricula AND SqContrato = Funcionario.SqContrato)),dtReintegracao, cdTipoReintegracao, nrProcessoJudicialReintegracao, nrLeiAnistia, inReintegracaoPagaJuizo FROM Funcionario WHERE NOT dtReintegracao IS NULL"

            If Not supExecutaSQL(glbSQL, 2 ^ 9, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Sub
            End If

        End If

        ' This second check is independent of the table creation above. It runs on every upgrade,
        ' and it alters the column only when the audit with these arguments fails.
        If Not AuditaBaseDados_AuditaDB("GP", "Funcionario", "nrProcessoJudicialReintegracao", "A", 20) Then


            ' Any default constraint on the column is removed first, because SQL Server rejects
            ' ALTER COLUMN on a column that a default constraint depends on. If removal fails, the
            ' alter is not attempted.
            If Not RemoveConstraintDefault("Funcionario", "nrProcessoJudicialReintegracao", glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Sub
            End If

            ' Sets the column to VARCHAR(20) and makes it nullable. Existing values are kept.
            glbSQL = "ALTER TABLE FUNCIONARIO ALTER COLUMN nrProcessoJudicialReintegracao VARCHAR(20) NULL"

            If Not supExecutaSQL(glbSQL, 2 ^ 9, glbDatabaseEmpresaODBC) Then

                subTrataErro()

            End If

        End If

    End Sub

    ''' <summary>
    ''' Adds the nullable CNPJ_EFR column to EMPRESA when it is missing. Existing companies get
    ''' NULL. A failure is only logged, so the release can still commit without the column.
    ''' </summary>
    Private Sub CriaColunaCnpjEFR()
        Dim strSQL As String
        If Not AuditaBaseDados_AuditaDB("GP", "EMPRESA", "CNPJ_EFR", "", 0) Then


            glbSQL = "ALTER TABLE EMPRESA ADD CNPJ_EFR VARCHAR(14) NULL"

            If Not supExecutaSQL(glbSQL, 2 ^ 9, glbDatabaseEmpresaODBC) Then

                subTrataErro()

            End If

        End If
    End Sub

    ''' <summary>
    ''' Replaces every NULL cdCid in HistoricoAfastamento with a single space. There is no existence
    ''' check, because the update matches nothing once no NULLs remain, so it is harmless to repeat.
    ''' </summary>
    Public Sub VI_AcertaCampocdCid_5180109()


        glbSQL = "Update HistoricoAfastamento set cdCid = ' ' where cdCid IS NULL"
        ' The result is ignored, so a failure here is neither logged nor reported to the caller.
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

    End Sub

    ''' <summary>
    ''' Adds a nullable integer ID_PROCESSO_FGTS to HISTORICOFUNCIONARIOPROCESSO. Existing rows get
    ''' NULL. A failure is logged only.
    ''' </summary>
    Private Sub CriaColunaIdProcessoFGTS()
        Dim strSQL As String
        '
        ' ADICIONA COLUNA
        If Not AuditaBaseDados_AuditaDB("GP", "HISTORICOFUNCIONARIOPROCESSO", "ID_PROCESSO_FGTS", "", 0) Then

            glbSQL = "alter table HISTORICOFUNCIONARIOPROCESSO add ID_PROCESSO_FGTS int null"

            If Not supExecutaSQL(glbSQL, 2 ^ 9, glbDatabaseEmpresaODBC) Then
                subTrataErro()

            End If

        End If
    End Sub

    ''' <summary>
    ''' Adds NM_ACTIVE_DIRECTORY to Pessoa in the company database, then makes sure ParametrosGP
    ''' exists in the GPG database with its four columns. On an older ParametrosGP, each missing
    ''' column is added one at a time.
    ''' </summary>
    Private Sub VI_AdicionaCampoControleUnicoMatricula()
        Dim strSQL As String
        '
        ' ADICIONA CAMPO NM_ACTIVE_DIRECTORY NA TABELA DE Pessoa
        If Not AuditaBaseDados_AuditaDB("GP", "Pessoa", "NM_ACTIVE_DIRECTORY", "A", 50) Then

            glbSQL = "ALTER TABLE Pessoa ADD NM_ACTIVE_DIRECTORY VARCHAR(50) NULL"

            ' The results in this sub are not checked, so a failed ALTER or CREATE is neither
            ' logged nor propagated.
            supExecutaSQL(glbSQL, 2 ^ 7, glbDatabaseEmpresaODBC)

        End If
        ' ParametrosGP is audited under GPG and created through glbDataBaseODBC, not through the
        ' company connection used for Pessoa above.
        If Not AuditaBaseDados_AuditaDB("GPG", "ParametrosGP", "", "", 0) Then

            glbSQL = "CREATE TABLE ParametrosGP ("
            glbSQL = glbSQL & " AD_ADMIN varchar(256) NULL,"
            glbSQL = glbSQL & " AD_PWD varchar(256) NULL,"
            glbSQL = glbSQL & " AD_EMAIL varchar(256) NULL,"
            glbSQL = glbSQL & " IN_CTRL_UNICO_MATRICULAS INT)"

            supExecutaSQL(glbSQL, 2 ^ 7, glbDataBaseODBC)

        Else

            ' Reached only when ParametrosGP already exists. Each column is checked separately, so
            ' a partially upgraded table gains only the columns it lacks.
            If Not AuditaBaseDados_AuditaDB("GPG", "ParametrosGP", "AD_ADMIN", "A", 0) Then
                glbSQL = "ALTER TABLE ParametrosGP ADD AD_ADMIN VARCHAR(256) NULL "
                supExecutaSQL(glbSQL, 2 ^ 7, glbDataBaseODBC)
            End If

            If Not AuditaBaseDados_AuditaDB("GPG", "ParametrosGP", "AD_PWD", "A", 0) Then
                glbSQL = "ALTER TABLE ParametrosGP ADD AD_PWD VARCHAR(256) NULL "
                supExecutaSQL(glbSQL, 2 ^ 7, glbDataBaseODBC)
            End If

            If Not AuditaBaseDados_AuditaDB("GPG", "ParametrosGP", "AD_EMAIL", "A", 0) Then
                glbSQL = "ALTER TABLE ParametrosGP ADD AD_EMAIL VARCHAR(256) NULL "
                supExecutaSQL(glbSQL, 2 ^ 7, glbDataBaseODBC)
            End If

            If Not AuditaBaseDados_AuditaDB("GPG", "ParametrosGP", "IN_CTRL_UNICO_MATRICULAS", " ", 0) Then
                glbSQL = "ALTER TABLE ParametrosGP ADD IN_CTRL_UNICO_MATRICULAS INT"
                supExecutaSQL(glbSQL, 2 ^ 7, glbDataBaseODBC)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds DT_AGENDAMENTO to ESOCIAL_FILA in the GPG database. The ALTER is wrapped in its own
    ''' supBeginTrans, followed by supCommitTrans or supRollback depending on the result. A failure
    ''' is not logged.
    ''' </summary>
    Private Sub CriaColunaDataAgendamentoFilaeSocial()
        Dim strSQL As String
        '
        ' ADICIONA COLUNA
        If Not AuditaBaseDados_AuditaDB("GPG", "ESOCIAL_FILA", "DT_AGENDAMENTO", "", 0) Then
            supBeginTrans()

            glbSQL = "ALTER TABLE ESOCIAL_FILA ADD DT_AGENDAMENTO DATETIME"
            If supExecutaSQL(glbSQL, 2 ^ 9, glbDataBaseODBC) Then

                supCommitTrans()
            Else
                supRollback()

            End If

        End If
    End Sub

    ''' <summary>
    ''' Adds three columns to HistoricoAfastamento as a unit. Each is NOT NULL with a default, and
    ''' all are committed together or rolled back together.
    ''' </summary>
    Public Sub CriaColunanrProcHistoricoAfastamento_5180109()
        Dim strSQL As String
        ' Only the first of the three columns is audited. If nrProcJudBeneficio already exists,
        ' the other two are assumed present and nothing runs.
        If Not AuditaBaseDados_AuditaDB("GP", "HistoricoAfastamento", "nrProcJudBeneficio", "", 0) Then

            supBeginTrans()

            ' NOT NULL together with DEFAULT makes the database fill existing rows with the
            ' default: a single space here, and 0 for the two integer columns below. Without the
            ' default, the ALTER would fail on a table that already has rows.
            glbSQL = "ALTER TABLE HistoricoAfastamento ADD nrProcJudBeneficio varchar(21) NOT NULL DEFAULT ' '"

            If supExecutaSQL(glbSQL, 2 ^ 9, glbDatabaseEmpresaODBC) Then
                glbSQL = "ALTER TABLE HistoricoAfastamento ADD tpProcessoJudBeneficio INT NOT NULL DEFAULT 0"

                If supExecutaSQL(glbSQL, 2 ^ 9, glbDatabaseEmpresaODBC) Then
                    glbSQL = "ALTER TABLE HistoricoAfastamento ADD codMotAfasteSocialAnt INT NOT NULL DEFAULT 0"

                    If supExecutaSQL(glbSQL, 2 ^ 9, glbDatabaseEmpresaODBC) Then
                        supCommitTrans()

                        Exit Sub
                    End If
                End If
            End If
            ' Reached when any of the three ALTERs fails. The rollback undoes the columns added
            ' before the failing one.
            supRollback()
        End If
    End Sub

    ''' <summary>
    ''' Rewrites each Pessoa.sgEstadoNascimento that holds a numeric value with the two-letter code
    ''' returned by ProcuraUF for that person's birth country. Rows are fixed one at a time by
    ''' cdPessoa.
    ''' </summary>
    Public Sub VI_AcertosgEstadoNascimento_5180109()
        Dim Rst As DAORecordset
        Dim strSigla As String

        '
        ' Para pessoas do Brasil coloca o SgEstadoNascimento com sigla
        '

        glbSQL = "select sgEstadoNascimento,cdPessoa,nmPessoa,cdPaisNascimento from Pessoa where isnumeric(sgEstadoNascimento) > 0"
        ' Only rows whose value the SQL ISNUMERIC function accepts are selected. Rows that already
        ' hold letters are skipped, so a rerun touches only rows still numeric.
        supConsultaSQL(glbSQL, 0, glbDatabaseEmpresaODBC, Rst)
        Do While Not Rst.EOF
            ' ProcuraUF receives the country code and the numeric value, and its result is the
            ' replacement text.
            strSigla = ProcuraUF(Rst("cdPaisNascimento").Value, Rst("SgEstadoNascimento").Value)
            ' Only the first two characters of the result are stored, and any apostrophe is
            ' doubled so the SQL literal stays intact. For example, a three-character result keeps
            ' its first two characters. An empty result stores an empty string.
            glbSQL = "Update Pessoa set sgEstadoNascimento = '" & Replace(Mid(strSigla, 1, 2), "'", "''") & "'"
            glbSQL = glbSQL & " where cdPessoa = " & Rst("cdPessoa").Value
            ' A failed update is logged, and the loop continues with the next person.
            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then subTrataErro()
            Rst.MoveNext()
        Loop
        Rst.Close()
    End Sub
    ''' <summary>
    ''' Adds inAmbiente to eSocial_Parametros when it is missing. The audit is against GPG, but the
    ''' ALTER runs on glbDatabase.
    ''' </summary>
    Public Sub VI_Atualiza_eSocial_Parametros()
        '
        ' Adiciona coluna inAmbiente 
        '
        If Not AuditaBaseDados_AuditaDB("GPG", "eSocial_Parametros", "inAmbiente", " ", 0) Then
            ' NOT NULL DEFAULT 2 gives every existing parameter row the value 2. Those rows
            ' therefore do not meet the inAmbiente = 1 condition in VI_AlteraDataInicioESocial
            ' until someone changes them.
            glbSQL = "Alter table eSocial_Parametros add inAmbiente int not null default 2"
            If Not supExecutaSQL(glbSQL, 0, glbDatabase) Then
                ' Logs directly to locFile instead of through subTrataErro, and takes the message
                ' from ErrorToString.
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            End If

        End If
    End Sub

    ''' <summary>
    ''' Moves every reference to country code 1 over to 105 across the address and person tables. It
    ''' runs only when Pais has a row with code 105, and otherwise reverses the mapping instead.
    ''' POSICAOLOGRADOURO needs special handling when rows under 105 already occupy the same street
    ''' positions.
    ''' </summary>
    Public Sub VI_AjustePaisTabelas()
        Dim Rst As DAORecordset
        Dim Rst_Posicao As DAORecordset
        '
        ' Coloca cdis para pais que não aceitam Problema de carga
        '

        glbSQL = "select cdPais from Pais where cdPais = 105 "
        supConsultaSQL(glbSQL, 0, glbDatabaseEmpresaODBC, Rst)
        ' If code 105 is missing from Pais, the remapping is skipped and any earlier remapping is
        ' undone, so records keep a code that exists in Pais.
        If Rst.EOF Then
            VI_DesfazAjustePaisTabelas_eSocial()
            Exit Sub
        End If

        ' Each plain update moves one column from 1 to 105. A failure is logged, and the next
        ' table is still processed.
        glbSQL = "update UNIDADEFEDERACAO set cdPais = 105 where cdPais = 1"
        If Not supExecutaSQL(glbSQL, 2 ^ 7, glbDatabaseEmpresaODBC) Then subTrataErro()

        glbSQL = "update pessoa set cdPais = 105 where cdPais = 1"
        If Not supExecutaSQL(glbSQL, 2 ^ 7, glbDatabaseEmpresaODBC) Then subTrataErro()

        glbSQL = "update pessoa set cdPaisCarteira = 105 where cdPaisCarteira = 1"
        If Not supExecutaSQL(glbSQL, 2 ^ 7, glbDatabaseEmpresaODBC) Then subTrataErro()

        glbSQL = "update pessoa set cdPaisCartEleitor = 105 where cdPaisCartEleitor = 1"
        If Not supExecutaSQL(glbSQL, 2 ^ 7, glbDatabaseEmpresaODBC) Then subTrataErro()

        glbSQL = "update pessoa set cdPaisCartReservista = 105 where cdPaisCartReservista = 1"
        If Not supExecutaSQL(glbSQL, 2 ^ 7, glbDatabaseEmpresaODBC) Then subTrataErro()

        glbSQL = "update pessoa set cdPaisIdentidade = 105 where cdPaisIdentidade = 1"
        If Not supExecutaSQL(glbSQL, 2 ^ 7, glbDatabaseEmpresaODBC) Then subTrataErro()

        glbSQL = "update pessoa set cdPaisNascimento  = 105 where cdPaisNascimento  = 1"
        If Not supExecutaSQL(glbSQL, 2 ^ 7, glbDatabaseEmpresaODBC) Then subTrataErro()

        glbSQL = "update LOGRADOURO set cdPais = 105 where cdPais = 1"
        If Not supExecutaSQL(glbSQL, 2 ^ 7, glbDatabaseEmpresaODBC) Then subTrataErro()

        ' A BAIRRO row stays under code 1 when a row with the same cdBairro and cdMunicipio
        ' already exists under 105. Only rows without such a twin move.
        glbSQL = "update BAIRRO set cdPais = 105 where cdPais = 1 and not exists (SELECT 1 FROM Bairro B2 WHERE B2.cdBairro = BAIRRO.cdBairro AND B2.cdMunicipio = BAIRRO.cdMunicipio AND B2.cdPais = 105)"
        If Not supExecutaSQL(glbSQL, 2 ^ 7, glbDatabaseEmpresaODBC) Then subTrataErro()

        glbSQL = "update BENEFICIARIO set cdPais = 105 where cdPais = 1"
        If Not supExecutaSQL(glbSQL, 2 ^ 7, glbDatabaseEmpresaODBC) Then subTrataErro()

        glbSQL = "update POSICAOLOGRADOURO set cdPais = 105 where cdPais = 1"
        ' Everything up to the end of this If runs only when the plain update of POSICAOLOGRADOURO
        ' fails. It then merges the code-1 rows into the code-105 rows one pair at a time.
        If Not supExecutaSQL(glbSQL, 2 ^ 7, glbDatabaseEmpresaODBC) Then

            '
            ' Apaga Posições existentes iguais antes de redefinir se existir
            '
            glbSQL = "Delete B "
            ' Deletes each code-1 row (B) that exactly duplicates a code-105 row (A) on UF,
            ' município, logradouro, segment, bairro and logradouro type, because the remapped row
            ' would add nothing new.
            glbSQL = glbSQL & " FROM POSICAOLOGRADOURO A"
            glbSQL = glbSQL & " INNER JOIN POSICAOLOGRADOURO B ON (A.cdUF = B.cdUF AND A.cdMunicipio =  B.cdMunicipio "
            glbSQL = glbSQL & "                                    AND A.CDLOGRADOURO = B.cdLogradouro AND A.nrSegmento = B.nrSegmento )"
            glbSQL = glbSQL & " Where A.cdPais = 105 And B.cdPais = 1"
            glbSQL = glbSQL & " AND A.cdBairro = B.cdBairro"
            glbSQL = glbSQL & " AND A.cdTipoLogradouro  = B.cdTipoLogradouro"
            If Not supExecutaSQL(glbSQL, 2 ^ 7, glbDatabaseEmpresaODBC) Then subTrataErro()
            '
            ' Cria posições com segmentos diferentes se algum dado for alterado
            '
            glbSQL = "SELECT A.CDPAIS AS ACDPAIS,"
            ' Lists the remaining pairs on the same UF, município and logradouro whose code-1 row
            ' differs from the code-105 row in bairro, logradouro type or segment number. This
            ' list is read once, before any row in it is changed.
            glbSQL = glbSQL & " A.CDUF AS ACDUF,"
            glbSQL = glbSQL & " A.CDMUNICIPIO AS ACDMUNICIPIO,"
            glbSQL = glbSQL & " A.CDlOGRADOURO AS ACDLOGRADOURO,"
            glbSQL = glbSQL & " A.NRSEGMENTO AS ANRSEGMENTO,"
            glbSQL = glbSQL & " A.dsSegmento  AS ADSSEGMENTO,"
            glbSQL = glbSQL & " A.CDTIPOLOGRADOURO AS ACDTIPOLOGRADOURO,"
            glbSQL = glbSQL & " A.CDBAIRRO AS ACDBAIRRO,"
            glbSQL = glbSQL & " A.CDCEP AS ACDCEP,"
            '
            glbSQL = glbSQL & " B.CDPAIS AS BCDPAIS,"
            glbSQL = glbSQL & " B.CDUF AS BCDUF,"
            glbSQL = glbSQL & " B.CDMUNICIPIO AS BCDMUNICIPIO,"
            glbSQL = glbSQL & " B.CDlOGRADOURO AS BCDLOGRADOURO,"
            glbSQL = glbSQL & " B.NRSEGMENTO AS BNRSEGMENTO,"
            glbSQL = glbSQL & " B.dsSegmento  AS BDSSEGMENTO,"
            glbSQL = glbSQL & " B.CDTIPOLOGRADOURO AS BCDTIPOLOGRADOURO,"
            glbSQL = glbSQL & " B.CDBAIRRO AS BCDBAIRRO,"
            glbSQL = glbSQL & " B.CDCEP AS BCDCEP"
            glbSQL = glbSQL & " FROM POSICAOLOGRADOURO A"
            glbSQL = glbSQL & " INNER JOIN POSICAOLOGRADOURO B ON (A.cdUF = B.cdUF AND A.cdMunicipio =  B.cdMunicipio "
            glbSQL = glbSQL & "                                    AND A.CDLOGRADOURO = B.cdLogradouro )"
            glbSQL = glbSQL & " Where A.cdPais = 105 And B.cdPais = 1"
            glbSQL = glbSQL & " AND ( A.cdBairro <> B.cdBairro OR  A.cdTipoLogradouro  <> B.cdTipoLogradouro  OR A.nrSegmento <> B.nrSegmento)"
            If Not supConsultaSQL(glbSQL, 0, glbDatabaseEmpresaODBC, Rst_Posicao) Then subTrataErro()
            ' For each pair, the code-1 row is moved to 105 under a new segment number. The agency
            ' and transport addresses that pointed at its old key are then repointed.
            Do While Not Rst_Posicao.EOF
                Dim sgSegmento As Short
                ' Reset for every pair. A pair that matches none of the three cases below keeps 0.
                sgSegmento = 0
                ' Acha sequencia do segmento bairro diferente
                If (Rst_Posicao("AcdBairro").Value <> Rst_Posicao("BcdBairro").Value) And (Rst_Posicao("AcdTipoLogradouro").Value = Rst_Posicao("BcdTipoLogradouro").Value) And (Rst_Posicao("AnrSegmento").Value = Rst_Posicao("BnrSegmento").Value) Then
                    ' Case 1: only the bairro differs. The new segment is one above the highest
                    ' segment already stored for this street under A's country.
                    glbSQL = "SELECT top 1 A.nrSegmento"
                    glbSQL = glbSQL & " FROM POSICAOLOGRADOURO A"
                    glbSQL = glbSQL & " Where "
                    glbSQL = glbSQL & " A.cdPais =  " & Rst_Posicao("AcdPais").Value
                    glbSQL = glbSQL & " AND A.cdUF = " & Rst_Posicao("Acduf").Value
                    glbSQL = glbSQL & " AND A.cdMunicipio =" & Rst_Posicao("AcdMunicipio").Value
                    glbSQL = glbSQL & " and cdLogradouro = " & Rst_Posicao("AcdLogradouro").Value
                    glbSQL = glbSQL & " order by nrSegmento desc"
                    Dim Rst_Posicao_Segmento As DAORecordset
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetInstantaneo, glbPlataforma, Rst_Posicao_Segmento) Then subTrataErro()
                    ' Takes the highest existing segment plus one. For example, with segments 0, 1
                    ' and 2 stored, the new segment is 3. A later pair on the same street then
                    ' reads 3 and gets 4, because the previous update is already visible.
                    If Not Rst_Posicao_Segmento.EOF Then sgSegmento = Rst_Posicao_Segmento("nrSegmento").Value + 1
                    Rst_Posicao_Segmento.Close()

                    ' Moves the matched code-1 row to 105 under the new segment. The join on
                    ' segment ties it to the code-105 row it was paired with.
                    glbSQL = "UPDATE B set B.cdPais = 105, nrSegmento = " & sgSegmento
                    glbSQL = glbSQL & " FROM POSICAOLOGRADOURO A"
                    glbSQL = glbSQL & " INNER JOIN POSICAOLOGRADOURO B ON (A.cdUF = B.cdUF AND A.cdMunicipio =  B.cdMunicipio "
                    glbSQL = glbSQL & "                                    AND A.CDLOGRADOURO = B.cdLogradouro And A.nrSegmento = B.nrSegmento )"
                    glbSQL = glbSQL & " Where A.cdPais = 105 And B.cdPais =  " & Rst_Posicao("bcdPais").Value
                    glbSQL = glbSQL & " AND B.cdBairro = " & Rst_Posicao("BcdBairro").Value
                    glbSQL = glbSQL & " AND B.cdTipoLogradouro = " & Rst_Posicao("BcdTipoLogradouro").Value
                    glbSQL = glbSQL & " AND B.nrSegmento = " & Rst_Posicao("BnrSegmento").Value
                    If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then subTrataErro()

                ElseIf (Rst_Posicao("AcdBairro").Value = Rst_Posicao("BcdBairro").Value) And (Rst_Posicao("AcdTipoLogradouro").Value <> Rst_Posicao("BcdTipoLogradouro").Value) And (Rst_Posicao("AnrSegmento").Value = Rst_Posicao("BnrSegmento").Value) Then
                    ' Case 2: only the logradouro type differs. The highest segment is looked up
                    ' among rows that also have A's logradouro type.
                    glbSQL = "SELECT top 1 A.nrSegmento"
                    glbSQL = glbSQL & " FROM POSICAOLOGRADOURO A"
                    glbSQL = glbSQL & " Where "
                    glbSQL = glbSQL & " A.cdPais =  " & Rst_Posicao("AcdPais").Value
                    glbSQL = glbSQL & " AND A.cdUF = " & Rst_Posicao("Acduf").Value
                    glbSQL = glbSQL & " AND A.cdMunicipio =" & Rst_Posicao("AcdMunicipio").Value
                    glbSQL = glbSQL & " and cdLogradouro = " & Rst_Posicao("AcdLogradouro").Value
                    glbSQL = glbSQL & " and cdTipoLogradouro = " & Rst_Posicao("AcdTipoLogradouro").Value
                    glbSQL = glbSQL & " order by nrSegmento desc"
                    Dim Rst_Posicao_Segmento As DAORecordset
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetInstantaneo, glbPlataforma, Rst_Posicao_Segmento) Then subTrataErro()
                    If Not Rst_Posicao_Segmento.EOF Then sgSegmento = Rst_Posicao_Segmento("nrSegmento").Value + 1
                    Rst_Posicao_Segmento.Close()

                    glbSQL = "UPDATE B set B.cdPais = 105, nrSegmento = " & sgSegmento
                    glbSQL = glbSQL & " FROM POSICAOLOGRADOURO A"
                    glbSQL = glbSQL & " INNER JOIN POSICAOLOGRADOURO B ON (A.cdUF = B.cdUF AND A.cdMunicipio =  B.cdMunicipio "
                    glbSQL = glbSQL & "                                    AND A.CDLOGRADOURO = B.cdLogradouro AND A.nrSegmento = B.nrSegmento )"
                    glbSQL = glbSQL & " Where A.cdPais = 105 And B.cdPais = " & Rst_Posicao("bcdPais").Value
                    glbSQL = glbSQL & " AND B.cdBairro = " & Rst_Posicao("BcdBairro").Value
                    glbSQL = glbSQL & " AND B.cdTipoLogradouro = " & Rst_Posicao("BcdTipoLogradouro").Value
                    glbSQL = glbSQL & " AND B.nrSegmento = " & Rst_Posicao("BnrSegmento").Value
                    If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then subTrataErro()

                ElseIf (Rst_Posicao("AcdBairro").Value = Rst_Posicao("BcdBairro").Value) And (Rst_Posicao("AcdTipoLogradouro").Value = Rst_Posicao("BcdTipoLogradouro").Value) And (Rst_Posicao("AnrSegmento").Value <> Rst_Posicao("BnrSegmento").Value) Then
                    ' Case 3: only the segment number differs. The new number again comes from the
                    ' highest segment stored for the street.
                    sgSegmento = 0
                    glbSQL = "SELECT top 1 A.nrSegmento"
                    glbSQL = glbSQL & " FROM POSICAOLOGRADOURO A"
                    glbSQL = glbSQL & " Where "
                    glbSQL = glbSQL & " A.cdPais =  " & Rst_Posicao("AcdPais").Value
                    glbSQL = glbSQL & " AND A.cdUF = " & Rst_Posicao("Acduf").Value
                    glbSQL = glbSQL & " AND A.cdMunicipio =" & Rst_Posicao("AcdMunicipio").Value
                    glbSQL = glbSQL & " and cdLogradouro = " & Rst_Posicao("AcdLogradouro").Value
                    glbSQL = glbSQL & " order by nrSegmento desc"
                    Dim Rst_Posicao_Segmento As DAORecordset
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetInstantaneo, glbPlataforma, Rst_Posicao_Segmento) Then subTrataErro()
                    If Not Rst_Posicao_Segmento.EOF Then sgSegmento = Rst_Posicao_Segmento("nrSegmento").Value + 1
                    Rst_Posicao_Segmento.Close()
                    ' Corrige o segmento
                    glbSQL = "UPDATE B set B.cdPais = 105, nrSegmento = " & sgSegmento
                    glbSQL = glbSQL & " FROM POSICAOLOGRADOURO A"
                    glbSQL = glbSQL & " INNER JOIN POSICAOLOGRADOURO B ON (A.cdUF = B.cdUF AND A.cdMunicipio =  B.cdMunicipio "
                    ' Here the join ignores segment numbers, because the two rows differ only in
                    ' that field.
                    glbSQL = glbSQL & "                                    AND A.CDLOGRADOURO = B.cdLogradouro  )"
                    glbSQL = glbSQL & " Where A.cdPais = 105 And B.cdPais =  " & Rst_Posicao("bcdPais").Value
                    glbSQL = glbSQL & " AND B.cdBairro = " & Rst_Posicao("BcdBairro").Value
                    glbSQL = glbSQL & " AND B.cdTipoLogradouro = " & Rst_Posicao("BcdTipoLogradouro").Value
                    glbSQL = glbSQL & " AND B.nrSegmento = " & Rst_Posicao("BnrSegmento").Value
                    If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then subTrataErro()
                End If
                '
                ' Corrige a Posição incluindo segmento na mãe
                '
                glbSQL = "UPDATE B set B.cdPais = 105, nrSegmento = " & sgSegmento
                ' Repoints agency addresses that used the old code-1 key, including its old
                ' segment, to 105 and the new segment. This step runs for every pair, whichever
                ' case matched.
                glbSQL = glbSQL & " FROM ENDERECOAGENCIA B"
                glbSQL = glbSQL & " Where B.cdPais =  " & Rst_Posicao("bcdPais").Value
                glbSQL = glbSQL & " AND B.cdUf = " & Rst_Posicao("bcduf").Value
                glbSQL = glbSQL & " AND B.cdMunicipio = " & Rst_Posicao("BcdMunicipio").Value
                glbSQL = glbSQL & " AND B.cdBairro = " & Rst_Posicao("BcdBairro").Value
                glbSQL = glbSQL & " AND B.cdLogradouro = " & Rst_Posicao("BcdLogradouro").Value
                glbSQL = glbSQL & " AND B.nrSegmento = " & Rst_Posicao("BnrSegmento").Value
                If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then subTrataErro()


                ' Transport-company addresses are repointed the same way, so they keep referring
                ' to the moved street position.
                glbSQL = "UPDATE B set B.cdPais = 105, nrSegmento = " & sgSegmento
                glbSQL = glbSQL & " FROM ENDERECOEMPRESATRANSPORTE B"
                glbSQL = glbSQL & " Where B.cdPais =  " & Rst_Posicao("bcdPais").Value
                glbSQL = glbSQL & " AND B.cdUf = " & Rst_Posicao("bcduf").Value
                glbSQL = glbSQL & " AND B.cdMunicipio = " & Rst_Posicao("BcdMunicipio").Value
                glbSQL = glbSQL & " AND B.cdBairro = " & Rst_Posicao("BcdBairro").Value
                glbSQL = glbSQL & " AND B.cdLogradouro = " & Rst_Posicao("BcdLogradouro").Value
                glbSQL = glbSQL & " AND B.nrSegmento = " & Rst_Posicao("BnrSegmento").Value
                If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then subTrataErro()

                Rst_Posicao.MoveNext()
            Loop
        End If

        ' The remaining tables are remapped with plain updates, whether or not POSICAOLOGRADOURO
        ' needed the merge above.
        glbSQL = "update PPPCAT set cdPais = 105 where cdPais = 1"
        If Not supExecutaSQL(glbSQL, 2 ^ 7, glbDatabaseEmpresaODBC) Then subTrataErro()

        glbSQL = "update PPPCAT set cdPaisOC = 105 where cdPaisOC = 1"
        If Not supExecutaSQL(glbSQL, 2 ^ 7, glbDatabaseEmpresaODBC) Then subTrataErro()

        glbSQL = "update ENDERECOAGENCIA set cdPais = 105 where cdPais = 1"
        If Not supExecutaSQL(glbSQL, 2 ^ 7, glbDatabaseEmpresaODBC) Then subTrataErro()

        glbSQL = "update ENDERECOEMPRESATRANSPORTE set cdPais = 105 where cdPais = 1"
        If Not supExecutaSQL(glbSQL, 2 ^ 7, glbDatabaseEmpresaODBC) Then subTrataErro()

        glbSQL = "update ENTIDADEEXTERNA set cdPais = 105 where cdPais = 1"
        If Not supExecutaSQL(glbSQL, 2 ^ 7, glbDatabaseEmpresaODBC) Then subTrataErro()

        glbSQL = "update INSTALACAOBIRO set cdPais = 105 where cdPais = 1"
        If Not supExecutaSQL(glbSQL, 2 ^ 7, glbDatabaseEmpresaODBC) Then subTrataErro()

        glbSQL = "update RESPONSAVEL set cdPais = 105 where cdPais = 1"
        If Not supExecutaSQL(glbSQL, 2 ^ 7, glbDatabaseEmpresaODBC) Then subTrataErro()

        glbSQL = "update FILIAL set cdPais = 105 where cdPais = 1"
        If Not supExecutaSQL(glbSQL, 2 ^ 7, glbDatabaseEmpresaODBC) Then subTrataErro()

        glbSQL = "update SINDICATO set cdPais = 105 where cdPais = 1"
        If Not supExecutaSQL(glbSQL, 2 ^ 7, glbDatabaseEmpresaODBC) Then subTrataErro()
    End Sub

    ''' <summary>
    ''' Adds item 6 to the eSocial field 'tpavprevio' when that field does not have it yet. The
    ''' check joins eSocial_Campo to eSocial_CampoItem on the field's ID.
    ''' </summary>
    Private Sub subNovoTipoAvisoPrevio6()
        glbSQL = "SELECT eSocial_Campo.ID FROM eSocial_Campo inner join "
        glbSQL = glbSQL & " eSocial_CampoItem ON eSocial_CampoItem.ID_Campo = eSocial_Campo.ID "
        glbSQL = glbSQL & " where NM_CAMPO = 'tpavprevio'"
        glbSQL = glbSQL & " AND CD_ITEM = '6'"

        Dim Rst As DAORecordset
        supConsultaSQL(glbSQL, 0, glbDatabase, Rst)

        If Rst.EOF Then


            ' The new ID is the current maximum eSocial_CampoItem.ID plus one, so a maximum of 500
            ' gives 501. ID_CAMPO is looked up by the same field name. The item code and the
            ' display order are both set to 6.
            glbSQL = "INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, CD_ORDEM) VALUES ((select max(eSocial_CampoItem.ID) FROM eSocial_CampoItem) + 1, (select ID from eSocial_campo "
            glbSQL = glbSQL & " where NM_CAMPO = 'tpavprevio'), 6, 'Aviso prévio trabalhado decorrente de acordo entre empregado e empregador (art. 484-A, ""caput"", da CLT)', 6)"
            If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
                subTrataErro()
            End If

        End If

        ' The recordset is closed on both paths, whether or not the item was inserted.
        Rst.Close()
    End Sub

    ''' <summary>
    ''' Reverses VI_AjustePaisTabelas by moving every reference to code 105 back to 1. It runs only
    ''' when Pais has a row with code 1.
    ''' </summary>
    Public Sub VI_DesfazAjustePaisTabelas_eSocial()
        '
        ' Coloca cdis para pais que não aceitam Problema de carga
        '
        Dim Rst As DAORecordset
        glbSQL = "select cdPais from Pais where cdPais = 1 "
        supConsultaSQL(glbSQL, 0, glbDatabaseEmpresaODBC, Rst)

        ' Without a Pais row for code 1, nothing is changed.
        If Not Rst.EOF Then
            glbSQL = "update UNIDADEFEDERACAO set cdPais = 1 where cdPais = 105"
            If Not supExecutaSQL(glbSQL, 2 ^ 7, glbDatabaseEmpresaODBC) Then subTrataErro()

            glbSQL = "update pessoa set cdPais = 1 where cdPais = 105"
            If Not supExecutaSQL(glbSQL, 2 ^ 7, glbDatabaseEmpresaODBC) Then subTrataErro()

            glbSQL = "update pessoa set cdPaisCarteira = 1 where cdPaisCarteira = 105"
            If Not supExecutaSQL(glbSQL, 2 ^ 7, glbDatabaseEmpresaODBC) Then subTrataErro()

            glbSQL = "update pessoa set cdPaisCartEleitor = 1 where cdPaisCartEleitor = 105"
            If Not supExecutaSQL(glbSQL, 2 ^ 7, glbDatabaseEmpresaODBC) Then subTrataErro()

            glbSQL = "update pessoa set cdPaisCartReservista = 1 where cdPaisCartReservista = 105"
            If Not supExecutaSQL(glbSQL, 2 ^ 7, glbDatabaseEmpresaODBC) Then subTrataErro()

            glbSQL = "update pessoa set cdPaisIdentidade = 1 where cdPaisIdentidade = 105"
            If Not supExecutaSQL(glbSQL, 2 ^ 7, glbDatabaseEmpresaODBC) Then subTrataErro()

            glbSQL = "update pessoa set cdPaisNascimento  = 1 where cdPaisNascimento  = 105"
            If Not supExecutaSQL(glbSQL, 2 ^ 7, glbDatabaseEmpresaODBC) Then subTrataErro()

            glbSQL = "update LOGRADOURO set cdPais = 1 where cdPais = 105"
            If Not supExecutaSQL(glbSQL, 2 ^ 7, glbDatabaseEmpresaODBC) Then subTrataErro()

            ' BAIRRO and POSICAOLOGRADOURO are moved back with plain updates here. A failure is
            ' logged, and the remaining tables are still processed.
            glbSQL = "update BAIRRO set cdPais = 1 where cdPais = 105"
            If Not supExecutaSQL(glbSQL, 2 ^ 7, glbDatabaseEmpresaODBC) Then subTrataErro()

            glbSQL = "update BENEFICIARIO set cdPais = 1 where cdPais = 105"
            If Not supExecutaSQL(glbSQL, 2 ^ 7, glbDatabaseEmpresaODBC) Then subTrataErro()

            glbSQL = "update POSICAOLOGRADOURO set cdPais = 1 where cdPais = 105"
            If Not supExecutaSQL(glbSQL, 2 ^ 7, glbDatabaseEmpresaODBC) Then subTrataErro()

            glbSQL = "update PPPCAT set cdPais = 1 where cdPais = 105"
            If Not supExecutaSQL(glbSQL, 2 ^ 7, glbDatabaseEmpresaODBC) Then subTrataErro()

            glbSQL = "update PPPCAT set cdPaisOC = 1 where cdPaisOC = 105"
            If Not supExecutaSQL(glbSQL, 2 ^ 7, glbDatabaseEmpresaODBC) Then subTrataErro()

            glbSQL = "update ENDERECOAGENCIA set cdPais = 1 where cdPais = 105"
            If Not supExecutaSQL(glbSQL, 2 ^ 7, glbDatabaseEmpresaODBC) Then subTrataErro()

            glbSQL = "update ENDERECOEMPRESATRANSPORTE set cdPais = 1 where cdPais = 105"
            If Not supExecutaSQL(glbSQL, 2 ^ 7, glbDatabaseEmpresaODBC) Then subTrataErro()

            glbSQL = "update ENTIDADEEXTERNA set cdPais = 1 where cdPais = 105"
            If Not supExecutaSQL(glbSQL, 2 ^ 7, glbDatabaseEmpresaODBC) Then subTrataErro()

            glbSQL = "update INSTALACAOBIRO set cdPais = 1 where cdPais = 105"
            If Not supExecutaSQL(glbSQL, 2 ^ 7, glbDatabaseEmpresaODBC) Then subTrataErro()

            glbSQL = "update RESPONSAVEL set cdPais = 1 where cdPais = 105"
            If Not supExecutaSQL(glbSQL, 2 ^ 7, glbDatabaseEmpresaODBC) Then subTrataErro()

            glbSQL = "update FILIAL set cdPais = 1 where cdPais = 105"
            If Not supExecutaSQL(glbSQL, 2 ^ 7, glbDatabaseEmpresaODBC) Then subTrataErro()

            glbSQL = "update SINDICATO set cdPais = 1 where cdPais = 105"
            If Not supExecutaSQL(glbSQL, 2 ^ 7, glbDatabaseEmpresaODBC) Then subTrataErro()
        End If
    End Sub


    ''' <summary>
    ''' Changes the item code of eSocial_CampoItem 72011 from '9' to '09'. The row is checked first,
    ''' so after the change the condition no longer matches and a rerun does nothing.
    ''' </summary>
    Public Sub VI_AjusteGrauDependencia_eSocial()

        glbSQL = "select top 1 * from  eSocial_CampoItem where id = 72011 and cd_item = '9'"
        Dim Rst As DAORecordset
        supConsultaSQL(glbSQL, 0, glbDataBaseODBC, Rst)
        If Not Rst.EOF Then
            glbSQL = "update eSocial_CampoItem set cd_item = '09' where  id = 72011"
            If Not supExecutaSQL(glbSQL, 2 ^ 7, glbDataBaseODBC) Then subTrataErro()
        End If


    End Sub
    ''' <summary>
    ''' For the current company (glbCdEmpresa), this sets the DataInicioValidadeCargaInicial entry
    ''' of eSocial_Parametros_Extrator to a fixed value. It does so only when the company's matching
    ''' eSocial parameter row has inAmbiente = 1.
    ''' </summary>
    Private Sub VI_AlteraDataInicioESocial()

        glbSQL = "SELECT inAmbiente "
        glbSQL = glbSQL & " FROM GPview_esocial_empresa EE"
        glbSQL = glbSQL & "  INNER JOIN esocial_parametros EP On((EP.tpInscricao = EE.TpInscricao) AND(EP.nrInscricao = EE.nrInscricao))"
        glbSQL = glbSQL & " Where cdEmpresa = " & glbCdEmpresa
        Dim Rst_FUNC As DAORecordset
        ' A failed query ends the sub without logging, and the rest of the upgrade continues.
        If Not supConsultaSQL(glbSQL, 0, glbDatabase, Rst_FUNC) Then
            Exit Sub
        End If
        If Not Rst_FUNC.EOF Then

            ' Only the first matching parameter row is examined. Any value other than 1, including
            ' the default 2 added earlier in this release, leaves the setting unchanged.
            If Rst_FUNC("inAmbiente").Value = 1 Then

                ' This audit result is compared with 0, unlike the other calls, which test it with
                ' Not. The update runs only when eSocial_Parametros_Extrator exists.
                If AuditaBaseDados_AuditaDB("GPG", "eSocial_Parametros_Extrator", "", "", 0) <> 0 Then


                    glbSQL = "SELECT * FROM eSocial_Parametros_Extrator WHERE CHAVE = 'DataInicioValidadeCargaInicial' "

                    Dim Rst_eSocial_Parametros_Extrator As DAORecordset

                    If supConsultaSQL(glbSQL, 2 ^ 9, glbDataBaseODBC, Rst_eSocial_Parametros_Extrator) Then

                        ' The update is issued only when the key row already exists. The entry is
                        ' never inserted.
                        If Rst_eSocial_Parametros_Extrator.RecordCount > 0 Then

                            glbSQL = "update eSocial_Parametros_Extrator SET Valor = '16/07/2018' WHERE CHAVE = 'DataInicioValidadeCargaInicial'"

                            If Not supExecutaSQL(glbSQL, 2 ^ 9, glbDatabase) Then
                                subTrataErro()
                            End If

                        End If

                    End If

                End If

            End If
        End If

    End Sub


    ''' <summary>
    ''' Makes sure CONTROLE_FREQUENCIA exists with its unique index. It returns True when the table
    ''' was already there or was created successfully. On False, AtualizaVersao5180109 rolls back
    ''' the whole release.
    ''' </summary>
    Private Function Controle_de_Frequencia_MOC() As Boolean

        Controle_de_Frequencia_MOC = False

        If Not AuditaBaseDados_AuditaDB("GP", "CONTROLE_FREQUENCIA", "", "", 0) Then

            glbSQL = " CREATE TABLE CONTROLE_FREQUENCIA ("
            glbSQL = glbSQL & " ID BIGINT IDENTITY(1, 1) NOT NULL,"
            glbSQL = glbSQL & " DT_COMPETENCIA DATETIME NOT NULL,"
            glbSQL = glbSQL & " CD_MATRICULA INT NOT NULL,"
            glbSQL = glbSQL & " SQ_CONTRATO SMALLINT NOT NULL,"
            glbSQL = glbSQL & " DT_INCLUSAO DATETIME,"
            glbSQL = glbSQL & " DT_GRAVACAO DATETIME,"
            glbSQL = glbSQL & " IN_STATUS SMALLINT NULL,"
            glbSQL = glbSQL & " CD_USUARIO SMALLINT NULL,"
            glbSQL = glbSQL & " NM_USUARIO VARCHAR(50) NULL,"
            glbSQL = glbSQL & " PRIMARY KEY(ID))"

            If Not supExecutaSQL(glbSQL, 2 ^ 9, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

            ' Allows at most one row per competência, matrícula and contrato. The index is created
            ' only together with the table, so an existing table is not checked for it.
            glbSQL = "CREATE UNIQUE INDEX UX_CONTROLE_FREQUENCIA ON CONTROLE_FREQUENCIA (DT_COMPETENCIA,CD_MATRICULA,SQ_CONTRATO)"

            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

        End If

        Controle_de_Frequencia_MOC = True

    End Function


    ''' <summary>
    ''' Makes sure CONTROLE_FREQUENCIA_OCORRENCIA exists. It returns False only when creating the
    ''' table fails, which cancels the release.
    ''' </summary>
    Private Function Controle_de_Frequencia_Ocorrencia_MOC() As Boolean

        Controle_de_Frequencia_Ocorrencia_MOC = False

        If Not AuditaBaseDados_AuditaDB("GP", "CONTROLE_FREQUENCIA_OCORRENCIA", "", "", 0) Then


            glbSQL = "CREATE TABLE CONTROLE_FREQUENCIA_OCORRENCIA ("
            glbSQL = glbSQL & " ID BIGINT IDENTITY(1, 1) NOT NULL,"
            glbSQL = glbSQL & " CD_MATRICULA INT NOT NULL,"
            glbSQL = glbSQL & " SQ_CONTRATO SMALLINT NOT NULL,"
            glbSQL = glbSQL & " ID_TIPO INT NOT NULL,"
            glbSQL = glbSQL & " DT_INCLUSAO DATETIME NOT NULL,"
            glbSQL = glbSQL & " DS_OBSERVACAO VARCHAR(500),"
            glbSQL = glbSQL & " DT_INICIO DATETIME,"
            glbSQL = glbSQL & " DT_FIM DATETIME,"
            glbSQL = glbSQL & " IN_CONTRA_CHEQUE SMALLINT,"
            glbSQL = glbSQL & " DT_COMPETENCIA DATETIME,"
            glbSQL = glbSQL & " DT_GRAVACAO DATETIME,"
            glbSQL = glbSQL & " CD_USUARIO SMALLINT NULL,"
            glbSQL = glbSQL & " NM_USUARIO VARCHAR(50) NULL,"
            glbSQL = glbSQL & " PRIMARY KEY(ID))"

            If Not supExecutaSQL(glbSQL, 2 ^ 9, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

        End If

        Controle_de_Frequencia_Ocorrencia_MOC = True

    End Function

    ''' <summary>
    ''' Creates CONTROLE_FREQUENCIA_TIPO and seeds its eight types. It returns False if the table or
    ''' any seed row fails. The upgrade runs it before the other two frequency-control functions.
    ''' </summary>
    Private Function Controle_de_Frequencia_Tipo_MOC() As Boolean

        Controle_de_Frequencia_Tipo_MOC = False

        If Not AuditaBaseDados_AuditaDB("GP", "CONTROLE_FREQUENCIA_TIPO", "", "", 0) Then

            glbSQL = "CREATE TABLE CONTROLE_FREQUENCIA_TIPO ("
            ' The ID is not an identity column, so every seed row below supplies its ID
            ' explicitly, from 1 to 8.
            glbSQL = glbSQL & " ID INT NOT NULL,"
            glbSQL = glbSQL & " DS_TIPO VARCHAR(30) NOT NULL,"
            glbSQL = glbSQL & " IN_BLOQUEIA_PGTO SMALLINT,"
            glbSQL = glbSQL & " PRIMARY KEY(ID))"

            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

            ' Seed rows are inserted only when the table has just been created, so a rerun cannot
            ' collide with existing primary keys. Type 1 is the only seeded type with
            ' IN_BLOQUEIA_PGTO set to 1.
            glbSQL = "INSERT INTO CONTROLE_FREQUENCIA_TIPO (ID, DS_TIPO, IN_BLOQUEIA_PGTO) VALUES (1,'Bloqueia Pagamento', 1)"

            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

            glbSQL = "INSERT INTO CONTROLE_FREQUENCIA_TIPO (ID, DS_TIPO, IN_BLOQUEIA_PGTO) VALUES (2,'Outros', 0)"

            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

            glbSQL = "INSERT INTO CONTROLE_FREQUENCIA_TIPO (ID, DS_TIPO, IN_BLOQUEIA_PGTO) VALUES (3,'Pagamento Zerado', 0)"

            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

            glbSQL = "INSERT INTO CONTROLE_FREQUENCIA_TIPO (ID, DS_TIPO, IN_BLOQUEIA_PGTO) VALUES (4,'Gozo de Férias', 0)"

            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

            glbSQL = "INSERT INTO CONTROLE_FREQUENCIA_TIPO (ID, DS_TIPO, IN_BLOQUEIA_PGTO) VALUES (5,'Zera DIRF 2016', 0)"

            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

            glbSQL = "INSERT INTO CONTROLE_FREQUENCIA_TIPO (ID, DS_TIPO, IN_BLOQUEIA_PGTO) VALUES (6,'Pagamento Faltoso', 0)"

            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

            glbSQL = "INSERT INTO CONTROLE_FREQUENCIA_TIPO (ID, DS_TIPO, IN_BLOQUEIA_PGTO) VALUES (7,'Verificado após Fechamento', 0)"

            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

            glbSQL = "INSERT INTO CONTROLE_FREQUENCIA_TIPO (ID, DS_TIPO, IN_BLOQUEIA_PGTO) VALUES (8,'Pagamento Indevido', 0)"

            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Function
            End If

        End If

        Controle_de_Frequencia_Tipo_MOC = True

    End Function

    ''' <summary>
    ''' Writes the current glbSQL and the current Err number and description to locFile. It neither
    ''' raises nor returns a status, so callers decide whether to stop. Because glbSQL is shared,
    ''' the statement logged is the last one assigned before the call.
    ''' </summary>
    Private Sub subTrataErro()

        FilePrintLine6(locFile, glbSQL)
        FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & Err.Description)

    End Sub

End Module
