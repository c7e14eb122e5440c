' Applies the schema and reference-data changes for version 5180116 of the payroll and eSocial
' databases inside one transaction. AtualizaVersao5180116 calls each upgrade step in a fixed
' order, then records the new version and commits, or rolls back and flags the run as cancelled.
' Most steps first ask AuditaBaseDados_AuditaDB or a SELECT whether their column or row already
' exists, so a rerun skips work already done. Steps mostly report SQL failures by writing glbSQL
' and the current error to locFile through subTrataErro instead of stopping the upgrade, so apart
' from runtime errors the two version updates decide whether the work is committed. The diagnostic
' rebuild shares the locID counter with zzzInsere_Diagnostico to number the rows it inserts.
Imports SULibrary
Imports VBLibrary

Module EsocialSchemaUpgrade

    ''' <summary>
    ''' Last ID given to an ESOCIAL_DIAGNOSTICO row; VI_AjustaTabelaDiagnostico seeds it with the
    ''' table's current maximum and zzzInsere_Diagnostico increments it before each insert.
    ''' </summary>
    Private locID As Integer

    ''' <summary>
    ''' Runs every step of this upgrade in one transaction; the step order matters where a later
    ''' step relies on an earlier one, such as the layout parameter created after the layout column
    ''' in the queue table.
    ''' </summary>
    Public Sub AtualizaVersao5180116()

        glbDtRef = LeDataReferencia

        ' Any runtime error raised in a step jumps straight to the rollback block, skipping the
        ' version update.
        On Error GoTo TrataErro

        ' Everything up to supCommitTrans belongs to this transaction, so a rollback also undoes
        ' columns and rows added by earlier steps.
        supBeginTrans()

        ' subCriaCampoDirf2019 returns True on every path, so from here only a runtime error
        ' inside it reaches TrataErro.
        If Not subCriaCampoDirf2019() Then GoTo TrataErro

        ' --- 05/02/2019
        Call CriaColunaVerbaContrSuplementar() ' Criando Coluna da Verba com Contribuição à Previdência Complementar dos Servidores Públicos Federais

        ' --- 07/02/2019
        '#9829
        Call tpContr()

        '9977
        Call AdicionaCampos_eSocial_Func_ObjDetContr()

        '10232
        Call Dirf_Altera_inFundacaoDireitoPrivado()

        '10296
        subAlterarHistoricoCedenciaESocial()

        'GESOC-606 07/02/2019
        Call CriaColunaVersaoLayoutNaFila()
        ' Must follow CriaColunaVersaoLayoutNaFila so the queue column and its default parameter
        ' value of '0' are added together.
        Call CriaParametroVersaoLayout()

        'REQ139 12/04/2019
        Call VI_Adiciona_eSocail_CargaInicialS2300()
        ' Rebuilds the type 2 diagnostic rows only when its marker row is absent, so this call
        ' does nothing on a database already upgraded.
        Call VI_AjustaTabelaDiagnostico()


        '--------------------------------------------------------------------------------
        ' alteração da versão
        '--------------------------------------------------------------------------------
        If supAtualizaVersao(5180116, 5180116) Then
            ' The commit needs both the general version record and the company version record to
            ' be set to 5180116; if either fails, control falls through to TrataErro.
            If AtualizaVersaoEmpresa(5180116, 5180116) Then
                supCommitTrans()
                ' Leaves before the TrataErro label, which otherwise would roll back a committed
                ' run.
                Exit Sub
            End If
        End If

' Reached by an On Error jump, by an explicit GoTo, or by falling through after a failed version
' update.
TrataErro:
        supRollback()
        ' Flags the run as cancelled through glbRelatorioCancelado so the caller can see the
        ' upgrade did not commit.
        glbRelatorioCancelado = True

    End Sub

    ''' <summary>
    ''' Adds two SMALLINT columns to both TipoFundoPrevidencia and its _Historico table so both
    ''' tables keep the same shape; NOT NULL DEFAULT 0 fills existing rows with 0.
    ''' </summary>
    Private Sub CriaColunaVerbaContrSuplementar()

        If Not AuditaBaseDados_AuditaDB("GP", "TipoFundoPrevidencia", "CD_VERBA_CONSUP_FOLFER", "", 0) Then
            glbSQL = "alter table TipoFundoPrevidencia add CD_VERBA_CONSUP_FOLFER SMALLINT not null default 0"

            ' On failure the error is logged and the sub stops, so the remaining columns wait for
            ' the next run, whose audit checks skip the ones already added.
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If


        If Not AuditaBaseDados_AuditaDB("GP", "TipoFundoPrevidencia_Historico", "CD_VERBA_CONSUP_FOLFER", "", 0) Then
            glbSQL = "alter table TipoFundoPrevidencia_Historico add CD_VERBA_CONSUP_FOLFER SMALLINT not null default 0"

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If


        If Not AuditaBaseDados_AuditaDB("GP", "TipoFundoPrevidencia", "CD_VERBA_CONSUP_13S", "", 0) Then
            glbSQL = "alter table TipoFundoPrevidencia add CD_VERBA_CONSUP_13S SMALLINT not null default 0"

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "TipoFundoPrevidencia_Historico", "CD_VERBA_CONSUP_13S", "", 0) Then
            glbSQL = "alter table TipoFundoPrevidencia_Historico add CD_VERBA_CONSUP_13S SMALLINT not null default 0"

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

    End Sub

    ''' <summary>
    ''' Logs the statement held in glbSQL and the current Err number and description to locFile, so
    ''' callers must leave the failing SQL in glbSQL before calling it.
    ''' </summary>
    Private Sub subTrataErro()

        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & Err.Description)

    End Sub

    ''' <summary>
    ''' Adds inFundacaoDireitoPrivado to InstalacaoDirf when missing; a failed ALTER is only logged,
    ''' and the function still returns True.
    ''' </summary>
    Private Function subCriaCampoDirf2019() As Boolean

        If Not AuditaBaseDados_AuditaDB("GP", "InstalacaoDirf", "inFundacaoDireitoPrivado", "", 0) Then
            glbSQL = "ALTER TABLE  InstalacaoDirf ADD COLUMN inFundacaoDireitoPrivado SMALLINT NOT NULL DEFAULT 0 "

            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Adjusts the eSocial_CampoItem options of field 87000: relabels item 87002 and adds item
    ''' 87003; neither statement's result is checked or logged.
    ''' </summary>
    Private Sub tpContr()

        ' The test looks for the new label, so after the first run the update is skipped.
        If Not supExisteSQL("select * from esocial_campoitem where id = 87002 and id_campo = 87000 and ds_item = 'Prazo determinado, definido em dias'", 0, glbDataBaseODBC) Then
            ' Only a row still holding the old text 'Prazo determinado' is relabelled; a row with
            ' any other description is left untouched.
            supExecutaSQL("Update eSocial_CampoItem set ds_item = 'Prazo determinado, definido em dias' Where id = 87002 and id_campo = 87000 and ds_item = 'Prazo determinado' ", 0, Nothing)
        End If

        If Not supExisteSQL("select * from esocial_campoitem where id = 87003 and id_campo = 87000", 0, glbDataBaseODBC) Then
            ' CD_ITEM and CD_ORDEM are both '3', placing the new option after item 87002.
            supExecutaSQL("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS, CD_ORDEM) VALUES (87003,87000, '3', 'Prazo determinado, vinculado à ocorrência de um fato','', '3')", 0, Nothing)
        End If

    End Sub

    '#9977
    Sub AdicionaCampos_eSocial_Func_ObjDetContr()

        ' The audit receives the same length of 150 as the VARCHAR(150) being added; the column is
        ' nullable, so existing employees get NULL.
        If Not AuditaBaseDados_AuditaDB("GP", "FUNCIONARIO", "ObjDetContr", "A", 150) Then
            glbSQL = "ALTER TABLE FUNCIONARIO ADD ObjDetContr VARCHAR(150) NULL"

            ' This ALTER runs through supCreateRecordset instead of supExecutaSQL as most other
            ' steps do.
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSomenteLeitura, glbPlataforma) Then
                Call subTrataErro()
                ' Stopping here also skips FUNCIONARIOPADRAO, which the next run adds once
                ' FUNCIONARIO has the column.
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "FUNCIONARIOPADRAO", "ObjDetContr", "A", 150) Then
            glbSQL = "ALTER TABLE FUNCIONARIOPADRAO ADD ObjDetContr VARCHAR(150) NULL"

            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSomenteLeitura, glbPlataforma) Then
                Call subTrataErro()
            End If
        End If

    End Sub

    '10232
    Public Sub Dirf_Altera_inFundacaoDireitoPrivado()

        ' --- GLPI 7773 06/12/2018
        If Not AuditaBaseDados_AuditaDB("GP", "InstalacaoDirf", "inFundacaoDireitoPrivado", "", 0) Then
            ' Runs after subCriaCampoDirf2019, which adds the same column, so the audit check
            ' skips this ALTER whenever that earlier step succeeded.
            glbSQL = "ALTER TABLE  InstalacaoDirf ADD COLUMN inFundacaoDireitoPrivado SMALLINT NOT NULL DEFAULT 0 "

            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
                subTrataErro()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Adds the eSocial registration number, admission date and category columns to
    ''' HistoricoCedencia, each nullable and each guarded by its own audit check.
    ''' </summary>
    Private Sub subAlterarHistoricoCedenciaESocial()

        If Not AuditaBaseDados_AuditaDB("GP", "HistoricoCedencia", "CD_MATRICULA_ESOCIAL", "", 0) Then
            glbSQL = "ALTER TABLE HistoricoCedencia ADD CD_MATRICULA_ESOCIAL VARCHAR(30) "

            ' A failure here is only logged and the next column is still attempted, unlike the
            ' last column, which exits.
            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
            End If
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "HistoricoCedencia", "DT_ADMISSAO_ESOCIAL", "", 0) Then

            glbSQL = "ALTER TABLE HistoricoCedencia ADD DT_ADMISSAO_ESOCIAL DATETIME "

            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
            End If
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "HistoricoCedencia", "CD_CATEGORIA_ESOCIAL", "", 0) Then
            glbSQL = "ALTER TABLE HistoricoCedencia ADD CD_CATEGORIA_ESOCIAL SMALLINT "

            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

    End Sub

    'GESOC-606 07/02/2019
    Private Sub CriaColunaVersaoLayoutNaFila()

        ' The audit uses "GPG" and the ALTER goes through glbDataBaseODBC, not the company
        ' connection, because eSocial_Fila lives on that connection.
        If Not AuditaBaseDados_AuditaDB("GPG", "eSocial_Fila", "VERSAO_LAYOUT", "", 0) Then
            ' DEFAULT 0 gives queued rows created before the upgrade a layout version of 0.
            glbSQL = "ALTER TABLE eSocial_Fila ADD VERSAO_LAYOUT INT NOT NULL DEFAULT 0"

            If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
                Call subTrataErro()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Creates the 'VersaoLayout' extractor parameter with value '0' only when no row with that key
    ''' exists.
    ''' </summary>
    Private Sub CriaParametroVersaoLayout()

        glbSQL = " select * from eSocial_Parametros_Extrator WHERE Chave = 'VersaoLayout' "

        If supConsultaSQL(glbSQL, 0, glbDataBaseODBC, snpWork) Then
            ' A count of zero or less means the key is missing; an existing row keeps its current
            ' value.
            If snpWork.RecordCount <= 0 Then
                glbSQL = " INSERT INTO eSocial_Parametros_Extrator(Chave, Valor, Observacao) "
                glbSQL = glbSQL & " Values ('VersaoLayout', '0', 'Versão do Layout do eSocial utilizada para gerar os eventos')  "

                If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
                    Call subTrataErro()
                End If
            End If
        Else
            ' The SELECT itself failed, so the logged glbSQL is the SELECT text.
            Call subTrataErro()
        End If

    End Sub

    ''' <summary>
    ''' Adds the S-2300 event to the initial-load list once, using ID 12; the insert's Boolean
    ''' result is ignored.
    ''' </summary>
    Private Sub VI_Adiciona_eSocail_CargaInicialS2300()

        glbSQL = "SELECT * FROM ESOCIAL_EVENTOCARGAINICIAL WHERE DS_SIGLALAYOUT = 'S-2300'"

        ' Looks the event up by its layout code, not by ID, so a rerun finds the row and inserts
        ' nothing.
        If supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then
            If snpWork.RecordCount = 0 Then
                Call zzzInsere_EventoCargaInicial(12, "S-2300", "Cadastramento Inicial de Trabalhador Sem Vínculo de Emprego/Estatutário")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds and runs one INSERT into ESOCIAL_EVENTOCARGAINICIAL, returning False only when
    ''' supExecutaSQL fails; DT_ENVIO is always NULL.
    ''' </summary>
    Private Function zzzInsere_EventoCargaInicial(ByVal parID As Short,
                                                  ByVal parSigla As String,
                                                  ByVal parDescricao As String) As Boolean

        zzzInsere_EventoCargaInicial = True

        glbSQL = "INSERT INTO ESOCIAL_EVENTOCARGAINICIAL ("

        glbSQL = glbSQL & " ID,"
        glbSQL = glbSQL & " DS_SIGLALAYOUT,"
        glbSQL = glbSQL & " DS_LAYOUT,"
        glbSQL = glbSQL & " DT_ENVIO"
        glbSQL = glbSQL & ") VALUES ("
        ' For the S-2300 call the text becomes "INSERT INTO ESOCIAL_EVENTOCARGAINICIAL ( ID,
        ' DS_SIGLALAYOUT, DS_LAYOUT, DT_ENVIO) VALUES (12,'S-2300','Cadastramento Inicial ...',
        ' NULL)".
        glbSQL = glbSQL & parID & ","
        glbSQL = glbSQL & "'" & parSigla & "',"
        ' Values are wrapped in single quotes as given, so a description must contain no quote of
        ' its own.
        glbSQL = glbSQL & "'" & parDescricao & "', NULL)"

        If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
            zzzInsere_EventoCargaInicial = False
        End If

    End Function

    ''' <summary>
    ''' Replaces every type 2 diagnostic definition with the hierarchy listed below, using the
    ''' 'Cessão Pessoal-Tomador' row as a marker that the rebuild already ran.
    ''' </summary>
    Private Sub VI_AjustaTabelaDiagnostico()

        ' The marker row is inserted near the end of the chain, so an interrupted earlier rebuild
        ' leaves it absent and this run starts over.
        If Not supExisteSQL("SELECT 1 FROM ESOCIAL_DIAGNOSTICO WHERE NM_CAMPO = 'Cessão Pessoal-Tomador'", 0, glbDataBaseODBC) Then

            ' Deletes children first: user content, then user entries, then the type 2
            ' definitions, so no user record is left pointing at a removed diagnostic row.
            supExecutaSQL("DELETE FROM eSocial_Diagnostico_Usuario_Conteudo WHERE ID_DIAGNOSTICO_USUARIO in (select ID from eSocial_Diagnostico_Usuario WHERE ID_DIAGNOSTICO in (select ID from ESOCIAL_DIAGNOSTICO Where Tp_diagnostico = 2))", 0, glbDataBaseODBC)
            supExecutaSQL("DELETE FROM eSocial_Diagnostico_Usuario WHERE ID_DIAGNOSTICO in (select ID from ESOCIAL_DIAGNOSTICO Where Tp_diagnostico = 2)", 0, glbDataBaseODBC)
            supExecutaSQL("DELETE FROM eSocial_Diagnostico WHERE Tp_diagnostico = 2", 0, glbDataBaseODBC)

            ' COALESCE returns 0 for an empty table, so numbering then starts at 1.
            locID = 0
            ' Example: if the highest remaining ID is 40, "Registro de Pessoa" gets 41 and
            ' "Pessoal" gets 42.
            If supCreateRecordset("SELECT COALESCE(max(id), 0) as Id FROM ESOCIAL_DIAGNOSTICO  ", 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, snpWork) Then
                If Not snpWork.EOF Then
                    locID = snpWork("ID").Value
                End If

                ' The recordset is closed before the inserts because zzzInsere_Diagnostico works
                ' through the same global snpWork connection state.
                snpWork.Close()

                ' Arguments are type, functionality, group, subgroup, field, order and name; rows
                ' with field 0 act as headings, for example (2,1,1,0) "Pessoal" under (2,1,0,0)
                ' "Registro de Pessoa". AndAlso stops at the first failed insert, leaving later
                ' rows out. Calls without a rule argument, such as "Apelido", get "ValidaCampo",
                ' and no call passes parValida, so IN_VALIDA is 0 for every row.
                If zzzInsere_Diagnostico(2, 1, 0, 0, 0, 0, "Registro de Pessoa") AndAlso
                zzzInsere_Diagnostico(2, 1, 1, 0, 0, 1, "Pessoal") AndAlso
                zzzInsere_Diagnostico(2, 1, 1, 1, 0, 2, "Informações Pessoais", , "") AndAlso
                zzzInsere_Diagnostico(2, 1, 1, 1, 338, 3, "Nome", , "NomePessoa") AndAlso
                zzzInsere_Diagnostico(2, 1, 1, 1, 317, 4, "Apelido") AndAlso
                zzzInsere_Diagnostico(2, 1, 1, 1, 8, 5, "Data de Nascimento", , "DataNascimentoPessoa") AndAlso
                zzzInsere_Diagnostico(2, 1, 1, 1, 16, 6, "Cidade e País de Nascimento", , "ValidaNacionalidadePessoa") AndAlso
                zzzInsere_Diagnostico(2, 1, 1, 1, 22, 7, "Nome do Pai", , "NomeGeral") AndAlso
                zzzInsere_Diagnostico(2, 1, 1, 1, 23, 8, "Nome da Mãe", , "NomeGeral") AndAlso
                zzzInsere_Diagnostico(2, 1, 1, 1, 14, 9, "Estado Civil", , "EstadoCivil") AndAlso
                zzzInsere_Diagnostico(2, 1, 1, 1, 339, 10, "Tipo de Deficiência", , "TipoDeficienciaPessoa") AndAlso
                zzzInsere_Diagnostico(2, 1, 1, 1, 41, 11, "Telefone", , "TelefonesPessoa") AndAlso
                zzzInsere_Diagnostico(2, 1, 2, 0, 0, 1, "Documento") AndAlso
                zzzInsere_Diagnostico(2, 1, 2, 1, 0, 2, "CPF") AndAlso
                zzzInsere_Diagnostico(2, 1, 2, 1, 13, 3, "CPF", , "ValidarCPF") AndAlso
                zzzInsere_Diagnostico(2, 1, 2, 2, 0, 4, "CTPS") AndAlso
                zzzInsere_Diagnostico(2, 1, 2, 2, 9, 5, "Número", , "CTPSPessoa") AndAlso
                zzzInsere_Diagnostico(2, 1, 2, 2, 10, 6, "Série", , "CTPSPessoa") AndAlso
                zzzInsere_Diagnostico(2, 1, 2, 2, 11, 7, "UF", , "CTPSPessoa") AndAlso
                zzzInsere_Diagnostico(2, 1, 2, 2, 29, 8, "Data de Expedição", , "CTPSPessoa") AndAlso
                zzzInsere_Diagnostico(2, 1, 2, 3, 0, 1, "PIS/PASEP") AndAlso
                zzzInsere_Diagnostico(2, 1, 2, 3, 12, 2, "Número", , "NumeroPIS") AndAlso
                zzzInsere_Diagnostico(2, 1, 2, 3, 37, 3, "Data de Cadastro") AndAlso
                zzzInsere_Diagnostico(2, 1, 2, 4, 0, 1, "Identidade") AndAlso
                zzzInsere_Diagnostico(2, 1, 2, 4, 18, 2, "Número", , "ValidarRG") AndAlso
                zzzInsere_Diagnostico(2, 1, 2, 4, 26, 3, "Orgão Emissor", , "ValidarRG") AndAlso
                zzzInsere_Diagnostico(2, 1, 2, 4, 27, 4, "UF") AndAlso
                zzzInsere_Diagnostico(2, 1, 2, 4, 28, 5, "Data de Expedição") AndAlso
                zzzInsere_Diagnostico(2, 1, 2, 5, 0, 1, "Registro Nacional de Estrangiero (RNE)") AndAlso
                zzzInsere_Diagnostico(2, 1, 2, 5, 69, 2, "Orgão Emissor", , "ValidarRNE") AndAlso
                zzzInsere_Diagnostico(2, 1, 2, 6, 0, 1, "Ordem de Classe (OC)") AndAlso
                zzzInsere_Diagnostico(2, 1, 2, 6, 340, 2, "Orgão Emissor", , "ValidarOC") AndAlso
                zzzInsere_Diagnostico(2, 1, 2, 7, 0, 1, "Carteira Nacional de Habilitação (CNH)") AndAlso
                zzzInsere_Diagnostico(2, 1, 2, 7, 341, 2, "UF da CNH", , "ValidarCNH") AndAlso
                zzzInsere_Diagnostico(2, 1, 2, 7, 46, 3, "Data de Validade da CNH", , "ValidarCNH") AndAlso
                zzzInsere_Diagnostico(2, 1, 2, 7, 334, 4, "Categoria da CNH", , "ValidarCNH") AndAlso
                zzzInsere_Diagnostico(2, 1, 3, 0, 0, 1, "Endereço") AndAlso
                zzzInsere_Diagnostico(2, 1, 3, 1, 0, 2, "Endereço") AndAlso
                zzzInsere_Diagnostico(2, 1, 3, 1, 4, 3, "Tipo de Logradouro", , "ValidarEndereco") AndAlso
                zzzInsere_Diagnostico(2, 1, 3, 1, 112, 4, "Endereço", , "ValidarEndereco") AndAlso
                zzzInsere_Diagnostico(2, 1, 3, 1, 116, 5, "CEP", , "ValidarEndereco") AndAlso
                zzzInsere_Diagnostico(2, 1, 3, 1, 113, 6, "Cidade", , "ValidarEndereco") AndAlso
                zzzInsere_Diagnostico(2, 1, 3, 1, 115, 7, "UF", , "ValidarEndereco") AndAlso
                zzzInsere_Diagnostico(2, 1, 4, 0, 0, 1, "Formação") AndAlso
                zzzInsere_Diagnostico(2, 1, 4, 1, 0, 2, "Grau de Instrução") AndAlso
                zzzInsere_Diagnostico(2, 1, 4, 1, 15, 3, "Grau de Instrução", , "ValidaFormacao") AndAlso
                zzzInsere_Diagnostico(2, 2, 0, 0, 0, 0, "Registro de Contrato") AndAlso
                zzzInsere_Diagnostico(2, 2, 1, 0, 0, 1, "Contrato") AndAlso
                zzzInsere_Diagnostico(2, 2, 1, 1, 0, 4, "Contrato") AndAlso
                zzzInsere_Diagnostico(2, 2, 1, 1, 68, 7, "Indicativo de Provimento", , "PosseCargo") AndAlso
                zzzInsere_Diagnostico(2, 2, 1, 1, 68, 8, "Tipo de Provimento", , "PosseCargo") AndAlso
                zzzInsere_Diagnostico(2, 2, 1, 2, 0, 2, "Escala") AndAlso
                zzzInsere_Diagnostico(2, 2, 1, 2, 77, 3, "Escala de Trabalho", , "EscalaDeHorario") AndAlso
                zzzInsere_Diagnostico(2, 2, 1, 3, 0, 4, "Cargo") AndAlso
                zzzInsere_Diagnostico(2, 2, 1, 3, 68, 5, "Data de Posse do Cargo", , "PosseCargo") AndAlso
                zzzInsere_Diagnostico(2, 2, 1, 3, 68, 6, "Data de Nomeação", , "PosseCargo") AndAlso
                zzzInsere_Diagnostico(2, 2, 1, 4, 0, 9, "Vínculo") AndAlso
                zzzInsere_Diagnostico(2, 2, 1, 4, 59, 10, "Data de opção do FGTS", , "ValidarVinculo") AndAlso
                zzzInsere_Diagnostico(2, 2, 1, 4, 64, 11, "Tipo de Regime de Contrato", , "ValidarVinculo") AndAlso
                zzzInsere_Diagnostico(2, 2, 1, 4, 64, 12, "Tipo de Previdência", , "ValidarVinculo") AndAlso
                zzzInsere_Diagnostico(2, 2, 1, 4, 342, 13, "Categoria do Trabalhador", , "ValidarVinculo") AndAlso
                zzzInsere_Diagnostico(2, 3, 0, 0, 0, 0, "Registro de Dependentes") AndAlso
                zzzInsere_Diagnostico(2, 3, 1, 0, 0, 1, "Dependentes", , "") AndAlso
                zzzInsere_Diagnostico(2, 3, 1, 1, 0, 2, "Pessoal", , "") AndAlso
                zzzInsere_Diagnostico(2, 3, 1, 1, 111, 3, "Relação de Dependência", , "TipoDependente") AndAlso
                zzzInsere_Diagnostico(2, 3, 1, 1, 338, 4, "Nome do Dependente", , "NomeDependente") AndAlso
                zzzInsere_Diagnostico(2, 3, 1, 1, 8, 5, "Nascimento Dependente", , "DataNascimentoDependente") AndAlso
                zzzInsere_Diagnostico(2, 3, 1, 2, 0, 6, "Documento", , "") AndAlso
                zzzInsere_Diagnostico(2, 3, 1, 2, 13, 7, "CPF Dependente", , "CPFDependente") AndAlso
                zzzInsere_Diagnostico(2, 4, 0, 0, 0, 0, "Movimento") AndAlso
                zzzInsere_Diagnostico(2, 4, 1, 0, 0, 1, "Movimento de Múltiplo Vínculo", , "") AndAlso
                zzzInsere_Diagnostico(2, 4, 1, 1, 0, 2, "Dados", , "") AndAlso
                zzzInsere_Diagnostico(2, 4, 1, 1, 342, 3, "Categoria do Trabalhador", , "ValidarVinculoMV") AndAlso
                zzzInsere_Diagnostico(2, 4, 2, 0, 0, 4, "Cessão Pessoal-Tomador", , "") AndAlso
                zzzInsere_Diagnostico(2, 4, 2, 1, 0, 5, "Dados", , "") AndAlso
                zzzInsere_Diagnostico(2, 4, 2, 1, 999, 6, "Matrícula eSocial Recebido", , "ValidarCedencia") AndAlso
                zzzInsere_Diagnostico(2, 4, 2, 1, 999, 7, "Categoria eSocial Recebido", , "ValidarCedencia") AndAlso
                zzzInsere_Diagnostico(2, 4, 2, 1, 999, 8, "Data Admissão eSocial Recebido", , "ValidarCedencia") Then

                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Inserts one ESOCIAL_DIAGNOSTICO row with the next locID and returns False if the insert
    ''' fails.
    ''' </summary>
    Private Function zzzInsere_Diagnostico(ByVal parTipoDiagnostico As Short,
                                           ByVal parFuncionalidade As Short,
                                           ByVal parGrupo As Short,
                                           ByVal parSubgrupo As Short,
                                           ByVal parCampo As Short,
                                           ByVal parOrdem As Short,
                                           ByVal parNomeCampo As String,
                                           Optional ByVal parValida As Short = 0,
                                           Optional ByVal parRegra As String = "ValidaCampo") As Boolean

        ' The counter advances before the insert and is not undone on failure.
        locID = locID + 1

        zzzInsere_Diagnostico = True

        glbSQL = "Insert into ESOCIAL_DIAGNOSTICO ("

        glbSQL = glbSQL & " ID,"
        glbSQL = glbSQL & " TP_DIAGNOSTICO,"
        glbSQL = glbSQL & " CD_FUNCIONALIDADE,"
        glbSQL = glbSQL & " CD_GRUPO,"
        glbSQL = glbSQL & " CD_SUBGRUPO,"
        glbSQL = glbSQL & " CD_CAMPO,"
        glbSQL = glbSQL & " NR_ORDEM,"
        glbSQL = glbSQL & " NM_CAMPO,"
        glbSQL = glbSQL & " IN_VALIDA,"
        glbSQL = glbSQL & " NM_REGRA"
        glbSQL = glbSQL & ") VALUES ("

        ' Example: with locID 42 the row for "Pessoal" is written as VALUES
        ' (42,2,1,1,0,0,1,'Pessoal',0,'ValidaCampo').
        glbSQL = glbSQL & locID & ","
        glbSQL = glbSQL & parTipoDiagnostico & ","
        glbSQL = glbSQL & parFuncionalidade & ","
        glbSQL = glbSQL & parGrupo & ","
        glbSQL = glbSQL & parSubgrupo & ","
        glbSQL = glbSQL & parCampo & ","
        glbSQL = glbSQL & parOrdem & ","
        ' The name and rule are quoted as given, so they must contain no single quote.
        glbSQL = glbSQL & "'" & parNomeCampo & "',"
        glbSQL = glbSQL & parValida & ","
        glbSQL = glbSQL & "'" & parRegra & "')"

        ' The insert runs through supCreateRecordset on glbDataBaseODBC, the same connection the
        ' deletes used.
        If Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, tpSomenteLeitura, glbPlataforma) Then
            zzzInsere_Diagnostico = False
        End If

    End Function

    ''' <summary>
    ''' Returns the state abbreviation of the company's branch, or an empty string when a query
    ''' fails or finds no row.
    ''' </summary>
    Private Function RetornaSiglaUFEmpresa() As String

        Dim locSQL As String
        Dim locsnpWork As DAORecordset
        Dim locsnpUF As DAORecordset
        Dim locsgUF As String

        ' Joins Empresa to its Filial; only the first row's cdPais and cdUF are used.
        locSQL = "SELECT * FROM Empresa, Filial WHERE Filial.cdFilial = Empresa.cdFilial "

        locsgUF = ""

        If supConsultaSQL(locSQL, 0, glbDatabaseEmpresaODBC, locsnpWork) Then

            If Not locsnpWork.EOF Then
                ' The codes are appended without quotes, so they are sent as bare values.
                If Not supConsultaSQL("SELECT * FROM UnidadeFederacao" &
                                      " WHERE cdPais = " & locsnpWork("cdPais").Value &
                                      " AND   cdUF =" & locsnpWork("cdUF").Value, 0, glbDataBaseODBC, locsnpUF) Then

                    ' On a failed state lookup the first recordset is closed before returning the
                    ' empty abbreviation.
                    locsnpWork.Close()

                    Return locsgUF

                End If

                ' A country and state pair with no UnidadeFederacao row leaves locsgUF empty.
                If Not locsnpUF.EOF Then
                    locsgUF = locsnpUF("sgUF").Value
                End If

                locsnpUF.Close()

            End If

            locsnpWork.Close()

        End If

        Return locsgUF

    End Function

End Module
