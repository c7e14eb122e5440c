' Registers a run of fixed-position field definitions for layout 1 in TabelaValidaCampos. It sends
' one INSERT per field: each statement is built in the shared glbSQL string and passed to
' supCreateRecordset from SULibrary, together with the company database, ODBC and platform
' globals. The single routine runs the inserts strictly in code order. It numbers the fields
' consecutively from 124 to 164 and places each one exactly where the previous one ends, so one
' row's start plus its length gives the next row's start. Each call's result is tested, but no
' branch acts on it, so the whole sequence always runs to the end.
Imports SULibrary

Partial Public Module modVersaoTempAposUnificacao


    ''' <summary>
    ''' Appends 41 rows, codes 124 through 164, that tile a contiguous span starting at position
    ''' 1470. The last row starts at 2132 with length 8, so the span stops just before 2140. No
    ''' existing row is read first. Whether a repeated call adds duplicates or is rejected is
    ''' decided by the table, not by this routine.
    ''' </summary>
    Public Sub AtualizaTabelaTabel04()


        ' The column list is repeated verbatim before every values tuple. Its order fixes how each
        ' tuple is read: layout number, field code, start position, length, type letter,
        ' description, observation.
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' The first field sits at 1470 with length 7, so the next field starts at 1470 + 7 = 1477,
        ' which is exactly what code 125 uses below.
        glbSQL = glbSQL & " values (1.00,124.00,1470.00,7.00,'N','Número da CTPS',' ')"
        ' glbSQL is a shared global that is overwritten by every block. Each statement must
        ' therefore be sent here before the next assignment replaces it. The empty If body lets
        ' success and failure fall through alike to the next insert.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cursorClienteModo3, glbPlataforma) Then
        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' The type letter switches from N to A here. Length 5 ends this field at the point where
        ' code 126 begins: 1477 + 5 = 1482.
        glbSQL = glbSQL & " values (1.00,125.00,1477.00,5.00,'A','Número Serie da CTPS',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cursorClienteModo3, glbPlataforma) Then
        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' This is the first of several 50-wide fields, which account for most of the span. For
        ' example, 1482 + 50 = 1532 gives the start of code 127.
        glbSQL = glbSQL & " values (1.00,126.00,1482.00,50.00,'A','Nome do Funcionário',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cursorClienteModo3, glbPlataforma) Then
        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' Codes 127, 128 and 129 form a back-to-back group of lengths 3, 4 and 1. Together they
        ' cover 8 positions, from 1532 up to 1539 inclusive.
        glbSQL = glbSQL & " values (1.00,127.00,1532.00,3.00,'N','Número do Banco',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cursorClienteModo3, glbPlataforma) Then
        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL = glbSQL & " values (1.00,128.00,1535.00,4.00,'N','Número da Agência',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cursorClienteModo3, glbPlataforma) Then
        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' This 1-wide field keeps the A letter while its two neighbours use N. The next field
        ' therefore starts at 1539 + 1 = 1540.
        glbSQL = glbSQL & " values (1.00,129.00,1539.00,1.00,'A','Dígito da Agência',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cursorClienteModo3, glbPlataforma) Then
        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' This row is 50 wide with letter A, which pushes code 131 to 1540 + 50 = 1590.
        glbSQL = glbSQL & " values (1.00,130.00,1540.00,50.00,'A','Código da Faixa Salarial',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cursorClienteModo3, glbPlataforma) Then
        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' At length 6, 1590 + 6 = 1596 is the start of the 14-wide numeric field that follows.
        glbSQL = glbSQL & " values (1.00,131.00,1590.00,6.00,'A','Código da Função',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cursorClienteModo3, glbPlataforma) Then
        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' 1596 + 14 = 1610 is the start of the first of two consecutive 50-wide name fields.
        glbSQL = glbSQL & " values (1.00,132.00,1596.00,14.00,'N','Código da Pessoa',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cursorClienteModo3, glbPlataforma) Then
        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' Two 50-wide fields back to back take up 100 positions, from 1610 to 1709, so code 135
        ' starts at 1710.
        glbSQL = glbSQL & " values (1.00,133.00,1610.00,50.00,'A','Nome Pai',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cursorClienteModo3, glbPlataforma) Then
        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL = glbSQL & " values (1.00,134.00,1660.00,50.00,'A','Nome Mãe',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cursorClienteModo3, glbPlataforma) Then
        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' Codes 135, 136 and 137 have lengths 12, 3 and 4, which sum to 19. They run from 1710
        ' through 1728, and the next field starts at 1729.
        glbSQL = glbSQL & " values (1.00,135.00,1710.00,12.00,'N','Número Título Eleitoral',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cursorClienteModo3, glbPlataforma) Then
        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL = glbSQL & " values (1.00,136.00,1722.00,3.00,'N','Número Zona Eleitoral',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cursorClienteModo3, glbPlataforma) Then
        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL = glbSQL & " values (1.00,137.00,1725.00,4.00,'N','Número Seção Eleitoral',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cursorClienteModo3, glbPlataforma) Then
        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' Codes 138 and 139 add 4 + 9 = 13 positions, moving the next start from 1729 to 1742.
        glbSQL = glbSQL & " values (1.00,138.00,1729.00,4.00,'N','Nº DDD',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cursorClienteModo3, glbPlataforma) Then
        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL = glbSQL & " values (1.00,139.00,1733.00,9.00,'N','Nº Fone',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cursorClienteModo3, glbPlataforma) Then
        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' This is a 15-wide numeric field: 1742 + 15 = 1757 is where the 5-wide A field of code
        ' 141 begins.
        glbSQL = glbSQL & " values (1.00,140.00,1742.00,15.00,'N','Número Carteira Habilitação',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cursorClienteModo3, glbPlataforma) Then
        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL = glbSQL & " values (1.00,141.00,1757.00,5.00,'A','Categ. Carteira Habilitação',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cursorClienteModo3, glbPlataforma) Then
        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' This is the first row with type letter D; codes 157 and 164 are the other two. Each of
        ' the three is 8 wide. Here, 1762 + 8 = 1770.
        glbSQL = glbSQL & " values (1.00,142.00,1762.00,8.00,'D','Data Validade Habilitação',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cursorClienteModo3, glbPlataforma) Then
        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' A single-position field at 1770 puts code 144 at 1771.
        glbSQL = glbSQL & " values (1.00,143.00,1770.00,1.00,'A','Tipo Visto Estrangeiro',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cursorClienteModo3, glbPlataforma) Then
        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' Codes 144 through 148 have lengths 12, 8, 12, 4 and 8, which total 44. They run from
        ' 1771 up to 1814, so code 149 starts at 1815.
        glbSQL = glbSQL & " values (1.00,144.00,1771.00,12.00,'N','Número Identidade Estrangeiro',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cursorClienteModo3, glbPlataforma) Then
        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL = glbSQL & " values (1.00,145.00,1783.00,8.00,'N','Data Validade Ident.Estrang.',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cursorClienteModo3, glbPlataforma) Then
        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL = glbSQL & " values (1.00,146.00,1791.00,12.00,'N','Número Cart.Prof.Estrangeiro',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cursorClienteModo3, glbPlataforma) Then
        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL = glbSQL & " values (1.00,147.00,1803.00,4.00,'N','Número Série Cart.Prof.Estrang',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cursorClienteModo3, glbPlataforma) Then
        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL = glbSQL & " values (1.00,148.00,1807.00,8.00,'N','Data Exped.Cart.Prof.Estrang',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cursorClienteModo3, glbPlataforma) Then
        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' Two more 50-wide text fields follow. The first ends at 1864, the second spans 1865 to
        ' 1914, and code 151 starts at 1915.
        glbSQL = glbSQL & " values (1.00,149.00,1815.00,50.00,'A','Email',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cursorClienteModo3, glbPlataforma) Then
        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL = glbSQL & " values (1.00,150.00,1865.00,50.00,'A','Cidade Nascimento',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cursorClienteModo3, glbPlataforma) Then
        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' At only 2 wide, this row is followed immediately by the 30-wide field at 1917. That
        ' field ends at 1946, so the next start is 1947.
        glbSQL = glbSQL & " values (1.00,151.00,1915.00,2.00,'A','Sigla Estado Nascimento',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cursorClienteModo3, glbPlataforma) Then
        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL = glbSQL & " values (1.00,152.00,1917.00,30.00,'A','País de Nascimento',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cursorClienteModo3, glbPlataforma) Then
        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' Codes 153 and 154 have lengths 14 and 20, which together move the start from 1947 to
        ' 1981.
        glbSQL = glbSQL & " values (1.00,153.00,1947.00,14.00,'A','Número Carteira Reservista',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cursorClienteModo3, glbPlataforma) Then
        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL = glbSQL & " values (1.00,154.00,1961.00,20.00,'A','Categoria Reservista',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cursorClienteModo3, glbPlataforma) Then
        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' Lengths 15 and 2 for codes 155 and 156 place the next D-lettered row at 1981 + 15 + 2 =
        ' 1998.
        glbSQL = glbSQL & " values (1.00,155.00,1981.00,15.00,'A','Órgão Emissor Identidade',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cursorClienteModo3, glbPlataforma) Then
        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL = glbSQL & " values (1.00,156.00,1996.00,2.00,'A','Sigla Estado Identidade',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cursorClienteModo3, glbPlataforma) Then
        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' This is the second D row, again 8 wide: 1998 + 8 = 2006 is the start of the 50-wide
        ' field that follows.
        glbSQL = glbSQL & " values (1.00,157.00,1998.00,8.00,'D','Data Exp. Carteira Ident.',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cursorClienteModo3, glbPlataforma) Then
        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL = glbSQL & " values (1.00,158.00,2006.00,50.00,'A','Complemento Logradouro',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cursorClienteModo3, glbPlataforma) Then
        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' This 8-wide numeric field sits between two 50-wide fields. It covers 2056 to 2063, so
        ' the following field starts at 2064.
        glbSQL = glbSQL & " values (1.00,159.00,2056.00,8.00,'N','Número Endereço',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cursorClienteModo3, glbPlataforma) Then
        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' 2064 + 50 = 2114 is where the short pair of codes 161 and 162 begins. That pair has
        ' lengths 2 and 1 and ends before 2117.
        glbSQL = glbSQL & " values (1.00,160.00,2064.00,50.00,'A','Bairro',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cursorClienteModo3, glbPlataforma) Then
        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL = glbSQL & " values (1.00,161.00,2114.00,2.00,'A','Tipo Sanguíneo',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cursorClienteModo3, glbPlataforma) Then
        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        glbSQL = glbSQL & " values (1.00,162.00,2116.00,1.00,'A','Fator RH',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cursorClienteModo3, glbPlataforma) Then
        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' A 15-wide field at 2117 leaves 2132 for the final row.
        glbSQL = glbSQL & " values (1.00,163.00,2117.00,15.00,'A','Apelido',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cursorClienteModo3, glbPlataforma) Then
        End If


        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
        ' This is the last row: 8 wide and D-lettered, at 2132. A field appended after it would
        ' keep the tiling only if it starts at 2132 + 8 = 2140 and continues the code numbering
        ' after 164.
        glbSQL = glbSQL & " values (1.00,164.00,2132.00,8.00,'D','Data Cadastramento PIS',' ')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.cursorClienteModo3, glbPlataforma) Then
        End If


    End Sub

End Module
