' Seeds the DirfColunaTopico table with fixed rows, one public sub per base year from 2003 to
' 2008. Each sub builds INSERT statements from literal values and sends them one at a time through
' supCreateRecordset. Every statement is built the same way: the column list goes into the shared
' global glbSql1, the VALUES clause goes into glbSql2, and their concatenation is executed. Both
' globals are therefore overwritten at each step and still hold the last statement when a sub
' returns. Each row ties a value type and a column number to a topic/subtopic pair. Years 2003 to
' 2006 get six rows and years 2007 and 2008 get fourteen; none of the subs calls another.
Imports GP.Comum
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports System.Windows.Forms
Partial Module modDIRF

    ''' <summary>
    ''' Inserts the six rows for base year 2003. Value type 1 maps columns 1 to 3 to topic 3, and
    ''' value type 2 maps columns 1 to 3 to topic 5. Nothing here removes rows already stored for
    ''' the year, so calling the sub again sends the same six INSERTs a second time. The database
    ''' decides what happens then, not this code. If one call throws, the INSERTs after it in the
    ''' sub are not sent.
    ''' </summary>
    Public Sub subInsertDirfColunaTopico2003()

        ' The column list is rebuilt identically before each INSERT, and its order fixes how the
        ' five numbers in glbSql2 are read: base year, value type, column number, topic, subtopic.
        ' Every VALUES literal in this module relies on this order, so changing the list means
        ' changing all of them.
        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        ' Worked example: glbSql1 ends in ") " and glbSql2 starts with a space. The executed text
        ' is therefore INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico
        ' , cdSubTopico )  VALUES(2003,1,1,3,1), meaning year 2003, type 1, column 1, topic 3,
        ' subtopic 1. All values are unquoted numeric literals.
        glbSql2 = " VALUES(2003,1,1,3,1)"

        ' The whole statement is passed as the first argument. The other arguments are 128,
        ' glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpVerificacao and
        ' glbPlataforma, and they are the same in every call in this module, so every row goes to
        ' the same target. Call discards any return value.
        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        ' Column 2 of type 1 points to subtopic 6, not 2. For type 1 the subtopic does not follow
        ' the column number, so each pairing must be read from its own row (here 1→1, 2→6, 3→5).
        glbSql2 = " VALUES(2003,1,2,3,6)"

        ' Each INSERT runs before the next pair of strings is built, so the two globals never hold
        ' more than one pending statement.
        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        ' Third and last type-1 row for 2003. After it the sub switches to value type 2, whose
        ' rows use topic 5 instead of topic 3.
        glbSql2 = " VALUES(2003,1,3,3,5)"

        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        ' For value type 2, the subtopic equals the column number plus 2 in every row of the
        ' module. Here column 1 gives subtopic 3, and below it 2→4 and 3→5; the 2007 and 2008 rows
        ' extend this up to 7→9.
        glbSql2 = " VALUES(2003,2,1,5,3)"

        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        ' Column 2 → subtopic 4, following the +2 pattern of type 2.
        glbSql2 = " VALUES(2003,2,2,5,4)"

        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        ' Last row for 2003; glbSql1 and glbSql2 still hold this statement after the sub returns.
        glbSql2 = " VALUES(2003,2,3,5,5)"

        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

    End Sub

    ''' <summary>
    ''' Inserts for 2004 the same six rows as subInsertDirfColunaTopico2003, with only the year
    ''' changed. The two subs are kept in step by hand, so a mapping change made for one year does
    ''' not reach the other.
    ''' </summary>
    Public Sub subInsertDirfColunaTopico2004()

        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        ' Same topic/subtopic pairs as the 2003 rows, row for row; only the first value differs.
        glbSql2 = " VALUES(2004,1,1,3,1)"

        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        glbSql2 = " VALUES(2004,1,2,3,6)"

        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        glbSql2 = " VALUES(2004,1,3,3,5)"

        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        ' First type-2 row for 2004: column 1 → topic 5, subtopic 3.
        glbSql2 = " VALUES(2004,2,1,5,3)"

        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        glbSql2 = " VALUES(2004,2,2,5,4)"

        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        glbSql2 = " VALUES(2004,2,3,5,5)"

        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

    End Sub

    ''' <summary>
    ''' Inserts fourteen rows for base year 2007. The first six are the pairings used for 2003 to
    ''' 2006; then come four more type-1 rows and four more type-2 rows, for columns 4 to 7. With
    ''' the extra rows, type 1 covers subtopics 1 to 7 of topic 3 once each, and type 2 covers
    ''' subtopics 3 to 9 of topic 5 once each. Rows are not sent in column order: columns 1 to 3 of
    ''' both types come first, then the new ones.
    ''' </summary>
    Public Sub subInsertDirfColunaTopico2007()

        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        ' The first six VALUES in this sub match those of the earlier years except for the year.
        glbSql2 = " VALUES(2007,1,1,3,1)"

        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        glbSql2 = " VALUES(2007,1,2,3,6)"

        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        glbSql2 = " VALUES(2007,1,3,3,5)"

        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        glbSql2 = " VALUES(2007,2,1,5,3)"

        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        glbSql2 = " VALUES(2007,2,2,5,4)"

        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        glbSql2 = " VALUES(2007,2,3,5,5)"

        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

        ' The extra 2007 rows start here, continuing type 1 at column 4. Column 4 takes subtopic
        ' 2, one of the numbers that columns 1 to 3 left unused (they took 1, 6 and 5).
        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        glbSql2 = " VALUES(2007,1,4,3,2)"

        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        ' Column 5 → subtopic 3 here, and column 6 → subtopic 4 next, filling the remaining gaps
        ' below 5.
        glbSql2 = " VALUES(2007,1,5,3,3)"

        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        glbSql2 = " VALUES(2007,1,6,3,4)"

        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        ' Column 7 takes subtopic 7, the last unused number. Type 1 now maps columns 1 to 7 onto
        ' subtopics 1 to 7 as a permutation: 1, 6, 5, 2, 3, 4, 7.
        glbSql2 = " VALUES(2007,1,7,3,7)"

        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        ' The extra type-2 rows start here at column 4; subtopic 6 keeps the column-plus-2 rule (4
        ' + 2).
        glbSql2 = " VALUES(2007,2,4,5,6)"

        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        glbSql2 = " VALUES(2007,2,5,5,7)"

        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        ' Column 6 → subtopic 8 (6 + 2).
        glbSql2 = " VALUES(2007,2,6,5,8)"

        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        ' Last row for 2007: column 7 → subtopic 9, which ends type 2's run of subtopics 3 to 9
        ' under topic 5.
        glbSql2 = " VALUES(2007,2,7,5,9)"

        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

    End Sub

    ''' <summary>
    ''' Inserts for 2008 the same fourteen rows as subInsertDirfColunaTopico2007, in the same order,
    ''' with only the year changed to 2008. Like the other subs it stands alone: it assigns both SQL
    ''' globals before each call and passes the same database arguments.
    ''' </summary>
    Public Sub subInsertDirfColunaTopico2008()

        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        ' Rows 1 to 6 repeat the base pairings shared with every other year in this module.
        glbSql2 = " VALUES(2008,1,1,3,1)"

        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        glbSql2 = " VALUES(2008,1,2,3,6)"

        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        glbSql2 = " VALUES(2008,1,3,3,5)"

        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        glbSql2 = " VALUES(2008,2,1,5,3)"

        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        glbSql2 = " VALUES(2008,2,2,5,4)"

        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        glbSql2 = " VALUES(2008,2,3,5,5)"

        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

        ' Start of the four type-1 rows that only the 2007 and 2008 subs add; years 2003 to 2006
        ' stop at column 3.
        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        glbSql2 = " VALUES(2008,1,4,3,2)"

        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        glbSql2 = " VALUES(2008,1,5,3,3)"

        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        glbSql2 = " VALUES(2008,1,6,3,4)"

        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        glbSql2 = " VALUES(2008,1,7,3,7)"

        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        ' Start of the extra type-2 rows for 2008; column 4 → subtopic 6, as in 2007.
        glbSql2 = " VALUES(2008,2,4,5,6)"

        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        glbSql2 = " VALUES(2008,2,5,5,7)"

        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        glbSql2 = " VALUES(2008,2,6,5,8)"

        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        ' Last of the fourteen 2008 rows; the sub ends with glbSql2 holding this VALUES clause.
        glbSql2 = " VALUES(2008,2,7,5,9)"

        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

    End Sub

    ''' <summary>
    ''' Inserts the six base rows for 2006. Its content matches subInsertDirfColunaTopico2003 apart
    ''' from the year, even though it sits after the 2008 sub in the module. Position in the file
    ''' has no effect: each sub is public and runs only when called.
    ''' </summary>
    Public Sub subInsertDirfColunaTopico2006()

        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        ' Base year 2006 is the first value of each row below.
        glbSql2 = " VALUES(2006,1,1,3,1)"

        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        glbSql2 = " VALUES(2006,1,2,3,6)"

        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        glbSql2 = " VALUES(2006,1,3,3,5)"

        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        glbSql2 = " VALUES(2006,2,1,5,3)"

        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        glbSql2 = " VALUES(2006,2,2,5,4)"

        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        ' Sixth and last row for 2006; no rows for columns 4 to 7 are inserted for this year.
        glbSql2 = " VALUES(2006,2,3,5,5)"

        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

    End Sub

    ''' <summary>
    ''' Inserts the six base rows for 2005, identical to the 2003, 2004 and 2006 sets except for the
    ''' year. The year is part of every VALUES tuple, so running this together with the other subs
    ''' gives each year its own rows.
    ''' </summary>
    Public Sub subInsertDirfColunaTopico2005()

        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        glbSql2 = " VALUES(2005,1,1,3,1)"

        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        glbSql2 = " VALUES(2005,1,2,3,6)"

        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        glbSql2 = " VALUES(2005,1,3,3,5)"

        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        glbSql2 = " VALUES(2005,2,1,5,3)"

        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        glbSql2 = " VALUES(2005,2,2,5,4)"

        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

        glbSql1 = "INSERT INTO DirfColunaTopico( " & _
                  "dtAnoBase , " & _
                  "cdTipoValor , " & _
                  "nrColuna , " & _
                  "cdTopico , " & _
                  "cdSubTopico ) "

        ' Ends the 2005 set with type 2, column 3 → topic 5, subtopic 5. Like every other row, it
        ' is sent with the same supCreateRecordset arguments.
        glbSql2 = " VALUES(2005,2,3,5,5)"

        Call supCreateRecordset(
                glbSql1 & glbSql2,
                128,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.snpVerificacao,
                glbPlataforma) : 

    End Sub


End Module
