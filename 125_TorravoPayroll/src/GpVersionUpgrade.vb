' Applies one release's eSocial schema and reference-data changes as a subclass of clsVersaoBase.
' The upgrade framework calls its two overrides. AtualizarGPG mostly rewrites shared catalog
' tables through glbDataBaseODBC: eSocial field items, worker categories, leave reasons, the
' category-to-leave-reason pairing table and diagnostic rows. AtualizarBaseEmpresa mostly alters
' company tables through glbDatabaseEmpresaODBC: new columns, dropped constraints and columns,
' initial-load events and termination reasons. Each step is a private helper that sends literal
' T-SQL through funExecutaSQLEx or reads through funCreateRecordsetEx. Most helpers delete before
' inserting or guard with IF NOT EXISTS, so the call order inside each override decides what later
' steps find.
Imports System.Runtime.CompilerServices
Imports SULibrary
Imports SULibrary.modSUSQL
Imports VBLibrary

''' <summary>
''' Declares no fields of its own; every helper works on database rows and on connection and
''' recordset objects reached from outside the class.
''' </summary>
Public Class GpVersionUpgrade
    Inherits clsVersaoBase

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Catalog steps run in dependency order. Categories and leave reasons are inserted, deleted
    ''' and renamed before the pairing table is created and filled. AjustaMotivoAfastamentoNt03 adds
    ''' its pairs only after that table exists. The '* ' prefix is added before the removal step
    ''' strips it from chosen IDs. ResetaDiagnostico runs last, so no per-user diagnostic row
    ''' survives the changes made above it.
    ''' </summary>
    Public Overrides Sub AtualizarGPG()
        ' Rewrites the validation text of field 85000.
        ' AtualizarEsocialCampoItemProcessoTrabalhistaGPG then rebuilds the items of that same
        ' field, whose codes 3 and 5 to 9 are the values the text refers to.
        Call AtualizarRegraEsocialCampo85000()
        Call AtualizarEsocialCampoResidenciaEstrangeiroGPG()
        Call AtualizarEsocialCampoItemResidenciaEstragerioGPG()
        Call AtualizarEsocialCampoItemProcessoTrabalhistaGPG()
        Call AtualizarEsocialCampoItemSegregacaoMassaGPG()
        Call AtualizarEsocialCampoItemTipoJornadaGPG()
        Call AtualizaDiagnosticoEsocialS2200()
        Call AjustaTabelaDiagnostico()
        Call AtualizarNameColumn()
        Call AtualizarCampoObrigatoriosDiagnostico()
        Call AtualizarCamposRemoverObrigatoriedadeDiagnostico()
        Call InsereCategoriaTrabalhadorS2230()
        Call DeletaCategoriaTrabalhadorS2230()
        Call DeletaMotivoAfastamentoS2230()
        Call AtualizarMotivoAfastamentoS2230()
        Call InsereMotivoAfastamentoS2230()
        Call CriarTabelaCategoriaTrabalhadorXMotivoAfastamentoS2230()
        Call AtualizarPopularRelacionamentoCategoriaTrabalhadorXMotivoAfastamentoS2230()
        ' Deletes initial-load event ID 12 in the company database. This is the same fixed ID that
        ' InsereEventoS2300CargaInicial fills, guarded, in AtualizarBaseEmpresa.
        Call RemovendoEventoS2231CargaInicial()
        Call FuncionarioAvisoPrevio()
        Call AjustaMotivoAfastamentoNt03()
        Call IncluiAgenteCausadorNt03()
        Call DeletaCampoIndicativoProvimentoDiagnostico()
        Call ResetaDiagnostico()
    End Sub

    ''' <summary>
    ''' Company-level steps. Termination reasons 36 to 42 are deleted before they are reinserted.
    ''' TIPODESLIGAMENTO references to codes 15, 18, 19, 20, 28 and 35 are reset to 0 before those
    ''' reason codes are deleted, so no parameter row is left pointing at a removed code.
    ''' </summary>
    Public Overrides Sub AtualizarBaseEmpresa()
        Call AtualizarEventos_CargaInicial()
        Call AlteraEsocialS2200()
        ' Constraints are dropped before DropColumn runs, because SQL Server refuses to drop a
        ' column that a default or check constraint still references. The substring "nrPro" is
        ' meant to catch the constraint names tied to nrProcJudProvimento.
        Call AjustaTableSchema("FuncionarioPadrao", "nrPro")
        Call AjustaTableSchema("FUNCIONARIO", "nrPro")
        Call DropColumn("FuncionarioPadrao", "nrProcJudProvimento")
        Call DropColumn("FUNCIONARIO", "nrProcJudProvimento")
        Call AtualizarTpPlanRP()
        Call CriarCamposMovimentoAfastamentoS2230()
        Call AtualizaTabelaFuncionario()
        Call AtualizaTabelaDependente()
        Call AtualizaTabelaDependenteHistorico()
        Call CriarCampoRegistroContratoS2300()
        Call InsereEventoS2300CargaInicial()
        Call InsereEventoS2400CargaInicial()
        Call DeleteMotivosDesligamentoESocial()
        Call InsereMotivosDesligamentoESocial()
        Call DropColumnIndCumprParc()
        Call AtualizaParametroTipoDesligamentoESocial()
        Call DeleteMotivosDesligamentoESocialH00015()
        Call AtualizarAfastamentoTipo21eSocial()

    End Sub

    ''' <summary>
    ''' Replaces the S-2200 row in the company's initial-load event table with a fresh row that has
    ''' a newly computed ID and no send date.
    ''' </summary>
    Public Sub AtualizarEventos_CargaInicial()
        Dim pnewId As Integer
        Dim TmpAu As DAORecordset
        Dim ActionParameters As String

        '----- Deleta s-2200
        ActionParameters = "DELETE FROM ESOCIAL_EVENTOCARGAINICIAL WHERE DS_SIGLALAYOUT = 'S-2200'"
        ' Deleting first means a rerun leaves a single S-2200 row rather than adding another one.
        funExecutaSQLEx(ActionParameters, 512, glbDatabaseEmpresaODBC)


        ' The new ID is the current maximum plus one; for example, with a highest ID of 13 the
        ' S-2200 row gets 14. InsereEventoS2300CargaInicial and InsereEventoS2400CargaInicial
        ' later insert fixed IDs 12 and 13 only when those IDs are free, so the order of calls in
        ' AtualizarBaseEmpresa decides which rows end up with which IDs.
        If funConsultaSQLEx("SELECT MAX(ID) AS ULTIMOID FROM ESOCIAL_EVENTOCARGAINICIAL", 512, glbDatabaseEmpresaODBC, TmpAu) Then
            pnewId = TmpAu("ULTIMOID").Value + 1
            ActionParameters = String.Format("INSERT INTO ESOCIAL_EVENTOCARGAINICIAL (ID, DS_SIGLALAYOUT, DS_LAYOUT, DT_ENVIO) " & vbNewLine &
                                             "VALUES ({0}, 'S-2200', 'Cadastramento Inicial do Vínculo e Admissão/Ingresso de Trabalhador',NULL)", pnewId)
            funExecutaSQLEx(ActionParameters, 512, glbDatabaseEmpresaODBC)

        End If
    End Sub

    ''' <summary>
    ''' The vbNewLine values sit inside the quoted SQL literal, so the stored DS_TEXTO itself
    ''' contains line breaks.
    ''' </summary>
    Private Sub AtualizarRegraEsocialCampo85000()
        funExecutaSQLEx("UPDATE eSocial_Campo " & vbNewLine &
                        "SET DS_TEXTO = 'Validação: Os valores [3, 5, 6, 7, 8, 9] só são permitidos se" & vbNewLine &
                        "a natureza jurídica do declarante for Administração" & vbNewLine &
                        "Pública (grupo [1])." & vbNewLine &
                        "Se codCateg = [302], deve ser preenchido com [2].'" & vbNewLine &
                        "WHERE ID = 85000", 512, glbDataBaseODBC)
    End Sub

    Private Sub AtualizarEsocialCampoResidenciaEstrangeiroGPG()
        ' Items are deleted before their parent field and recreated after it, keeping child rows
        ' from referring to a missing field. Item IDs follow field ID plus item code: 151000 + 1 =
        ' 151001.
        funExecutaSQLEx("DELETE FROM eSocial_CampoItem WHERE ID_CAMPO IN (151000)", 512, glbDataBaseODBC)
        funExecutaSQLEx("DELETE FROM eSocial_Campo where ID IN (151000)", 512, glbDataBaseODBC)
        funExecutaSQLEx("INSERT INTO [dbo].[eSocial_Campo]([ID],[NM_CAMPO],[DS_CAMPO])VALUES(151000,'tpResidenciaEstrangeiro','Tempo de Residência do Estrangeiro')", 512, glbDataBaseODBC)
        funExecutaSQLEx("INSERT INTO [dbo].[eSocial_CampoItem]([ID],[ID_CAMPO],[CD_ITEM],[DS_ITEM],[CD_ORDEM]) VALUES (151001,151000,1,'Prazo indeterminado',1)", 512, glbDataBaseODBC)
        funExecutaSQLEx("INSERT INTO [dbo].[eSocial_CampoItem]([ID],[ID_CAMPO],[CD_ITEM],[DS_ITEM],[CD_ORDEM]) VALUES (151002,151000,2,'Prazo determinado',2)", 512, glbDataBaseODBC)
    End Sub
    ''' <summary>
    ''' Adds S-2200 columns through AlteraEsocial, one column per call. The NOT NULL DEFAULT 0
    ''' definitions make SQL Server fill existing rows with 0 when the column is added.
    ''' </summary>
    Sub AlteraEsocialS2200()

        AlteraEsocial("PESSOA", "tpResidenciaEstrangeiro", "SMALLINT NOT NULL DEFAULT 0")
        AlteraEsocial("FUNCIONARIO", "indAbonoPerm", "smallint NOT NULL DEFAULT 0")
        AlteraEsocial("FUNCIONARIO", "dtIniAbono", "DATETIME")
        AlteraEsocial("FUNCIONARIO", "nrProcJudAdmissao", "VARCHAR(20)")
        AlteraEsocial("VinculoEmpregaticio", "indTetoRGPS", "SMALLINT NOT NULL DEFAULT 0")
        AlteraEsocial("Turno", "horNoturno", "SMALLINT NOT NULL DEFAULT 0")
    End Sub

    ''' <summary>
    ''' Builds an ALTER TABLE ADD from the three arguments as raw text; pParametroCampo carries the
    ''' whole type-and-default clause. The ALTER runs only when AuditaBaseDados returns 0 for this
    ''' table and column pair.
    ''' </summary>
    Private Sub AlteraEsocial(ByVal PTabela As String, ByVal PCampo As String, ByVal pParametroCampo As String)
        Dim ActionParameters As String
        If AuditaBaseDados("GP", PTabela, PCampo, "", 0) = 0 Then
            ActionParameters = String.Format("ALTER TABLE  {0} ADD  {1} {2} ", PTabela, PCampo, pParametroCampo)
            funExecutaSQLEx(ActionParameters, PARAMETRO_SEM_CONVERSAO, glbDatabaseEmpresaODBC)
        End If
    End Sub

    Private Sub AtualizarEsocialCampoItemResidenciaEstragerioGPG()
        ' Replaces every item of field 63000 in one multi-row INSERT. Item IDs are 63000 plus 100
        ' times the item code; for example, code 4 gets 63400. CD_ORDEM equals the code.
        funExecutaSQLEx("DELETE FROM eSocial_CampoItem WHERE ID_CAMPO = 63000", 512, glbDataBaseODBC)

        funExecutaSQLEx("INSERT INTO [dbo].[eSocial_CampoItem]
([ID]
,[ID_CAMPO]
,[CD_ITEM]
,[DS_ITEM]
,[CD_ORDEM])
VALUES
(63100
,63000
,1
,'Refugiado'
,1),
(63200
,63000
,2
,'Solicitante de refúgio'
,2),
(63300
,63000
,3
,'Permanência no Brasil em razão de reunião familiar'
,3),
(63400
,63000
,4
,'Beneficiado pelo acordo entre países do Mercosul'
,4),
(63500
,63000
,5
,'Dependente de agente diplomático e/ou consular de países que mantêm acordo de reciprocidade para o exercício de atividade remunerada no Brasil'
,5),
(63600
,63000
,6
,'Beneficiado pelo Tratado de Amizade, Cooperação e Consulta entre a República Federativa do Brasil e a República Portuguesa'
,6),
(63700
,63000
,7
,'Outra condição'
,7)", 512, glbDataBaseODBC)

    End Sub
    Private Sub AtualizarEsocialCampoItemProcessoTrabalhistaGPG()
        ' CD_ORDEM runs 1 to 10 while CD_ITEM skips 4 and ends at 10 and 99. IDs mostly follow
        ' 85000 + 100 × code (code 5 → 85500), with 85110 for code 10 and 85990 for code 99.
        funExecutaSQLEx("DELETE FROM eSocial_CampoItem WHERE ID_CAMPO = 85000", 512, glbDataBaseODBC)
        funExecutaSQLEx("INSERT INTO [dbo].[eSocial_CampoItem]
([ID]
,[ID_CAMPO]
,[CD_ITEM]
,[DS_ITEM]
,[CD_ORDEM])
VALUES
(85100, 85000, 1, 'Nomeação em cargo efetivo', 1),
(85200, 85000, 2, 'Nomeação exclusivamente em cargo em comissão', 2),
(85300, 85000, 3, 'Incorporação, matrícula ou nomeação (militar)', 3),
(85500, 85000, 5, 'Redistribuição', 4),
(85600, 85000, 6, 'Diplomação', 5),
(85700, 85000, 7, 'Contratação por tempo determinado', 6),
(85800, 85000, 8, 'Remoção (em caso de alteração do órgão declarante)', 7),
(85900, 85000, 9, 'Designação', 8),
(85110, 85000, 10, 'Mudança de CPF', 9),
(85990, 85000, 99, 'Outros não relacionados acima', 10)", 512, glbDataBaseODBC)
    End Sub

    Private Sub AtualizarEsocialCampoItemSegregacaoMassaGPG()
        ' Item code 0 is stored with ID 147000, the same number as its field ID, and with CD_ORDEM
        ' 0, so it sorts first.
        funExecutaSQLEx("DELETE FROM eSocial_CampoItem WHERE ID_CAMPO = 147000", 512, glbDataBaseODBC)
        funExecutaSQLEx("INSERT INTO [dbo].[eSocial_CampoItem]
([ID]
,[ID_CAMPO]
,[CD_ITEM]
,[DS_ITEM]
,[CD_ORDEM])
VALUES
(147000
,147000
,0
,'Sem segregação da massa'
,0),
(147100
,147000
,1
,'Fundo em capitalização'
,1),
(147200
,147000
,2
,'Fundo em repartição'
,2),
(147300
,147000
,3
,'Mantido pelo Tesouro'
,3)", 512, glbDataBaseODBC)
    End Sub

    Private Sub AtualizarEsocialCampoItemTipoJornadaGPG()
        ' No item is inserted for codes 1 or 8. Each remaining code c gets ID 88000 + 100 × c and
        ' CD_ORDEM c, so the display order has gaps.
        funExecutaSQLEx("DELETE FROM eSocial_CampoItem WHERE ID_CAMPO = 88000", 512, glbDataBaseODBC)
        funExecutaSQLEx("INSERT INTO [dbo].[eSocial_CampoItem]
([ID]
,[ID_CAMPO]
,[CD_ITEM]
,[DS_ITEM]
,[CD_ORDEM])
VALUES
(88200
,88000
,2
,'Jornada 12 x 36 (12 horas de trabalho seguidas de 36 horas ininterruptas de descanso)'
,2),
(88300
,88000
,3
,'Jornada com horário diário fixo e folga variável'
,3),
(88400
,88000
,4
,'Jornada com horário diário fixo e folga fixa (no domingo)'
,4),
(88500
,88000
,5
,'Jornada com horário diário fixo e folga fixa (exceto no domingo)'
,5),
(88600
,88000
,6
,'Jornada com horário diário fixo e folga fixa (em outro dia da semana), com folga adicional periódica no domingo'
,6),
(88700
,88000
,7
,'Turno ininterrupto de revezamento'
,7),
(88900
,88000
,9
,'Demais tipos de jornada'
,9)", 512, glbDataBaseODBC)
    End Sub

    ''' <summary>
    ''' Drops every constraint of a company table whose name contains the given substring. It works
    ''' from the object list that SQL Server keeps in sysobjects.
    ''' </summary>
    Private Sub AjustaTableSchema(table As String, nameConstraint As String)
        ' The inner query resolves the table's object id through sysindexes joined to sysobjects
        ' by name. The outer query returns the objects whose parent is that table, such as
        ' default, check and key constraints.
        funCreateRecordsetEx(String.Format("
SELECT Name
from sysobjects
WHERE parent_obj in (Select sysindexes.id 
                     from sysindexes, sysobjects
                     where sysobjects.id = sysindexes.id
                       and sysobjects.name = '{0}')", table), PARAMETRO_SEM_CONVERSAO, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpenSnapshot, glbPlataforma)

        ' This overload receives no recordset argument, and the loop reads its rows from
        ' glbSnapShot; that recordset has to stay open until the Close below.
        While Not glbSnapShot.EOF

            ' String.Contains is an ordinal, case-sensitive substring test. Any constraint name
            ' holding the text matches, not only names that start with it.
            If glbSnapShot("Name").Value.ToString().Contains(nameConstraint) Then
                DropConstraint(table, CStr(glbSnapShot("Name").Value))
            End If

            glbSnapShot.MoveNext()
        End While

        glbSnapShot.Close()
    End Sub

    ''' <summary>
    ''' Sends the ALTER TABLE DROP CONSTRAINT with both names inserted as raw text, with no check
    ''' that the constraint exists.
    ''' </summary>
    Private Function DropConstraint(table As String, constraint As String) As String
        funExecutaSQLEx(String.Format("ALTER TABLE {0} DROP CONSTRAINT {1}", table, constraint), 512, glbDatabaseEmpresaODBC)
    End Function

    ''' <summary>
    ''' Drops the column with no existence check. On the two tables passed from AtualizarBaseEmpresa
    ''' it depends on AjustaTableSchema having already removed the constraints that reference the
    ''' column.
    ''' </summary>
    Private Function DropColumn(table As String, column As String) As String
        funExecutaSQLEx(String.Format("ALTER TABLE {0} DROP COLUMN {1}", table, column), 512, glbDatabaseEmpresaODBC)
    End Function

    ''' <summary>
    ''' Replaces diagnostic field definition 1052 for Pessoa.tpResidenciaEstrangeiro, the column
    ''' that AlteraEsocialS2200 adds.
    ''' </summary>
    Private Sub AtualizaDiagnosticoEsocialS2200()
        funExecutaSQLEx("DELETE FROM CAMPOBASEDADOS WHERE cdCampo = 1052", 512, glbDataBaseODBC)

        ' The INSERT has no column list, so its fourteen values must match the physical column
        ' order of CAMPOBASEDADOS.
        funExecutaSQLEx(" INSERT INTO CAMPOBASEDADOS VALUES
(1052, 'Tempo de Resid. do Estrangeiro', 'GP', 'Pessoa', 'tpResidenciaEstrangeiro', 'N', 1, 0, 0, '', '', 'N', 0,0)", 512, glbDataBaseODBC)

    End Sub
    ''' <summary>
    ''' Runs sp_rename only when the audit call returns nonzero for the old column name. The new
    ''' name matches FUNCIONARIO.nrProcJudAdmissao, which AlteraEsocialS2200 adds.
    ''' </summary>
    Private Sub AtualizarNameColumn()
        If AuditaBaseDados_AuditaDB("GP", "FUNCIONARIOPADRAO", "nrProcessoJudicialAdmissao", "", 0) <> 0 Then
            funExecutaSQLEx("EXEC sp_rename 'FUNCIONARIOPADRAO.nrProcessoJudicialAdmissao', 'nrProcJudAdmissao', 'COLUMN'; ", 512, glbDatabaseEmpresaODBC)
        End If
    End Sub

    ''' <summary>
    ''' Has no WHERE clause, so every TIPOFUNDOPREVIDENCIA row gets tpPlanRP = 0.
    ''' </summary>
    Private Sub AtualizarTpPlanRP()
        funExecutaSQLEx("UPDATE TIPOFUNDOPREVIDENCIA SET tpPlanRP = 0", 512, glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' Marks required fields by prefixing '* ' to the names of type-2 diagnostic rows, except
    ''' field-less rows (CD_CAMPO 0) and the listed IDs. Nothing checks for an existing prefix
    ''' before adding one.
    ''' </summary>
    Private Sub AtualizarCampoObrigatoriosDiagnostico()
        funExecutaSQLEx("UPDATE ESOCIAL_DIAGNOSTICO
SET NM_CAMPO = concat('* ', NM_CAMPO)
WHERE TP_DIAGNOSTICO = 2
AND CD_CAMPO <> 0
AND ID NOT IN
(137, 138, 139, 146, 147, 148, 149, 153, 154, 155, 156, 157, 158, 159, 160, 161, 162, 163, 164, 165, 166, 179, 180, 184, 185, 186, 188)", 512, glbDataBaseODBC)
    End Sub
    ''' <summary>
    ''' Runs right after the prefix step and removes every asterisk, then leading spaces, from the
    ''' listed IDs. For example, ID 135 is not in the exclusion list, so 'Nome' becomes '* Nome' and
    ''' then returns to 'Nome'.
    ''' </summary>
    Private Sub AtualizarCamposRemoverObrigatoriedadeDiagnostico()
        funExecutaSQLEx("UPDATE ESOCIAL_DIAGNOSTICO
                              SET    NM_CAMPO = LTRIM(REPLACE(NM_CAMPO, '*', ''))
                              WHERE  TP_DIAGNOSTICO = 2
                              AND    CD_CAMPO <> 0
                              AND    ID IN (135, 136, 142, 147, 151, 152, 167, 187, 181, 182, 189, 190, 191, 192, 200, 204, 207, 208, 209)", 512, glbDataBaseODBC)
    End Sub

    ''' <summary>
    ''' Each category code is inserted only when absent, so reruns add nothing. The seven blocks go
    ''' to the server as a single batch.
    ''' </summary>
    Private Sub InsereCategoriaTrabalhadorS2230()
        funExecutaSQLEx("IF NOT EXISTS
                                (SELECT CD_CATEGORIA_TRABALHADOR
                                FROM eSocial_Categoria_Trabalhador
                                WHERE CD_CATEGORIA_TRABALHADOR = 107) BEGIN
                            INSERT INTO eSocial_Categoria_Trabalhador (CD_CATEGORIA_TRABALHADOR, DS_DESCRICAO, DS_GRUPO)
                            VALUES (107,
                                    'Empregado - Contrato de trabalho Verde e Amarelo - sem acordo para antecipação mensal da multa rescisória do FGTS',
                                    'Empregado e Trabalhador Temporário') END;

                            IF NOT EXISTS
                                (SELECT CD_CATEGORIA_TRABALHADOR
                                FROM eSocial_Categoria_Trabalhador
                                WHERE CD_CATEGORIA_TRABALHADOR = 108) BEGIN
                            INSERT INTO eSocial_Categoria_Trabalhador (CD_CATEGORIA_TRABALHADOR, DS_DESCRICAO, DS_GRUPO)
                            VALUES (108,
                                    'Empregado - Contrato de trabalho Verde e Amarelo - com acordo para antecipação mensal da multa rescisória do FGTS',
                                    'Empregado e Trabalhador Temporário') END;

                            IF NOT EXISTS
                                (SELECT CD_CATEGORIA_TRABALHADOR
                                FROM eSocial_Categoria_Trabalhador
                                WHERE CD_CATEGORIA_TRABALHADOR = 304) BEGIN
                            INSERT INTO eSocial_Categoria_Trabalhador (CD_CATEGORIA_TRABALHADOR, DS_DESCRICAO, DS_GRUPO)
                            VALUES (304,
                                    'Servidor público exercente de mandato eletivo, inclusive com exercício de cargo em comissão',
                                    'Agente Público') END;

                            IF NOT EXISTS
                                (SELECT CD_CATEGORIA_TRABALHADOR
                                FROM eSocial_Categoria_Trabalhador
                                WHERE CD_CATEGORIA_TRABALHADOR = 310) BEGIN
                            INSERT INTO eSocial_Categoria_Trabalhador (CD_CATEGORIA_TRABALHADOR, DS_DESCRICAO, DS_GRUPO)
                            VALUES (310,
                                    'Servidor público eventual',
                                    'Agente Público') END;

                            IF NOT EXISTS
                                (SELECT CD_CATEGORIA_TRABALHADOR
                                FROM eSocial_Categoria_Trabalhador
                                WHERE CD_CATEGORIA_TRABALHADOR = 311) BEGIN
                            INSERT INTO eSocial_Categoria_Trabalhador (CD_CATEGORIA_TRABALHADOR, DS_DESCRICAO, DS_GRUPO)
                            VALUES (311,
                                    'Ministros, juízes, procuradores, promotores ou oficiais de justiça à disposição da Justiça Eleitoral',
                                    'Agente Público') END;

                            IF NOT EXISTS
                                (SELECT CD_CATEGORIA_TRABALHADOR
                                FROM eSocial_Categoria_Trabalhador
                                WHERE CD_CATEGORIA_TRABALHADOR = 312) BEGIN
                            INSERT INTO eSocial_Categoria_Trabalhador (CD_CATEGORIA_TRABALHADOR, DS_DESCRICAO, DS_GRUPO)
                            VALUES (312,
                                    'Auxiliar local',
                                    'Agente Público') END;

                            IF NOT EXISTS
                                (SELECT CD_CATEGORIA_TRABALHADOR
                                FROM eSocial_Categoria_Trabalhador
                                WHERE CD_CATEGORIA_TRABALHADOR = 313) BEGIN
                            INSERT INTO eSocial_Categoria_Trabalhador (CD_CATEGORIA_TRABALHADOR, DS_DESCRICAO, DS_GRUPO)
                            VALUES (313,
                                    'Servidor público exercente de atividade de instrutoria, capacitação, treinamento, curso ou concurso, ou convocado para pareceres técnicos ou depoimentos',
                                    'Agente Público') END;", 512, glbDataBaseODBC)
    End Sub
    ''' <summary>
    ''' Category 905 is removed before the pairing table is populated, so the category cross joins
    ''' built later do not include it.
    ''' </summary>
    Private Sub DeletaCategoriaTrabalhadorS2230()
        funExecutaSQLEx("DELETE FROM eSocial_Categoria_Trabalhador WHERE CD_CATEGORIA_TRABALHADOR = 905", 512, glbDataBaseODBC)
    End Sub

    ''' <summary>
    ''' Leave-reason codes 8, 23, 30 and 33 are removed before population, so none of the pairing
    ''' queries can pair them even where a listed range would otherwise include them.
    ''' </summary>
    Private Sub DeletaMotivoAfastamentoS2230()
        funExecutaSQLEx("DELETE FROM dbo.eSocial_motivo_afastamento WHERE CD_MOTIVO_AFASTAMENTO In (8, 23, 30, 33)", 512, glbDataBaseODBC)
    End Sub

    ''' <summary>
    ''' Rewrites descriptions of existing codes only; a code missing from the table is silently not
    ''' updated. Code 13's literal spans two source lines, so its stored description contains a line
    ''' break.
    ''' </summary>
    Private Sub AtualizarMotivoAfastamentoS2230()
        funExecutaSQLEx("UPDATE dbo.eSocial_motivo_afastamento SET DS_DESCRICAO = 'Afastamento/licença de servidor público prevista em estatuto, sem remuneração' WHERE CD_MOTIVO_AFASTAMENTO = 5;
UPDATE dbo.eSocial_motivo_afastamento SET DS_DESCRICAO = 'Afastamento/licença de servidor público prevista em estatuto, com remuneração' WHERE CD_MOTIVO_AFASTAMENTO = 10;
UPDATE dbo.eSocial_motivo_afastamento SET DS_DESCRICAO = 'Cargo eletivo - Candidato a cargo eletivo - Art. 25, parágrafo único, da Lei 7.664/1988 - Celetistas em geral' WHERE CD_MOTIVO_AFASTAMENTO = 12;
UPDATE dbo.eSocial_motivo_afastamento SET DS_DESCRICAO = 'Cargo eletivo - Candidato a cargo eletivo - Art. 1°, inciso II, alínea l da Lei Complementar 64/1990 - Servidor público,
estatutário ou não, dos órgãos ou entidades da Administração Direta ou Indireta da União, dos Estados, do Distrito Federal, dos Municípios e dos Territórios, inclusive das fundações mantidas pelo Poder Público' WHERE CD_MOTIVO_AFASTAMENTO = 13;
UPDATE dbo.eSocial_motivo_afastamento SET DS_DESCRICAO = 'Gozo de férias ou recesso - Afastamento temporário para o gozo de férias ou recesso' WHERE CD_MOTIVO_AFASTAMENTO = 15;
UPDATE dbo.eSocial_motivo_afastamento SET DS_DESCRICAO = 'Licença remunerada - Lei, liberalidade da empresa ou Acordo/Convenção Coletiva de Trabalho' WHERE CD_MOTIVO_AFASTAMENTO = 16;
UPDATE dbo.eSocial_motivo_afastamento SET DS_DESCRICAO = 'Licença maternidade' WHERE CD_MOTIVO_AFASTAMENTO = 17;
UPDATE dbo.eSocial_motivo_afastamento SET DS_DESCRICAO = 'Licença maternidade - Prorrogação por 60 dias, Lei 11.770/2008 (Empresa Cidadã), inclusive para o cônjuge sobrevivente' WHERE CD_MOTIVO_AFASTAMENTO = 18;
UPDATE dbo.eSocial_motivo_afastamento SET DS_DESCRICAO = 'Licença maternidade - Afastamento temporário por motivo de licença-maternidade para o cônjuge sobrevivente ou decorrente de adoção ou de guarda judicial de criança' WHERE CD_MOTIVO_AFASTAMENTO = 20;
UPDATE dbo.eSocial_motivo_afastamento SET DS_DESCRICAO = 'Mandato eleitoral - Afastamento temporário para o exercício de mandato eleitoral' WHERE CD_MOTIVO_AFASTAMENTO = 22;", 512, glbDataBaseODBC)
    End Sub

    ''' <summary>
    ''' Adds codes 35 to 38 only when absent. This must run before population, since the "amarela",
    ''' "verde" and "vermelha" queries select codes 35, 37 and 38.
    ''' </summary>
    Private Sub InsereMotivoAfastamentoS2230()
        funExecutaSQLEx("
                            IF NOT EXISTS
                              (SELECT CD_MOTIVO_AFASTAMENTO
                               FROM dbo.eSocial_motivo_afastamento
                               WHERE CD_MOTIVO_AFASTAMENTO = 35) BEGIN
                            INSERT INTO dbo.eSocial_motivo_afastamento (CD_MOTIVO_AFASTAMENTO, DS_DESCRICAO)
                            VALUES (35,
                                    'Licença maternidade - Antecipação e/ou prorrogação mediante atestado médico') END;

                            IF NOT EXISTS
                              (SELECT CD_MOTIVO_AFASTAMENTO
                               FROM dbo.eSocial_motivo_afastamento
                               WHERE CD_MOTIVO_AFASTAMENTO = 36) BEGIN
                            INSERT INTO dbo.eSocial_motivo_afastamento (CD_MOTIVO_AFASTAMENTO, DS_DESCRICAO)
                            VALUES (36,
                                    'Afastamento temporário de exercente de mandato eletivo para cargo em comissão') END;

                            IF NOT EXISTS
                              (SELECT CD_MOTIVO_AFASTAMENTO
                               FROM dbo.eSocial_motivo_afastamento
                               WHERE CD_MOTIVO_AFASTAMENTO = 37) BEGIN
                            INSERT INTO dbo.eSocial_motivo_afastamento (CD_MOTIVO_AFASTAMENTO, DS_DESCRICAO)
                            VALUES (37,
                                    'Suspensão temporária do contrato de trabalho nos termos da Lei 14.020/2020 (conversão da MP 936/2020)') END;

                            IF NOT EXISTS
                              (SELECT CD_MOTIVO_AFASTAMENTO
                               FROM dbo.eSocial_motivo_afastamento
                               WHERE CD_MOTIVO_AFASTAMENTO = 38) BEGIN
                            INSERT INTO dbo.eSocial_motivo_afastamento (CD_MOTIVO_AFASTAMENTO, DS_DESCRICAO)
                            VALUES (38,
                                    'Impedimento de concorrência à escala para trabalho avulso') END;", 512, glbDataBaseODBC)
    End Sub

    ''' <summary>
    ''' Creates the pairing table only when no user table (xtype 'U') has that name. The UNIQUE
    ''' constraint covers the category and reason pair, so SQL Server rejects any INSERT that would
    ''' repeat an existing pair.
    ''' </summary>
    Private Sub CriarTabelaCategoriaTrabalhadorXMotivoAfastamentoS2230()
        funExecutaSQLEx("
                            IF NOT EXISTS
                              (SELECT *
                               FROM sysobjects
                               WHERE name = 'eSocial_CatTrabalhador_MotAfastamento'
                                 AND xtype = 'U')
                            CREATE TABLE [dbo].[eSocial_CatTrabalhador_MotAfastamento]([ID_CATTRABALHADOR] [bigint] NOT NULL,
                                                                                       [ID_MOTAFASTAMENTO] [bigint] NOT NULL,
                                                                                       CONSTRAINT AK_TransactionID UNIQUE(ID_CATTRABALHADOR, ID_MOTAFASTAMENTO))", 512, glbDataBaseODBC)
    End Sub

    Private Sub AtualizarPopularRelacionamentoCategoriaTrabalhadorXMotivoAfastamentoS2230()

        Dim lQuery As String
        ' The eight keys each select one INSERT from
        ' QuerysPopularRelacionamentoCategoriaTrabalhadorXMotivoAfastamentoS2230 and run in list
        ' order.
        Dim det As New List(Of String) From {"amarela", "azul", "verde", "preta", "laranja", "roxa", "cinza", "vermelha"}
        ' lQuery is captured by the lambda and reassigned on every pass; it carries nothing from
        ' one key to the next.
        det.ForEach(Sub(query)
                        lQuery = QuerysPopularRelacionamentoCategoriaTrabalhadorXMotivoAfastamentoS2230(query)
                        funExecutaSQLEx(lQuery, 512, glbDataBaseODBC)
                        lQuery = ""
                    End Sub)

    End Sub

    ''' <summary>
    ''' Maps a key to an INSERT…SELECT over the cross join of leave reasons and worker categories,
    ''' filtered by reason codes and category ranges. For example, "azul" pairs reasons 5 and 10
    ''' with every category from 300 to 399; three such categories would give six rows.
    ''' </summary>
    Private Function QuerysPopularRelacionamentoCategoriaTrabalhadorXMotivoAfastamentoS2230(pQuerySql As String) As String
        Select Case pQuerySql
            Case "amarela"
                ' With no category filter, each listed reason that exists is paired with every
                ' category row in the table.
                Return "INSERT INTO eSocial_CatTrabalhador_MotAfastamento (ID_MOTAFASTAMENTO, ID_CATTRABALHADOR)
(SELECT CD_MOTIVO_AFASTAMENTO,CD_CATEGORIA_TRABALHADOR
From eSocial_Motivo_Afastamento, eSocial_Categoria_Trabalhador
WHERE CD_MOTIVO_AFASTAMENTO In(1, 3, 7, 11, 15, 16, 17, 18, 19, 20, 21, 25, 29, 35))"
            Case "azul"
                Return "INSERT INTO eSocial_CatTrabalhador_MotAfastamento (ID_MOTAFASTAMENTO, ID_CATTRABALHADOR)
(SELECT CD_MOTIVO_AFASTAMENTO,CD_CATEGORIA_TRABALHADOR
From eSocial_Motivo_Afastamento, eSocial_Categoria_Trabalhador
WHERE CD_MOTIVO_AFASTAMENTO In(5, 10)
And CD_CATEGORIA_TRABALHADOR BETWEEN 300 And 399)"
            Case "verde"
                Return "INSERT INTO eSocial_CatTrabalhador_MotAfastamento (ID_MOTAFASTAMENTO, ID_CATTRABALHADOR)
(SELECT CD_MOTIVO_AFASTAMENTO,CD_CATEGORIA_TRABALHADOR
From eSocial_Motivo_Afastamento, eSocial_Categoria_Trabalhador
WHERE CD_MOTIVO_AFASTAMENTO In(6, 12, 26, 27, 37)
And CD_CATEGORIA_TRABALHADOR BETWEEN 100 And 199)"
            Case "preta"
                ' Reason 14 is paired with every 1xx category plus only the eight listed 3xx
                ' codes.
                Return "INSERT INTO eSocial_CatTrabalhador_MotAfastamento (ID_MOTAFASTAMENTO, ID_CATTRABALHADOR)
(SELECT CD_MOTIVO_AFASTAMENTO,CD_CATEGORIA_TRABALHADOR
From eSocial_Motivo_Afastamento, eSocial_Categoria_Trabalhador
WHERE CD_MOTIVO_AFASTAMENTO IN(14)
And (CD_CATEGORIA_TRABALHADOR BETWEEN 100 And 199
Or CD_CATEGORIA_TRABALHADOR IN (301,302,303,306,307,309,310,312)))"
            Case "laranja"
                Return "INSERT INTO eSocial_CatTrabalhador_MotAfastamento (ID_MOTAFASTAMENTO, ID_CATTRABALHADOR)
(SELECT CD_MOTIVO_AFASTAMENTO,CD_CATEGORIA_TRABALHADOR
From eSocial_Motivo_Afastamento, eSocial_Categoria_Trabalhador
WHERE CD_MOTIVO_AFASTAMENTO In(13, 22, 28)
And (CD_CATEGORIA_TRABALHADOR BETWEEN 100 And 199
Or CD_CATEGORIA_TRABALHADOR BETWEEN 300 And 399))"
            Case "roxa"
                ' Reason 24 takes the whole 100 to 399 range plus category 721.
                Return "INSERT INTO eSocial_CatTrabalhador_MotAfastamento (ID_MOTAFASTAMENTO, ID_CATTRABALHADOR)
(SELECT CD_MOTIVO_AFASTAMENTO,CD_CATEGORIA_TRABALHADOR
 From eSocial_Motivo_Afastamento, eSocial_Categoria_Trabalhador
WHERE CD_MOTIVO_AFASTAMENTO IN(24)
And (CD_CATEGORIA_TRABALHADOR BETWEEN 100 And 399
Or CD_CATEGORIA_TRABALHADOR = 721))"
            Case "cinza"
                ' Inserts four fixed pairs rather than selecting them, so they go in whether or
                ' not codes 31, 36, 301, 303, 304 and 307 exist in the source tables.
                Return "INSERT INTO eSocial_CatTrabalhador_MotAfastamento (ID_MOTAFASTAMENTO, ID_CATTRABALHADOR)
VALUES(31, 301),(31,307),(36,303),(36,304);"
            Case "vermelha"
                Return "INSERT INTO eSocial_CatTrabalhador_MotAfastamento (ID_MOTAFASTAMENTO, ID_CATTRABALHADOR)
(SELECT CD_MOTIVO_AFASTAMENTO,CD_CATEGORIA_TRABALHADOR
From eSocial_Motivo_Afastamento, eSocial_Categoria_Trabalhador
WHERE CD_MOTIVO_AFASTAMENTO In(34, 38)
And CD_CATEGORIA_TRABALHADOR BETWEEN 200 And 299);"
            ' Only reached for a key outside the eight above; the list in the caller holds exactly
            ' those eight.
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Each ALTER runs only when INFORMATION_SCHEMA reports no column of that name in
    ''' HISTORICOAFASTAMENTO. The table name is compared in upper case, the column name as written.
    ''' </summary>
    Private Sub CriarCamposMovimentoAfastamentoS2230()
        funExecutaSQLEx("IF NOT EXISTS (SELECT 1 FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME = 'indRemunCargo' AND UPPER(TABLE_NAME) = 'HISTORICOAFASTAMENTO')
                              BEGIN
                                ALTER TABLE HISTORICOAFASTAMENTO ADD indRemunCargo char NULL
                              END", 512, glbDatabaseEmpresaODBC)
        funExecutaSQLEx("IF NOT EXISTS (SELECT 1 FROM INFORMATION_SCHEMA.COLUMNS WHERE COLUMN_NAME = 'cnpjMandElet' AND UPPER(TABLE_NAME) = 'HISTORICOAFASTAMENTO')
                BEGIN
                    ALTER TABLE HISTORICOAFASTAMENTO ADD cnpjMandElet varchar(14) NULL
                END", 512, glbDatabaseEmpresaODBC)
    End Sub

    Private Sub RemovendoEventoS2231CargaInicial()
        funExecutaSQLEx("DELETE FROM ESOCIAL_EVENTOCARGAINICIAL WHERE ID = 12", 512, glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' Drops the dbo FuncionarioAvisoPrevio table when INFORMATION_SCHEMA lists it; otherwise the
    ''' statement does nothing.
    ''' </summary>
    Private Sub FuncionarioAvisoPrevio()
        funExecutaSQLEx("
                            IF EXISTS
                              (SELECT 1
                               FROM INFORMATION_SCHEMA.TABLES
                               WHERE UPPER(TABLE_NAME) = 'FUNCIONARIOAVISOPREVIO'
                                 AND TABLE_SCHEMA = 'dbo')
                            DROP TABLE FuncionarioAvisoPrevio", 512, glbDatabaseEmpresaODBC)

        ' Sends the same statement as DropColumnIndCumprParc, which AtualizarBaseEmpresa calls
        ' against the same company database.
        funExecutaSQLEx("
               IF EXISTS
                   (SELECT 1
                   FROM INFORMATION_SCHEMA.COLUMNS
                   WHERE UPPER(TABLE_NAME) = 'HISTORICORESCISAO'
                       AND UPPER(COLUMN_NAME) = 'indCumprParc'
                       AND TABLE_SCHEMA = 'dbo')
               ALTER TABLE HISTORICORESCISAO
               DROP COLUMN indCumprParc", 512, glbDatabaseEmpresaODBC)

    End Sub

    ''' <summary>
    ''' Adds incFisMen as char and dtincFisMen as date to FUNCIONARIO. Each ALTER runs only when its
    ''' INFORMATION_SCHEMA query returns no row.
    ''' </summary>
    Private Sub AtualizaTabelaFuncionario()
        funExecutaSQLEx("
                            IF NOT EXISTS
                                (SELECT 1
                                FROM INFORMATION_SCHEMA.COLUMNS
                                WHERE UPPER(TABLE_NAME) = 'FUNCIONARIO'
                                    AND UPPER(COLUMN_NAME) = 'incFisMen'
                                    AND TABLE_SCHEMA = 'dbo')
                            ALTER TABLE FUNCIONARIO
                            ADD incFisMen char NULL", 512, glbDatabaseEmpresaODBC)

        funExecutaSQLEx("
              IF NOT EXISTS
                  (SELECT 1
                  FROM INFORMATION_SCHEMA.COLUMNS
                  WHERE UPPER(TABLE_NAME) = 'FUNCIONARIO'
                      AND UPPER(COLUMN_NAME) = 'dtincFisMen'
                      AND TABLE_SCHEMA = 'dbo')
              ALTER TABLE FUNCIONARIO
              ADD dtincFisMen date NULL", 512,
                           glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' DEPENDENTE's incFisMen is SMALLINT, unlike the char column of the same name on FUNCIONARIO.
    ''' </summary>
    Private Sub AtualizaTabelaDependente()
        funExecutaSQLEx("
                            IF NOT EXISTS
                                (SELECT 1
                                FROM INFORMATION_SCHEMA.COLUMNS
                                WHERE UPPER(TABLE_NAME) = 'DEPENDENTE'
                                    AND UPPER(COLUMN_NAME) = 'incFisMen'
                                    AND TABLE_SCHEMA = 'dbo')
                            ALTER TABLE DEPENDENTE
                            ADD incFisMen SMALLINT", 512, glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' Gives DEPENDENTE_HISTORICO the same SMALLINT column as DEPENDENTE, using the same guard
    ''' pattern.
    ''' </summary>
    Private Sub AtualizaTabelaDependenteHistorico()
        funExecutaSQLEx("
                            IF NOT EXISTS
                                (SELECT 1
                                FROM INFORMATION_SCHEMA.COLUMNS
                                WHERE UPPER(TABLE_NAME) = 'DEPENDENTE_HISTORICO'
                                    AND UPPER(COLUMN_NAME) = 'incFisMen'
                                    AND TABLE_SCHEMA = 'dbo')
                            ALTER TABLE DEPENDENTE_HISTORICO
                            ADD incFisMen SMALLINT", 512, glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' This FUNCIONARIO.indRemunCargo is smallint, while the column with the same name on
    ''' HISTORICOAFASTAMENTO is char.
    ''' </summary>
    Private Sub CriarCampoRegistroContratoS2300()
        If Not AuditaBaseDados_AuditaDB("GP", "FUNCIONARIO", "indRemunCargo", "", 0) Then
            funExecutaSQLEx("ALTER TABLE FUNCIONARIO ADD indRemunCargo smallint", 512, glbDatabaseEmpresaODBC)
        End If
    End Sub

    ''' <summary>
    ''' Adds reasons 39 and 40 and pairs category 410 with reasons 5 and 10. Each insert is guarded
    ''' separately, and the pairing table must already exist, which the call order in AtualizarGPG
    ''' ensures.
    ''' </summary>
    Private Sub AjustaMotivoAfastamentoNt03()

        funExecutaSQLEx("IF NOT EXISTS 
                               (SELECT CD_MOTIVO_AFASTAMENTO FROM eSocial_motivo_afastamento WHERE CD_MOTIVO_AFASTAMENTO = 39) 
                            BEGIN
                               INSERT INTO eSocial_motivo_afastamento(CD_MOTIVO_AFASTAMENTO, DS_DESCRICAO)
                                    VALUES(39,'Suspensão de pagamento de servidor público por não recadastramento')
                            END;

                            IF NOT EXISTS 
                               (SELECT CD_MOTIVO_AFASTAMENTO FROM eSocial_motivo_afastamento WHERE CD_MOTIVO_AFASTAMENTO = 40) 
                            BEGIN
                               INSERT INTO eSocial_motivo_afastamento(CD_MOTIVO_AFASTAMENTO, DS_DESCRICAO)
                                    VALUES(40,'Exercício em outro órgão de servidor ou empregado público cedido')
                            END;

                            IF NOT EXISTS 
                               (SELECT ID_CATTRABALHADOR, ID_MOTAFASTAMENTO FROM eSocial_CatTrabalhador_MotAfastamento WHERE ID_CATTRABALHADOR = 410 and ID_MOTAFASTAMENTO = 5) 
                            BEGIN
                               INSERT INTO eSocial_CatTrabalhador_MotAfastamento (ID_CATTRABALHADOR, ID_MOTAFASTAMENTO) VALUES (410, 5)
                            END;

                            IF NOT EXISTS 
                               (SELECT ID_CATTRABALHADOR, ID_MOTAFASTAMENTO FROM eSocial_CatTrabalhador_MotAfastamento WHERE ID_CATTRABALHADOR = 410 and ID_MOTAFASTAMENTO = 10) 
                            BEGIN
                               INSERT INTO eSocial_CatTrabalhador_MotAfastamento (ID_CATTRABALHADOR, ID_MOTAFASTAMENTO) VALUES (410, 10)
                            END;", 512, glbDataBaseODBC)

    End Sub

    ''' <summary>
    ''' Adds one causal-agent code only when it is not already present.
    ''' </summary>
    Private Sub IncluiAgenteCausadorNt03()

        funExecutaSQLEx("IF NOT EXISTS 
                               (SELECT CD_AGENTE_CAUSADOR FROM eSOCIAL_AGENTE_CAUSADOR_CAT WHERE CD_AGENTE_CAUSADOR = 200072000) 
                            BEGIN
                               INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR, DS_DESCRICAO) VALUES (200072000,'Exposição à pressão ambiente')
                            END;", 512, glbDataBaseODBC)

    End Sub

    ''' <summary>
    ''' pstrInstrucao starts as Nothing; VB's &amp; treats Nothing as an empty string, so the first
    ''' append yields the text alone.
    ''' </summary>
    Private Sub DeletaCampoIndicativoProvimentoDiagnostico()
        Dim pstrInstrucao As String

        ' Per-user rows go first because they reference diagnostic IDs through the subquery. Once
        ' the parent rows are deleted, the subquery would find nothing.
        pstrInstrucao &= " delete from eSocial_Diagnostico_Usuario where ID_DIAGNOSTICO IN" _
                & " (select ID from [ESOCIAL_DIAGNOSTICO] where NM_CAMPO = 'Indicativo de Provimento')  "

        pstrInstrucao &= " delete from [ESOCIAL_DIAGNOSTICO] where NM_CAMPO = 'Indicativo de Provimento'"

        ' Both deletes go to the server as a single batch in that order.
        funExecutaSQLEx(pstrInstrucao, 512, glbDataBaseODBC)
    End Sub

    ''' <summary>
    ''' Fixed ID 12, inserted only when that ID is free. AtualizarEventos_CargaInicial's
    ''' MAX-plus-one ID and RemovendoEventoS2231CargaInicial's delete of ID 12 both touch the same
    ''' ID space.
    ''' </summary>
    Private Sub InsereEventoS2300CargaInicial()
        funExecutaSQLEx("  IF NOT EXISTS
                                  (SELECT ID
                                   FROM ESOCIAL_EVENTOCARGAINICIAL
                                   WHERE ID = 12) 
                                BEGIN
                                    INSERT INTO ESOCIAL_EVENTOCARGAINICIAL (ID, DS_SIGLALAYOUT, DS_LAYOUT, DT_ENVIO)
                                    VALUES (12, 'S-2300', 'Trabalhador Sem Vínculo de Emprego/Estatutário', NULL);
                                END", 512, glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' Fixed ID 13, under the same free-ID guard as InsereEventoS2300CargaInicial.
    ''' </summary>
    Private Sub InsereEventoS2400CargaInicial()
        funExecutaSQLEx("  IF NOT EXISTS
                                  (SELECT ID
                                   FROM ESOCIAL_EVENTOCARGAINICIAL
                                   WHERE ID = 13) 
                                BEGIN
                                    INSERT INTO ESOCIAL_EVENTOCARGAINICIAL (ID, DS_SIGLALAYOUT, DS_LAYOUT, DT_ENVIO)
                                    VALUES (13, 'S-2400', 'Cadastro de Beneficiário - Entes Públicos', NULL);
                                END", 512, glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' Plain unguarded INSERTs; reruns stay free of duplicates only because
    ''' DeleteMotivosDesligamentoESocial removes codes 36 to 42 first.
    ''' </summary>
    Private Sub InsereMotivosDesligamentoESocial()
        funExecutaSQLEx("  
                    INSERT INTO eSocial_Motivo_Desligamento([CD_MOTIVO_Desligamento],[DS_DESCRICAO]) VALUES (36, 'Mudança de CPF')
                    INSERT INTO eSocial_Motivo_Desligamento([CD_MOTIVO_Desligamento],[DS_DESCRICAO]) VALUES (37, 'Remoção, em caso de alteração do órgão declarante')
                    INSERT INTO eSocial_Motivo_Desligamento([CD_MOTIVO_Desligamento],[DS_DESCRICAO]) VALUES (38, 'Aposentadoria, exceto por invalidez')
                    INSERT INTO eSocial_Motivo_Desligamento([CD_MOTIVO_Desligamento],[DS_DESCRICAO]) VALUES (39, 'Aposentadoria de servidor estatutário, por invalidez')
                    INSERT INTO eSocial_Motivo_Desligamento([CD_MOTIVO_Desligamento],[DS_DESCRICAO]) VALUES (40, 'Término do exercício do mandato eletivo')
                    INSERT INTO eSocial_Motivo_Desligamento([CD_MOTIVO_Desligamento],[DS_DESCRICAO]) VALUES (41, 'Rescisão do contrato de aprendizagem por desempenho insuficiente ou inadaptação do aprendiz')
                    INSERT INTO eSocial_Motivo_Desligamento([CD_MOTIVO_Desligamento],[DS_DESCRICAO]) VALUES (42, 'Rescisão do contrato de aprendizagem por ausência injustificada do aprendiz à escola que implique perda do ano letivo')", 512, glbDataBaseODBC)
    End Sub

    ''' <summary>
    ''' Deletes exactly the seven codes that InsereMotivosDesligamentoESocial then reinserts.
    ''' </summary>
    Private Sub DeleteMotivosDesligamentoESocial()
        funExecutaSQLEx("DELETE FROM eSocial_Motivo_Desligamento WHERE CD_MOTIVO_Desligamento IN (36,37,38,39,40,41,42)", 512, glbDataBaseODBC)
    End Sub
    Private Sub DropColumnIndCumprParc()

        funExecutaSQLEx("
               IF EXISTS
                   (SELECT 1
                   FROM INFORMATION_SCHEMA.COLUMNS
                   WHERE UPPER(TABLE_NAME) = 'HISTORICORESCISAO'
                       AND UPPER(COLUMN_NAME) = 'indCumprParc'
                       AND TABLE_SCHEMA = 'dbo')
               ALTER TABLE HISTORICORESCISAO
               DROP COLUMN indCumprParc", 512, glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' Has no WHERE clause, so every per-user diagnostic row is removed.
    ''' </summary>
    Private Sub ResetaDiagnostico()
        funExecutaSQLEx("DELETE FROM eSocial_Diagnostico_Usuario", 512, glbDataBaseODBC)
    End Sub


    ''' <summary>
    ''' Clears references to the six codes before DeleteMotivosDesligamentoESocialH00015 deletes
    ''' them from the reason table.
    ''' </summary>
    Private Sub AtualizaParametroTipoDesligamentoESocial()
        funExecutaSQLEx("UPDATE TIPODESLIGAMENTO SET cdMtvDeslig_eSocial = 0 WHERE cdMtvDeslig_eSocial IN (15, 18, 19, 20, 28, 35)", 512, glbDataBaseODBC)
    End Sub

    ''' <summary>
    ''' Same code list as AtualizaParametroTipoDesligamentoESocial, which runs first in
    ''' AtualizarBaseEmpresa.
    ''' </summary>
    Private Sub DeleteMotivosDesligamentoESocialH00015()
        funExecutaSQLEx("DELETE FROM eSocial_Motivo_Desligamento WHERE CD_MOTIVO_Desligamento IN (15, 18, 19, 20, 28, 35)", 512, glbDataBaseODBC)
    End Sub

    ''' <summary>
    ''' Looks up one eSocial leave reason in the catalog, finds the company leave types mapped to
    ''' it, and fills blank notes on their leave history.
    ''' </summary>
    Private Sub AtualizarAfastamentoTipo21eSocial()

        Dim motAfastamento As Object
        Dim rAfastamento As DAORecordset

        ' Returns Nothing when the description lookup finds no row, so the whole method then does
        ' nothing.
        motAfastamento = GetTipoAfastamento21eSocial()

        If Not IsNullOrEmptyOrSpace(motAfastamento) Then

            ' The catalog key is placed into the SQL text as raw text. For example, key 7 produces
            ' a query for every MOTIVOAFASTAMENTO row with codMotAfast_eSocial = 7.
            Call funCreateRecordsetEx(String.Format("SELECT cdAfastamento FROM MOTIVOAFASTAMENTO WHERE codMotAfast_eSocial = {0}", motAfastamento),
                                        128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpenSnapshot, glbPlataforma, rAfastamento)

            ' With no mapped leave type, the recordset is closed before returning.
            If rAfastamento.EOF Then
                rAfastamento.Close()
                Exit Sub
            End If
            ' Runs one UPDATE per mapped cdAfastamento. Two mapped types, such as 3 and 9, give
            ' two separate UPDATEs.
            While Not rAfastamento.EOF
                Call AtualizaCampoDsObservacoes(rAfastamento("cdAfastamento").Value)
                rAfastamento.MoveNext()
            End While
            rAfastamento.Close()

        End If

    End Sub

    ''' <summary>
    ''' Writes a fixed note into every history row of one leave type whose note is empty or NULL,
    ''' leaving rows that already hold a note untouched.
    ''' </summary>
    Private Sub AtualizaCampoDsObservacoes(cdAfastamento As Integer)

        Dim strAtualizaDsObservacoes As String

        strAtualizaDsObservacoes = "Licença não Remunerada ou Sem Vencimentos"

        ' LIKE '' has no wildcard, so it matches only the empty string; the IS NULL test covers
        ' missing notes. Because filled notes are skipped, a rerun changes nothing already set.
        funExecutaSQLEx(String.Format("UPDATE HISTORICOAFASTAMENTO SET DsObservacoes = '{0}'
WHERE CdMotivoAfastamento = {1} AND (DsObservacoes LIKE '' OR DsObservacoes IS NULL)", strAtualizaDsObservacoes, cdAfastamento), 512, glbDatabaseEmpresaODBC)

    End Sub

    ''' <summary>
    ''' Returns the PKID of the catalog reason with this description, or Nothing when no row
    ''' matches.
    ''' </summary>
    Function GetTipoAfastamento21eSocial() As Object

        Dim tipoAfastamento21e As DAORecordset

        ' The pattern has no % or _, so LIKE behaves as a whole-string comparison under the
        ' column's collation.
        Call funCreateRecordsetEx("SELECT PKID FROM eSocial_Motivo_Afastamento WHERE DS_DESCRICAO LIKE 'Licença não remunerada ou Sem Vencimento'",
                                  128, glbDataBaseEmpresa, glbDataBaseODBC, TipoRecordset.rdOpenSnapshot, glbPlataforma, tipoAfastamento21e)

        If Not tipoAfastamento21e.EOF Then
            ' Takes only the first row; later matches are ignored.
            GetTipoAfastamento21eSocial = tipoAfastamento21e("PKID").Value
        End If
        ' The recordset is closed on both paths, including when no row is found.
        tipoAfastamento21e.Close()

    End Function


End Class
