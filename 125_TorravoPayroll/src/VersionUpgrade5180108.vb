' Upgrades a payroll database to version 5180108. AtualizaVersao5180108 opens one transaction and
' runs the eSocial update and table population for layout "02.04.02". It then runs a fixed
' sequence of schema additions and data corrections, records the new version, and commits; on
' failure it rolls back and sets glbRelatorioCancelado. Each schema step first asks
' AuditaBaseDados_AuditaDB whether the table or column is there, so a second run skips what
' already exists. Every step shares glbSQL, which subTrataErro writes to the log through locFile,
' and the module-level locID carries the running diagnostic ID from zzzAjustaTabelaDiagnostico
' into zzzInsere_Diagnostico.
Imports SULibrary
Imports VBLibrary

Module VersionUpgrade5180108

    ''' <summary>
    ''' Last ID written to ESOCIAL_DIAGNOSTICO. It is reset to 0, seeded from the table's current
    ''' max(id), and incremented before every insert, so it must not be touched between those
    ''' inserts.
    ''' </summary>
    Private locID As Integer

    ''' <summary>
    ''' Works on the company database. A failed update is only logged, and the caller carries on
    ''' with the next step.
    ''' </summary>
    Public Sub VI_AcertaCampocdCid_5180108()

        ' Preenche com branco o campo cdCid da Tabela HistoricoAfastamento
        ' Em alguns casos, a procedure de migração não preenche o campo meio que criado

        glbSQL = "Update HistoricoAfastamento set cdCid = ' ' where cdCid is null"

        ' No exit or jump on failure, so AtualizaVersao5180108 still reaches its commit even when
        ' this update did not run.
        If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
            Call subTrataErro()
        End If

    End Sub

    ''' <summary>
    ''' Only rows whose birth-state field holds a number are touched. Each is resolved with its
    ''' birth country through modComum.ProcuraUF and written back one person at a time.
    ''' </summary>
    Public Sub VI_AcertosgEstadoNascimento_5180108()
        ' Preenche com a sigla do Estado corretamente a partir do nome preenchido no campo sgEstadoNascimento
        ' Em alguns casos, a procedure de migração não encontra o estado pois o nome está incorreto
        ' Atualiza na tabela Pessoa

        Dim sgEst As String
        Dim snp As DAORecordset

        sgEst = ""

        ' isnumeric(...) > 0 keeps only rows where sgEstadoNascimento parses as a number, so rows
        ' already holding letters are never rewritten.
        glbSQL = "select sgEstadoNascimento,cdPessoa,nmPessoa,cdPaisNascimento from Pessoa where isnumeric(sgEstadoNascimento) > 0"

        ' If the query cannot be opened, the routine returns without logging and without updating
        ' anything.
        If Not supConsultaSQL(glbSQL, 0, glbDatabaseEmpresaODBC, snp) Then
            Exit Sub
        End If

        Do While Not snp.EOF
            sgEst = modComum.ProcuraUF(snp!cdPaisNascimento.Value, snp!SgEstadoNascimento.Value)
            ' Mid$(sgEst, 1, 2) keeps at most the first two characters of the lookup result, and
            ' quotes are doubled to keep the SQL literal valid. For example, a four-character
            ' result "ABCD" is stored as "AB", and an empty result stores ''.
            glbSQL = "Update Pessoa set sgEstadoNascimento = '" & Replace(Mid$(sgEst, 1, 2), "'", "''") & "'"
            ' cdPessoa is appended without quotes, so the key is treated as numeric.
            glbSQL = glbSQL & " where cdPessoa = " & snp!cdPessoa.Value

            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
            End If

            ' Advancing the cursor is what ends the loop; without it the same row would be updated
            ' forever.
            snp.MoveNext()
        Loop

        snp.Close()
    End Sub
    ''' <summary>
    ''' Adds inAmbiente to eSocial_Parametros through glbDatabase rather than an ODBC handle.
    ''' Because the column is NOT NULL DEFAULT 2, rows that already exist get 2. A failure is logged
    ''' but not propagated.
    ''' </summary>
    Public Sub Atualiza_eSocial_Parametros()

        If Not AuditaBaseDados_AuditaDB("GPG", "eSocial_Parametros", "inAmbiente", " ") Then
            glbSQL = "Alter table eSocial_Parametros add inAmbiente int not null default 2"

            If Not supExecutaSQL(glbSQL, 0, glbDatabase) Then
                Call subTrataErro()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Order matters here. The eSocial objects run first, then the column helpers, then the
    ''' diagnostic reload and data fixes. The version is stamped last, so a database reaches 5180108
    ''' only after all checked steps succeed.
    ''' </summary>
    Public Sub AtualizaVersao5180108()

        Dim lcl_eSocial As clsNotificador

        ' This runs before On Error is set, so an exception from LeDataReferencia goes to the
        ' caller instead of to TrataErro, and no transaction is open yet.
        glbDtRef = LeDataReferencia()
        On Error GoTo TrataErro

        ' Every step below runs inside this transaction unless it manages its own.
        supBeginTrans()

        lcl_eSocial = New clsNotificador

        Dim objAtualizaGPG As clseSocialAtualiza = New clseSocialAtualiza()

        ' On failure the object's own ErrSql and error details are logged, not glbSQL, and the
        ' jump skips the version stamp.
        If Not objAtualizaGPG.Atualiza_eSocial(lcl_eSocial, "02.04.02") Then
            VB6FileMethods.FilePrintLine6(locFile, objAtualizaGPG.ErrSql)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & objAtualizaGPG.ErrNumber & " - " & objAtualizaGPG.ErrDescription)
            GoTo TrataErro
        End If

        Dim objClsEstrutura = New clseSocialEstrutura
        ' subTrataErro logs the current glbSQL and Err state before the rollback.
        If Not objClsEstrutura.PopulaTabela("02.04.02") Then
            Call subTrataErro()
            GoTo TrataErro
        End If

        ' CriaColunaDataAgendamentoFilaeSocial and AddLeaveJudicialProcessColumns call
        ' supBeginTrans and then commit or roll back themselves while this outer transaction is
        ' still open. None of these three helpers reports failure back here.
        Call CriaColunaDataAgendamentoFilaeSocial()
        Call AddLeaveJudicialProcessColumns()
        Call CriaColunacdCategoriaTrabalhador_eSocial()

        '################################################################################################################
        '###                     DIAGNÓSTICO
        '################################################################################################################
        ' Correção de base para a versão 17.3.1
        ' Alguns clientes que migraram versão recentemente, estavam com eSocial_Diagnostico_Usuario_Conteudo inconsistente
        ' Para não perder as informações, optamos por garantir que os scripts foram processados uma única vez.
        ' Essa verificação eta na procedure de migração para versões anteriores.
        ' As validações serão refeitas ao acessar a tela de diagnóstico.

        locID = 0
        ' Rebuilds the type-2 diagnostic rows once. locID was cleared just above and is reseeded
        ' inside.
        Call zzzAjustaTabelaDiagnostico()

        Call CriaColuna_Deslig_indCumprParc_eSocial()

        Call VI_AdicionaCampoControleUnicoMatricula()
        Call Atualiza_eSocial_Parametros()

        ' Both data corrections only log their failures, so they cannot cancel the upgrade.
        VI_AcertosgEstadoNascimento_5180108()

        VI_AcertaCampocdCid_5180108()

        ' The same number is passed twice to each version routine. The general record is updated
        ' first and then the company record, and either failure rolls everything back.
        If Not supAtualizaVersao(5180108, 5180108) Then
            GoTo TrataErro
        End If

        If Not AtualizaVersaoEmpresa(5180108, 5180108) Then
            GoTo TrataErro
        End If

        ' Commit is reached only when the eSocial update, table population and both version stamps
        ' succeeded.
        supCommitTrans()

        Exit Sub

' Reached by the explicit GoTo statements and by any runtime error raised after On Error was set.
' glbRelatorioCancelado is left True for the caller to inspect.
TrataErro:

        Call supRollback()
        glbRelatorioCancelado = True

    End Sub

    ''' <summary>
    ''' Pessoa lives in the company database (checked as "GP" and run through
    ''' glbDatabaseEmpresaODBC), while ParametrosGP lives in the general one ("GPG",
    ''' glbDataBaseODBC). The results of supExecutaSQL are ignored throughout.
    ''' </summary>
    Private Sub VI_AdicionaCampoControleUnicoMatricula()
        If Not AuditaBaseDados_AuditaDB("GP", "Pessoa", "NM_ACTIVE_DIRECTORY", "A", 50) Then

            glbSQL = "ALTER TABLE Pessoa" &
                    " ADD NM_ACTIVE_DIRECTORY" &
                    " VARCHAR(50) NULL"

            Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        End If

        ' With an empty column name the check is on the table itself; when it returns False the
        ' table is created with all four columns at once.
        If Not AuditaBaseDados_AuditaDB("GPG", "ParametrosGP", "", "") Then

            glbSQL = "CREATE TABLE ParametrosGP ("
            glbSQL &= " AD_ADMIN varchar(256) NULL,"
            glbSQL &= " AD_PWD varchar(256) NULL,"
            glbSQL &= " AD_EMAIL varchar(256) NULL,"
            glbSQL &= " IN_CTRL_UNICO_MATRICULAS INT)"

            Call supExecutaSQL(glbSQL, 128, glbDataBaseODBC)
        Else

            If Not AuditaBaseDados_AuditaDB("GPG", "ParametrosGP", "AD_ADMIN", "A") Then
                glbSQL = "ALTER TABLE ParametrosGP" &
                        " ADD AD_ADMIN" &
                        " VARCHAR(256) NULL "

                Call supExecutaSQL(glbSQL, 128, glbDataBaseODBC)
            End If

            If Not AuditaBaseDados_AuditaDB("GPG", "ParametrosGP", "AD_PWD", "A") Then
                glbSQL = "ALTER TABLE ParametrosGP" &
                        " ADD AD_PWD" &
                        " VARCHAR(256) NULL "

                Call supExecutaSQL(glbSQL, 128, glbDataBaseODBC)
            End If

            If Not AuditaBaseDados_AuditaDB("GPG", "ParametrosGP", "AD_EMAIL", "A") Then
                glbSQL = "ALTER TABLE ParametrosGP" &
                        " ADD AD_EMAIL" &
                        " VARCHAR(256) NULL "

                Call supExecutaSQL(glbSQL, 128, glbDataBaseODBC)
            End If

            ' The integer column is checked with a blank type argument, while the varchar columns
            ' above pass "A".
            If Not AuditaBaseDados_AuditaDB("GPG", "ParametrosGP", "IN_CTRL_UNICO_MATRICULAS", " ") Then
                glbSQL = "ALTER TABLE ParametrosGP" &
                        " ADD IN_CTRL_UNICO_MATRICULAS" &
                        " INT"

                Call supExecutaSQL(glbSQL, 128, glbDataBaseODBC)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Wraps its single ALTER in its own transaction. A failure rolls it back and exits without
    ''' logging.
    ''' </summary>
    Private Sub CriaColunaDataAgendamentoFilaeSocial()
        If Not AuditaBaseDados_AuditaDB("GPG", "ESOCIAL_FILA", "DT_AGENDAMENTO", "") Then
            supBeginTrans()

            glbSQL = "ALTER TABLE ESOCIAL_FILA" &
                    " ADD DT_AGENDAMENTO" &
                    " DATETIME"

            If Not supExecutaSQL(glbSQL, 512, glbDataBaseODBC) Then
                Call supRollback()
                Exit Sub
            End If

            supCommitTrans()
        End If
    End Sub

    ''' <summary>
    ''' Only nrProcJudBeneficio is checked, so if that column exists the other two are assumed
    ''' present as well. The three INT NOT NULL DEFAULT 0 columns are added in sequence, and each
    ''' one runs only if the previous one succeeded.
    ''' </summary>
    Public Sub AddLeaveJudicialProcessColumns()

        If Not AuditaBaseDados_AuditaDB("GP", "HistoricoAfastamento", "nrProcJudBeneficio", "") Then

            supBeginTrans()

            glbSQL = "ALTER TABLE HistoricoAfastamento" &
                    " ADD nrProcJudBeneficio" &
                    " INT NOT NULL DEFAULT 0"

            If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                glbSQL = "ALTER TABLE HistoricoAfastamento" &
                    " ADD tpProcessoJudBeneficio" &
                    " INT NOT NULL DEFAULT 0"

                If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                    glbSQL = "ALTER TABLE HistoricoAfastamento" &
                    " ADD codMotAfasteSocialAnt" &
                    " INT NOT NULL DEFAULT 0"

                    If supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                        ' Commit happens only when all three ALTERs succeeded; this exit is what
                        ' keeps the rollback below from running.
                        supCommitTrans()
                        Exit Sub
                    End If
                End If
            End If

            ' Reached when any of the three ALTERs fails, so a partial set of columns is not kept
            ' by this transaction.
            Call supRollback()
        End If

    End Sub

    ''' <summary>
    ''' Adds a nullable INT column through supCreateRecordset. Existing rows are then set to 0 so
    ''' none keep NULL, and that update is skipped when the ALTER fails.
    ''' </summary>
    Private Sub CriaColunacdCategoriaTrabalhador_eSocial()

        If Not AuditaBaseDados_AuditaDB("GP", "MovimentoMultiploVinculo", "cdCategoriaTrabalhador_eSocial", "") Then

            glbSQL = "ALTER TABLE MovimentoMultiploVinculo" &
                " ADD cdCategoriaTrabalhador_eSocial" &
                " INT"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma) Then
                Exit Sub
            End If

            glbSQL = "UPDATE MovimentoMultiploVinculo" &
                " SET cdCategoriaTrabalhador_eSocial = 0"

            Call supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma)
        End If
        Exit Sub
    End Sub

    ''' <summary>
    ''' The column is nullable with no default, so existing HISTORICORESCISAO rows stay NULL. The
    ''' result of the ALTER is ignored.
    ''' </summary>
    Private Sub CriaColuna_Deslig_indCumprParc_eSocial()

        If Not AuditaBaseDados_AuditaDB("GP", "HISTORICORESCISAO", "indCumprParc", "") Then

            glbSQL = "ALTER TABLE HISTORICORESCISAO" &
                    " ADD indCumprParc" &
                    " INT"

            Call supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma)
        End If
        Exit Sub

    End Sub

    ''' <summary>
    ''' Writes whatever SQL was last placed in glbSQL, then the current Err number and description.
    ''' It neither clears Err nor stops the caller, so callers must do that themselves.
    ''' </summary>
    Private Sub subTrataErro()
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err().Number & " - " & Err().Description)
    End Sub

    ''' <summary>
    ''' Deletes and reloads every type-2 row of ESOCIAL_DIAGNOSTICO. The 'Cessão Pessoal-Tomador'
    ''' row acts as a marker: once it exists, the reload is skipped on later runs.
    ''' </summary>
    Private Sub zzzAjustaTabelaDiagnostico()

        '----------------------------------------------------------------------------------------------------------------------------------
        'Foram incluídos registros duplicados - decidimos apagar registros para gerar nova carga
        'mesma lógica do CreateTable_eSocial_Diagnostico

        If supExisteSQL("SELECT 1 FROM ESOCIAL_DIAGNOSTICO WHERE NM_CAMPO = 'Cessão Pessoal-Tomador'", 0, glbDataBaseODBC) Then
            Exit Sub
        End If

        ' Children are deleted before parents: user contents first, then user rows, then the
        ' diagnostics. That order leaves no content row pointing at a removed user row or
        ' diagnostic.
        Call supExecutaSQL("DELETE FROM eSocial_Diagnostico_Usuario_Conteudo WHERE ID_DIAGNOSTICO_USUARIO in (select ID from eSocial_Diagnostico_Usuario WHERE ID_DIAGNOSTICO in (select ID from ESOCIAL_DIAGNOSTICO Where Tp_diagnostico = 2))", 0, glbDataBaseODBC)

        Call supExecutaSQL("DELETE FROM eSocial_Diagnostico_Usuario WHERE ID_DIAGNOSTICO in (select ID from ESOCIAL_DIAGNOSTICO Where Tp_diagnostico = 2)", 0, glbDataBaseODBC)

        Call supExecutaSQL("DELETE FROM eSocial_Diagnostico WHERE Tp_diagnostico = 2", 0, glbDataBaseODBC)

        locID = 0

        ' COALESCE turns an empty table into 0, so the first insert gets ID 1. If max(id) is 57,
        ' the rows below get 58, 59 and so on in call order.
        glbSQL = "SELECT COALESCE(max(id), 0) as Id FROM ESOCIAL_DIAGNOSTICO  "

        ' The deletes above have already run when this fails, and no rows are reinserted in that
        ' case.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Dinamico, glbPlataforma, snpWork) Then
            ' Não conseguiu abrir o recordset
            Exit Sub
        End If

        If Not snpWork.EOF Then
            locID = snpWork!ID.Value
        End If

        snpWork.Close()

        ' Arguments are type, funcionalidade, grupo, subgrupo, campo, ordem, name, then optional
        ' valida and regra. Rows with subgrupo 0 and campo 0 head a group. When regra is omitted,
        ' as for "Apelido", "ValidaCampo" is stored.
        If Not zzzInsere_Diagnostico(2, 1, 0, 0, 0, 0, "Registro de Pessoa") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 1, 0, 0, 1, "Pessoal") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 1, 1, 0, 2, "Informações Pessoais", 0, "") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 1, 1, 338, 3, "Nome", 0, "NomePessoa") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 1, 1, 317, 4, "Apelido") Then Exit Sub

        If Not zzzInsere_Diagnostico(2, 1, 1, 1, 8, 5, "Data de Nascimento", 0, "DataNascimentoPessoa") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 1, 1, 16, 6, "Cidade e País de Nascimento", 0, "ValidaNacionalidadePessoa") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 1, 1, 22, 7, "Nome do Pai", 0, "NomeGeral") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 1, 1, 23, 8, "Nome da Mãe", 0, "NomeGeral") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 1, 1, 14, 9, "Estado Civil", 0, "EstadoCivil") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 1, 1, 339, 10, "Tipo de Deficiência", 0, "TipoDeficienciaPessoa") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 1, 1, 41, 11, "Telefone", 0, "TelefonesPessoa") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 2, 0, 0, 1, "Documento") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 2, 1, 0, 2, "CPF") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 2, 1, 13, 3, "CPF", 0, "ValidarCPF") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 2, 2, 0, 4, "CTPS") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 2, 2, 9, 5, "Número", 0, "CTPSPessoa") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 2, 2, 10, 6, "Série", 0, "CTPSPessoa") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 2, 2, 11, 7, "UF", 0, "CTPSPessoa") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 2, 2, 29, 8, "Data de Expedição", 0, "CTPSPessoa") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 2, 3, 0, 1, "PIS/PASEP") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 2, 3, 12, 2, "Número", 0, "NumeroPIS") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 2, 3, 37, 3, "Data de Cadastro") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 2, 4, 0, 1, "Identidade") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 2, 4, 18, 2, "Número", 0, "ValidarRG") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 2, 4, 26, 3, "Orgão Emissor", 0, "ValidarRG") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 2, 4, 27, 4, "UF") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 2, 4, 28, 5, "Data de Expedição") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 2, 5, 0, 1, "Registro Nacional de Estrangiero (RNE)") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 2, 5, 69, 2, "Orgão Emissor", 0, "ValidarRNE") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 2, 6, 0, 1, "Ordem de Classe (OC)") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 2, 6, 340, 2, "Orgão Emissor", 0, "ValidarOC") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 2, 7, 0, 1, "Carteira Nacional de Habilitação (CNH)") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 2, 7, 341, 2, "UF da CNH", 0, "ValidarCNH") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 2, 7, 46, 3, "Data de Validade da CNH", 0, "ValidarCNH") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 2, 7, 334, 4, "Categoria da CNH", 0, "ValidarCNH") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 3, 0, 0, 1, "Endereço") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 3, 1, 0, 2, "Endereço") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 3, 1, 4, 3, "Tipo de Logradouro", 0, "ValidarEndereco") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 3, 1, 112, 4, "Endereço", 0, "ValidarEndereco") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 3, 1, 116, 5, "CEP", 0, "ValidarEndereco") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 3, 1, 113, 6, "Cidade", 0, "ValidarEndereco") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 3, 1, 115, 7, "UF", 0, "ValidarEndereco") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 4, 0, 0, 1, "Formação") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 4, 1, 0, 2, "Grau de Instrução") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 1, 4, 1, 15, 3, "Grau de Instrução", 0, "ValidaFormacao") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 2, 0, 0, 0, 0, "Registro de Contrato") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 2, 1, 0, 0, 1, "Contrato") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 2, 1, 1, 0, 4, "Contrato") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 2, 1, 1, 68, 7, "Indicativo de Provimento", 0, "PosseCargo") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 2, 1, 1, 68, 8, "Tipo de Provimento", 0, "PosseCargo") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 2, 1, 2, 0, 2, "Escala") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 2, 1, 2, 77, 3, "Escala de Trabalho", 0, "EscalaDeHorario") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 2, 1, 3, 0, 4, "Cargo") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 2, 1, 3, 68, 5, "Data de Posse do Cargo", 0, "PosseCargo") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 2, 1, 3, 68, 6, "Data de Nomeação", 0, "PosseCargo") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 2, 1, 4, 0, 9, "Vínculo") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 2, 1, 4, 59, 10, "Data de opção do FGTS", 0, "ValidarVinculo") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 2, 1, 4, 64, 11, "Tipo de Regime de Contrato", 0, "ValidarVinculo") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 2, 1, 4, 64, 12, "Tipo de Previdência", 0, "ValidarVinculo") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 2, 1, 4, 342, 13, "Categoria do Trabalhador", 0, "ValidarVinculo") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 3, 0, 0, 0, 0, "Registro de Dependentes") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 3, 1, 0, 0, 1, "Dependentes", 0, "") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 3, 1, 1, 0, 2, "Pessoal", 0, "") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 3, 1, 1, 111, 3, "Relação de Dependência", 0, "TipoDependente") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 3, 1, 1, 338, 4, "Nome do Dependente", 0, "NomeDependente") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 3, 1, 1, 8, 5, "Nascimento Dependente", 0, "DataNascimentoDependente") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 3, 1, 2, 0, 6, "Documento", 0, "") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 3, 1, 2, 13, 7, "CPF Dependente", 0, "CPFDependente") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 4, 0, 0, 0, 0, "Movimento") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 4, 1, 0, 0, 1, "Movimento de Múltiplo Vínculo", 0, "") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 4, 1, 1, 0, 2, "Dados", 0, "") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 4, 1, 1, 342, 3, "Categoria do Trabalhador", 0, "ValidarVinculoMV") Then Exit Sub

        ' This block holds the marker row checked at the start. A run that stopped before reaching
        ' it repeats the whole delete and reload next time.
        If Not zzzInsere_Diagnostico(2, 4, 2, 0, 0, 4, "Cessão Pessoal-Tomador", 0, "") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 4, 2, 1, 0, 5, "Dados", 0, "") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 4, 2, 1, 999, 6, "Matrícula", 0, "ValidarVinculoMV") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 4, 2, 1, 999, 7, "Categoria do Trabalhador", 0, "ValidarVinculoMV") Then Exit Sub
        If Not zzzInsere_Diagnostico(2, 4, 2, 1, 999, 8, "Data de Admissão", 0, "ValidarVinculoMV") Then Exit Sub

    End Sub
    ''' <summary>
    ''' Takes the next ID from locID before building the INSERT. Text values are written inside
    ''' single quotes as given. The function returns False only when supCreateRecordset fails, and
    ''' locID stays incremented even then.
    ''' </summary>
    Private Function zzzInsere_Diagnostico(ByVal parTipoDiagnostico As Short, ByVal parFuncionalidade As Short, ByVal parGrupo As Short, ByVal parSubgrupo As Short, ByVal parCampo As Short, ByVal parOrdem As Short, ByVal parNomeCampo As String, Optional ByVal parValida As Short = 0, Optional ByVal parRegra As String = "ValidaCampo") As Boolean

        locID = locID + 1

        zzzInsere_Diagnostico = True

        glbSQL = "Insert into ESOCIAL_DIAGNOSTICO ("
        glbSQL = glbSQL + " ID,"
        glbSQL = glbSQL + " TP_DIAGNOSTICO,"
        glbSQL = glbSQL + " CD_FUNCIONALIDADE,"
        glbSQL = glbSQL + " CD_GRUPO,"
        glbSQL = glbSQL + " CD_SUBGRUPO,"
        glbSQL = glbSQL + " CD_CAMPO,"
        glbSQL = glbSQL + " NR_ORDEM,"
        glbSQL = glbSQL + " NM_CAMPO,"
        glbSQL = glbSQL + " IN_VALIDA,"
        glbSQL = glbSQL + " NM_REGRA"
        glbSQL = glbSQL + ") VALUES ("
        glbSQL = glbSQL + CStr(locID) & ","
        glbSQL = glbSQL + CStr(parTipoDiagnostico) & ","
        glbSQL = glbSQL + CStr(parFuncionalidade) & ","
        glbSQL = glbSQL + CStr(parGrupo) & ","
        glbSQL = glbSQL + CStr(parSubgrupo) & ","
        glbSQL = glbSQL + CStr(parCampo) & ","
        glbSQL = glbSQL + CStr(parOrdem) & ","
        glbSQL = glbSQL + "'" & parNomeCampo & "',"
        glbSQL = glbSQL + CStr(parValida) & ","
        glbSQL = glbSQL + "'" & parRegra & "')"

        ' No DAO database is passed; the insert goes through glbDataBaseODBC alone.
        If Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.SomenteLeitura, glbPlataforma) Then
            zzzInsere_Diagnostico = False
        End If

    End Function

End Module
