' Fills the SEFIPLayout table with the field map of layout 1 for record types 12, 13, 14, 20 and
' 21, one INSERT per field. Each row gives the field's number within its record type, a
' description, its start and end column, its width, a one-letter type code and a rule code of 0.
' One private function builds each statement in the shared glbSQL string and runs it through
' supCreateRecordset against the company database. It stops at the first insert that reports
' False, and it returns True only when every insert has succeeded.
Imports SULibrary

Partial Module AccountingFieldSetup

    ''' <summary>
    ''' Runs the inserts in a fixed order: record type 12, then 13, 14, 20 and 21. Each group lists
    ''' its fields by ascending cdCampo and ascending column. On the first failure it jumps to Erro
    ''' and returns False. Rows already inserted before that point stay in the table, because the
    ''' function never deletes them. It does not check whether layout 1 rows already exist, so on a
    ''' second run the outcome depends on the keys of SEFIPLayout. If a duplicate insert is
    ''' rejected, the run stops there and returns False.
    ''' </summary>
    Private Function AtualizaSEFIPLayout() As Boolean
        ' Starts as False so that every GoTo Erro path returns False. Only the assignment near the
        ' end, reached after the last insert succeeds, turns it to True.
        Dim bRetorno As Boolean = False

        ' glbSQL is shared state that every block overwrites. Each block sets the nine-column list
        ' first and then appends the VALUES clause, so a block cannot reuse text from the previous
        ' statement. Any new row must give its values in this same order: layout, record type,
        ' field number, description, start, end, width, type, rule.
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' First field of record type 12: columns 1 to 2, so Tamanho is 2 - 1 + 1 = 2. Descriptions
        ' are written straight into the SQL as quoted literals. A description that contains a
        ' single quote would have to double it to keep the statement valid.
        glbSQL = glbSQL & " VALUES (1,12,1,'Tipo de Registro',1,2,2,'N',0)"
        ' Every insert passes the same arguments after the SQL: 128, the company database pair,
        ' TipoRecordset.trsSomenteAbrir and glbPlataforma. Only an explicit False result counts as
        ' a failure here.
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            ' Leaves the sequence at once. Every later insert is skipped, and so is the line that
            ' sets bRetorno to True.
            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' A one-column field has equal start and end columns, 3 and 3, so Tamanho is 3 - 3 + 1 =
        ' 1.
        glbSQL = glbSQL & " VALUES (1,12,2,'Tipo de Inscrição da Empresa',3,3,1,'N',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Columns 4 to 17 give a width of 17 - 4 + 1 = 14. The same 4 to 17 span holds the company
        ' registration field in all five record groups.
        glbSQL = glbSQL & " VALUES (1,12,3,'Inscrição da Empresa',4,17,14,'N',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Each field starts one column after the previous one ends: field 3 ends at 17, so this
        ' one starts at 18. It runs to 53, a width of 36. No column in the group is skipped or
        ' covered twice.
        glbSQL = glbSQL & " VALUES (1,12,4,'Zeros',18,53,36,'N',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Fields typed 'V' in this group mostly take 15 columns. Here that is 54 to 68, so the
        ' next field starts at 69.
        glbSQL = glbSQL & " VALUES (1,12,5,'Dedução 13º Salário LIcença Maternidade',54,68,15,'V',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Columns 69 to 83, 15 wide. The description text is stored exactly as written, spelling
        ' included, so anything that matches on dsCampo has to use this exact string.
        glbSQL = glbSQL & " VALUES (1,12,6,'Receita de Evento Desportido/Patrocínio',69,83,15,'V',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' A single column at 84, typed 'A'. It sits between two 15-column 'V' fields, which is why
        ' the next field starts at 85.
        glbSQL = glbSQL & " VALUES (1,12,7,'Indicativo Origem da Receita',84,84,1,'A',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Columns 85 to 99. The next field, 100 to 114, has the same width, so the pair fills
        ' exactly 30 columns.
        glbSQL = glbSQL & " VALUES (1,12,8,'Comercialização da Produção - Pessoa Física',85,99,15,'V',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,12,9,'Comercialização da Produção - Pessoa Jurídica',100,114,15,'V',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Columns 115 to 125, 11 wide. Fields 10 to 14 share the 'Outras Informações' prefix and
        ' sit next to each other, from 115 up to 146.
        glbSQL = glbSQL & " VALUES (1,12,10,'Outras Informações - Processo',115,125,11,'N',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Columns 126 to 129: 129 - 126 + 1 = 4.
        glbSQL = glbSQL & " VALUES (1,12,11,'Outras Informações - Processo - Ano',126,129,4,'N',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,12,12,'Outras Informações - Vara/JCJ',130,134,5,'N',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Period fields in this group are typed 'D' and take 6 columns. Here that is 135 to 140,
        ' and the end period follows at 141 to 146.
        glbSQL = glbSQL & " VALUES (1,12,13,'Outras Informações - Período Início',135,140,6,'D',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,12,14,'Outras Informações - Período Fim',141,146,6,'D',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' The compensation block starts at 147 and covers three fields: a 15-column value, then
        ' two 6-column periods, up to column 173. Record type 21 stores fields with these same
        ' descriptions at columns 54 to 80.
        glbSQL = glbSQL & " VALUES (1,12,15,'Compensação - Valor Corrigido',147,161,15,'V',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,12,16,'Compensação - Período Início',162,167,6,'D',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Columns 168 to 173. The description begins with a lower-case letter and is stored that
        ' way.
        glbSQL = glbSQL & " VALUES (1,12,17,'compensação - Período Fim',168,173,6,'D',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' From 174 to 248, five 15-column 'V' fields follow one another: 174, 189, 204, 219 and
        ' 234 are their start columns.
        glbSQL = glbSQL & " VALUES (1,12,18,'Recolhimento de Competências Anteriores - Valor do INSS sobre folha de Pagmento',174,188,15,'V',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,12,19,'Recolhimento de Competências Anteriores - Outras Entidades sobre folha de Pagamento',189,203,15,'V',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,12,20,'Recolhimento de Competências Anteriores - Comercialização de Produção - Valor do INSS',204,218,15,'V',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,12,21,'Recolhimento de Competências Anteriores - Comercialização de Produção - Outras Entidades',219,233,15,'V',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,12,22,'Recolhimento de Competências Anteriores - Receita de Evento Desportivo/Patrocínio',234,248,15,'V',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' The category list in parentheses is part of the description text and goes into the table
        ' unchanged.
        glbSQL = glbSQL & " VALUES (1,12,23,'Parcelamento do FGTS - Categorias(01,02,03,05,06)',249,263,15,'V',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,12,24,'Parcelamento do FGTS - Categorias(04,07)',264,278,15,'V',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Columns 279 to 293 close the 15-column block that starts at 249. Its three fields cover
        ' 249–263, 264–278 and 279–293.
        glbSQL = glbSQL & " VALUES (1,12,25,'Parcelamento do FGTS - Valor Recolhido',279,293,15,'V',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,12,26,'Valores Pagos à Cooperativas de Trabalho - Serviços Prestados',294,308,15,'V',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' The widest 'V' field in this group: 309 to 353 is 353 - 309 + 1 = 45 columns.
        glbSQL = glbSQL & " VALUES (1,12,27,'Informação Futura',309,353,45,'V',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Columns 354 to 359 (6 columns) bring the record up to the last column, so only 360 is
        ' left.
        glbSQL = glbSQL & " VALUES (1,12,28,'Brancos',354,359,6,'A',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Every one of the five groups ends with a 'Final de Linha' field of width 1 at column
        ' 360. Each record type therefore spans columns 1 to 360.
        glbSQL = glbSQL & " VALUES (1,12,29,'Final de Linha',360,360,1,'A',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        '13
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Record type 13 starts its numbering again at cdCampo 1. A field number means something
        ' only together with its record type and layout, so queries on this table must filter by
        ' tpRegistro as well as cdCampo.
        glbSQL = glbSQL & " VALUES (1,13,1,'Tipo de Registro',1,2,2,'N',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,13,2,'Tipo de Inscrição',3,3,1,'N',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Fields 1 to 4 of type 13 (columns 1–2, 3, 4–17, 18–53) repeat type 12. Field 2 has a
        ' shorter description here, but its columns are the same.
        glbSQL = glbSQL & " VALUES (1,13,3,'Inscrição da Empresa',4,17,14,'N',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,13,4,'Zeros',18,53,36,'N',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Type 13 starts to differ from type 12 here. Column 54 onwards holds worker data instead
        ' of amounts, beginning with an 11-column field from 54 to 64.
        glbSQL = glbSQL & " VALUES (1,13,5,'Pis/Pasep',54,64,11,'N',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' An 8-column 'D' field from 65 to 72. Period fields in type 12 are 6 columns, so date
        ' widths are not the same across this layout.
        glbSQL = glbSQL & " VALUES (1,13,6,'Data de Admissão',65,72,8,'D',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,13,7,'Categoria do Trabalhador',73,74,2,'N',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,13,8,'Matrícula do Trabalhador',75,85,11,'N',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,13,9,'Número CTPS',86,92,7,'N',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,13,10,'Série CTPS',93,97,5,'N',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' A 70-column text field: 167 - 98 + 1 = 70.
        glbSQL = glbSQL & " VALUES (1,13,11,'Nome do Trabalhador',98,167,70,'A',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' The description keeps the spelling shown, and that exact text is what is stored.
        glbSQL = glbSQL & " VALUES (1,13,12,'Código Emrpesa CAIXA',168,181,14,'N',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,13,13,'Código Trabalhador CAIXA',182,192,11,'N',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,13,14,'Código Alteração Cadastral',193,195,3,'N',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Another 70-column text field, 196 to 265, right after the 3-column field that ends at
        ' 195.
        glbSQL = glbSQL & " VALUES (1,13,15,'Novo Conteúdo do Campo',196,265,70,'A',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Blank filler from 266 to 359: 359 - 266 + 1 = 94 columns.
        glbSQL = glbSQL & " VALUES (1,13,16,'Brancos',266,359,94,'A',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,13,17,'Final de Linha',360,360,1,'A',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        '14

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Record type 14 begins. Its first seven fields, up to column 74, have the same columns as
        ' type 13.
        glbSQL = glbSQL & " VALUES (1,14,1,'Tipo de Registro',1,2,2,'N',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,14,2,'Tipo de Inscrição',3,3,1,'N',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,14,3,'Inscrição da Empresa',4,17,14,'N',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,14,4,'Zeros',18,53,36,'N',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,14,5,'Pis/Pasep',54,64,11,'N',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,14,6,'Data de Admissão',65,72,8,'D',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,14,7,'Categoria do Trabalhador',73,74,2,'N',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' The worker-name field uses columns 75 to 144 in type 14, but 98 to 167 in type 13. The
        ' same description sits at different columns depending on tpRegistro, so a lookup by
        ' dsCampo alone can match rows with different positions.
        glbSQL = glbSQL & " VALUES (1,14,8,'Nome do Trabalhador',75,144,70,'A',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' The two CTPS fields move as well. In type 14 they are 145 to 151 and 152 to 156, while
        ' in type 13 they are 86 to 92 and 93 to 97.
        glbSQL = glbSQL & " VALUES (1,14,9,'Número CTPS',145,151,7,'N',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,14,10,'Série CTPS',152,156,5,'N',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Address fields run from 157 without gaps: 50 + 20 + 8 + 20 + 2 columns end at 256.
        glbSQL = glbSQL & " VALUES (1,14,11,'Logradouro, rua, nº,andar,apartamento',157,206,50,'A',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,14,12,'Bairro',207,226,20,'A',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,14,13,'CEP',227,234,8,'N',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,14,14,'Cidade',235,254,20,'A',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,14,15,'Unidade da Federação',255,256,2,'A',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Filler from 257 to 359: 359 - 257 + 1 = 103 columns.
        glbSQL = glbSQL & " VALUES (1,14,16,'Brancos',257,359,103,'A',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,14,17,'Final de Linha',360,360,1,'A',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        ' 20
        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Record type 20 begins. Its first three fields match the earlier groups.
        glbSQL = glbSQL & " VALUES (1,20,1,'Tipo de Registro',1,2,2,'N',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,20,2,'Tipo de Inscrição da Empresa',3,3,1,'N',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,20,3,'Inscrição da Empresa',4,17,14,'N',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Columns 18 to 53 are split here into three fields: 18 (1 column), 19 to 32 (14) and 33
        ' to 53 (21). That makes 36 columns, the same span the other groups fill with a single
        ' 'Zeros' field.
        glbSQL = glbSQL & " VALUES (1,20,4,'tipo de Iincrição do Tomador',18,18,1,'N',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,20,5,'Inscrição  do Tomador',19,32,14,'N',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,20,6,'Zeros',33,53,21,'N',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' A 40-column text field, 54 to 93. Type 20's address block starts after it at 94 and runs
        ' to 193.
        glbSQL = glbSQL & " VALUES (1,20,7,'Nome do Tomador',54,93,40,'A',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,20,8,'Logradouro, Rua, nº, Andar, Apartamento',94,143,50,'A',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,20,9,'Bairro',144,163,20,'A',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,20,10,'CEP',164,171,8,'N',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,20,11,'Cidade',172,191,20,'A',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,20,12,'Unidade da Federação',192,193,2,'A',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' A 4-column field at 194 to 197, typed 'N'.
        glbSQL = glbSQL & " VALUES (1,20,13,'Código de Pagamento GPS',194,197,4,'N',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,20,14,'Salário Família',198,212,15,'V',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Columns 213 to 227, 15 wide. The 'Competência 13' wording is part of the stored
        ' description.
        glbSQL = glbSQL & " VALUES (1,20,15,'Contribuição Descontada Empregado - Competência 13',213,227,15,'V',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' A 1-column field at 228 typed 'V'. It comes just before a 14-column value from 229 to
        ' 242, so the two together fill 15 columns.
        glbSQL = glbSQL & " VALUES (1,20,16,'Indicador de Valor Negativo ou Positivo',228,228,1,'V',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' 242 - 229 + 1 = 14, one column narrower than the neighbouring 15-column 'V' fields.
        glbSQL = glbSQL & " VALUES (1,20,17,'Valor Devido A Previdência Social, Referente à Ciompetência 13',229,242,14,'V',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,20,18,'Valor de Retenção(Lei 9.711/98)',243,257,15,'V',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Columns 258 to 272 are the last 15-column value of type 20 before the zero-filled span
        ' that starts at 273.
        glbSQL = glbSQL & " VALUES (1,20,19,'Valor de Faturas Emitidas para o Tomador',258,272,15,'V',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Columns 273 to 317 give a width of 45.
        glbSQL = glbSQL & " VALUES (1,20,20,'Zeros',273,317,45,'V',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,20,21,'Brancos',318,359,45,'A',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Closing column 360 for type 20, the same as in the other groups.
        glbSQL = glbSQL & " VALUES (1,20,22,'Final de Linha',360,360,1,'A',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If


        ' 21

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Record type 21 begins. Fields 1 to 6 (columns 1 to 53) copy type 20 in columns and
        ' descriptions.
        glbSQL = glbSQL & " VALUES (1,21,1,'Tipo de Registro',1,2,2,'N',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,21,2,'Tipo de Inscrição da Empresa',3,3,1,'N',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,21,3,'Inscrição da Empresa',4,17,14,'N',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,21,4,'tipo de Iincrição do Tomador',18,18,1,'N',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,21,5,'Inscrição  do Tomador',19,32,14,'N',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,21,6,'Zeros',33,53,21,'N',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Fields 7 to 9 repeat the compensation fields of type 12, but at 54–68, 69–74 and 75–80.
        glbSQL = glbSQL & " VALUES (1,21,7,'Compensação - Valor Corrigido',54,68,15,'V',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,21,8,'Compensação - Período Início',69,74,6,'D',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,21,9,'Compensação - Período Fim',75,80,6,'D',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Columns 81 to 110 hold two 15-column fields. Their descriptions differ from the type 12
        ' versions only in capital letters.
        glbSQL = glbSQL & " VALUES (1,21,10,'Recolhimento de Competências Anteriores - Valor do INSS Sobre Folha de Pagamento',81,95,15,'V',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,21,11,'Recolhimento de Competências Anteriores - Outras Entidades Sobre Folha de Pagamento',96,110,15,'V',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' The FGTS fields take 111 to 155 in three 15-column steps: 111, 126 and 141.
        glbSQL = glbSQL & " VALUES (1,21,12,'Parcelamento de FGTS (Cat. 01,02,03,05,06)',111,125,15,'V',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,21,13,'Parcelamento de FGTS (Cat. 04,07)',126,140,15,'V',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        glbSQL = glbSQL & " VALUES (1,21,14,'Parcelamento de FGTS - Valor Recolhido',141,155,15,'V',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Filler from 156 to 359: 359 - 156 + 1 = 204 columns, the widest filler in this layout.
        glbSQL = glbSQL & " VALUES (1,21,15,'Brancos',156,359,204,'A',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        glbSQL = "INSERT INTO SEFIPLayout (cdLayout,tpRegistro,cdCampo,dsCampo,PosIni,PosFim,Tamanho,Tipo,cdRegra)"
        ' Last insert of the run. If it succeeds, execution falls through to the line that sets
        ' the success flag.
        glbSQL = glbSQL & " VALUES (1,21,16,'Final de Linha',360,360,1,'A',0)"
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsSomenteAbrir, glbPlataforma) = False Then

            GoTo Erro
        End If

        ' Reached only when no insert returned False. Control gets here only by falling through
        ' from the last block, because every failure jumps past this line.
        bRetorno = True
' Both paths meet at this label: a failure jumps here with bRetorno still False, and the success
' path arrives with it set to True.
Erro:

        ' The result goes back through the function-name assignment. A caller learns only whether
        ' the whole run finished, not which insert failed.
        AtualizaSEFIPLayout = bRetorno
    End Function

End Module
