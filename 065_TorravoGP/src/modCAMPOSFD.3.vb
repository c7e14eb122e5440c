' Fills the FD_FormataQuery table with its standard catalogue of query entries, each made of a
' number (nrQuery), an internal name (nmQuery) and a description shown to the user
' (dsQueryUsuario). A single routine builds each INSERT in the shared glbSQL string and runs it
' with supExecutaSQL against glbDataBaseODBC. It calls VB6Methods.ApplicationExit6 as soon as any
' statement reports failure. Entries 1 to 48 and 52 to 57 are inserted every time the routine
' runs. Entries 1000 and 1001 are first looked up with supConsultaSQL and are inserted only when
' that lookup finds no row.
Imports SULibrary
Imports VBLibrary

Partial Public Module modCAMPOSFD
#Region "Atualizações para geração dos campos padrões FD do sistema"

#Region "geração dos campos padrões FD_FormataQuery"
    ''' <summary>
    ''' Runs the inserts in a fixed order: 1 to 48, then the guarded 1000 and 1001, then 52 to 57.
    ''' If a statement fails, the application exits at that point, so rows inserted before it stay
    ''' in the table and the later ones are never sent; nothing in this routine undoes the earlier
    ''' inserts. Only 1000 and 1001 are checked for existence, so a second run sends every other
    ''' INSERT again, and the result then depends on the table's constraints and on how
    ''' supExecutaSQL reports the outcome.
    ''' </summary>
    Public Sub Atualiza_FD_FormataQuery1()

        ' glbSQL is shared state that every statement overwrites, so each pair of lines must
        ' finish building its SQL before the next starts. All three values are written as quoted
        ' text, including nrQuery, so the database must turn '1' into whatever type that column
        ' has. To add an entry, copy the three-line pattern and pick an unused nrQuery.
        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        glbSQL = glbSQL & " values ('1','PESSOA','Pessoa')"
        ' supExecutaSQL returns a Boolean, and False ends the application through
        ' ApplicationExit6. There is no retry or message here, so a failing row stops the whole
        ' seeding at that point. The 0 argument is passed unchanged on every call in this routine.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        glbSQL = glbSQL & " values ('2','FUNCIONARIO','Funcionário')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        glbSQL = glbSQL & " values ('3','DEPENDENTE','Dependente')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        glbSQL = glbSQL & " values ('4','ENDERECO','Endereço')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        glbSQL = glbSQL & " values ('5','ATOLEGAL','Ato Legal')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        glbSQL = glbSQL & " values ('6','CARGO','Cargo')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()


        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        glbSQL = glbSQL & " values ('7','ESTADOCIVIL','Estado Civil')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        glbSQL = glbSQL & " values ('8','LOTACAO','Lotação')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        glbSQL = glbSQL & " values ('9','GRAUINSTRUCAO','Grau de Instrução')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        glbSQL = glbSQL & " values ('10','NACIONALIDADE','Nacionalidade')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        glbSQL = glbSQL & " values ('11','SINDICATO','Sindicato')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        ' Entries 12 and 13 both describe employment links but are separate queries with separate
        ' numbers. Each nmQuery is meant to be used exactly as written here.
        glbSQL = glbSQL & " values ('12','VINCULOEMPREGATICIO','Vínculo Empregatício')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        glbSQL = glbSQL & " values ('13','VINCULORAIS','Vínculo Rais')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        glbSQL = glbSQL & " values ('14','TIPOADMISSAO','Tipo de Admissão')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        glbSQL = glbSQL & " values ('15','TIPODESLIGAMENTO','Tipo de Desligamento')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        glbSQL = glbSQL & " values ('16','FAIXASALARIAL','Faixa Salarial')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        glbSQL = glbSQL & " values ('17','CAMPOSINTERNOS','Campos Internos')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        glbSQL = glbSQL & " values ('18','TIPOCARGO','Tipo de Cargo')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        glbSQL = glbSQL & " values ('19','CATEGORIATRABALHADOR','Categoria Trabalhador')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        ' The description may be longer than the name; only nmQuery and nrQuery follow the naming
        ' pattern, and dsQueryUsuario is plain text for display.
        glbSQL = glbSQL & " values ('20','HORARIOTURNO','Horário e Turno de Trabalho')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        glbSQL = glbSQL & " values ('21','BENEFICIARIO','Beneficiário Pensão')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        glbSQL = glbSQL & " values ('22','VALETRANSPORTE','Vale Transporte')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        glbSQL = glbSQL & " values ('23','FILIAL','Filial')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        glbSQL = glbSQL & " values ('24','AVALIACAO','Avaliação de Desempenho')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        ' Unlike the entries before it, this nmQuery contains a space ('DEPENDENTE IR'), as do 26
        ' and 27. Any lookup by name must include that space exactly.
        glbSQL = glbSQL & " values ('25','DEPENDENTE IR','Dependente IR')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        glbSQL = glbSQL & " values ('26','DEPENDENTE SF','Dependente Salário Família')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        glbSQL = glbSQL & " values ('27','DEPENDENTE ABONO','Dependente Abono')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        ' Entries 28 to 32 share the _AVD suffix on nmQuery. Their descriptions do not repeat that
        ' suffix, except for entry 30.
        glbSQL = glbSQL & " values ('28','MOVIMENTOFREQUENCIA_AVD','Histórico de Faltas')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        glbSQL = glbSQL & " values ('29','HISTORICOAFASTAMENTO_AVD','Histórico de Afastamentos')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        glbSQL = glbSQL & " values ('30','MOVIMENTOFUNCAO_AVD','Movimento de Contrato AVD')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        glbSQL = glbSQL & " values ('31','HISTORICOLOTACAO_AVD','Histórico de Lotação')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        glbSQL = glbSQL & " values ('32','EVENTOFUNCIONAL_AVD','Eventos de Qualificação e Periódicos')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        ' From 33 to 41, nmQuery is 'FDWORK' followed by the entry's own nrQuery, so FDWORK33
        ' pairs with 33. Keep the number and the suffix equal if one of these rows is edited.
        glbSQL = glbSQL & " values ('33','FDWORK33','Seguro Desemprego')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        glbSQL = glbSQL & " values ('34','FDWORK34','Informações Complementares')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        glbSQL = glbSQL & " values ('35','FDWORK35','Tempo de Serviço (Período)')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        glbSQL = glbSQL & " values ('36','FDWORK36','Tempo de Serviço (Cálculo dos Dias)')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        glbSQL = glbSQL & " values ('37','FDWORK37','Tempo de Serviço (Informações Adicionais)')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        glbSQL = glbSQL & " values ('38','FDWORK38','Ofício Autorização Pagamento (Informações)')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        glbSQL = glbSQL & " values ('39','FDWORK39','Ofício Autorização Pagamento - Proventos')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        glbSQL = glbSQL & " values ('40','FDWORK40','Ofício Autorização Pagamento Descontos')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        glbSQL = glbSQL & " values ('41','FDWORK41','CTC MP-154 - Valores de contribuição')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        ' Entry 42 breaks the FDWORK pattern and uses the name CTCParametro, even though its
        ' description continues the CTC MP-154 group started by entry 41.
        glbSQL = glbSQL & " values ('42','CTCParametro','CTC MP-154 - Informações Complementares')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        ' From 43 onward, nmQuery is written in mixed case ('Foto', 'Banco') rather than upper
        ' case. Whether a case-different lookup matches depends on the database's comparison
        ' rules, not on this code.
        glbSQL = glbSQL & " values ('43','Foto','Foto')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        glbSQL = glbSQL & " values ('44','Escala','Escala')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        glbSQL = glbSQL & " values ('45','Banco','Dados Bancários')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        glbSQL = glbSQL & " values ('46','TextoCargo','Texto da Descrição do Cargo')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        glbSQL = glbSQL & " values ('47','HistoricoFuncionario','Histórico do Funcionário')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        glbSQL = glbSQL & " values ('48','CargoAtribuicoes','Atribuições dos Cargos')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        '1000-1000 - Intervalo de existência de tabelas específicas dos projetos
        'Ponto de partida dos projetos visuais. Manter uma ordem em conjunto para cada projeto
        'GARMETIX_RGTabela_PAP

        glbSQL = "SELECT * FROM FD_FormataQuery"
        ' Entries in the 1000 range are checked before insertion, unlike the rest of the routine.
        ' The WHERE clause compares nrquery with the bare number 1000, while the INSERT below
        ' writes '1000' as text. Worked case: on a first run no row exists, so EOF is True and the
        ' row is inserted; on a later run the row is found, EOF is False, and the INSERT is
        ' skipped.
        glbSQL = glbSQL & " WHERE nrquery = 1000"
        ' rsSQL starts as Nothing and is filled by supConsultaSQL. A failed query exits the
        ' application before rsSQL.EOF is read, so EOF is read only after a successful lookup.
        Dim rsSQL As DAORecordset = Nothing
        If Not supConsultaSQL(glbSQL, 0, glbDataBaseODBC, rsSQL) Then Call VB6Methods.ApplicationExit6()
        ' EOF being True right after the query means no row has nrquery 1000. That is the only
        ' case in which the entry is inserted.
        If rsSQL.EOF Then

            glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
            glbSQL = glbSQL & " VALUES ('1000','FichaFinanceira','Ficha Financeira')"
            ' This insert, like the others, ends the application if it fails. The existence check
            ' above does not change that.
            If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        End If

        ' Same check-then-insert pattern for 1001. glbSQL is overwritten again, and rsSQL is
        ' reused for the new lookup, so the result of the 1000 check is no longer available after
        ' this line.
        glbSQL = "SELECT * FROM FD_FormataQuery"
        glbSQL = glbSQL & " WHERE nrquery = 1001"
        If Not supConsultaSQL(glbSQL, 0, glbDataBaseODBC, rsSQL) Then Call VB6Methods.ApplicationExit6()
        ' Worked case: if 1001 already exists, EOF is False and nothing is written; otherwise the
        ' FDGP_CONTEUDO_INFORMADO row is inserted with its description 'Conteúdo Informado'.
        If rsSQL.EOF Then

            glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
            glbSQL = glbSQL & " values ('1001','FDGP_CONTEUDO_INFORMADO','Conteúdo Informado')"
            If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        End If


        ' Entries 52 to 57 come after the guarded block and are not checked first, so they are
        ' sent on every run. Numbers 49 to 51 are not inserted by this routine. Entries 52 to 56
        ' share the PAP_ prefix on nmQuery and the 'PAP - ' prefix on the description.
        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        glbSQL = glbSQL & " values ('52','PAP_Averbacao','PAP - Averbações')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        glbSQL = glbSQL & " values ('53','PAP_Contagem','PAP - Contagem')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        glbSQL = glbSQL & " values ('54','PAP_Ficticio','PAP - Ficticio')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        glbSQL = glbSQL & " values ('55','PAP_Concessao','PAP - Concessão')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        glbSQL = glbSQL & " values ('56','PAP_Diversos','PAP - Diversos')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataQuery (nrQuery,nmQuery,dsQueryUsuario)"
        ' This is the only nmQuery in the routine that contains an accented letter. It uses the
        ' same text, 'Férias', for both the name and the description, and that text must reach the
        ' database unchanged.
        glbSQL = glbSQL & " values ('57','Férias','Férias')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then Call VB6Methods.ApplicationExit6()

    End Sub
#End Region


#End Region

End Module
