' Fills SELLEBEXDisciplina with a fixed catalogue by repeating one pattern down the whole sub.
' Each block builds an INSERT statement in the module-level glbSQL string and passes that string,
' with the module-level glbDatabaseEmpresaODBC handle, to supExecutaSQL before the next block
' overwrites it. Control runs straight down with no loops, branches or checks, so rows are sent in
' ascending code order and each call must return before the next statement is built. Of the 201
' rows, 170 carry cdTipoDisciplina 13, 20 carry 10, 7 carry 9 and 4 carry 12, and the sub gives no
' meaning to those type values.
Imports SULibrary

Partial Module modGPTCRS

    ''' <summary>
    ''' Inserts 201 fixed rows into SELLEBEXDisciplina, codes 2613 through 2813, each with its own
    ''' INSERT and its own call to supExecutaSQL. The sub opens no connection and starts no
    ''' transaction, so glbDatabaseEmpresaODBC has to be usable before it is called. Nothing here
    ''' checks whether a code is already present, so a second run sends the same 201 codes again,
    ''' and whether those are rejected depends on the table. There is no error handling here either:
    ''' if a call raises, the blocks after it are skipped and the rows before it are not undone by
    ''' this sub.
    ''' </summary>
    Public Sub CarregaDisciplina14()

        ' This is a plain assignment, not an append, so whatever glbSQL held from the previous
        ' block or from earlier code is thrown away here. If this line were changed to
        ' concatenate, the previous INSERT would stay in the string and two statements would be
        ' sent glued together. The column list names all three columns, so the values on the next
        ' line are matched by position to this list and not to the table's own column order.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' After this line glbSQL holds " INSERT INTO SELLEBEXDisciplina
        ' (cdDisciplina,dsDisciplina,cdTipoDisciplina) values (2613,'Estagio Supervisionado',13)".
        ' The space that opens this fragment keeps the closing parenthesis of the column list
        ' apart from the word values. The code and the type are bare numeric literals and only the
        ' description is quoted, in the order code, description, type, matching the column list.
        glbSQL = glbSQL & " values (2613,'Estagio Supervisionado',13)"
        ' This call has to come after both fragments are in glbSQL and before the next block's
        ' plain assignment replaces them. If it were moved below that assignment, this row would
        ' never be sent and the next row would be sent in its place. The second argument is 128 on
        ' every call in this sub, and the connection argument is always the same shared
        ' glbDatabaseEmpresaODBC.
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Codes rise by exactly one per block, so the Nth block writes 2612 + N. This second block
        ' writes 2614, and the 201st and last block writes 2813. A block inserted or removed in
        ' the middle has to follow the same rule, or the run of codes gets a gap or a repeated
        ' value.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2614,'Criacoes',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2615,'Agroindustrias',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2616,'Cooperativismo',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Each block is self-contained: its three statements use nothing produced by earlier
        ' blocks except the connection. Blocks can therefore be reordered or deleted without
        ' changing the SQL text of any other block. Reordering does change which codes have
        ' already been sent if a call raises partway through.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2617,'Mecanizacao Agricola',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2618,'Extensao Rural',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2619,'Projetos Agropecuarios',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2620,'Mecanica Agricola De Manut.',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2621,'Ecologia',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Many descriptions, this one included, are shortened to 28 characters: 'Admin Apl A Org E
        ' Seus Recur' counts 5+1+3+1+1+1+3+1+1+1+4+1+5 = 28. The names at codes 2706 and 2759 are
        ' longer than that. Whatever width dsDisciplina has must hold 39 characters for every
        ' description here to be stored exactly as written.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2622,'Admin Apl A Org E Seus Recur',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' To add a row, copy a complete three-line block and change only the code, description and
        ' type. A copy without this first assignment line would append its values clause to the
        ' previous block's statement. For example, the string would become "...values (2622,...)
        ' values (2623,...)", and that text would then be sent again.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2623,'Organiz Legal Do Trabalho',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2624,'Comercializacao',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2625,'Processamento De Dados',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2626,'Psicologia Aplicada Ao Trab.',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2627,'Quimica',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2628,'Fisicoquimica',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2629,'Biologia',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2630,'Bioquimica',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' 'Analises Quimicas' here, 'Analise Quimica' at 2644 and the two longer 'Analise Quimica
        ' ...' names at 2681 and 2682 are four different strings. All four are inserted, because
        ' nothing in this sub compares one description with another.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2631,'Analises Quimicas',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2632,'Microbiologia',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2633,'Biotecnologia',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2634,'Tecnologias Especiais',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2635,'Contabilidade',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' 'Etica Profissional' is inserted here with type 13, and the identical text is inserted
        ' again at code 2781 with type 10. The sub never compares descriptions, so one name can
        ' appear under two codes and two types. The code is the only value that is different in
        ' every row this sub writes.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2636,'Etica Profissional',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2637,'Eletricidade Aplicada',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2638,'Ingles Tecnico',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2639,'Redacao Oficial',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2640,'Ciencias Humanas',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2641,'Publicidade',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2642,'Quimica Inorganica',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2643,'Quimica Organica',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2644,'Analise Quimica',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2645,'Operacoes Unitarias',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2646,'Corrosao',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2647,'Processos Industriais',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2648,'Petroquimica',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' The dots and parentheses are inside the quoted literal, so the SQL parser reads them as
        ' plain text. Only a single quote inside a description would end the literal early. Under
        ' standard SQL, such a quote is written doubled ('') inside the literal.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2649,'Microbiol.E Bioq(Optativa)',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2650,'Psic.Apl Merc Trab(Optativa)',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2651,'Psicologia Do Trabalho',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2652,'Correspondencia Oficial',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' The table name and the column list are repeated word for word in all 201 blocks.
        ' Renaming the table or any of the three columns therefore means editing every copy, and a
        ' copy left unchanged would fail on its own call while the edited blocks around it still
        ' run.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2653,'Informatica Aplicada',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2654,'Psicologia E Etica',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2655,'Protecao E Hig Das Radiacoes',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2656,'Radiologia',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2657,'Radioterapia',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2658,'Anatomia E Fisiologia',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2659,'Patologia Medica',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2660,'Estagio Hospitalar',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2661,'Tecnica De Secretariado',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2662,'Mecanica',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' This is the 51st block, code 2663. If supExecutaSQL raised here, the calls for 2613
        ' through 2662 (50 rows) would already have returned. This call and all 150 calls after
        ' it, 2664 through 2813, would never complete, because the rows go out strictly in code
        ' order.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2663,'Termodinamica',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2664,'Eletricidade',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2665,'Eletronica',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' This is the first row whose type is not 13: 2666 'Perifericos' is sent with type 10. The
        ' same description appears three codes later as 2669 with type 13. Both rows are written,
        ' and the sub makes no link between them.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2666,'Perifericos',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2667,'Calculo Aplicado',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2668,'Computacao',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' This is the second 'Perifericos' row, this time with type 13. Any code that looks a row
        ' up by description instead of by cdDisciplina would find two matches once this sub has
        ' run.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2669,'Perifericos',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2670,'Producao Mecanica',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2671,'Lingua Inglesa',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2672,'Idiomas Aplicados A Culinari',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2673,'Estruturacao De Cozinha',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2674,'Mercadorias',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2675,'Controle E Armazenamento',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2676,'Conhecimentos De Enologia',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2677,'Gestao Empresarial',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2678,'Conhecimentos Gerais',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2679,'Pre-Preparo Elab Pratos Espe',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2680,'Higiene E Saude Profissional',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2681,'Analise Quimica Qualitativa',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2682,'Analise Quimica Quantitativa',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2683,'Couros E Peles',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2684,'Curtimento',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2685,'Controle De Qualidade',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2686,'Pesquisa De Moda E Mercado',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2687,'Analise E Medida De Formas',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2688,'Materiais',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2689,'Modelagem',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2690,'Processos De Fabricacao',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2691,'Mecanica Dos Fluidos',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2692,'Instalacoes E Refrigeracao',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2693,'Inst Ar Condic E Ventilacao',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Every description here is unaccented text in title case, including short words such as
        ' 'De' and 'E'. The sub changes no case and converts no characters, so each value reaches
        ' the table exactly as typed between the quotes.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2694,'Optometria',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2695,'Surfacagem',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2696,'Montagem',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2697,'Materiais E Equipamentos',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2698,'Psicol E Tecnicas De Vendas',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2699,'Solos',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' This is the 88th block, and 2612 + 88 = 2700, so the code follows the one-per-block
        ' rule. Halfway checks like this are a quick way to confirm that no block has been skipped
        ' or duplicated after an edit.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2700,'Topografia',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2701,'Materiais De Contrucao',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2702,'Maquinas E Equipamentos',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2703,'Construcao',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2704,'Fundamentos De Informatica',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2705,'Silvicultura',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' At 39 characters, 'Exploracao E Industrializacao Florestal' is the longest description
        ' in this sub. The next longest is 'Protese E Higiene Das Radiacoes' at code 2759, with 31
        ' characters.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2706,'Exploracao E Industrializacao Florestal',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2707,'Apicultura',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2708,'Fruticultura',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2709,'Construcoes E Instal Rurais',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2710,'Anatomia Escultura Dental',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2711,'Equipamento E Instrumental',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2712,'Protese Odontologica',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' This is the 101st block, so its code is 2612 + 101 = 2713. Half of the 201 rows have
        ' been sent by the time this call returns.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2713,'Materiais Proteticos',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2714,'Fisica',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2715,'Organizacao',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2716,'Psicol Das Relacoes Humanas',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2717,'Programacao',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2718,'Manutencao',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2719,'Soldagem',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2720,'Automacao',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2721,'Fundicao',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2722,'Mecatronica',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2723,'Higiene Alimentar',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2724,'Administracao Aplicada',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2725,'Nutricao E Dietetica',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2726,'Nocoes De Legisl. Aplicada',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2727,'Bromatologia',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2728,'Nocoes De Anat E Fis Humana',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2729,'Fundamentos',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2730,'Biologia Celular',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2731,'Parasitologia',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2732,'Imunologia',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2733,'Hematologia',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2734,'Histoquimica',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2735,'Biologia Aplicada',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2736,'Materiais E Revestimento',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2737,'Projetos De Decoracao',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2738,'Maquinas E Instal. Eletricas',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2739,'Analise De Circuitos',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2740,'Automacao Industrial',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2741,'Introducao A Enfermagem',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2742,'Psicol Aplicada E Etica Prof',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2743,'Nocoes De Adm De Unid Deenf',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2744,'Enfermagem Medica',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2745,'Enfermagem Cirurgica',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2746,'Enfermagem Materno-Infantil',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2747,'Enfermagem Neuropsiquiatrica',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2748,'Enfermagem Em Saude Publica',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2749,'Higiene E Profilaxia',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2750,'Estudos Regionais',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2751,'Anatomia E Fisiologia Humana',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2752,'Microbiologia E Parasitol',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2753,'Alimentacao E Nutricao',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2754,'Arte E Habitacao',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2755,'Vestuario',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2756,'Higiene E Enfermagem',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2757,'Puericultura',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2758,'Administracao Do Lar',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' This 31-character description is one of the two that go past the 28 characters used by
        ' many shortened names in this list. The other is the 39-character name at 2706. The sub
        ' passes both unchanged.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2759,'Protese E Higiene Das Radiacoes',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2760,'Higiene Dentaria',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2761,'Odontologia Social',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2762,'Tecs Auxil De Odontologia',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' The comma between 'Materiais' and 'Equipament' is inside the quotes, so the parser still
        ' sees three values: 2763, the whole string and 13. A comma outside the quotes would give
        ' four values for three columns.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2763,'Materiais,Equipament E Inst.',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2764,'Fundamentos De Enfermagem',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' 2765 is the first row with type 9. It sits between rows of type 13 and 10, and the next
        ' type 9 row does not come until 2792.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2765,'Psicologia',9)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Codes 2766 through 2770 all use type 10. This five-row run is the longest run of a type
        ' other than 13 up to this point in the sub.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2766,'Pequenos Animais',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2767,'Piscicultura',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2768,'Vermicultura',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2769,'Fundamentos Em Matematica',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' 'Nutricao Animal E Agrostol.' with type 10 here and 'Nutricao Animal E Agrostolog' with
        ' type 13 at 2774 are different strings. Both are inserted under their own codes.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2770,'Nutricao Animal E Agrostol.',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' The type goes back to 13 for codes 2771 through 2779, the nine rows between the two runs
        ' of type 10.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2771,'Planej. E Extensao Rural',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2772,'Instrument Pratica Da Agric.',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2773,'Defesa Sanitaria Animal',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2774,'Nutricao Animal E Agrostolog',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2775,'Instrument Pratica Zootecnia',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2776,'Grandes Culturas',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2777,'Instrument Pratica Das Cult.',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2778,'Bovinocultura',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2779,'Instrument Pratica Das Criac',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Codes 2780 through 2784 use type 10. The comma after 'Solos' is inside the quoted
        ' literal, so it does not split the value list.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2780,'Solos, Adubos E Adubacao',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' This text is identical to the description at 2636, but this row has type 10 and that one
        ' has type 13. Both rows are kept.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2781,'Etica Profissional',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' 'Pratica De Radiologia' is inserted here with type 10 and again at 2785 with type 13, a
        ' second case of one description under two codes and two types.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2782,'Pratica De Radiologia',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2783,'Pratica De Patolologia',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2784,'Tecnico Eletronica',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' This is the repeat of the 2782 description, now with type 13, and it starts a run of
        ' three type-13 rows, 2785 through 2787.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2785,'Pratica De Radiologia',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2786,'Pratica De Patologia',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2787,'Etica E Psicologia',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Codes 2788 through 2791 use type 10. Suffixes such as 'Iv' and 'V' in the next two
        ' descriptions are ordinary text and are stored in the same mixed case as written.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2788,'Maquinas E Instr. Eletricos',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2789,'Maqs. E Instr. Eletricos Iv',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2790,'Maqs. E Instr. Eletricos V',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2791,'Ensino Da Arte',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Codes 2792 through 2797 are six consecutive rows with type 9. Together with 2765, they
        ' are all seven type-9 rows this sub writes.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2792,'Arte De Pesca',9)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2793,'Tecnologia Do Pescado',9)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2794,'Captura',9)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2795,'Navegacao',9)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2796,'Contrucao Naval',9)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2797,'Mecanica Naval',9)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Codes 2798 through 2801 are the only four rows in the sub with type 12.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2798,'Lingua Espanhola I',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2799,'Lingua Espanhola Ii',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2800,'Educacao Artistica I',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2801,'Educacao Artistica Ii',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' 2802 is a single type-13 row between the type-12 run that ends at 2801 and the type-10
        ' run that starts at 2803.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2802,'Multimidia Basica',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Codes 2803 through 2807 use type 10 and are the last type-10 rows in the sub, which
        ' makes 20 type-10 rows in all.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2803,'Portugues Instrumental I',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2804,'Portugues Instrumental Ii',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2805,'Introducao A Agroindustria',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2806,'Introducao A Infra Estrutura',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2807,'Metodologia Da Pesquisa',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' From 2808 to the end, every row uses type 13 again. These six rows bring the total of
        ' type-13 rows to 170.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2808,'Resistencia Dos Materiais',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2809,'Anatomia I',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2810,'Fisica Das Radiacoes I',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2811,'Hist E Princip Da Radiologia',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' The colon and the dots in this description sit inside the quoted literal and go to the
        ' table as plain text, the same as the dots and parentheses in earlier names.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2812,'Tec Radiol.I :Ex.Convencio I',13)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' This is the last block, code 2813, which is 2612 + 201. After the sub returns, glbSQL
        ' still holds " INSERT INTO SELLEBEXDisciplina
        ' (cdDisciplina,dsDisciplina,cdTipoDisciplina) values (2813,'Instrumentacao
        ' Analitica',13)". Any later code that reads glbSQL without first assigning it will see
        ' this statement.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (2813,'Instrumentacao Analitica',13)"
        ' Nothing follows this call. The sub closes nothing and resets nothing, so
        ' glbDatabaseEmpresaODBC is left however supExecutaSQL leaves it, and glbSQL keeps the
        ' last statement.
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
    End Sub

End Module
