' Writes the fixed-width field map for layout 1 into the SEFIPLayout table, one row per field.
' Each row gives a field's record type, its sequence number, description, 1-based inclusive start
' and end positions, width, a one-letter kind and a cdRegra code. Every row is added in two steps:
' the INSERT text is built in the shared global modSULIB.glbSQL, then passed to
' modSUSQL.supCreateRecordset, which runs it against the company database. Because glbSQL is
' overwritten for each row, each build must be followed by its own execute before the next build
' starts. The 198 rows cover nine record types (0, 10, 12, 13, 14, 20, 21, 30 and 32), and every
' type ends with a one-character entry at position 360, but the rows are not inserted grouped by
' type or in field order.
Imports SULibrary

Partial Public Class clrGeracaoGfip
    Inherits SUControlador

    ''' <summary>
    ''' Inserts every row with straight-line code: no loops, no branches, no deletes and no
    ''' existence checks. It therefore assumes the layout 1 rows are not already there. On a table
    ''' that already holds them, a second call either adds another copy of each row or has its
    ''' inserts refused, depending on whatever keys the table itself defines. No result from
    ''' supCreateRecordset is examined here, so the method gives its caller no signal of success or
    ''' failure.
    ''' </summary>
    Private Sub AtualizaSEFIPLayout()
        ' The column list is repeated unchanged in all 198 statements, so every VALUES clause must
        ' supply nine values in this exact order: cdLayout, tpRegistro, cdCampo, dsCampo, PosIni,
        ' PosFim, Tamanho, Tipo, cdRegra. Filling an additional column would mean editing every
        ' statement pair in the method, not a single shared definition.
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Values are literals concatenated onto glbSQL, with the description wrapped in single
        ' quotes. A description containing an apostrophe would need it doubled to keep the
        ' statement well formed. This first type 32 row spans positions 1 to 2, so Tamanho follows
        ' the inclusive rule PosFim - PosIni + 1 = 2 - 1 + 1 = 2.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,32,1,'Tipo de Registro',1,2,2,'N',0)"
        ' Runs whatever glbSQL holds at this moment, so the assignment pair above must finish
        ' first. All six arguments are identical on every call in this method: the value 128, the
        ' company database and its ODBC name, TipoRecordset.Execucao, and the platform from
        ' modSUSQL.glbPlataforma. Only glbSQL differs, so pointing the inserts at another target
        ' means changing all 198 calls the same way.
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' A single-character inscription type at position 3 (3 - 3 + 1 = 1). Types 10, 12, 20, 21
        ' and 30 carry this same entry at the same place. Types 13 and 14 also carry it at
        ' position 3, under the shorter description 'Tipo de Inscrição'.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,32,2,'Tipo de Inscrição da Empresa',3,3,1,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Positions 4 to 17 give 17 - 4 + 1 = 14 characters. Every record type except type 0 puts
        ' the company inscription here. As a result, the first 17 characters have one shape across
        ' types 10, 12, 13, 14, 20, 21, 30 and 32.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,32,3,'Inscrição da Empresa',4,17,14,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' From position 18 the types split into two families. Types 20, 21, 30 and 32 put a
        ' one-character tomador inscription type here, followed by its 14-character inscription at
        ' 19 to 32. Types 10, 12, 13 and 14 instead fill 18 to 53 with a single 36-character run
        ' of zeros.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,32,4,'Tipo de Inscrição do Tomador',18,18,1,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' 19 to 32 inclusive is 32 - 19 + 1 = 14 characters, the same width as the company
        ' inscription at 4 to 17. Both inscriptions in a record therefore share one width.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,32,5,'Inscrição do Tomador',19,32,14,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Pis/Pasep takes 33 to 43, eleven characters. Types 13 and 14 hold the same 11-character
        ' field at 54 to 64, because they reserve 18 to 53 for zeros before it.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,32,6,'Pis/Pasep',33,43,11,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Date fields carry Tipo 'D'. The admission date here is 8 characters, 44 to 51. All 'D'
        ' entries in this method are 8 wide except the 6-wide ones in types 0, 12 and 21.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,32,7,'Data de Admissão',44,51,8,'D',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' The two-character category fills 52 to 53, so the name that follows starts at 54. Types
        ' 13 and 14 hold the same category at 73 to 74.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,32,8,'Categoria do Trabalhador',52,53,2,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' The 70-character name fills 54 to 123 (123 - 54 + 1 = 70). The type 32 map pauses here
        ' at cdCampo 9. Its fields 10 to 14, starting at 124, are inserted much further down,
        ' after types 0 and 10 and the second type 30 block. Insertion order therefore does not
        ' follow field order, so reading a type's fields in sequence needs sorting by cdCampo or
        ' PosIni.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,32,9,'Nome do Trabalhador',54,123,70,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)

        'Adicionar registros tipo 30 - Trabalhador.
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Picks up type 30 at cdCampo 10 and position 124, directly after the 54-to-123 name. Type
        ' 30 fields 1 to 9 are added later, with exactly the positions just used for type 32.
        ' Types 30 and 32 thus share their first 123 characters and diverge only from 124. The
        ' matrícula takes 134 - 124 + 1 = 11 characters.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,30,10,'Matrícula do Empregado',124,134,11,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' The CTPS number fills 135 to 141, seven characters, right after the matrícula that ends
        ' at 134 (124 + 11 - 1 = 134).
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,30,11,'Número da CTPS',135,141,7,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' The five-character series (142 to 146) follows the CTPS number with no gap. This holds
        ' for every field in this block: each PosIni is the previous PosFim plus one, from 124 up
        ' to 360.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,30,12,'Série da CTPS',142,146,5,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' First of two consecutive 8-character dates: the FGTS option date at 147 to 154, then the
        ' birth date at 155 to 162.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,30,13,'Data de Opção do FGTS',147,154,8,'D',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Ends at 162, which leaves 163 as the first position of the CBO field.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,30,14,'Data de Nascimento',155,162,8,'D',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Typed 'A' rather than 'N', unlike the registration numbers around it. Its width is 167 -
        ' 163 + 1 = 5.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,30,15,'CBO',163,167,5,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' The only row in the method whose cdRegra is 1; every other row passes 0. Its value slot
        ' is 15 characters (168 to 182), the width used for every 'V' amount in type 30.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,30,16,'Remuneração sem 13º',168,182,15,'V',1)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' The 13th-salary remuneration follows at 183 to 197. It is another 15-character 'V' field
        ' but keeps cdRegra 0, so only the field before it carries the nonzero code.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,30,17,'Remuneração 13º',183,197,15,'V',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' A two-character class at 198 to 199, followed directly by the two-character ocorrência
        ' at 200 to 201.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,30,18,'Classe de Contribuição',198,199,2,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Fills 200 to 201, so the amounts resume at 202.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,30,19,'Ocorrência(Exposição a Agente Nocivo)',200,201,2,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Four 15-character amounts run back to back from here: 202-216, 217-231, 232-246 and
        ' 247-261. The last one ends at 202 + 4 × 15 - 1 = 261.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,30,20,'Valor Descontado do Segurado',202,216,15,'V',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,30,21,'Remuneração Base de Cálculo da Contribuição Previdenciária',217,231,15,'V',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Two 13th-salary bases sit side by side, 232 to 246 and 247 to 261. Only their
        ' descriptions and positions tell them apart, since both have the same width, kind and
        ' cdRegra.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,30,22,'Base de Cálculo 13º Salário - Referente à Competência de Movimento',232,246,15,'V',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,30,23,'Base de Cálculo 13º Salário - Referente a GPS da Competência 13',247,261,15,'V',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' The blank run starts at 262 and stops at 359, so the one-character final entry lands
        ' exactly on 360.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,30,24,'Brancos',262,359,15,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Every record type in this method closes with this entry, one 'A' character at 360. This
        ' makes 360 the full record width for layout 1. Type 30's rows at this point stop at
        ' cdCampo 25.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,30,25,'Final de Linha',360,360,1,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)

        ' Type 0 breaks from the shared prefix. After its two-character type, positions 3 to 53
        ' form a single 51-character blank run (53 - 3 + 1 = 51), so it carries no company
        ' inscription at 4 to 17.
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,0,1,'Tipo de Registro',1,2,2,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,0,2,'Brancos',3,53,51,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' One character at 54, the first position after the blank run.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,0,3,'Tipo de Remessa',54,54,1,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' The responsável's inscription type at 55 and its 14-character inscription at 56 to 69
        ' form the same pairing used at 3 and 4 to 17 in the other record types.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,0,4,'Tipo de Inscrição do Responsável',55,55,1,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,0,5,'Inscrição do Resposável',56,69,14,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' The responsável name is 30 characters (70 to 99), much shorter than the 70-character
        ' worker names of types 13, 14, 30 and 32.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,0,6,'Nome do Responsável',70,99,30,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' The contact name fills 100 to 119, 20 characters, so the address begins at 120.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,0,7,'Nome da Pessoa de Contato',100,119,20,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Address block: 50-character logradouro, 20-character bairro, 8-character CEP,
        ' 20-character cidade and 2-character UF. Together they run 120 to 219, since 50 + 20 + 8
        ' + 20 + 2 = 100. Types 10, 14 and 20 reuse these same five widths at other offsets.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,0,8,'Logradouro',120,169,50,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,0,9,'Bairro',170,189,20,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' The CEP is typed 'N', while the address parts around it are 'A'.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,0,10,'CEP',190,197,8,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,0,11,'Cidade',198,217,20,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' The state code is two 'A' characters at 218 to 219; the phone follows at 220.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,0,12,'Unidade da Federação',218,219,2,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' A 12-character numeric phone at 220 to 231. Type 10 uses the same width at 194 to 205.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,0,13,'Telefone de Contato',220,231,12,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' At 60 characters (232 to 291), this is the widest field in type 0.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,0,14,'Endereço Internet de Contato',232,291,60,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' The competência is a 'D' field only 6 characters wide (292 to 297). The other dates in
        ' this type, at 303 and 312, are 8 wide.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,0,15,'Competência',292,297,6,'D',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Three numeric characters at 298 to 300, followed by single-character entries at 301 and
        ' 302.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,0,16,'Código de Recolhimento',298,300,3,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,0,17,'Indicador de Recolhimento FGTS',301,301,1,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,0,18,'Modalidade do Arquivo',302,302,1,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' The FGTS date takes 303 to 310, 8 characters.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,0,19,'Data de Recolhimento do FGTS',303,310,8,'D',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' The previdência indicator at 311 and its 8-character date at 312 to 319 repeat the FGTS
        ' pattern: a one-character indicator, then an 8-character date.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,0,20,'Indicador de Recolhimento da Previdência Social',311,311,1,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,0,21,'Data de Recolhimento da Previdência Social',312,319,8,'D',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' A seven-character numeric index at 320 to 326.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,0,22,'Índice de Recolhimento em Atraso da Previdência Social',320,326,7,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' The fornecedor's one-character inscription type at 327 and its 14-character inscription
        ' at 328 to 341 repeat the type-plus-14-character pairing seen earlier in this record.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,0,23,'Tipo de Inscrição do Fornecedor da Folha de Pagamento',327,327,1,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,0,24,'Inscrição do Fornecedor da Folha de Pagamento',328,341,14,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' 18 blank characters (359 - 342 + 1) bring type 0 up to the final position.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,0,25,'Brancos',342,359,18,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Closes type 0 at cdCampo 26, with sequence numbers 1 to 26 and no gaps.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,0,26,'Final de Linha',360,360,1,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)

        'Adicionar registro tipo 10 - Estabelecimento.
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Type 10 is the largest map in the method, 32 fields with cdCampo running 1 to 32 without
        ' gaps. Its PosIni and PosFim values run contiguously from 1 to 360.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,10,1,'Tipo de Registro',1,2,3,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,10,2,'Tipo de Inscrição da Empresa',3,3,1,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,10,3,'Inscrição da Empresa',4,17,14,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' 36 zero-filled characters typed 'N', spanning 18 to 53. Types 12, 13 and 14 repeat this
        ' entry with the same positions and the same cdCampo 4.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,10,4,'Zeros',18,53,36,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' The company name is 40 characters (54 to 93). Type 20 puts its tomador name in the same
        ' 40 positions.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,10,5,'Nome da Empresa',54,93,40,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' The address uses type 0's widths but runs 94 to 193 here, again 100 characters in total.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,10,6,'Logradouro',94,143,50,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,10,7,'Bairro',144,163,20,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,10,8,'CEP',164,171,8,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,10,9,'Cidade',172,191,20,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' The two-character state code ends the address at 193.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,10,10,'Unidade da Federação',192,193,2,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' A 12-character phone at 194 to 205, the same width as type 0's contact phone.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,10,11,'Telefone',194,205,12,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' A one-character 'A' flag at 206. It pairs with the CNAE flag at 214, and the 7-character
        ' CNAE sits between them.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,10,12,'Indicador de Alteração de Endereço',206,206,1,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' 213 - 207 + 1 = 7 numeric characters.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,10,13,'CNAE Fiscal',207,213,7,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,10,14,'Indicador de Alteração do CNAE Fiscal',214,214,1,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Two numeric characters at 215 to 216, followed by single characters at 217 and 218.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,10,15,'Aliíquota RAT',215,216,2,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,10,16,'Código de Centralização',217,217,1,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,10,17,'Simples',218,218,1,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' FPAS is 3 characters (219 to 221). It is followed by the 4-character outras entidades
        ' code (222 to 225) and the 4-character GPS code (226 to 229).
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,10,18,'FPAS',219,221,3,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,10,19,'Código de Outras Entidades',222,225,4,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,10,20,'Código de Pagamento GPS',226,229,4,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' A five-character numeric percentage at 230 to 234.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,10,21,'Percentual de Isenção de Filantropia',230,234,5,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Three 15-character 'V' amounts run 235-249, 250-264 and 265-279, ending at 235 + 3 × 15
        ' - 1 = 279.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,10,22,'Salário-Família',235,249,15,'V',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,10,23,'Salário-Maternidade',250,264,15,'V',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,10,24,'Contribuição Descontada do Empregado Referente à Competência 13',265,279,15,'V',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' The indicator at 280 and the 14-character value at 281 to 294 together span 294 - 280 +
        ' 1 = 15 characters, the same span as a single amount. Type 20 uses the same pairing at
        ' 228 and 229 to 242.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,10,25,'Indicador de Valor Negativo ou Positivo',280,280,1,'V',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,10,26,'Valor Devido à Previdência Social Referente à Competência 13',281,294,14,'V',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Bank data runs 295 to 310: a 3-character bank code, a 4-character branch and a
        ' 9-character account. The account is typed 'A', not 'N'.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,10,27,'Banco',295,297,3,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,10,28,'Agência',298,301,4,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,10,29,'Conta Corrente',302,310,9,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' 45 zero characters from 311 to 355 (355 - 311 + 1 = 45). This leaves four blanks at 356
        ' to 359 before position 360.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,10,30,'Zeros',311,355,45,'V',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,10,31,'Brancos',356,359,4,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Closes type 10 at cdCampo 32.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,10,32,'Final de Linha',360,360,1,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)

        'Adicionar registro tipo 30 - Trabalhador.
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Completes type 30 with fields 1 to 9. Together with fields 10 to 25 inserted near the
        ' top, type 30 ends up with 25 rows. Each entry here matches type 32's fields 1 to 9 in
        ' description, position and width.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,30,1,'Tipo de Registro',1,2,2,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,30,2,'Tipo de Inscrição da Empresa',3,3,1,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,30,3,'Inscrição da Empresa',4,17,14,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,30,4,'Tipo de Inscrição do Tomador',18,18,1,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,30,5,'Inscrição do Tomador',19,32,14,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,30,6,'Pis/Pasep',33,43,11,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,30,7,'Data de Admissão',44,51,8,'D',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,30,8,'Categoria do Trabalhador',52,53,2,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Ends at 123. Type 30's field 10 at 124 already exists from the earlier block, so its map
        ' has no gap between the two groups.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,30,9,'Nome do Trabalhador',54,123,70,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)

        'Adicionar registro tipo 32 - Movimentação do Trabalhador.
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Continues type 32 from cdCampo 10 at 124, right after the shared name. Where type 30 has
        ' an 11-character matrícula, type 32 has a two-character 'A' code here.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,32,10,'Código de Movimentação',124,125,2,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' An 8-character 'D' date at 126 to 133.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,32,11,'Data de Movimentação',126,133,8,'D',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' One 'A' character at 134; everything after it up to 359 is blank.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,32,12,'Indicativo de Recolhimento do FGTS',134,134,1,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' 359 - 135 + 1 = 225 blank characters, the longest blank run in the method. Type 32 has
        ' only five fields after its shared prefix.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,32,13,'Brancos',135,359,225,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Closes type 32 at 360 with cdCampo 14, for a total of 14 fields across its two blocks.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,32,14,'Final de Lihha',360,360,1,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)

        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Type 12 has 29 fields. Its first four entries match types 10, 13 and 14 exactly,
        ' including the 36 zeros at 18 to 53.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,12,1,'Tipo de Registro',1,2,2,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,12,2,'Tipo de Inscrição da Empresa',3,3,1,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,12,3,'Inscrição da Empresa',4,17,14,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,12,4,'Zeros',18,53,36,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' From 54, the type 12 amounts are 15-character 'V' fields packed end to end. The first
        ' two (54-68 and 69-83) come before a one-character origin indicator at 84.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,12,5,'Dedução 13º Salário LIcença Maternidade',54,68,15,'V',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,12,6,'Receita de Evento Desportido/Patrocínio',69,83,15,'V',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,12,7,'Indicativo Origem da Receita',84,84,1,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Two more 15-character amounts fill 85 to 99 and 100 to 114.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,12,8,'Comercialização da Produção - Pessoa Física',85,99,15,'V',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,12,9,'Comercialização da Produção - Pessoa Jurídica',100,114,15,'V',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Process identification spans 115 to 134: an 11-character number, then a 4-character year
        ' at 126 to 129 and a 5-character vara at 130 to 134 (11 + 4 + 5 = 20).
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,12,10,'Outras Informações - Processo',115,125,11,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,12,11,'Outras Informações - Processo - Ano',126,129,4,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,12,12,'Outras Informações - Vara/JCJ',130,134,5,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' The period start and end are 6-character 'D' fields (135-140 and 141-146), the same
        ' width as type 0's competência.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,12,13,'Outras Informações - Período Início',135,140,6,'D',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,12,14,'Outras Informações - Período Fim',141,146,6,'D',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Compensation group: a 15-character value at 147 to 161, then two 6-character 'D' periods
        ' at 162 to 167 and 168 to 173. Type 21 has the same group with the same widths at 54 to
        ' 80.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,12,15,'Compensação - Valor Corrigido',147,161,15,'V',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,12,16,'Compensação - Período Início',162,167,6,'D',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,12,17,'compensação - Período Fim',168,173,6,'D',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Five 15-character amounts run 174 to 248, ending at 174 + 5 × 15 - 1 = 248.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,12,18,'Recolhimento de Competências Anteriores - Valor do INSS sobre folha de Pagmento',174,188,15,'V',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,12,19,'Recolhimento de Competências Anteriores - Outras Entidades sobre folha de Pagamento',189,203,15,'V',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,12,20,'Recolhimento de Competências Anteriores - Comercialização de Produção - Valor do INSS',204,218,15,'V',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,12,21,'Recolhimento de Competências Anteriores - Comercialização de Produção - Outras Entidades',219,233,15,'V',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,12,22,'Recolhimento de Competências Anteriores - Receita de Evento Desportivo/Patrocínio',234,248,15,'V',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' FGTS parcelamento trio at 249-263, 264-278 and 279-293. Type 21 carries three matching
        ' amounts at 111 to 155.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,12,23,'Parcelamento do FGTS - Categorias(01,02,03,05,06)',249,263,15,'V',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,12,24,'Parcelamento do FGTS - Categorias(04,07)',264,278,15,'V',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,12,25,'Parcelamento do FGTS - Valor Recolhido',279,293,15,'V',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' One 15-character amount at 294 to 308, the last real value in type 12.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,12,26,'Valores Pagos à Cooperativas de Trabalho - Serviços Prestados',294,308,15,'V',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' A 45-character 'V' span at 309 to 353, the same width as the zero runs in types 10 and
        ' 20.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,12,27,'Informação Futura',309,353,45,'V',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Six blanks at 354 to 359.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,12,28,'Brancos',354,359,6,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Closes type 12 at cdCampo 29.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,12,29,'Final de Linha',360,360,1,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)

        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Types 13 and 14 share positions 1 to 74 entry for entry: type, inscription type,
        ' inscription, 36 zeros, 11-character Pis/Pasep at 54, 8-character admission date at 65
        ' and 2-character category at 73.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,13,1,'Tipo de Registro',1,2,2,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,13,2,'Tipo de Inscrição',3,3,1,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,13,3,'Inscrição da Empresa',4,17,14,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,13,4,'Zeros',18,53,36,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,13,5,'Pis/Pasep',54,64,11,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,13,6,'Data de Admissão',65,72,8,'D',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,13,7,'Categoria do Trabalhador',73,74,2,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' An 11-character matrícula at 75 to 85, followed by the CTPS number at 86 to 92 and the
        ' series at 93 to 97. This pushes the name to 98.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,13,8,'Matrícula do Trabalhador',75,85,11,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,13,9,'Número CTPS',86,92,7,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,13,10,'Série CTPS',93,97,5,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' The name runs 98 to 167 (167 - 98 + 1 = 70).
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,13,11,'Nome do Trabalhador',98,167,70,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' A 14-character company code at 168 to 181 and an 11-character worker code at 182 to 192.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,13,12,'Código Emrpesa CAIXA',168,181,14,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,13,13,'Código Trabalhador CAIXA',182,192,11,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' A 3-character code at 193 to 195, followed by the new field content at 196 to 265, which
        ' is 70 characters, as wide as the name.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,13,14,'Código Alteração Cadastral',193,195,3,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,13,15,'Novo Conteúdo do Campo',196,265,70,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' 359 - 266 + 1 = 94 blanks.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,13,16,'Brancos',266,359,94,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Closes type 13 with 17 fields.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,13,17,'Final de Linha',360,360,1,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)

        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Type 14 also has 17 fields. Its first seven match type 13's positions.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,14,1,'Tipo de Registro',1,2,2,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,14,2,'Tipo de Inscrição',3,3,1,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,14,3,'Inscrição da Empresa',4,17,14,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,14,4,'Zeros',18,53,36,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,14,5,'Pis/Pasep',54,64,11,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,14,6,'Data de Admissão',65,72,8,'D',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,14,7,'Categoria do Trabalhador',73,74,2,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' In type 14 the name comes straight after the category, at 75 to 144. The CTPS number
        ' (145-151) and series (152-156) follow it, the reverse of type 13's order, and type 14
        ' has no matrícula.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,14,8,'Nome do Trabalhador',75,144,70,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,14,9,'Número CTPS',145,151,7,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,14,10,'Série CTPS',152,156,5,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' The address runs 157 to 256 with type 0's five widths (50, 20, 8, 20, 2).
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,14,11,'Logradouro, rua, nº,andar,apartamento',157,206,50,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,14,12,'Bairro',207,226,20,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,14,13,'CEP',227,234,8,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,14,14,'Cidade',235,254,20,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,14,15,'Unidade da Federação',255,256,2,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' 359 - 257 + 1 = 103 blanks.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,14,16,'Brancos',257,359,103,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Closes type 14 at cdCampo 17, the same count as type 13.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,14,17,'Final de Linha',360,360,1,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)

        'Adicionar registro tipo 20 - Dados do Tomador do Serviço
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Type 20 has 22 fields. Its positions 1 to 32 match types 21, 30 and 32, including the
        ' tomador inscription type at 18 and the inscription at 19 to 32.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,20,1,'Tipo de Registro',1,2,2,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,20,2,'Tipo de Inscrição da Empresa',3,3,1,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,20,3,'Inscrição da Empresa',4,17,14,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,20,4,'tipo de Iincrição do Tomador',18,18,1,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,20,5,'Inscrição  do Tomador',19,32,14,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' 21 zeros at 33 to 53, so the name starts at 54 as in type 10.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,20,6,'Zeros',33,53,21,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' 40 characters at 54 to 93, the same slot as type 10's company name.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,20,7,'Nome do Tomador',54,93,40,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' The address takes 94 to 193, the same offsets and widths as type 10's address.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,20,8,'Logradouro, Rua, nº, Andar, Apartamento',94,143,50,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,20,9,'Bairro',144,163,20,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,20,10,'CEP',164,171,8,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,20,11,'Cidade',172,191,20,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,20,12,'Unidade da Federação',192,193,2,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' A 4-character GPS code at 194 to 197, then 15-character amounts at 198 to 212 and 213 to
        ' 227.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,20,13,'Código de Pagamento GPS',194,197,4,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,20,14,'Salário Família',198,212,15,'V',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,20,15,'Contribuição Descontada Empregado - Competência 13',213,227,15,'V',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' The indicator at 228 and the 14-character value at 229 to 242 together span 15
        ' characters. This mirrors type 10's pair at 280 and 281 to 294.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,20,16,'Indicador de Valor Negativo ou Positivo',228,228,1,'V',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,20,17,'Valor Devido A Previdência Social, Referente à Ciompetência 13',229,242,14,'V',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Two 15-character amounts at 243 to 257 and 258 to 272.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,20,18,'Valor de Retenção(Lei 9.711/98)',243,257,15,'V',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,20,19,'Valor de Faturas Emitidas para o Tomador',258,272,15,'V',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' 45 zeros from 273 to 317 (317 - 273 + 1 = 45).
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,20,20,'Zeros',273,317,45,'V',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Blanks start at 318 and stop at 359, so the final entry lands on 360.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,20,21,'Brancos',318,359,45,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Closes type 20 at cdCampo 22.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,20,22,'Final de Linha',360,360,1,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)

        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Type 21 has 16 fields. Its positions 1 to 53 match type 20 exactly, including the 21
        ' zeros at 33 to 53.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,21,1,'Tipo de Registro',1,2,2,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,21,2,'Tipo de Inscrição da Empresa',3,3,1,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,21,3,'Inscrição da Empresa',4,17,14,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,21,4,'tipo de Iincrição do Tomador',18,18,1,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,21,5,'Inscrição  do Tomador',19,32,14,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,21,6,'Zeros',33,53,21,'N',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' The compensation group fills 54 to 80 (15 + 6 + 6 = 27 characters), with the same widths
        ' and kinds as type 12's group.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,21,7,'Compensação - Valor Corrigido',54,68,15,'V',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,21,8,'Compensação - Período Início',69,74,6,'D',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,21,9,'Compensação - Período Fim',75,80,6,'D',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Two 15-character amounts at 81 to 95 and 96 to 110.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,21,10,'Recolhimento de Competências Anteriores - Valor do INSS Sobre Folha de Pagamento',81,95,15,'V',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,21,11,'Recolhimento de Competências Anteriores - Outras Entidades Sobre Folha de Pagamento',96,110,15,'V',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' The FGTS trio runs 111 to 155, ending at 111 + 3 × 15 - 1 = 155.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,21,12,'Parcelamento de FGTS (Cat. 01,02,03,05,06)',111,125,15,'V',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,21,13,'Parcelamento de FGTS (Cat. 04,07)',126,140,15,'V',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,21,14,'Parcelamento de FGTS - Valor Recolhido',141,155,15,'V',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' 359 - 156 + 1 = 204 blank characters.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,21,15,'Brancos',156,359,204,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)
        modSULIB.glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' The last statement of the method. When it returns, glbSQL still holds this INSERT text,
        ' so the next code that builds a statement must assign glbSQL fresh rather than append to
        ' it.
        modSULIB.glbSQL = modSULIB.glbSQL & " VALUES (1,21,16,'Final de Linha',360,360,1,'A',0)"
        modSUSQL.supCreateRecordset(modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Execucao, modSUSQL.glbPlataforma)

    End Sub
End Class
