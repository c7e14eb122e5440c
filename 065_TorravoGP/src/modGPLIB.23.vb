' Fills the SEFIPLayout table with a fixed-width record description for five record types
' (tpRegistro 12, 13, 14, 20 and 21), one row per field giving its order, label, start and end
' position, width and a one-letter kind code. The only routine, AtualizaSEFIPLayout, builds each
' INSERT in the shared glbSQL variable and passes it to supCreateRecordset with the company
' database globals, one statement at a time in a fixed order. The first call that returns False
' jumps to the FIM label, so the function returns False and no later rows are attempted. It
' returns True only after all 101 inserts succeed. Every row carries cdLayout 1 and cdRegra 0, and
' in every record the fields tile positions 1 to 360 with no gaps, ending with a one-character
' 'Final de Linha' at 360.
Imports SULibrary

Partial Public Module modGPLIB

    '    ==============================================================================================
    '   FUNÇÃO Task 15178: CRIADORA DO LAYOUT RE XML 1.3
    '   ==============================================================================================
    Private Function AtualizaSEFIPLayout() As Boolean

        ' The result starts False and becomes True only at the end, so any GoTo FIM before that
        ' leaves False for the caller. Rows inserted before a failure are not deleted by this
        ' function. Nothing checks for existing rows before inserting, so a repeated call issues
        ' the same INSERTs again, and whether that errors depends on the table's own keys.
        AtualizaSEFIPLayout = False

        '   Tipo de Registro: 12
        ' ----------------------------------------------------------------
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Each VALUES list follows the column order named in the INSERT: cdLayout, tpRegistro,
        ' cdCampo, dsCampo, PosIni, PosFim, Tamanho, Tipo, cdRegra. Here layout 1, record 12,
        ' field 1 occupies positions 1 to 2, so Tamanho is 2 - 1 + 1 = 2. Tipo takes one of four
        ' letters in this routine's rows: N, A, V or D.
        glbSQL &= " VALUES (1,12,1,'Tipo de Registro',1,2,2,'N',0)"
        ' The call receives the statement, the literal 128, the company database and its ODBC
        ' globals, the ADO forward-only cursor constant and glbPlataforma. Only its Boolean result
        ' is used here, and a False result ends the whole routine through FIM. Every later block
        ' repeats this same call and check unchanged.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        ' glbSQL is reassigned, not appended to, at the start of each block: the first line sets
        ' the column list and the second appends VALUES, so no text from the previous statement
        ' carries over. Because it is a shared global, it still holds the last statement built
        ' after the routine returns, whether that statement succeeded or failed.
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Fields 2 and 3 (position 3, then 4 to 17) appear with the same positions and widths as
        ' the second and third fields of records 13, 14, 20 and 21. The first 17 positions
        ' therefore follow one layout across all five record types.
        glbSQL &= " VALUES (1,12,2,'Tipo de Inscrição da Empresa',3,3,1,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,12,3,'Inscrição da Empresa',4,17,14,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' A 36-character run from 18 to 53 (53 - 18 + 1 = 36). Records 13 and 14 use the same span
        ' and label, while records 20 and 21 give part of this area to tomador fields and keep a
        ' shorter 21-character zero block.
        glbSQL &= " VALUES (1,12,4,'Zeros',18,53,36,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' From here most record 12 value fields are 15-character slots. This one runs 54 to 68 and
        ' the next starts at 69, one past the previous PosFim, which is the chaining every row in
        ' this routine keeps.
        glbSQL &= " VALUES (1,12,5,'Dedução 13º Salário LIcença Maternidade',54,68,15,'V',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,12,6,'Receita de Evento Desportido/Patrocínio',69,83,15,'V',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' A single-character field at 84, where PosIni equals PosFim and Tamanho is 1, sitting
        ' between two 15-character value slots. Changing its width would shift every later start
        ' position in record 12.
        glbSQL &= " VALUES (1,12,7,'Indicativo Origem da Receita',84,84,1,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Production sales are split into two 15-character values, 85 to 99 and 100 to 114, ending
        ' just before the process fields at 115.
        glbSQL &= " VALUES (1,12,8,'Comercialização da Produção - Pessoa Física',85,99,15,'V',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,12,9,'Comercialização da Produção - Pessoa Jurídica',100,114,15,'V',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' The process reference spans several consecutive fields: 115 to 125 (11 characters), 126
        ' to 129 (4), 130 to 134 (5), then the two period fields from 135.
        glbSQL &= " VALUES (1,12,10,'Outras Informações - Processo',115,125,11,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,12,11,'Outras Informações - Processo - Ano',126,129,4,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,12,12,'Outras Informações - Vara/JCJ',130,134,5,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' The two period fields of this group are six characters each, 135 to 140 and 141 to 146,
        ' while 'Data de Admissão' in records 13 and 14 takes eight. The 'D' code appears with
        ' both widths in this table, so the width of a date field comes from Tamanho, not from
        ' Tipo.
        glbSQL &= " VALUES (1,12,13,'Outras Informações - Período Início',135,140,6,'D',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,12,14,'Outras Informações - Período Fim',141,146,6,'D',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Compensation value and its period (fields 15 to 17, positions 147 to 173) use the same
        ' 15, 6 and 6 widths as fields 7 to 9 of record 21, which start at 54 instead.
        glbSQL &= " VALUES (1,12,15,'Compensação - Valor Corrigido',147,161,15,'V',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,12,16,'Compensação - Período Início',162,167,6,'D',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,12,17,'compensação - Período Fim',168,173,6,'D',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Fields 18 to 22 are five 15-character value slots back to back, from 174 to 248. For
        ' example field 20 spans 204 to 218, and 218 - 204 + 1 = 15.
        glbSQL &= " VALUES (1,12,18,'Recolhimento de Competências Anteriores - Valor do INSS sobre folha de Pagmento',174,188,15,'V',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,12,19,'Recolhimento de Competências Anteriores - Outras Entidades sobre folha de Pagamento',189,203,15,'V',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,12,20,'Recolhimento de Competências Anteriores - Comercialização de Produção - Valor do INSS',204,218,15,'V',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,12,21,'Recolhimento de Competências Anteriores - Comercialização de Produção - Outras Entidades',219,233,15,'V',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,12,22,'Recolhimento de Competências Anteriores - Receita de Evento Desportivo/Patrocínio',234,248,15,'V',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Parcelamento fields 23 to 25 (249 to 293) have counterparts in record 21 fields 12 to 14
        ' at 111 to 155, again 15 characters each. The category lists inside dsCampo are plain
        ' label text and are not parsed by this routine.
        glbSQL &= " VALUES (1,12,23,'Parcelamento do FGTS - Categorias(01,02,03,05,06)',249,263,15,'V',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,12,24,'Parcelamento do FGTS - Categorias(04,07)',264,278,15,'V',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,12,25,'Parcelamento do FGTS - Valor Recolhido',279,293,15,'V',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Field 26 is the last value slot, 294 to 308, so the data of record 12 ends at 308 before
        ' the reserve and filler fields.
        glbSQL &= " VALUES (1,12,26,'Valores Pagos à Cooperativas de Trabalho - Serviços Prestados',294,308,15,'V',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' A 45-character reserve from 309 to 353 (353 - 309 + 1 = 45), which leaves 354 to 359 for
        ' the six blanks of field 28.
        glbSQL &= " VALUES (1,12,27,'Informação Futura',309,353,45,'V',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Six trailing blanks fill 354 to 359 so that field 29 lands exactly on 360.
        glbSQL &= " VALUES (1,12,28,'Brancos',354,359,6,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Each record type inserted here ends with this same one-character field at 360, which
        ' fixes the record length at 360 characters. Widening or adding an earlier field needs a
        ' matching cut to the Brancos filler before it, or every later position, including this
        ' one, moves.
        glbSQL &= " VALUES (1,12,29,'Final de Linha',360,360,1,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If

        '   Trabalhador com Vários Vínculos
        ' ----------------------------------------------------------------
        '   Tipo de Registro
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Record type 13 starts its own cdCampo count at 1. cdCampo numbers run consecutively per
        ' record type (12 has 1 to 29, 13 has 1 to 17), so together with cdLayout and tpRegistro
        ' they identify each row inserted here.
        glbSQL &= " VALUES (1,13,1,'Tipo de Registro',1,2,2,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        '   Inscrição
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,13,2,'Tipo de Inscrição',3,3,1,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,13,3,'Inscrição da Empresa',4,17,14,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,13,4,'Zeros',18,53,36,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        '   Pis/Pasep
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' From position 54, records 13 and 14 stay aligned through field 7: Pis/Pasep at 54 to 64
        ' (11), admission date at 65 to 72 (8) and category at 73 to 74 (2).
        glbSQL &= " VALUES (1,13,5,'Pis/Pasep',54,64,11,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        '   Admissão
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,13,6,'Data de Admissão',65,72,8,'D',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        '   Categoria
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,13,7,'Categoria do Trabalhador',73,74,2,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        '   Matricula
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' After field 7 the two records diverge. Here field 8 is an 11-character registration at
        ' 75 to 85 and the CTPS pair follows at 86 to 97, whereas record 14 puts the 70-character
        ' name at 75 and moves CTPS to 145 to 156.
        glbSQL &= " VALUES (1,13,8,'Matrícula do Trabalhador',75,85,11,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        '   CTPS
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,13,9,'Número CTPS',86,92,7,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,13,10,'Série CTPS',93,97,5,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        '   Nome
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' The 70-character name (98 to 167) is followed by two numeric codes of 14 and 11
        ' characters, which end at 192.
        glbSQL &= " VALUES (1,13,11,'Nome do Trabalhador',98,167,70,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        '   Código Empresa
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,13,12,'Código Emrpesa CAIXA',168,181,14,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        '   Trabalhador
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,13,13,'Código Trabalhador CAIXA',182,192,11,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        '   Alteração Cadastral
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' A three-character code at 193 to 195, followed by a 70-character free-text field at 196
        ' to 265. The filler then covers 266 to 359, which is 359 - 266 + 1 = 94 characters.
        glbSQL &= " VALUES (1,13,14,'Código Alteração Cadastral',193,195,3,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        '   Novo Conteúdo Campo
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,13,15,'Novo Conteúdo do Campo',196,265,70,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        '   Brancos
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,13,16,'Brancos',266,359,94,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        '   Final de Linha
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,13,17,'Final de Linha',360,360,1,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If

        '   Endereço do Trabalhador
        ' ----------------------------------------------------------------
        '   Tipo de Registro
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Record type 14 repeats the first seven fields of record 13 position for position, then
        ' lays out name, CTPS and address instead of codes.
        glbSQL &= " VALUES (1,14,1,'Tipo de Registro',1,2,2,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        '   Inscrição
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,14,2,'Tipo de Inscrição',3,3,1,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,14,3,'Inscrição da Empresa',4,17,14,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,14,4,'Zeros',18,53,36,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        '   Pis/Pasep
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,14,5,'Pis/Pasep',54,64,11,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        '   Admissão
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,14,6,'Data de Admissão',65,72,8,'D',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        '   Categoria
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,14,7,'Categoria do Trabalhador',73,74,2,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        '   Nmoe
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' The name takes 75 to 144 here (144 - 75 + 1 = 70), the same width as in record 13 but
        ' starting 23 positions earlier.
        glbSQL &= " VALUES (1,14,8,'Nome do Trabalhador',75,144,70,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        '   CTPS
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,14,9,'Número CTPS',145,151,7,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,14,10,'Série CTPS',152,156,5,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        '   Endereço
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' The address block holds street at 157 to 206 (50), district at 207 to 226 (20), postal
        ' code at 227 to 234 (8, numeric), city at 235 to 254 (20) and state at 255 to 256 (2).
        ' Record 20 repeats the same 50, 20, 8, 20, 2 sequence for the tomador starting at 94.
        glbSQL &= " VALUES (1,14,11,'Logradouro, rua, nº,andar,apartamento',157,206,50,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,14,12,'Bairro',207,226,20,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,14,13,'CEP',227,234,8,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,14,14,'Cidade',235,254,20,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,14,15,'Unidade da Federação',255,256,2,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' The filler from 257 to 359 gives 103 characters. It is longer than record 13's 94
        ' because this record's data fields stop earlier, at 256.
        glbSQL &= " VALUES (1,14,16,'Brancos',257,359,103,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,14,17,'Final de Linha',360,360,1,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If

        '   Registro Tomador/Embra Obra
        ' ----------------------------------------------------------------
        '   Tipo de Registro
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Record type 20 has 22 fields. Its first six fields, through the 21-character zero block
        ' at 33 to 53, are repeated with identical positions as fields 1 to 6 of record 21.
        glbSQL &= " VALUES (1,20,1,'Tipo de Registro',1,2,2,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        '   Tipo de Inscrição
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,20,2,'Tipo de Inscrição da Empresa',3,3,1,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        '   Inscrição da Empresa
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,20,3,'Inscrição da Empresa',4,17,14,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        '   tipo de inscrição do tomador
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' The tomador's inscription type (18) and number (19 to 32, 14 characters) mirror the
        ' company pair at 3 and 4 to 17. They take 15 positions out of the 18 to 53 area that
        ' records 12 to 14 fill with zeros, leaving 36 - 15 = 21 zeros at 33 to 53.
        glbSQL &= " VALUES (1,20,4,'tipo de Iincrição do Tomador',18,18,1,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        '   Inscrição do Tomador
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,20,5,'Inscrição  do Tomador',19,32,14,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        '   Zeros
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,20,6,'Zeros',33,53,21,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        '   Nome Tomador
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' The tomador name is 40 characters (54 to 93), not the 70 used for the worker name in
        ' records 13 and 14.
        glbSQL &= " VALUES (1,20,7,'Nome do Tomador',54,93,40,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        '   Endereço Tomador
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,20,8,'Logradouro, Rua, nº, Andar, Apartamento',94,143,50,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,20,9,'Bairro',144,163,20,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,20,10,'CEP',164,171,8,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,20,11,'Cidade',172,191,20,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,20,12,'Unidade da Federação',192,193,2,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        '   Código de Pagamento GPS
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' A 4-character numeric code at 194 to 197. The 15-character value fields that follow
        ' start at 198.
        glbSQL &= " VALUES (1,20,13,'Código de Pagamento GPS',194,197,4,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        '   Salário Família
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,20,14,'Salário Família',198,212,15,'V',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        '   Decredito 13
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' The value at 213 to 227 is the last plain 15-character slot before the sign and amount
        ' pair that begins at 228.
        glbSQL &= " VALUES (1,20,15,'Contribuição Descontada Empregado - Competência 13',213,227,15,'V',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        '   Indicador Valor
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' A one-character field at 228 comes before the following value at 229 to 242, which is 14
        ' characters rather than 15. Together the sign and the amount still occupy 15 positions,
        ' 228 to 242.
        glbSQL &= " VALUES (1,20,16,'Indicador de Valor Negativo ou Positivo',228,228,1,'V',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,20,17,'Valor Devido A Previdência Social, Referente à Ciompetência 13',229,242,14,'V',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        '   Retenção
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Two more 15-character values follow, 243 to 257 and 258 to 272, before the zero block.
        glbSQL &= " VALUES (1,20,18,'Valor de Retenção(Lei 9.711/98)',243,257,15,'V',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        '   Valor de Faturas
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,20,19,'Valor de Faturas Emitidas para o Tomador',258,272,15,'V',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        '   Zeros
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Field 20 is a zero run from 273 to 317 (317 - 273 + 1 = 45), followed by blanks up to
        ' 359.
        glbSQL &= " VALUES (1,20,20,'Zeros',273,317,45,'V',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        '   Brancos
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,20,21,'Brancos',318,359,45,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        '   Final de Linha
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Same closing field as the other record types, at 360, which keeps record 20 at the
        ' common length.
        glbSQL &= " VALUES (1,20,22,'Final de Linha',360,360,1,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If

        '   Decredito Empresa Pagante
        ' ----------------------------------------------------------------
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Record type 21 has 16 fields and shares positions 1 to 53 with record 20. Only the value
        ' area after 53 differs.
        glbSQL &= " VALUES (1,21,1,'Tipo de Registro',1,2,2,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,21,2,'Tipo de Inscrição da Empresa',3,3,1,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,21,3,'Inscrição da Empresa',4,17,14,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,21,4,'tipo de Iincrição do Tomador',18,18,1,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,21,5,'Inscrição  do Tomador',19,32,14,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        '   Zeros
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,21,6,'Zeros',33,53,21,'N',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        '   Compensação
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Compensation value and period at 54 to 80 (15 + 6 + 6 = 27 characters, and 80 - 54 + 1 =
        ' 27) use the same widths as fields 15 to 17 of record 12.
        glbSQL &= " VALUES (1,21,7,'Compensação - Valor Corrigido',54,68,15,'V',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,21,8,'Compensação - Período Início',69,74,6,'D',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,21,9,'Compensação - Período Fim',75,80,6,'D',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        '   Recolhimento de competencias Itens
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' The two payroll back-collection values (81 to 110) and the three parcelamento values
        ' (111 to 155) continue in 15-character slots. This record has no production-sale or
        ' sports-event fields, which record 12 places between these groups.
        glbSQL &= " VALUES (1,21,10,'Recolhimento de Competências Anteriores - Valor do INSS Sobre Folha de Pagamento',81,95,15,'V',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,21,11,'Recolhimento de Competências Anteriores - Outras Entidades Sobre Folha de Pagamento',96,110,15,'V',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,21,12,'Parcelamento de FGTS (Cat. 01,02,03,05,06)',111,125,15,'V',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,21,13,'Parcelamento de FGTS (Cat. 04,07)',126,140,15,'V',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL &= " VALUES (1,21,14,'Parcelamento de FGTS - Valor Recolhido',141,155,15,'V',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Because the data fields stop at 155, this filler is the widest in the routine: 156 to
        ' 359, which is 204 characters.
        glbSQL &= " VALUES (1,21,15,'Brancos',156,359,204,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Even if this last insert fails, the function returns False, because the True assignment
        ' below is reached only by falling through past every check.
        glbSQL &= " VALUES (1,21,16,'Final de Linha',360,360,1,'A',0)"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma) Then
            GoTo FIM
        End If

        ' Reached only when all 101 INSERT calls have returned True. Assigning to the function
        ' name sets the value the caller receives.
        AtualizaSEFIPLayout = True

' This is the single exit for both success and failure. Nothing runs after the label, so the
' return value is whatever the function name held when control arrived.
FIM:
    End Function

End Module
