' Loads a fixed reference list of specializations into the company database by sending one INSERT
' statement per entry. The one routine builds each statement in the shared variable glbSQL, two
' string pieces at a time, and passes it to supExecutaSQL. Every call passes the same two trailing
' arguments. Nothing is read back and no result is checked, so the work is simply 137
' build-then-send steps run in code order. The module is declared Partial, so other files add more
' members to modGPTCRS alongside this one.
Imports SULibrary

Partial Module modGPTCRS

#Region "Carga Especialização"

    ''' <summary>
    ''' Inserts the fixed list of specializations into SELLEBEXEspecializacao with codes 1 to 137, one
    ''' INSERT per code and in ascending code order. Nothing here deletes or looks up existing rows
    ''' first, so the routine expects a table that does not yet hold these codes. On a second run,
    ''' the table's own key decides whether the repeated codes are rejected or stored twice; this
    ''' code does not. Staff records use these codes, so a code must keep its meaning once it has
    ''' been loaded. Changing the number beside a description makes any record that already stores
    ''' that number read as a different profession.
    ''' </summary>
    Public Sub CarregaEspecializacao()

        ' The first line of each pair assigns instead of appending. That discards whatever glbSQL
        ' held before, whether it came from the previous statement here or from other code that
        ' shares the variable. If this line used + instead, leftover SQL would come before the
        ' column list. The column list names both columns, so the statement does not depend on the
        ' order of columns in the table.
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        ' The leading space keeps the closing parenthesis and "values" apart after joining, giving
        ' "...dsEspecializacao) values (1,'...')". The code goes in as a bare number and the
        ' description as a single-quoted literal. Any description added later must have each
        ' apostrophe doubled, for example d''Agua. A single apostrophe would end the literal early
        ' and break the statement.
        glbSQL = glbSQL + " values (1,'1a Classe - Bombardino')"
        ' Each statement is sent as soon as its two pieces are joined, before glbSQL is
        ' overwritten for the next code. The assign, append and send lines of each group therefore
        ' cannot be reordered. All calls pass 128 and modComum.glbDatabaseEmpresaODBC unchanged,
        ' so every row goes to the same target. An exception raised by the call would end the
        ' routine, and the later codes would never be sent.
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        ' The same three-line pattern repeats to the end, with only the number and the text
        ' changing. Across all 137 entries, ascending code also means ascending description text.
        ' The "1a Classe" entries come before the "2a Classe" ones because the digit 1 sorts
        ' before 2, and both sort before the lettered descriptions that start at 33.
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (2,'1a Classe - Clarinete')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (3,'1a Classe - Contra Baixo')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (4,'1a Classe - Flauta')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (5,'1a Classe - Piano')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (6,'1a Classe - Pistao')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        ' Plain Saxofone at 7 comes before its variants at 8 to 11 because a shorter text sorts
        ' before its own extensions. Trompa Saxofone at 14 is a separate code and does not belong
        ' to that run. Each variant is a code of its own, and nothing here ties them together.
        glbSQL = glbSQL + " values (7,'1a Classe - Saxofone')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (8,'1a Classe - Saxofone Baritono')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (9,'1a Classe - Saxofone Mi Bemol')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (10,'1a Classe - Saxofone Surdo')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (11,'1a Classe - Saxofone Tenor')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (12,'1a Classe - Trombone Vara')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (13,'1a Classe - Trompa')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (14,'1a Classe - Trompa Saxofone')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (15,'1a Classe - Trompete')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (16,'1a Classe - Violino')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        ' Codes 17 to 32 repeat the sixteen instruments of codes 1 to 16 in the same order, but
        ' with the "2a Classe" prefix. An instrument's second-class code is therefore its
        ' first-class code plus 16. Piano is 5, and 5 + 16 = 21. Violino is 16, and 16 + 16 = 32.
        ' Adding an instrument to only one block would break that offset for every instrument
        ' after it.
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (17,'2a Classe - Bombardino')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (18,'2a Classe - Clarinete')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (19,'2a Classe - Contra Baixo')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (20,'2a Classe - Flauta')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (21,'2a Classe - Piano')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (22,'2a Classe - Pistao')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (23,'2a Classe - Saxofone')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (24,'2a Classe - Saxofone Baritono')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (25,'2a Classe - Saxofone Mi Bemol')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (26,'2a Classe - Saxofone Surdo')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (27,'2a Classe - Saxofone Tenor')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (28,'2a Classe - Trombone Vara')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (29,'2a Classe - Trompa')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (30,'2a Classe - Trompa Saxofone')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (31,'2a Classe - Trompete')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        ' Violino at 32 closes the class blocks. Sixteen instruments in two classes fill codes 1
        ' to 32 exactly, which is why the lettered list starts at 33.
        glbSQL = glbSQL + " values (32,'2a Classe - Violino')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        ' From 33 onward the descriptions carry no class prefix and run in alphabetical order. A
        ' new description cannot take its sorted place without renumbering. For example, one
        ' placed between Cardiologia (41) and Cirurgia Cardiovascular (42) would push codes 42 to
        ' 137 up by one. Appending at 138 keeps every stored code valid, but then the list is no
        ' longer fully sorted.
        glbSQL = glbSQL + " values (33,'Acupuntura')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (34,'Administracao Hospitalar')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (35,'Alergia E Imunologia')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (36,'Anestesiologia')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (37,'Angiologia')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        ' Arquiteto at 38 and Engenheiro Arquiteto at 59 are different codes with different texts,
        ' and nothing here links them. A record that stores one will not match a lookup by the
        ' other. The same holds for Geologo at 93 and Engenheiro Geologo at 75.
        glbSQL = glbSQL + " values (38,'Arquiteto')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (39,'Broncoesofagologia')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (40,'Cancerologia')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (41,'Cardiologia')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (42,'Cirurgia Cardiovascular')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        ' The nine Cirurgia entries, 42 to 50, sit next to each other only because they share a
        ' prefix in the sorted list. A range test such as 42 to 50 matches exactly these nine only
        ' as long as nothing is inserted among them.
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (43,'Cirurgia Da Cabeca E Pescoco')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (44,'Cirurgia Da Mao')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (45,'Cirurgia Do Aparelho Digestivo')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (46,'Cirurgia Geral')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (47,'Cirurgia Pediatrica')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (48,'Cirurgia Plastica')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (49,'Cirurgia Toracica')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (50,'Cirurgia Vascular')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (51,'Citopatologia')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (52,'Dermatologia')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (53,'Eletroencefalografia')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (54,'Endocrinologia E Metabologia')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (55,'Endoscopia Digestiva')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        ' The Engenheiro entries fill codes 56 to 88, which is 33 codes. Among them, "De ..."
        ' sorts before "Eletricista" because D comes before E. "Mecanico E De ..." at 81 and 82
        ' sort before Metalurgista at 83 because c comes before t.
        glbSQL = glbSQL + " values (56,'Engenheiro Aeronautico')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (57,'Engenheiro Agrimensor')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (58,'Engenheiro Agronomo')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (59,'Engenheiro Arquiteto')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (60,'Engenheiro Cartografo')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (61,'Engenheiro Civil')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (62,'Engenheiro De Automoveis')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (63,'Engenheiro De Comunicacao')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (64,'Engenheiro De Fortificacao E Construcao')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (65,'Engenheiro De Geodesia E Topografia')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (66,'Engenheiro De Minas')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (67,'Engenheiro De Operacao')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (68,'Engenheiro De Petroleo')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (69,'Engenheiro Eletricista')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        ' The comma here sits inside the single quotes, so SQL reads it as text. The VALUES list
        ' still has exactly two items, the number 70 and the whole string. The same is true for
        ' codes 71 and 77 to 79.
        glbSQL = glbSQL + " values (70,'Engenheiro Eletricista, Modalidade Eletronica')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        ' At 48 characters, this is the longest description in the list. The dsEspecializacao
        ' column must hold at least that many characters. If a longer text were added, the table,
        ' not this code, would decide whether it is cut short or rejected.
        glbSQL = glbSQL + " values (71,'Engenheiro Eletricista, Modalidade Eletrotecnica')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (72,'Engenheiro Eletronico')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (73,'Engenheiro Florestal')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (74,'Engenheiro Geografo')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (75,'Engenheiro Geologo')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        ' Code 76 comes before the "Engenheiro Industrial, Modalidade ..." entries at 77 to 79
        ' because a space sorts before a comma. Codes 76 and 78 both mention metallurgy, and so
        ' does Engenheiro Metalurgista at 83, but they are three separate codes.
        glbSQL = glbSQL + " values (76,'Engenheiro Industrial E De Metalurgia')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (77,'Engenheiro Industrial, Modalidade Mecanica')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (78,'Engenheiro Industrial, Modalidade Metalurgia')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (79,'Engenheiro Industrial, Modalidade Quimica')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (80,'Engenheiro Mecanico')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (81,'Engenheiro Mecanico E De Armamento')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (82,'Engenheiro Mecanico E De Automoveis')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (83,'Engenheiro Metalurgista')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (84,'Engenheiro Naval')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (85,'Engenheiro Quimico')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (86,'Engenheiro Sanitarista')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (87,'Engenheiro Tecnologo De Alimentos')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (88,'Engenheiro Textil')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (89,'Fisiatria')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (90,'Foniatria')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (91,'Gastroenterologia')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (92,'Genetica Clinica')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (93,'Geologo')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (94,'Geriatria')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (95,'Ginecologia')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (96,'Hansenologia')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (97,'Hematologia')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (98,'Hemoterapia')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (99,'Homeopatia')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        ' Codes reach three digits here. Written as bare numbers, they need a cdEspecializacao
        ' column that accepts values up to at least 137.
        glbSQL = glbSQL + " values (100,'Infectologia')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        ' Instrumentista at 101 is a single entry with no class prefix and no instrument. It is
        ' separate from the instrument codes 1 to 32 and sits among the medical entries only
        ' because of its alphabetical position.
        glbSQL = glbSQL + " values (101,'Instrumentista')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (102,'Mastologia')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        ' The Medicina entries run from 103 to 111. "Do Trabalho" comes before "Do Trafego"
        ' because, after the shared "Tra", b sorts before f. Medicina Intensiva at 107 and Terapia
        ' Intensiva at 133 are separate codes.
        glbSQL = glbSQL + " values (103,'Medicina Do Trabalho')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (104,'Medicina Do Trafego')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (105,'Medicina Esportiva')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (106,'Medicina Geral Comunitaria')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (107,'Medicina Intensiva')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (108,'Medicina Interna Ou Clinica Medica')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (109,'Medicina Legal')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (110,'Medicina Nuclear')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (111,'Medicina Sanitaria')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (112,'Nefrologia')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (113,'Neurocirurgia')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (114,'Neurofisiologia Clinica')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (115,'Neurologia')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (116,'Neurologia Pediatrica')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (117,'Nutrologia')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (118,'Obstetricia')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (119,'Oftalmologia')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (120,'Ortopedia E Traumatologia')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (121,'Otorrinolaringologia')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (122,'Patologia')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (123,'Patologia Clinica')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (124,'Pediatria')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (125,'Pneumologia')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (126,'Proctologia')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (127,'Psiquiatria')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        ' The constant 128 passed on the next line is the same on every call and does not follow
        ' cdEspecializacao. Only the row inserted by this statement happens to have the same
        ' number as its code.
        glbSQL = glbSQL + " values (128,'Radiologia')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (129,'Radioterapia')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (130,'Reg-Ncia')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (131,'Reumatologia')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (132,'Sexologia')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (133,'Terapia Intensiva')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (134,'Tisiologia')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        glbSQL = glbSQL + " values (135,'Urbanista')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        ' Urologia at 136 follows Urbanista at 135 because, after "Ur", b sorts before o. Both
        ' sort after every entry that begins with T.
        glbSQL = glbSQL + " values (136,'Urologia')"
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXEspecializacao (cdEspecializacao,dsEspecializacao)"
        ' Code 137 is the highest in the list. After the next call returns, glbSQL still holds
        ' this statement. Any code that reads glbSQL after this routine without assigning to it
        ' first will see the Violao INSERT.
        glbSQL = glbSQL + " values (137,'Violao')"
        ' Nothing runs after the last call: no count, commit or confirmation. A caller that needs
        ' to know every row arrived has to check the table itself. Starting from an empty table, a
        ' full run leaves 137 rows with codes 1 to 137.
        supExecutaSQL(glbSQL, 128, modComum.glbDatabaseEmpresaODBC)

    End Sub

#End Region

End Module
