' Seeds the DirfColuna table with a fixed column layout for several base years. Each public Sub
' writes its year's rows with one INSERT per row, through supCreateRecordset, against the company
' database selected by the glbDataBaseEmpresa, glbDatabaseEmpresaODBC and glbPlataforma globals.
' Every row ties together a year (dtAnoBase), a value type (cdTipoValor 1 for the regular rows, 2
' for the rows whose descriptions name the 13º salário), a column number within that type, a
' description and a cdCampo code. The Subs never call one another and share only those globals
' plus glbSql1 and glbSql2, which each step overwrites.
Imports SULibrary

Partial Module modDIRF

#Region "Coluna"
    ''' <summary>
    ''' Writes the six 2001 rows: columns 1 to 3 for value type 1, then columns 1 to 3 for value
    ''' type 2, with cdCampo running 285 to 290 in that order. This is the only Sub here that passes
    ''' 0 as the second argument of supCreateRecordset; every other call passes 128. Nothing checks
    ''' for existing rows first, so calling it again sends the same six inserts; what the database
    ''' does with them then depends on the table's own keys.
    ''' </summary>
    Public Sub subInsertDirfColuna2001()

        'FUNCIONÁRIOS ATIVOS e EX-FUNCIONÁRIO
        glbSql1 = "INSERT INTO DirfColuna(dtAnoBase,cdTipoValor,nrColuna,dsColuna,cdCampo) "
        ' glbSql1 ends with a space and glbSql2 starts with one, so the joined text reads
        ' "...cdCampo)  VALUES(2001,1,1,'Rendimentos',285)": year 2001, type 1, column 1, cdCampo
        ' 285. Dropping both spaces would run ")" and "VALUES" together.
        glbSql2 = " VALUES(2001,1,1,'Rendimentos',285)"

        ' Only the joined glbSql1 & glbSql2 text is passed, so both halves must be set before each
        ' call. The If has an empty body, so control reaches the next INSERT whether
        ' supCreateRecordset returns True or False, and no result is reported to the caller.
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfColuna(dtAnoBase,cdTipoValor,nrColuna,dsColuna,cdCampo) "
        glbSql2 = " VALUES(2001,1,2,'Deduções',286)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfColuna(dtAnoBase,cdTipoValor,nrColuna,dsColuna,cdCampo) "
        ' Descriptions are single-quoted SQL literals; a new description containing an apostrophe
        ' would need it doubled to keep the statement valid.
        glbSql2 = " VALUES(2001,1,3,'Imposto Retido',287)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfColuna(dtAnoBase,cdTipoValor,nrColuna,dsColuna,cdCampo) "
        ' From here on the rows use value type 2, and column numbering restarts at 1. For columns
        ' 1 to 3, cdCampo follows 284 + 3 × (type − 1) + column; here 284 + 3 + 1 = 288.
        glbSql2 = " VALUES(2001,2,1,'Rendimentos 13º Salário',288)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfColuna(dtAnoBase,cdTipoValor,nrColuna,dsColuna,cdCampo) "
        glbSql2 = " VALUES(2001,2,2,'Deduções 13º Salário',289)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfColuna(dtAnoBase,cdTipoValor,nrColuna,dsColuna,cdCampo) "
        ' Last row of the base set: type 2, column 3, so 284 + 3 + 3 = 290, the highest cdCampo
        ' among the six base rows.
        glbSql2 = " VALUES(2001,2,3,'Imposto Retido 13º Salário',290)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

    End Sub

    ''' <summary>
    ''' Writes the same six rows as the 2001 Sub, with only dtAnoBase changed to 2002. cdTipoValor,
    ''' nrColuna, dsColuna and cdCampo are identical, so a lookup on type and column finds the same
    ''' cdCampo in either year.
    ''' </summary>
    Public Sub subInsertDirfColuna2002()

        'FUNCIONÁRIOS ATIVOS e EX-FUNCIONÁRIO
        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2002,1,1,'Rendimentos',285)"

        ' From this Sub onward every call passes 128 as the second argument, in place of the 0
        ' used by the 2001 rows.
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2002,1,2,'Deduções',286)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        ' Type 1, column 3: 284 + 0 + 3 = 287.
        glbSql2 = " VALUES(2002,1,3,'Imposto Retido',287)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2002,2,1,'Rendimentos 13º Salário',288)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2002,2,2,'Deduções 13º Salário',289)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2002,2,3,'Imposto Retido 13º Salário',290)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

    End Sub

    ''' <summary>
    ''' Same six rows as 2002 with dtAnoBase 2003; each row keeps its type, column, description and
    ''' cdCampo.
    ''' </summary>
    Public Sub subInsertDirfColuna2003()

        'FUNCIONÁRIOS ATIVOS e EX-FUNCIONÁRIO
        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2003,1,1,'Rendimentos',285)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2003,1,2,'Deduções',286)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2003,1,3,'Imposto Retido',287)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        ' First type-2 row for 2003: column 1, cdCampo 288.
        glbSql2 = " VALUES(2003,2,1,'Rendimentos 13º Salário',288)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2003,2,2,'Deduções 13º Salário',289)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2003,2,3,'Imposto Retido 13º Salário',290)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

    End Sub

    ''' <summary>
    ''' Same six rows again, with dtAnoBase 2004 and the same cdCampo values 285 to 290.
    ''' </summary>
    Public Sub subInsertDirfColuna2004()

        'FUNCIONÁRIOS ATIVOS e EX-FUNCIONÁRIO
        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2004,1,1,'Rendimentos',285)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2004,1,2,'Deduções',286)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2004,1,3,'Imposto Retido',287)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2004,2,1,'Rendimentos 13º Salário',288)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2004,2,2,'Deduções 13º Salário',289)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        ' Closing row for 2004: type 2, column 3, cdCampo 290.
        glbSql2 = " VALUES(2004,2,3,'Imposto Retido 13º Salário',290)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

    End Sub

    ''' <summary>
    ''' Writes fourteen rows for 2007. The first six repeat the 2001–2004 layout (cdCampo 285 to
    ''' 290). The other eight extend each value type with columns 4 to 7, using cdCampo 305 to 312.
    ''' A report that reads 2007 therefore sees seven columns per type, against three in the earlier
    ''' years.
    ''' </summary>
    Public Sub subInsertDirfColuna2007()

        'FUNCIONÁRIOS ATIVOS e EX-FUNCIONÁRIO
        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2007,1,1,'Rendimentos',285)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2007,1,2,'Deduções',286)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2007,1,3,'Imposto Retido',287)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2007,2,1,'Rendimentos 13º Salário',288)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2007,2,2,'Deduções 13º Salário',289)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2007,2,3,'Imposto Retido 13º Salário',290)"

        ' This call ends the base set; the inserts below add the extra columns for the same year.
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

        'CAMPOS NOVOS DE MAXIMO DO PENSIONISTA

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        ' For columns 4 to 7 of type 1, cdCampo is 301 + column: column 4 gives 305 and column 7
        ' gives 308.
        glbSql2 = " VALUES(2007,1,4,'Contrib. Previdência Oficial',305)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        ' Type 1, column 5: 301 + 5 = 306.
        glbSql2 = " VALUES(2007,1,5,'Contrib. Prev. Privada e FAPI',306)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2007,1,6,'Pensão Alimentícia',307)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        ' Dependentes sits at column 7 of type 1 but at column 4 of type 2 (next row), so the same
        ' subject has a different nrColuna in each type.
        glbSql2 = " VALUES(2007,1,7,'Dependentes',308)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        ' For columns 4 to 7 of type 2, cdCampo is 305 + column: column 4 gives 309 and column 7
        ' gives 312. The descriptions from here end in the degree sign "°", while the base rows
        ' use the ordinal indicator "º". Text matches on dsColuna must treat these as different
        ' characters.
        glbSql2 = " VALUES(2007,2,4,'Dependentes 13°',309)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        ' Official pension contribution is column 4 in type 1 (305) and column 5 in type 2 (310).
        ' The two types do not share one column order for these subjects.
        glbSql2 = " VALUES(2007,2,5,'Contrib. Prev. Oficial 13°',310)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2007,2,6,'Cont. Prev. Privada e FAPI 13°',311)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        ' Last 2007 row: type 2, column 7, cdCampo 305 + 7 = 312.
        glbSql2 = " VALUES(2007,2,7,'Pensão Alimentícia 13°',312)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

    End Sub

    ''' <summary>
    ''' Writes the same fourteen rows as the 2007 Sub, with dtAnoBase 2008. Type, column,
    ''' description and cdCampo are unchanged in every row, so the 2008 layout also has seven
    ''' columns per value type.
    ''' </summary>
    Public Sub subInsertDirfColuna2008()

        'FUNCIONÁRIOS ATIVOS e EX-FUNCIONÁRIO
        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2008,1,1,'Rendimentos',285)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2008,1,2,'Deduções',286)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2008,1,3,'Imposto Retido',287)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        ' First type-2 row of 2008: column 1, cdCampo 288, as in every earlier year.
        glbSql2 = " VALUES(2008,2,1,'Rendimentos 13º Salário',288)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2008,2,2,'Deduções 13º Salário',289)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2008,2,3,'Imposto Retido 13º Salário',290)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

        'CAMPOS NOVOS DE MAXIMO DO PENSIONISTA

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        ' The extra type-1 columns start here: column 4, cdCampo 305.
        glbSql2 = " VALUES(2008,1,4,'Contrib. Previdência Oficial',305)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2008,1,5,'Contrib. Prev. Privada e FAPI',306)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2008,1,6,'Pensão Alimentícia',307)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2008,1,7,'Dependentes',308)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        ' As in 2007, type 2 starts its extra columns with Dependentes at column 4 (cdCampo 309),
        ' not with the pension contribution.
        glbSql2 = " VALUES(2008,2,4,'Dependentes 13°',309)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2008,2,5,'Contrib. Prev. Oficial 13°',310)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        glbSql2 = " VALUES(2008,2,6,'Cont. Prev. Privada e FAPI 13°',311)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) "
        ' Final row of the module: type 2, column 7, cdCampo 312.
        glbSql2 = " VALUES(2008,2,7,'Pensão Alimentícia 13°',312)"

        ' After this call returns, glbSql1 and glbSql2 still hold this last statement, and any
        ' later reader of those globals sees it until they are set again.
        If Not supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_USERECORDSET, glbPlataforma) Then

        End If

    End Sub

#End Region

End Module
