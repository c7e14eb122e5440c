' Fills the SELLEBEXDisciplina table with a fixed list of course records, each written out as its
' own literal INSERT statement. Control runs straight down one Sub with no branches or loops. Each
' statement is assembled in the shared glbSQL variable and handed at once to supExecutaSQL with
' the literal 128 and glbDatabaseEmpresaODBC. The routine takes no parameters and returns nothing.
' Its only effects are the database writes and the text left in glbSQL when it ends. The SULibrary
' import lets that library's members be used here without qualification.
Imports SULibrary

Partial Module modGPTCRS

    ''' <summary>
    ''' Inserts 201 rows into SELLEBEXDisciplina with codes 3819 through 4019 (4019 - 3819 + 1 = 201).
    ''' The codes rise by exactly one per block with no gaps, so a new row placed mid-list would
    ''' force renumbering everything after it. Appending at the end avoids that. Nothing here checks
    ''' whether a code is already in the table before inserting it. Whether a second run fails,
    ''' duplicates rows or is ignored depends on the table's keys and on supExecutaSQL, neither of
    ''' which this routine controls.
    ''' </summary>
    Public Sub CarregaDisciplina20()
        ' Every block follows the same three steps: assign the fixed column list to glbSQL with
        ' "=", append the values clause with "&", then execute. The plain "=" is what throws away
        ' the previous statement. If it were changed to "&", each call would receive every earlier
        ' statement chained together. For this first block, glbSQL becomes " INSERT INTO
        ' SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina) values (3819,'Ginastica
        ' Laboral',13)" just before the call.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Values match the column list by position: code first, description second, type third.
        ' The code and type are bare numeric literals, and the description sits inside single
        ' quotes. The leading space in " values" keeps the clause apart from the closing
        ' parenthesis of the column list once the two strings are joined.
        glbSQL = glbSQL & " values (3819,'Ginastica Laboral',13)"
        ' All 201 calls in the routine pass the same three arguments: the text just built, the
        ' literal 128 and glbDatabaseEmpresaODBC. No result of the call is read and nothing is
        ' tested between blocks, so execution moves on to the next statement whatever this one
        ' reports. Nothing here opens or closes a transaction around the sequence.
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' From here on each block's code is one more than the previous block's. So any block's
        ' code equals 3819 plus the number of blocks before it. For example, the block with 21
        ' blocks ahead of it carries 3819 + 21 = 3840.
        glbSQL = glbSQL & " values (3820,'Cnc Basico',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3821,'Introducao A Manutencao Mecanica',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Descriptions are stored exactly as written in the literal, because this routine applies
        ' no case change, trimming or accent handling. A lookup by description must therefore
        ' match letter for letter, including the lowercase second "i" in "Metrologia Ii".
        glbSQL = glbSQL & " values (3822,'Metrologia Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3823,'Calculo Aplicado Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Numbered descriptions are not tied to code order. "Tecnologia Dos Materiais Ii" is 3825,
        ' but its "Iii" follows much later at 3836 with other rows in between. So the roman
        ' numeral in the text cannot be used to compute a code.
        glbSQL = glbSQL & " values (3824,'Ensaios Tecnologicos I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3825,'Tecnologia Dos Materiais Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3826,'Tecnologia Aplicada Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The parentheses around "Cipa" lie inside the quoted literal, so SQL reads them as
        ' ordinary characters of the description, not as grouping.
        glbSQL = glbSQL & " values (3827,'Prevencao E Higiene Do Trabalho (Cipa)',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3828,'Ginastica Laboral Praticas I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The hyphen and digit in "Cnc- 2 Eixos" are plain text inside the quotes. The rows whose
        ' descriptions begin with "Cnc" are spread over codes 3820, 3829 and 3834, and "Maquinas
        ' Cnc" appears at 4013, so they share no code range.
        glbSQL = glbSQL & " values (3829,'Cnc- 2 Eixos',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3830,'Manutencao Mecanica I',13)"
        ' "Manutencao Mecanica I" at 3830 and its "Ii" at 3835 are again separate codes with
        ' unrelated rows between them. Grouping by description stem needs a text match, not a code
        ' range.
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3831,'Desenho Assistido Por Computador',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3832,'Gerencia De Qualidade I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3833,'Ginastica Laboral Praticas Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3834,'Cnc- Tres Eixos',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3835,'Manutencao Mecanica Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3836,'Tecnologia Dos Materiais Iii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3837,'Gerencia De Qualidade Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3838,'Ginastica Laboral Praticas Iii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' In the run from 3819 to 3840, 21 of the 22 rows carry type 13 and only this one carries
        ' 10. A row's cdTipoDisciplina therefore cannot be inferred from neighbouring codes and is
        ' set individually in each values clause.
        glbSQL = glbSQL & " values (3839,'Doencas Sexualmente Transmissiveis',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3840,'Desenho Eletronico',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        '2a
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The marker comments in this routine are ignored when compiling and do not restart or
        ' skip the numbering, which continues directly from 3840. Under this marker the codes run
        ' 3841 to 3844, four rows, all of type 9.
        glbSQL = glbSQL & " values (3841,'Agricultura Geral',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3842,'Criacoes',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3843,'Maquinas E Implementos Agricolas',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3844,'Industrias Rurais E Caseiras',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        '2a nao tem
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Codes 3845 to 3848 follow this marker, four rows in all. The first three use type 13 and
        ' 3848 switches to type 9, so types change inside a marked group as well as between
        ' groups.
        glbSQL = glbSQL & " values (3845,'Servico E Atendimento',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3846,'Informatica Basica',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3847,'Produto E Preco',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3848,'Legislacao Pesqueira',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        '5a
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' This group spans 3849 to 3853, five rows. 3849 to 3851 use type 10 and 3852 and 3853 use
        ' type 13. "Lingua Estrangeira I" and "Ii" here are the first two of nine descriptions in
        ' the routine that begin with "Lingua Estrangeira".
        glbSQL = glbSQL & " values (3849,'Lingua Estrangeira I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3850,'Lingua Estrangeira Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3851,'Formacao Para A Cidadania',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3852,'Preservacao Do Meio Ambiente',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' "Hidraulica Pneumatica" is stored here as 3853 with type 13 and again at 3876 with type
        ' 10. Because the same description occurs under two codes, a query keyed on dsDisciplina
        ' alone returns two rows. cdDisciplina is the value that picks out one record.
        glbSQL = glbSQL & " values (3853,'Hidraulica Pneumatica',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        '5a
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The same marker text appears a second time here, so marker comments are not unique
        ' labels. This group runs 3854 to 3857: three rows of type 13, then 3857 with type 10.
        glbSQL = glbSQL & " values (3854,'Projeto De Ferramental-Cad/Can',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' "Custos-Pcp" receives code 3855 with type 13 here, and an identical description is
        ' inserted again at 3878 with type 10. This is the same pattern of one text under two
        ' codes and two types.
        glbSQL = glbSQL & " values (3855,'Custos-Pcp',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3856,'Metalurgia',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 3857 and 3858 both carry the description "Principios De Tecnicas Aplicadas" and differ
        ' only in type, 10 here and 13 in the next block. Within these two rows, the pair of
        ' description and type is what tells them apart.
        glbSQL = glbSQL & " values (3857,'Principios De Tecnicas Aplicadas',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        '7a
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The group under this marker covers 3858 to 3863, six rows, every one of type 13.
        glbSQL = glbSQL & " values (3858,'Principios De Tecnicas Aplicadas',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3859,'Introducao Ao Direito',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3860,'Administracao De Pessoal',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3861,'Contabilidade Industrial',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Text-only changes to a description here affect just the stored name. The code in the
        ' same values clause stays what identifies the row, so editing a name does not disturb the
        ' one-step code sequence.
        glbSQL = glbSQL & " values (3862,'Nocoes E Praticas Juridicas',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3863,'Setor Pessoal E Fiscal',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        '8a
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' This marker introduces 3864 to 3875, twelve rows. Three have type 10 (3864 to 3866), one
        ' has type 13 (3867) and eight have type 9 (3868 to 3875).
        glbSQL = glbSQL & " values (3864,'Biologia E Meio Ambiente',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3865,'Psicologia Aplicada',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3866,'Microbiologia E Bioquimica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' "Psicologia Aplicada" was already inserted at 3865 with type 10. This row, 3867, repeats
        ' the text with type 13, two codes apart.
        glbSQL = glbSQL & " values (3867,'Psicologia Aplicada',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3868,'Literatura Infanto Juvenil',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3869,'Introducao A Filosofia',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3870,'Recreacao',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3871,'Comunicacao',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3872,'Atividades Agricolas',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3873,'Atividades Ecologicas',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3874,'Canto',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3875,'Educacao Para Cidadania',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        '8a
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The second use of this marker covers 3876 to 3885, ten rows. Three have type 10, 3879
        ' has type 9 and six have type 13. The first three reuse, with type 10, descriptions
        ' earlier stored under 3853 to 3855 with type 13, and one of them changes "De" to "Do".
        glbSQL = glbSQL & " values (3876,'Hidraulica Pneumatica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3877,'Projeto Do Ferramental-Cad/Can',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3878,'Custos-Pcp',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The periods in this description are ordinary characters inside the quotes. The single
        ' quote is the only character that would end the literal early. None of the descriptions
        ' in this routine contains one, and a new description that did would need it written twice
        ' ('') inside the string, as standard SQL requires.
        glbSQL = glbSQL & " values (3879,'Quatro Primeiras Series L.P. L.Guarani',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3880,'Psicologia I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3881,'Psicologia Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3882,'Psicologia Iii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3883,'Planejamento Estrategico',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3884,'Tecnologia E Adminstracao Da Producao',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3885,'Compras E Armazenamento',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        '8 a series2
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' This group holds 3886 to 3889. Three rows of type 9 are followed by 3889, which has type
        ' 10 and is the first "Lingua Estrangeira" description outside the 3849 to 3850 pair.
        glbSQL = glbSQL & " values (3886,'Teoria Da Comunicacao',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3887,'Educacao Indigena-Historia',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3888,'Educacao Para O Pensar',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3889,'Lingua Estrangeira Moderna - Alemao',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        '5 s2
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 3890 is the only row in this routine with type 4. The rest of this group, 3891 to 3893,
        ' uses 13, 13 and 10.
        glbSQL = glbSQL & " values (3890,'Lingua De Sinais',4)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3891,'Publicidade Iv',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3892,'Publicidade V',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3893,'Producao E Manutencao Mecanica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        '6s2
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3894,'Tecnicas De Secretariado V',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 3895 is the only row here with type 11, and its group holds just two codes, 3894 with
        ' type 13 and this one.
        glbSQL = glbSQL & " values (3895,'Ospb - Etapa 5',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        '7s2
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Two rows follow this marker, 3896 and 3897, both of type 13.
        glbSQL = glbSQL & " values (3896,'Mecanografia - Iv',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3897,'Tecnicas De Secretariado-Vi',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        '8s2
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Five rows follow this marker, 3898 to 3902, with types 13, 10, 10, 13 and 13 in code
        ' order.
        glbSQL = glbSQL & " values (3898,'Producao E Mercado',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3899,'Transacoes Comerciais',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3900,'Tecnicas E Marketing',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3901,'Laboratorio De Ciencias E Analise De Solo',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3902,'Instrumentacao',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Turismo
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Sixteen rows follow this marker, 3903 to 3918. The first two use type 10 and the
        ' remaining fourteen use 13. At 46 characters, this description is the longest in the
        ' routine, so the width of dsDisciplina must allow at least that many characters for this
        ' row to be stored whole.
        glbSQL = glbSQL & " values (3903,'Teoria E Pratica Profissionalizante Em Turismo',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3904,'Marketing Turistico',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The two spaces after "Etica" are part of the literal and are stored as they stand. The
        ' same double space recurs in the "Ii" row at 3908, so a match on this text must include
        ' both spaces.
        glbSQL = glbSQL & " values (3905,'Etica  Organizacao E Normas',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3906,'Historia Da Arquitetura',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3907,'Geometria',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3908,'Etica  Organizacao E Normas Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' "Construcao Ii" and "Iii" take 3909 and 3910, while "Iv" comes at 3914 after three
        ' unrelated rows. Numbered series in this group are interleaved rather than contiguous.
        glbSQL = glbSQL & " values (3909,'Construcao Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3910,'Construcao Iii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3911,'Tecnicas De Turismo I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3912,'Materiais De Construcao Iii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3913,'Desenho Mobiliario',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3914,'Construcao Iv',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3915,'Topografia Iv',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3916,'Solos Iv',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3917,'Materiais De Construcao Iv',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3918,'Administracao I',13)"
        ' "Administracao I" is 3918, its "Ii" is 3929 and its "Iii" is 3937. Each sits at or near
        ' the end of a different marker group, which again shows the codes follow insertion order,
        ' not the series.
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Lingua Estrangeira
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' This marker covers 3919 to 3929, eleven rows. Types alternate: 13 at 3919, 10 at 3920 to
        ' 3922, 13 at 3923, 10 at 3924 and 3925, then 13 at 3926 to 3929. The marker text does not
        ' describe every row beneath it.
        glbSQL = glbSQL & " values (3919,'Lingua Estrangeira Espanhol I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3920,'Biologia Da Educacao',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3921,'Didatica Do Planejamento',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3922,'Estrutura E Funcionamento',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3923,'Folclore I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3924,'Didatica Da Historia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3925,'Didatica Da Geografia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3926,'Geografia E Meio Ambiente I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3927,'Postura Social',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3928,'Tecnicas De Turismo Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3929,'Administracao Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Lingua Estrangeira
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The repeated marker covers 3930 to 3948, nineteen rows. 3930 to 3942 use type 13, 3943
        ' to 3947 use type 9 and 3948 uses type 10. Only 3930, 3935, 3938 and 3941 in this group
        ' begin with "Lingua Estrangeira".
        glbSQL = glbSQL & " values (3930,'Lingua Estrangeira Espanhola Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3931,'Folclore Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3932,'Historia Do Rio Grande Do Sul I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3933,'Historia Das Artes I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3934,'Geografia E Meio Ambiente Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3935,'Lingua Estrangeira Ingles I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3936,'Tecnicas De Turismo Iii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3937,'Administracao Iii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3938,'Lingua Estrangeira Espanhol Iii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3939,'Historia Do Rio Grande Do Sul Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3940,'Historia Das Artes Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3941,'Lingua Estrangeira Ingles Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3942,'Hotelaria',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3943,'Movimento E Cultura',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' These short, one-word descriptions for 3944 to 3946 are inserted with type 9, like their
        ' neighbours from 3943 to 3947. Type 9 is used by 24 of the 201 rows in this routine.
        glbSQL = glbSQL & " values (3944,'Fisica',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3945,'Quimica',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3946,'Biologia',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3947,'Cultura Religiosa',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' "Cultura Religiosa" is 3947 with type 9 and is repeated here at 3948 with type 10. This
        ' is another adjacent pair whose only difference is the type.
        glbSQL = glbSQL & " values (3948,'Cultura Religiosa',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        '4a
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Three rows follow this marker, 3949 to 3951, all of type 10.
        glbSQL = glbSQL & " values (3949,'Projetos Especiais',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3950,'Introducao Informatica-Producao Artistica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3951,'Atividades Praticas',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        '5a
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' This marker opens 3952 to 3958, seven rows. Two use type 9 and five use type 10.
        ' "Producao Textual" appears both at 3953 with type 9 and at 3958 with type 10.
        glbSQL = glbSQL & " values (3952,'Lingua Portuguesa',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3953,'Producao Textual',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3954,'Sociologia Iii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3955,'Sociologia Iv',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3956,'Educacao Artistica V',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3957,'Educacao Artistica Vi',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3958,'Producao Textual',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        '3a13
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3959,'Producao Textual I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3960,'Producao Textual Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3961,'Producao Textual Iii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3962,'Producao Textual Iv',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3963,'Producao Textual V',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3964,'Producao Textual Vi',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Profissionalizante
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Four rows follow, 3965 to 3968, all of type 10. Type 10 is used by 48 of the routine's
        ' rows, the second most common value after 13.
        glbSQL = glbSQL & " values (3965,'Metodologia De Lingua Portuguesa',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3966,'Metodologia De Educacao Fisica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3967,'Fundamentos Sociologicos',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3968,'Fundamentos Psicologicos',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        '3a14
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' This group holds 3969 to 3975, seven rows, all of type 10. Its last row repeats the text
        ' stored at 3843 but with type 10 instead of type 9.
        glbSQL = glbSQL & " values (3969,'Fundamentos Historicos E Filosoficos',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3970,'Metodologia De Historia E Geografia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3971,'Metodologia De Ensino Religioso',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3972,'Estrutura E Funcionamento Da Educacao Basica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3973,'Praticas Pedagogicas',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3974,'Plantas Medicinais',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3975,'Maquinas E Implementos Agricolas',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        '3a15
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' From this block to the end of the routine every row uses type 13. That is 44 consecutive
        ' codes from 3976 to 4019 across two markers, 31 of them under this one. In total, 127 of
        ' the 201 rows use type 13.
        glbSQL = glbSQL & " values (3976,'Administracao De Energia Eletrica',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3977,'Calculo Tecnico',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3978,'Ciencia Dos Materiais',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3979,'Desenho Basico',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' "Desenho Tecnico Aplicado" without a suffix (3980) and with "I" (3981) and "Ii" (3982)
        ' are three separate rows. A prefix match on the base text returns all three.
        glbSQL = glbSQL & " values (3980,'Desenho Tecnico Aplicado',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3981,'Desenho Tecnico Aplicado I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3982,'Desenho Tecnico Aplicado Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3983,'Desenho Tecnico Basico',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3984,'Elementos Mecanicos',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3985,'Eletricidade Industrial',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3986,'Eletronica Analogica I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3987,'Eletronica Analogica Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3988,'Eletropneumatica',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3989,'Eletrotecnica',13)"
        ' "Eletrotecnica" follows the same pattern: a base row at 3989 plus "I" at 3990 and "Ii"
        ' at 3991, all of type 13.
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3990,'Eletrotecnica I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3991,'Eletrotecnica Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3992,'Fundamentos Ambientais',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3993,'Fundamentos Ambientais I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3994,'Fundamentos Ambientais Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3995,'Gestao Da Producao I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3996,'Gestao Da Producao Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3997,'Gestao Da Producao Iii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3998,'Gestao Do Trabalho',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3999,'Gestao Do Trabalho I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The move from 3999 to 4000 needs no change to the statement, because the code is written
        ' as a bare numeric literal and only gains a digit.
        glbSQL = glbSQL & " values (4000,'Gestao Do Trabalho Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (4001,'Gestao Do Trabalho Iii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (4002,'Informatica Aplicada I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (4003,'Informatica Aplicada Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' "Instalacoes Hidraulicas" again has a base row (4004) and numbered rows (4005 and 4006).
        ' This is the last row before the final marker.
        glbSQL = glbSQL & " values (4004,'Instalacoes Hidraulicas',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (4005,'Instalacoes Hidraulicas I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (4006,'Instalacoes Hidraulicas Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        '3a17
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The final marker holds 4007 to 4019, thirteen rows, all of type 13. Adding them to the
        ' 31 under the previous marker gives the 44-row run of type 13 that ends the routine.
        glbSQL = glbSQL & " values (4007,'Laboratorio De Eletricidade',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (4008,'Laboratorio De Eletronica Analogica I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (4009,'Laboratorio De Eletronica Analogica Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' This is the ninth and last description starting with "Lingua Estrangeira". The others
        ' are at 3849, 3850, 3889, 3919, 3930, 3935, 3938 and 3941. The first three of those use
        ' type 10 and the rest, like this one, use type 13, so neither code nor marker groups
        ' them.
        glbSQL = glbSQL & " values (4010,'Lingua Estrangeira Instrumental',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (4011,'Maquinas Eletricas Iii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (4012,'Obras Hidraulicas E Saneamento',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' "Programacao De Maquinas Cnc" joins the Cnc-related rows at 3820, 3829 and 3834. It
        ' shares no code range with them and is found only by its text.
        glbSQL = glbSQL & " values (4013,'Programacao De Maquinas Cnc',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (4014,'Redes De Distribuicao',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (4015,'Tecnologia Das Ferramentas',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (4016,'Tecnologia Das Maquinas',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (4017,'Teleprocessamento I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (4018,'Teleprocessamento Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' This is the last statement. When the Sub returns, glbSQL still holds the full INSERT
        ' text for code 4019, so any code that reads glbSQL afterwards without assigning it first
        ' sees this statement.
        glbSQL = glbSQL & " values (4019,'Vias De Transporte',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    End Sub

End Module
