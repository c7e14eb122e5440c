' Brings the payroll database schema up to the 5150503 level by creating and filling eSocial
' support tables. AtualizaVersao5150503 is the only public entry point. It may first run the
' 5150501 and 5150502 upgrades, then adds an installation column, a 60-row legal-basis catalogue,
' a link table in the company database, the diagnostic rule catalogue and two per-user diagnostic
' tables, and finally records the version. Each step is guarded by an AuditaBaseDados check, so
' rerunning skips whatever that check reports present. The steps share the global glbSQL buffer
' and the module counter locId, and their order matters where later tables declare foreign keys to
' earlier ones.
Imports SULibrary
Imports VBLibrary

Module VersionUpgrades

    ''' <summary>
    ''' Running ID for rows written to ESOCIAL_DIAGNOSTICO. zzzeSocial_Cria_Diagnostico resets it to
    ''' 0, and each zzzInsere_Diagnostico call adds 1 before inserting, so the first row gets ID 1.
    ''' It lives at module level so the count carries from one insert call to the next.
    ''' </summary>
    Private locId As Integer
    ''' <summary>
    ''' Runs the 5150503 upgrade steps in a fixed order and then records the version. Each step
    ''' creates its table or column only when AuditaBaseDados reports it absent. The method can
    ''' therefore be run again on a database that already holds part of this schema, and only the
    ''' absent parts are added.
    ''' </summary>
    Public Sub AtualizaVersao5150503()

        ' With this handler in place, a runtime error raised here, or inside any called step that
        ' has no handler of its own, jumps to TrataErro. That skips every remaining step and the
        ' version update.
        On Error GoTo TrataErro

        ' When eSocial_Campo is reported absent, the two earlier upgrades run first, so a database
        ' that never received them is brought forward before this version's tables are added.
        If Not AuditaBaseDados("GPG", "eSocial_Campo", "", "", 0) Then
            Call AtualizaVersao5150501()
            Call AtualizaVersao5150502()
        End If

        ' Runs before the eSocial steps. A failure inside it does not stop them; it only sets
        ' glbRelatorioCancelado.
        FK_AtualizaTabelasSolicitacao170953()

        ' eSocial_BaseLegal and eSocial_NaturezaRubrica_BaseLegal declare no foreign key between
        ' them, so their relative order is free. Each opens and commits its own transaction.
        Call eSocial_BaseLegal()
        Call eSocial_NaturezaRubrica_BaseLegal()
        ' Must stay ahead of eSocialDiagnosticoCriaTabelasUsuario, because
        ' eSocial_Diagnostico_Usuario declares a foreign key to this table's ID and could not be
        ' created before it.
        Call zzzeSocial_Cria_Diagnostico()
        Call eSocialDiagnosticoCriaTabelasUsuario()

        ' Version marking comes last and is reached only when no runtime error escaped the steps
        ' above. A step that returns early after supCreateRecordset gives False raises no error,
        ' so in that case the marking still runs.
        If supAtualizaVersao(5150503, 5150503) Then AtualizaVersaoEmpresa(5150503, 5150503)

        ' Normal completion leaves here so execution does not fall into the error label below.
        Exit Sub
' The handler is empty, so control falls through to End Sub. An error therefore ends the upgrade
' without a message and without the version update.
TrataErro:

    End Sub

    ''' <summary>
    ''' Creates and fills the legal-basis catalogue in the main database inside one transaction. The
    ''' table, its key and its 60 rows are created only when AuditaBaseDados reports the table
    ''' absent; otherwise the method opens and commits an empty transaction. A failed CREATE or
    ''' ALTER is logged through subTrataErro, and the method returns at once without reaching
    ''' supCommitTrans.
    ''' </summary>
    Private Sub eSocial_BaseLegal()

        ' Opens the transaction that subAtualizaTabelaVerbasRubricas rolls back when an insert
        ' fails. It is opened even when the table already exists, and then it is committed with no
        ' work in it.
        supBeginTrans()

        ' GPG is the first argument for every check in this module that goes with a table created
        ' through glbDatabase or glbDataBaseODBC.
        If Not AuditaBaseDados("GPG", "eSocial_BaseLegal", " ", " ", 0) Then

            ' DS_BASELEGAL holds at most 800 characters. The longest description inserted later
            ' must fit, or its insert fails and takes the rollback path. The three smallint flags
            ' receive -1 or 0 in every seeded row.
            glbSQL = "CREATE TABLE eSocial_BaseLegal("
            glbSQL = glbSQL & " ID INTEGER NOT NULL,"
            glbSQL = glbSQL & " DS_BASELEGAL VARCHAR(800) NOT NULL,"
            glbSQL = glbSQL & " IN_FGTS smallint NOT NULL,"
            glbSQL = glbSQL & " IN_INSS smallint NOT NULL,"
            glbSQL = glbSQL & " IN_IRRF smallint NOT NULL"
            glbSQL = glbSQL & ")"

            ' DDL goes through the same supCreateRecordset helper used for queries, and only its
            ' Boolean result is checked.
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then

                subTrataErro()
                Exit Sub

            End If

            ' The primary key is added by a second statement rather than inline. WITH NOCHECK and
            ' ON [PRIMARY] are SQL Server syntax. Clustering on ID stores the rows in the order of
            ' their fixed IDs 1 to 60.
            glbSQL = "ALTER TABLE eSocial_BaseLegal WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_eSocial_BaseLegal PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(ID)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then

                subTrataErro()
                Exit Sub

            End If

            ' Seeding runs only right after the table is created, never when it already exists, so
            ' this method does not duplicate or overwrite existing catalogue rows.
            subAtualizaTabelaVerbasRubricas()
        End If

        ' Commits the work done since supBeginTrans: nothing when the table already existed, or
        ' the new table's statements and rows otherwise.
        supCommitTrans()

    End Sub
    ''' <summary>
    ''' Inserts the fixed catalogue rows with IDs 1 to 60 in ascending order, one statement each.
    ''' Each row holds a description and the flags IN_FGTS, IN_INSS and IN_IRRF, where -1 is Visual
    ''' Basic's True and 0 its False. For example, row 34 is (-1, 0, 0) and row 36 is (-1, -1, -1).
    ''' It relies on the transaction opened by eSocial_BaseLegal, because every failure path calls
    ''' supRollback.
    ''' </summary>
    Private Sub subAtualizaTabelaVerbasRubricas()

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (1 , 'Abono do Programa de Integração Social PIS e do Programa de Assistência ao Servidor Público PASEP', 0, 0, 0)"
        ' Every insert shares one failure path: log the statement and error, roll back the
        ' caller's transaction, call VB6Methods.ApplicationExit6, then return. No later row is
        ' attempted after a failure.
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            ' The Exit Sub that follows keeps the remaining inserts from running even if control
            ' comes back from ApplicationExit6.
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If


        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (2, 'Abono Pecuniário de Férias', 0, 0, 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If


        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        ' Each description is a single-quoted SQL literal built by plain concatenation. An
        ' apostrophe inside a description would end the literal early and make that insert fail.
        glbSQL = glbSQL & " values (3, 'Abonos Eventuais - as importâncias recebidas a título de ganhos eventuais e os abonos expressamente desvinculados do salário, por força da lei', 0, 0, -1)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If


        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (4, 'Adicionais de insalubridade, periculosidade e do trabalho noturno', -1, -1, -1)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (5, 'Adicional por tempo de serviço (quinquênios, triênios, etc)', -1, -1, -1)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (6, 'Adicional por transferência de local de trabalho', -1, -1, -1)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (7, 'Ajuda de custo, em parcela única, recebida exclusivamente em decorrência de mudança de local de trabalho do empregado, na forma do art. 470 da CLT', 0, 0, 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (8, 'Ajudas de custo e o adicional mensal recebidos pelo aeronauta nos termos da Lei nº 5.929, de 30 de outubro de 1973', 0, 0, -1)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (9, 'Ajudas de custo em geral', 0, 0, -1)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (10, 'Assistência - as parcelas destinadas à assistência ao trabalhador da agroindústria canavieira, de que trata o art. 36 da Lei nº 4.870, de 1º de dezembro de 1965', 0, 0, -1)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (11, 'Auxílio-Alimentação, dado de acordo com o PAT (Lei 6.321/76 - Programa de Alimentação do Trabalhador) e cadastro no sitewww.mte.gov.br. Ou dado IN NATURA (o próprio alimento), MESMO SEM CADASTRO NO PAT. Órgãos públicos podem se inscrever no PAT para evitar a tributação (desde que o Auxílio seja dado em ticket ou carga em cartão e não em dinheiro)', 0, 0, 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (12, 'Auxílio-Alimentação dado em espécie/pecúnia, segundo a legislação previdenciária (exceto para servidores temporários federais). Para fins de IRRF é isento para servidores públicos federais (RIR,art 39, V) e, por assimilação, para os demais servidores públicos', -1, -1, -1)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (13, 'Auxílio Doença - a importância paga ao empregado a título de complementação ao valor do auxílio-doença, desde que este direito seja extensivo à totalidade dos empregados da empresa', 0, 0, -1)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (14, 'Auxílio-Transporte (valor dado em dinheiro, desvinculado do valor das passagens e em desacordo com a Lei do Vale-Transporte) ver tópico Vale-Transporte!', 0, 0, 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (15, 'Aviso prévio, trabalhado', 0, 0, 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        ' In Visual Basic, """" is a one-character string holding a double quote, so the SQL
        ' receives the letter f wrapped in double quotes. Double quotes need no escaping inside a
        ' single-quoted SQL literal.
        glbSQL = glbSQL & " values (16, 'Aviso prévio indenizado (Dec. 6727/09 - revoga alínea " & """" & "f" & """" & " do inciso V do § 9o do art. 214 do dec. 3.048/99); Segundo o TST (RR - 107100-40.2008.5.15.0018, publicado em 15/02/2013 não incide contribuição, por ser de caráter indenizatório, mesma decisão do CARF (Conselho Administrativo de Recursos Ficais, do Ministério da Fazenda), mas a legislação básica ainda não foi alterada e nem reconhecida a não tributação pela PGFN até o momento', -1, -1, 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (17, 'Babá - o reembolso-babá, limitado ao menor salário-de-contribuição mensal e condicionado à comprovação do registro na Carteira de Trabalho e Previdência Social da empregada, do pagamento da remuneração e do recolhimento da contribuição previdenciária, pago em conformidade com a legislação trabalhista, observado o limite máximo de 6 (seis) anos de idade da criança', 0, 0, -1)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (18, 'Bolsa - Importância recebida a título de bolsa de complementação educacional de estagiário, quando paga nos termos da Lei nº 6.494, de 7 de dezembro de 1977 ou 11.788 de 25/09/08; Outras bolsas - ISENTAS também de IMPOSTO DE RENDA, como a do médico residente, mestrado, etc', 0, 0, -1)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (19, 'Comissões', 0, 0, -1)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (20, 'Convênios Médicos - o valor relativo à assistência prestada por serviço médico ou odontológico, próprio da empresa ou por ela conveniado, inclusive o reembolso de despesas com medicamentos, óculos, aparelhos ortopédicos, despesas médico-hospitalares e outras similares, desde que a cobertura abranja a totalidade dos empregados e dirigentes da empresa', 0, 0, 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (21, 'Creche - o reembolso-creche pago em conformidade com a legislação trabalhista, observado o limite máximo de 6 (seis) anos de idade da criança, quando devidamente comprovadas as despesas realizadas', 0, 0, 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (22, 'Despesas com Veículos - o ressarcimento de despesas pelo uso de veículo do empregado', 0, 0, 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (23, 'Diárias para viagem, desde que não excedam a 50% (cinqüenta por cento) da remuneração', 0, 0, 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (24, 'Diárias para viagem, pelo seu valor global, quando excederem a 50 (cinqüenta por cento) da remuneração do empregado (exceto para comissionados federais)', -1, -1, 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (25, 'Direitos Autorais - os valores recebidos em decorrência da cessão de direitos autorais', 0, 0, -1)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (26, 'Dispensa - a importância prevista do inciso I do art. 10 do Ato das Disposições Constitucionais Transitórias, pela dispensa imotivada', 0, 0, 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (27, 'Etapas (marítimos)', -1, -1, -1)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (28, 'Férias gozadas e seu respectivo 1/3 Constitucional', -1, -1, -1)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (29, 'Férias - Abono Pecuniário correspondente à conversão de 1/3 (um terço) das férias em pecúnia (art. 143 da CLT) e seu respectivo 1/3 (um terço) de adicional constitucional', 0, 0, 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (30, 'Férias Indenizadas - as importâncias recebidas a título de férias e respectivo 1/3 constitucional', 0, 0, 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (31 , 'Férias - valor correspondente à dobra da remuneração de férias, prevista no art. 137, caput, da CLT', 0, 0, 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (32, 'Gorjetas', 0, 0, 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (33, 'Gratificação de natal (13º salário), inclusive quando indenizadas em recisão; (tributação em separado da remuneração habitual)', -1, -1, -1)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        ' Row 33 sets all three flags, while this row sets only IN_FGTS, giving (-1, 0, 0).
        glbSQL = glbSQL & " values (34, 'Gratificação de Natal - 1ª parcela (adiantamento)', -1, 0, 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (35, 'Gratificações ajustadas expressas ou tácitas, tais como de produtividade, de balanço, de função ou cargo de confiança', -1, -1, -1)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (36, 'Horas extras', -1, -1, -1)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        ' This row and row 60 are the only ones that set IN_INSS and IN_IRRF but leave IN_FGTS at
        ' 0.
        glbSQL = glbSQL & " values (37, 'Honorários  pagos por serviços prestados por contribuintes individuais (conselheiros, etc)', 0, -1, -1)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (38, 'Indenização de que trata o art. 14 da Lei nº 5.889, de 8 de junho de 1973', 0, 0, -1)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (39, 'Indenização de que trata o art. 479 da CLT', 0, 0, 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (40, 'Indenização de que trata o art. 9º da Lei nº 7.238, de 29 de outubro de 1984, relativa à dispensa no período de 30 (trinta) dias que antecede a data-base do empregado', 0, 0, -1)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (41, 'Indenização recebida a título de incentivo a demissão', 0, 0, 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (42, 'Licença-prêmio indenizada; (IRRF: NÃO cf AD PGFN 01/2005 e SIM cf art 43 do Dec. 3000/99)', 0, 0, 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (43, 'Licença-prêmio', -1, -1, -1)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If


        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (44, 'Multa - valor da multa prevista no § 8º do art. 477 da CLT', 0, 0, 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        ' The same """" concatenation places double quotes around in natura inside the SQL
        ' literal.
        glbSQL = glbSQL & " values (45, 'Parcela " & """" & "in natura" & """" & " (o próprio alimento) recebida ou não de acordo com os programas de alimentação aprovados pelo Ministério do Trabalho e Emprego, nos termos da Lei nº 6.321, de 14 de abril de 1976 (PAT - Programa de Alimentação do Trabalhador). Se for dado em DINHEIRO (Auxílio alimentação), integra a remuneração para todos os efeitos legais e tributa para INSS, IRRF e FGTS, exceto para servidores temporários federais', 0, 0, 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (46, 'Participações do empregado nos lucros ou resultados da empresa, quando pagas ou creditadas de acordo com lei específica; (Lei 10.101/2000), tributação do IRRF cf MP 597/12 (ver limites anuais de isenção)', 0, 0, -1)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (47, 'Plano Educacional - o valor relativo a plano educacional, ou bolsa de estudo, que vise à educação básica de empregados e seus dependentes e, desde que vinculada às atividades desenvolvidas pela empresa, à educação profissional e tecnológica de empregados, nos termos da Lei no 9.394, de 20 de dezembro de 1996, e: 1. não seja utilizado em substituição de parcela salarial; e  2. o valor mensal do plano educacional ou bolsa de estudo, considerado individualmente, não ultrapasse 5% (cinco por cento) da remuneração do segurado a que se destina ou o valor correspondente a uma vez e meia o valor do limite mínimo mensal do salário-de-contribuição, o que for maior', 0, 0, -1)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (48, 'Previdência Complementar - o valor das contribuições efetivamente pago pela pessoa jurídica relativo a programa de previdência complementar, aberto ou fechado, desde que disponível à totalidade de seus empregados e dirigentes, observados, no que couber, os arts. 9º e 468 da CLT', 0, 0, 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (49, 'Quebra de caixa do bancário e do comerciário', -1, -1, -1)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (50, 'Repouso semanal e feriados civis e religiosos', -1, -1, -1)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (51, 'Retiradas de diretores não empregados, quando haja deliberação da empresa, garantindo-lhes os direitos decorrentes do contrato de trabalho (art. 16 da Lei nº 8.036/90)', -1, -1, -1)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (52, 'Salário em dinheiro, inclusive Salário-maternidade', -1, -1, -1)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (53, 'Salário in natura (em bens ou serviços)', -1, -1, -1)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (54, 'Salário-família e os demais benefícios pagos pela Previdência Social, nos termos e limites legais, salvo o salário-maternidade', 0, 0, 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (55, 'Salário-família, no que exceder do valor legal obrigatório', -1, -1, -1)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (56, 'Seguro - o valor das contribuições efetivamente pago pela pessoa jurídica relativo a prêmio de seguro de vida em grupo, desde que previsto em acordo ou convenção coletiva de trabalho e disponível à totalidade de seus empregados e dirigentes, observados, no que couber, os arts. 9º e 468 da CLT', 0, 0, -1)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (57, 'Transporte - Alimentação e Habitação - Os valores correspondentes a transporte, alimentação e habitação fornecidos pela empresa ao empregado contratado para trabalhar em localidade distante da de sua residência, em canteiro de obras ou local que, por força da atividade, exija deslocamento e estada, observadas as normas de proteção estabelecidas pelo Ministério do Trabalho e Emprego', 0, 0, 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        ' The same """" concatenation wraps auxílio-transporte in double quotes within the
        ' literal.
        glbSQL = glbSQL & " values (58, 'Vale-transporte, nos termos e limites legais; (se for " & """" & "auxílio-transporte" & """" & " - valor fixo não compatível com o transporte - integra a remuneração para todos os efeitos legais). Lei 7.418/85 e Dec. 95.247/87', 0, 0, 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        glbSQL = glbSQL & " values (59, 'Vestuário e Equipamentos - o valor correspondente a vestuários, equipamentos e outros acessórios fornecidos ao empregado e utilizados no local de trabalho para prestação dos respectivos serviços', 0, 0, 0)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_BaseLegal (ID, DS_BASELEGAL, IN_FGTS, IN_INSS, IN_IRRF) "
        ' The final row's failure branch needs no Exit Sub, because the method ends right after
        ' it.
        glbSQL = glbSQL & " values (60, 'Pro-labore (remuneração do sócio que trabalha na empresa). (*) O FGTS sobre pro-labore é opcional', 0, -1, -1)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            subTrataErro()
            supRollback()
            Call VB6Methods.ApplicationExit6()
        End If

    End Sub

    ''' <summary>
    ''' Creates the table pairing nature IDs with legal-basis IDs in the company database
    ''' (glbDataBaseEmpresa), not the main one. Its existence check passes GP instead of GPG. No
    ''' rows are inserted. As in eSocial_BaseLegal, a failed statement is logged and the method
    ''' returns before supCommitTrans.
    ''' </summary>
    Private Sub eSocial_NaturezaRubrica_BaseLegal()

        supBeginTrans()

        ' GP is the first argument here, paired with creation through glbDataBaseEmpresa. The
        ' GRPMINSTALACAO check in FK_AtualizaTabelasSolicitacao170953 uses the same pairing.
        If Not AuditaBaseDados("GP", "eSocial_NaturezaRubrica_BaseLegal", " ", " ", 0) Then

            glbSQL = "CREATE TABLE eSocial_NaturezaRubrica_BaseLegal("
            ' ID is an IDENTITY column starting at 1 and stepping by 1, so the database assigns 1,
            ' 2, 3 and so on to new rows. The two INTEGER columns carry the paired IDs.
            glbSQL = glbSQL & " ID BIGINT IDENTITY (1,1) NOT NULL, "
            glbSQL = glbSQL & " ID_NATUREZARUBRICA INTEGER NOT NULL,"
            glbSQL = glbSQL & " ID_BASELEGAL INTEGER NOT NULL"
            glbSQL = glbSQL & ")"

            ' Runs against glbDataBaseEmpresa and glbDatabaseEmpresaODBC, the pair
            ' FK_AtualizaTabelasSolicitacao170953 also uses.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then

                subTrataErro()
                Exit Sub

            End If

            ' The clustered primary key is added after creation, in the same way as for
            ' eSocial_BaseLegal.
            glbSQL = "ALTER TABLE eSocial_NaturezaRubrica_BaseLegal WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_eSocial_NaturezaRubrica_BaseLegal PRIMARY KEY CLUSTERED (ID)"
            glbSQL = glbSQL & " ON [PRIMARY]"

            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then

                subTrataErro()
                Exit Sub

            End If

            ' The unique index lets each (ID_NATUREZARUBRICA, ID_BASELEGAL) pair appear once;
            ' inserting the pair 5, 16 twice fails on the second insert. No foreign key is
            ' declared, so the database does not check these values against eSocial_BaseLegal.
            glbSQL = "CREATE UNIQUE INDEX UX_eSocial_NaturezaRubrica_BaseLegal ON eSocial_NaturezaRubrica_BaseLegal (ID_NATUREZARUBRICA, ID_BASELEGAL)"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then

                subTrataErro()
                Exit Sub

            End If

        End If

        ' Commits whether or not the table was created in this run.
        supCommitTrans()

    End Sub
    ''' <summary>
    ''' Writes two lines to locFile for each failure: the statement currently in glbSQL, then
    ''' Err.Number with the ErrorToString text. It reads glbSQL and Err as they stand at call time,
    ''' so it must be called before the next statement is built or the error is cleared.
    ''' </summary>
    Private Sub subTrataErro()

        Call VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        Call VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)

    End Sub
    ''' <summary>
    ''' Creates ESOCIAL_DIAGNOSTICO and fills it with the diagnostic catalogue, only when
    ''' AuditaBaseDados reports the table absent. Rows are placed by TP_DIAGNOSTICO,
    ''' CD_FUNCIONALIDADE, CD_GRUPO, CD_SUBGRUPO and CD_CAMPO. Rows such as Registro de Pessoa (2,
    ''' 1, 0, 0, 0) and CTPS (2, 1, 2, 2, 0) have zero lower codes, while Número under CTPS is (2,
    ''' 1, 2, 2, 9). NM_REGRA stores a rule name for each row.
    ''' </summary>
    Private Sub zzzeSocial_Cria_Diagnostico()

        ' The whole block, including the CampoBaseDados insert, is skipped once the table exists.
        ' A run that stopped partway leaves only the rows written so far, and a later run does not
        ' add the rest.
        If Not AuditaBaseDados("GPG", "ESOCIAL_DIAGNOSTICO", " ", " ", 0) Then
            ' Resets the counter so IDs restart at 1 for this new table. The CampoBaseDados insert
            ' after it registers field code 339 for Pessoa.CdTipoDeficiencia, the same code the
            ' Tipo de Deficiência diagnostic row uses as CD_CAMPO. That insert's result is not
            ' acted on.
            locId = 0

            'Adiciona campo CdTipoDeficiencia(Tipo Deficiência)
            If Not supCreateRecordset(" INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) " &
                                  " VALUES(339,'Tipo Deficiencia','GP','Pessoa','CdTipoDeficiencia','N',4,0,177,' ',' ','N',0,0) ", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            End If


            ' The key is declared inline and ID has no IDENTITY, so zzzInsere_Diagnostico supplies
            ' every ID from locId. DS_CONTEUDO_INVALIDO is never written by the inserts here, so
            ' it stays NULL in every seeded row.
            glbSQL = "CREATE TABLE ESOCIAL_DIAGNOSTICO ("
            glbSQL = glbSQL & " ID INT NOT NULL,"
            glbSQL = glbSQL & " TP_DIAGNOSTICO SMALLINT NOT NULL,"
            glbSQL = glbSQL & " CD_FUNCIONALIDADE SMALLINT NOT NULL,"
            glbSQL = glbSQL & " CD_GRUPO SMALLINT NOT NULL,"
            glbSQL = glbSQL & " CD_SUBGRUPO SMALLINT NOT NULL,"
            glbSQL = glbSQL & " CD_CAMPO SMALLINT NOT NULL,"
            glbSQL = glbSQL & " NR_ORDEM SMALLINT,"
            glbSQL = glbSQL & " NM_CAMPO VARCHAR(50),"
            glbSQL = glbSQL & " IN_VALIDA SMALLINT,"
            glbSQL = glbSQL & " NM_REGRA VARCHAR(500),"
            glbSQL = glbSQL & " DS_CONTEUDO_INVALIDO VARCHAR(500),"
            glbSQL = glbSQL & " PRIMARY KEY(ID)"
            glbSQL = glbSQL & ")"

            ' A failed CREATE returns without logging, and all inserts are skipped since they
            ' would have no table to write to.
            If Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                Exit Sub
            End If

            ' Rows are inserted in turn, and the first False return ends the method, so rows after
            ' a failure are never written. The arguments are type, functionality, group, subgroup,
            ' field code, order, name, IN_VALIDA (0 in every call here) and rule name.
            If Not zzzInsere_Diagnostico(2, 1, 0, 0, 0, 0, "Registro de Pessoa", 0, "ValidaCampo") Then
                Exit Sub
            End If
            If Not zzzInsere_Diagnostico(2, 1, 1, 0, 0, 1, "Pessoal", 0, "ValidaCampo") Then
                Exit Sub
            End If
            ' Every call here passes all nine arguments, so the optional default ValidaCampo never
            ' applies and NM_REGRA is always exactly what the call supplies.
            If Not zzzInsere_Diagnostico(2, 1, 1, 1, 0, 2, "Informações Pessoais", 0, "") Then
                Exit Sub
            End If
            ' CD_CAMPO 338 is a field code and is independent of row IDs; this row takes ID 4 from
            ' locId.
            If Not zzzInsere_Diagnostico(2, 1, 1, 1, 338, 3, "Nome", 0, "NomePessoa") Then
                Exit Sub
            End If
            If Not zzzInsere_Diagnostico(2, 1, 1, 1, 317, 4, "Apelido", 0, "ValidaCampo") Then
                Exit Sub
            End If
            If Not zzzInsere_Diagnostico(2, 1, 1, 1, 8, 5, "Data de Nascimento", 0, "DataNascimentoPessoa") Then
                Exit Sub
            End If
            If Not zzzInsere_Diagnostico(2, 1, 1, 1, 16, 6, "Cidade de Nascimento", 0, "NacionalidadePessoa") Then
                Exit Sub
            End If
            If Not zzzInsere_Diagnostico(2, 1, 1, 1, 22, 7, "Nome do Pai", 0, "ValidaCampo") Then
                Exit Sub
            End If
            If Not zzzInsere_Diagnostico(2, 1, 1, 1, 23, 8, "Nome da Mãe", 0, "ValidaCampo") Then
                Exit Sub
            End If
            If Not zzzInsere_Diagnostico(2, 1, 1, 1, 14, 9, "Estado Civil", 0, "ValidaCampo") Then
                Exit Sub
            End If
            If Not zzzInsere_Diagnostico(2, 1, 1, 1, 322, 10, "Regime de Casamento", 0, "ValidaCampo") Then
                Exit Sub
            End If
            ' NR_ORDEM has no unique constraint, and this row repeats order 10 from the row before
            ' it. Field code 339 matches the CampoBaseDados row inserted at the start of the
            ' block.
            If Not zzzInsere_Diagnostico(2, 1, 1, 1, 339, 10, "Tipo de Deficiência", 0, "TipoDeficienciaPessoa") Then
                Exit Sub
            End If
            If Not zzzInsere_Diagnostico(2, 1, 1, 1, 41, 11, "Telefone", 0, "TelefonesPessoa") Then
                Exit Sub
            End If
            If Not zzzInsere_Diagnostico(2, 1, 2, 0, 0, 1, "Documento", 0, "ValidaCampo") Then
                Exit Sub
            End If
            If Not zzzInsere_Diagnostico(2, 1, 2, 1, 0, 2, "CPF", 0, "ValidaCampo") Then
                Exit Sub
            End If
            ' Two rows are named CPF: ID 15, with field code 0 at order 2, and this one, ID 16,
            ' with field code 13 and rule ValidarCPF at order 3.
            If Not zzzInsere_Diagnostico(2, 1, 2, 1, 13, 3, "CPF", 0, "ValidarCPF") Then
                Exit Sub
            End If
            If Not zzzInsere_Diagnostico(2, 1, 2, 2, 0, 4, "CTPS", 0, "ValidaCampo") Then
                Exit Sub
            End If
            If Not zzzInsere_Diagnostico(2, 1, 2, 2, 9, 5, "Número", 0, "CTPSPessoa") Then
                Exit Sub
            End If
            If Not zzzInsere_Diagnostico(2, 1, 2, 2, 10, 6, "Série", 0, "CTPSPessoa") Then
                Exit Sub
            End If
            If Not zzzInsere_Diagnostico(2, 1, 2, 2, 11, 7, "UF", 0, "CTPSPessoa") Then
                Exit Sub
            End If
            If Not zzzInsere_Diagnostico(2, 1, 2, 2, 29, 8, "Data de Expedição", 0, "CTPSPessoa") Then
                Exit Sub
            End If
            If Not zzzInsere_Diagnostico(2, 1, 2, 3, 0, 1, "PIS/PASEP", 0, "ValidaCampo") Then
                Exit Sub
            End If
            If Not zzzInsere_Diagnostico(2, 1, 2, 3, 12, 2, "Número", 0, "ValidaCampo") Then
                Exit Sub
            End If
            If Not zzzInsere_Diagnostico(2, 1, 2, 3, 37, 3, "Data de Cadastro", 0, "ValidaCampo") Then
                Exit Sub
            End If
            If Not zzzInsere_Diagnostico(2, 1, 2, 4, 0, 1, "Identidade", 0, "ValidaCampo") Then
                Exit Sub
            End If
            If Not zzzInsere_Diagnostico(2, 1, 2, 4, 18, 2, "Número", 0, "ValidaCampo") Then
                Exit Sub
            End If
            If Not zzzInsere_Diagnostico(2, 1, 2, 4, 26, 3, "Orgão", 0, "ValidaCampo") Then
                Exit Sub
            End If
            If Not zzzInsere_Diagnostico(2, 1, 2, 4, 27, 4, "UF", 0, "ValidaCampo") Then
                Exit Sub
            End If
            If Not zzzInsere_Diagnostico(2, 1, 2, 4, 28, 5, "Data de Expedição", 0, "ValidaCampo") Then
                Exit Sub
            End If
            ' Functionality 2 of type 2 starts here with ID 30. Its only row with a nonzero field
            ' code is code 77 under Escala.
            If Not zzzInsere_Diagnostico(2, 2, 0, 0, 0, 0, "Registro de Contrato", 0, "ValidaCampo") Then
                Exit Sub
            End If
            If Not zzzInsere_Diagnostico(2, 2, 1, 0, 0, 1, "Contrato", 0, "ValidaCampo") Then
                Exit Sub
            End If
            If Not zzzInsere_Diagnostico(2, 2, 1, 1, 0, 2, "Escala", 0, "ValidaCampo") Then
                Exit Sub
            End If
            If Not zzzInsere_Diagnostico(2, 2, 1, 1, 77, 3, "Escala de Trabalho", 0, "EscalaDeHorario") Then
                Exit Sub
            End If
            ' Functionality 3 takes IDs 34 to 39. Under subgroup 1 the orders are 4 and 5, and
            ' under subgroup 2 they are 2 and 3.
            If Not zzzInsere_Diagnostico(2, 3, 0, 0, 0, 0, "Registro de Dependentes", 0, "ValidaCampo") Then
                Exit Sub
            End If
            If Not zzzInsere_Diagnostico(2, 3, 1, 0, 0, 1, "Dependentes", 0, "") Then
                Exit Sub
            End If
            If Not zzzInsere_Diagnostico(2, 3, 1, 1, 0, 4, "Pessoal", 0, "") Then
                Exit Sub
            End If
            If Not zzzInsere_Diagnostico(2, 3, 1, 1, 8, 5, "Nascimento Dependente", 0, "DataNascimentoDependente") Then
                Exit Sub
            End If
            If Not zzzInsere_Diagnostico(2, 3, 1, 2, 0, 2, "Documento", 0, "") Then
                Exit Sub
            End If
            ' This is the last type 2 row, with ID 39. The sixteen type 1 rows that follow take
            ' IDs 40 to 55: CD_FUNCIONALIDADE and NR_ORDEM both run from 1 to 16, and the group,
            ' subgroup and field codes are all 0.
            If Not zzzInsere_Diagnostico(2, 3, 1, 2, 13, 3, "CPF Dependente", 0, "CPFDependente") Then
                Exit Sub
            End If

            'Aba Empresa
            If Not zzzInsere_Diagnostico(1, 1, 0, 0, 0, 1, "Manutenção da Empresa", 0, "ManutencaoEmpresa") Then
                Exit Sub
            End If
            If Not zzzInsere_Diagnostico(1, 2, 0, 0, 0, 2, "Responsável", 0, "Responsavel") Then
                Exit Sub
            End If
            If Not zzzInsere_Diagnostico(1, 3, 0, 0, 0, 3, "Fundo de Previdência - Verba", 0, "FundoPrevidenciaVerba") Then
                Exit Sub
            End If

            'Aba Verbas
            If Not zzzInsere_Diagnostico(1, 4, 0, 0, 0, 4, "Verbas X Rubricas", 0, "VerbasXRubricas") Then
                Exit Sub
            End If

            'Aba Estruturas
            If Not zzzInsere_Diagnostico(1, 5, 0, 0, 0, 5, "Cargo/Função", 0, "CargoFuncao") Then
                Exit Sub
            End If

            If Not zzzInsere_Diagnostico(1, 6, 0, 0, 0, 6, "Tipo de Cargo do Emprego", 0, "TipoCargoEmprego") Then
                Exit Sub
            End If

            If Not zzzInsere_Diagnostico(1, 7, 0, 0, 0, 7, "Escala de Horário", 0, "EscalaHorarioEmpregador") Then
                Exit Sub
            End If

            If Not zzzInsere_Diagnostico(1, 8, 0, 0, 0, 8, "Horário", 0, "Horario") Then
                Exit Sub
            End If

            If Not zzzInsere_Diagnostico(1, 9, 0, 0, 0, 9, "Estado Civil", 0, "EstadoCivil") Then
                Exit Sub
            End If

            If Not zzzInsere_Diagnostico(1, 10, 0, 0, 0, 10, "Nacionalidade", 0, "NacionalidadeEmpregador") Then
                Exit Sub
            End If

            If Not zzzInsere_Diagnostico(1, 11, 0, 0, 0, 11, "Tipo de Admissão", 0, "TipoAdmissao") Then
                Exit Sub
            End If

            If Not zzzInsere_Diagnostico(1, 12, 0, 0, 0, 12, "Motivo de Desligamento", 0, "TipoDesligamento") Then
                Exit Sub
            End If

            If Not zzzInsere_Diagnostico(1, 13, 0, 0, 0, 13, "Grau de Instrução", 0, "GrauInstrucao") Then
                Exit Sub
            End If

            If Not zzzInsere_Diagnostico(1, 14, 0, 0, 0, 14, "Relação de Dependência", 0, "RelacaoDependencia") Then
                Exit Sub
            End If

            If Not zzzInsere_Diagnostico(1, 15, 0, 0, 0, 15, "Categoria do Trabalhador", 0, "CategoriaTrabalhador") Then
                Exit Sub
            End If

            If Not zzzInsere_Diagnostico(1, 16, 0, 0, 0, 16, "Motivo Afastamento Verba", 0, "MotivoAfastamentoVerba") Then
                Exit Sub
            End If


        End If


    End Sub

    ''' <summary>
    ''' Adds one ESOCIAL_DIAGNOSTICO row and reports success as a Boolean. It takes the next ID from
    ''' locId, overwrites glbSQL with an INSERT built by concatenating the arguments, and runs it
    ''' through glbDataBaseODBC. It returns False only when supCreateRecordset does, and it logs
    ''' nothing itself.
    ''' </summary>
    Private Function zzzInsere_Diagnostico(parTipoDiagnostico As Short, parFuncionalidade As Short, parGrupo As Short, parSubgrupo As Short, parCampo As Short, parOrdem As Short, parNomeCampo As String, Optional parValida As Short = 0, Optional parRegra As String = "ValidaCampo") As Boolean

        ' The counter advances before the insert, so an ID is consumed even when the insert fails.
        ' The caller then stops, so this run writes no further rows after that ID.
        locId = locId + 1
        ' Starts as True so that only a failed insert below changes the result.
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
        ' Numbers are appended as decimal text without quotes. For ID 4 and the Nome row, the
        ' value list becomes 4,2,1,1,1,338,3,'Nome',0,'NomePessoa'.
        glbSQL = glbSQL & locId & ","
        glbSQL = glbSQL & parTipoDiagnostico & ","
        glbSQL = glbSQL & parFuncionalidade & ","
        glbSQL = glbSQL & parGrupo & ","
        glbSQL = glbSQL & parSubgrupo & ","
        glbSQL = glbSQL & parCampo & ","
        glbSQL = glbSQL & parOrdem & ","
        ' Text values are wrapped in single quotes without escaping, so a name containing an
        ' apostrophe would end the literal early and the insert would fail.
        glbSQL = glbSQL & "'" & parNomeCampo & "',"
        glbSQL = glbSQL & parValida & ","
        glbSQL = glbSQL & "'" & parRegra & "')"
        If Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            zzzInsere_Diagnostico = False
        End If

    End Function

    ''' <summary>
    ''' Creates the two per-user diagnostic tables, each only when AuditaBaseDados reports it
    ''' absent. Foreign keys fix the order: eSocial_Diagnostico_Usuario references the diagnostic
    ''' catalogue's ID, and eSocial_Diagnostico_Usuario_Conteudo references
    ''' eSocial_Diagnostico_Usuario's ID. No rows are inserted, and neither table has an IDENTITY
    ''' column, so anything writing to them must supply ID values.
    ''' </summary>
    Private Sub eSocialDiagnosticoCriaTabelasUsuario()

        If Not AuditaBaseDados("GPG", "eSocial_Diagnostico_Usuario", " ", " ", 0) Then

            glbSQL = "CREATE TABLE eSocial_Diagnostico_Usuario ("
            glbSQL = glbSQL & " ID INT NOT NULL,"
            glbSQL = glbSQL & " ID_DIAGNOSTICO INT NOT NULL,"
            glbSQL = glbSQL & " CD_USUARIO SMALLINT NOT NULL,"
            glbSQL = glbSQL & " VALIDA SMALLINT NOT NULL,"
            glbSQL = glbSQL & " PRIMARY KEY(ID), "
            ' The reference names eSocial_Diagnostico while the table was created as
            ' ESOCIAL_DIAGNOSTICO, so it relies on the database matching table names regardless of
            ' letter case.
            glbSQL = glbSQL & " FOREIGN KEY(ID_DIAGNOSTICO) REFERENCES eSocial_Diagnostico(ID)  "
            glbSQL = glbSQL & ")"

            ' If this CREATE fails, the method returns before the content table, whose foreign key
            ' needs this table anyway.
            If Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                Exit Sub
            End If
        End If

        ' Checked separately, so when the user table already exists but the content table does
        ' not, only the content table is created.
        If Not AuditaBaseDados("GPG", "eSocial_Diagnostico_Usuario_Conteudo", " ", " ", 0) Then

            glbSQL = "CREATE TABLE eSocial_Diagnostico_Usuario_Conteudo ("
            glbSQL = glbSQL & " ID INT NOT NULL,"
            glbSQL = glbSQL & " ID_DIAGNOSTICO_USUARIO INT NOT NULL,"
            glbSQL = glbSQL & " DS_CONTEUDO_INVALIDO VARCHAR(250) NOT NULL,"
            glbSQL = glbSQL & " PRIMARY KEY(ID), "
            ' Here DS_CONTEUDO_INVALIDO is VARCHAR(250) and NOT NULL, while the column of the same
            ' name in ESOCIAL_DIAGNOSTICO is VARCHAR(500) and nullable.
            glbSQL = glbSQL & " FOREIGN KEY(ID_DIAGNOSTICO_USUARIO) REFERENCES eSocial_Diagnostico_Usuario(ID)  "
            glbSQL = glbSQL & ")"

            ' The result of this last CREATE is not acted on either way, and subTrataErro is not
            ' called.
            If Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            End If

        End If

    End Sub

    ''' <summary>
    ''' Adds the smallint column InRateioRPPS to GRPMINSTALACAO in the company database when
    ''' AuditaBaseDados_AuditaDB, given the column name, reports it absent. NOT NULL with DEFAULT 0
    ''' lets the column be added to a table that already has rows, and each existing row receives 0.
    ''' A failure is not logged; it only sets the shared flag glbRelatorioCancelado.
    ''' </summary>
    Private Sub FK_AtualizaTabelasSolicitacao170953()

        If Not AuditaBaseDados_AuditaDB("GP", "GRPMINSTALACAO", "InRateioRPPS", "", 0) Then

            ' The statement is split across two source lines with the & _ continuation. The spaces
            ' at the end of the first piece and the start of the second keep GRPMINSTALACAO and
            ' ADD apart.
            If Not supCreateRecordset(" ALTER TABLE GRPMINSTALACAO " & _
                " ADD InRateioRPPS SMALLINT NOT NULL DEFAULT 0 ", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then

                ' Set only on failure and never cleared here, so after a failed ALTER it stays
                ' True for whatever reads it next.
                glbRelatorioCancelado = True

            End If

        End If

    End Sub

End Module
