' Seeds the base-year 2002 DIRF parameter tables in the company database by sending fixed INSERT
' statements, one at a time, through supCreateRecordset, which the class inherits from
' SUControlador. The DirfVerbaTopico mapping rows are split across two methods, and a complete set
' exists only after both have run. One further method writes the FormatacaoDirf row keyed by the
' locFormatoDestino field, and another chains three formatting steps of this partial class in a
' fixed order. No statement first checks for existing rows, so running a method twice sends every
' INSERT again, and the table's keys decide the outcome. Every call uses the same database, ODBC
' and platform globals.
Imports SULibrary

Partial Public Class clrParametrizacaoDirf
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Writes 22 of the 2002 verba-to-topic rows, each a distinct (cdTopico, cdSubTopico, cdVerba)
    ''' combination with every value hard-coded in the SQL text. Across both mapping methods, rows
    ''' for topics 1, 3 and 4 use nrMes 0 and rows for topic 5 use nrMes 13. The year 2002 is also a
    ''' literal in each VALUES clause, so another base year means editing every string.
    ''' </summary>
    Private Sub subInsertDirfVerbaTopico20021()

        ' Reused for every statement and overwritten before each call, so each call runs only the
        ' text assigned just above it.
        Dim strComando As String

        ' Values follow the column list in order (dtAnoBase, inOperacao, nrMes, cdTopico,
        ' cdSubTopico, cdVerba), so VALUES(2002,'+',0,1,1,3155) links verba 3155 to topic 1,
        ' subtopic 1, with operation '+' and month 0.
        strComando = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) " &
                    " VALUES(2002,'+',0,1,1,3155)"

        ' Each INSERT is sent on its own call with identical arguments apart from strComando, and
        ' this method opens no transaction around the sequence.
        supCreateRecordset(strComando, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.snpQDExecute, glbPlataforma)



        ' Verbas 527 and 528 are linked here to topic 1, subtopic 2, again to topic 3, subtopic 2,
        ' and again to topic 3, subtopic 6 in the second method. A verba may feed several topic
        ' and subtopic pairs, and each pairing is its own row.
        strComando = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) " &
                    " VALUES(2002,'+',0,1,2,527)"

        supCreateRecordset(strComando, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.snpQDExecute, glbPlataforma)


        strComando = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) " &
                    " VALUES(2002,'+',0,1,2,528)"

        supCreateRecordset(strComando, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.snpQDExecute, glbPlataforma)

        ' Verba 531 is also listed under topic 3, subtopic 5, further down, so editing it here
        ' leaves that row unchanged.
        strComando = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) " &
                    " VALUES(2002,'+',0,1,6,531)"

        supCreateRecordset(strComando, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.snpQDExecute, glbPlataforma)


        ' Topic 3, subtopic 2 receives the same 527 and 528 as topic 1, subtopic 2, plus 553 and
        ' 554.
        strComando = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) " &
                    " VALUES(2002,'+',0,3,2,527)"

        supCreateRecordset(strComando, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.snpQDExecute, glbPlataforma)


        strComando = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) " &
                    " VALUES(2002,'+',0,3,2,528)"

        supCreateRecordset(strComando, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.snpQDExecute, glbPlataforma)


        strComando = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) " &
                    " VALUES(2002,'+',0,3,2,553)"

        supCreateRecordset(strComando, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.snpQDExecute, glbPlataforma)


        strComando = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) " &
                    " VALUES(2002,'+',0,3,2,554)"

        supCreateRecordset(strComando, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.snpQDExecute, glbPlataforma)


        ' Topic 3, subtopic 4 receives the three consecutive verbas 450, 451 and 452.
        strComando = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) " &
                    " VALUES(2002,'+',0,3,4,450)"

        supCreateRecordset(strComando, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.snpQDExecute, glbPlataforma)


        strComando = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) " &
                    " VALUES(2002,'+',0,3,4,451)"

        supCreateRecordset(strComando, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.snpQDExecute, glbPlataforma)


        strComando = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) " &
                    " VALUES(2002,'+',0,3,4,452)"

        supCreateRecordset(strComando, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.snpQDExecute, glbPlataforma)

        ' Topic 3, subtopic 1 receives verbas 3120 and 3121. These rows come after subtopics 2 and
        ' 4 in the text, so insertion order does not follow subtopic number.
        strComando = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) " &
                    " VALUES(2002,'+',0,3,1,3120)"

        supCreateRecordset(strComando, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.snpQDExecute, glbPlataforma)


        strComando = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) " &
                    " VALUES(2002,'+',0,3,1,3121)"

        supCreateRecordset(strComando, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.snpQDExecute, glbPlataforma)


        ' Topic 3, subtopic 5 mixes signs: 530 and 531 are '+' and the following row for 561 is
        ' '-'. That row is the only '-' entry in this method.
        strComando = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) " &
                    " VALUES(2002,'+',0,3,5,530)"

        supCreateRecordset(strComando, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.snpQDExecute, glbPlataforma)


        strComando = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) " &
                    " VALUES(2002,'+',0,3,5,531)"

        supCreateRecordset(strComando, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.snpQDExecute, glbPlataforma)

        strComando = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) " &
                    " VALUES(2002,'-',0,3,5,561)"

        supCreateRecordset(strComando, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.snpQDExecute, glbPlataforma)

        ' Topic 4 has only subtopic 6, with verbas 524 and 525.
        strComando = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) " &
                    " VALUES(2002,'+',0,4,6,524)"

        supCreateRecordset(strComando, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.snpQDExecute, glbPlataforma)


        strComando = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) " &
                    " VALUES(2002,'+',0,4,6,525)"

        supCreateRecordset(strComando, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.snpQDExecute, glbPlataforma)

        ' From this point, topic 5 rows switch to nrMes 13. Topic 5, subtopic 3 is split between
        ' the two methods: 548, 549, 551 and 550 are written here, and 567 and 568 open the second
        ' method. Running only this method leaves that subtopic incomplete.
        strComando = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) " &
                    " VALUES(2002,'+',13,5,3,548)"

        supCreateRecordset(strComando, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.snpQDExecute, glbPlataforma)


        strComando = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) " &
                    " VALUES(2002,'+',13,5,3,549)"

        supCreateRecordset(strComando, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.snpQDExecute, glbPlataforma)


        strComando = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) " &
                    " VALUES(2002,'+',13,5,3,551)"

        supCreateRecordset(strComando, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.snpQDExecute, glbPlataforma)


        strComando = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) " &
                    " VALUES(2002,'+',13,5,3,550)"

        supCreateRecordset(strComando, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.snpQDExecute, glbPlataforma)

    End Sub

    ''' <summary>
    ''' Writes the other 23 rows of the 2002 mapping in the same way. No (cdTopico, cdSubTopico,
    ''' cdVerba) triple here repeats one from the first method, so the two methods can run in either
    ''' order. This half holds most of the '-' rows.
    ''' </summary>
    Private Sub subInsertDirfVerbaTopico20022()
        Dim strComando As String


        ' Completes topic 5, subtopic 3 with 567 and 568, which are still at nrMes 13.
        strComando = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) " &
                    " VALUES(2002,'+',13,5,3,567)"

        supCreateRecordset(strComando, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.snpQDExecute, glbPlataforma)


        strComando = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) " &
                    " VALUES(2002,'+',13,5,3,568)"

        supCreateRecordset(strComando, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.snpQDExecute, glbPlataforma)

        ' Topic 5, subtopic 4 receives 526, 552 and 1158. Verba 1158 also appears under topic 3,
        ' subtopic 6, below.
        strComando = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) " &
                    " VALUES(2002,'+',13,5,4,526)"

        supCreateRecordset(strComando, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.snpQDExecute, glbPlataforma)

        strComando = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) " &
                    " VALUES(2002,'+',13,5,4,552)"

        supCreateRecordset(strComando, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.snpQDExecute, glbPlataforma)


        strComando = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) " &
                    " VALUES(2002,'+',13,5,4,1158)"

        supCreateRecordset(strComando, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.snpQDExecute, glbPlataforma)


        ' Topic 3, subtopic 6 returns to nrMes 0. It repeats the four verbas of topic 3, subtopic
        ' 2 (527, 528, 553, 554) and adds 1158 and 1197.
        strComando = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) " &
                    " VALUES(2002,'+',0,3,6,527)"

        supCreateRecordset(strComando, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.snpQDExecute, glbPlataforma)

        strComando = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) " &
                    " VALUES(2002,'+',0,3,6,528)"

        supCreateRecordset(strComando, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.snpQDExecute, glbPlataforma)

        strComando = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) " &
                    " VALUES(2002,'+',0,3,6,553)"

        supCreateRecordset(strComando, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.snpQDExecute, glbPlataforma)

        strComando = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) " &
                    " VALUES(2002,'+',0,3,6,554)"

        supCreateRecordset(strComando, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.snpQDExecute, glbPlataforma)

        strComando = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) " &
                    " VALUES(2002,'+',0,3,6,1158)"

        supCreateRecordset(strComando, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.snpQDExecute, glbPlataforma)

        strComando = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) " &
                    " VALUES(2002,'+',0,3,6,1197)"

        supCreateRecordset(strComando, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.snpQDExecute, glbPlataforma)


        ' Topic 5, subtopic 1 takes the same six '+' verbas as topic 5, subtopic 3 (548, 549, 550,
        ' 551, 567, 568). It then adds three '-' rows (526, 1299, 529) and one more '+' row for
        ' 556.
        strComando = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) " &
                    " VALUES(2002,'+',13,5,1,548)"

        supCreateRecordset(strComando, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.snpQDExecute, glbPlataforma)

        strComando = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) " &
                    " VALUES(2002,'+',13,5,1,549)"

        supCreateRecordset(strComando, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.snpQDExecute, glbPlataforma)


        strComando = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) " &
                    " VALUES(2002,'+',13,5,1,550)"

        supCreateRecordset(strComando, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.snpQDExecute, glbPlataforma)


        strComando = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) " &
                    " VALUES(2002,'+',13,5,1,551)"

        supCreateRecordset(strComando, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.snpQDExecute, glbPlataforma)


        strComando = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) " &
                    " VALUES(2002,'+',13,5,1,567)"

        supCreateRecordset(strComando, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.snpQDExecute, glbPlataforma)


        strComando = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) " &
                    " VALUES(2002,'+',13,5,1,568)"

        supCreateRecordset(strComando, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.snpQDExecute, glbPlataforma)

        ' Verba 526 is '-' under subtopic 1 but '+' under topic 5, subtopic 4, so the sign belongs
        ' to each row, not to the verba.
        strComando = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) " &
                    " VALUES(2002,'-',13,5,1,526)"

        supCreateRecordset(strComando, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.snpQDExecute, glbPlataforma)

        strComando = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) " &
                    " VALUES(2002,'-',13,5,1,1299)"

        supCreateRecordset(strComando, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.snpQDExecute, glbPlataforma)

        ' Verba 529 is '-' here under subtopic 1 and '+' under subtopic 5 just below.
        strComando = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) " &
                    " VALUES(2002,'-',13,5,1,529)"

        supCreateRecordset(strComando, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.snpQDExecute, glbPlataforma)


        strComando = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) " &
                    " VALUES(2002,'+',13,5,1,556)"

        supCreateRecordset(strComando, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.snpQDExecute, glbPlataforma)


        ' Topic 5, subtopic 5 holds the same two verbas as the tail of subtopic 1 with the signs
        ' reversed: 529 is '+' here and 556 is '-', the opposite of subtopic 1.
        strComando = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) " &
                    " VALUES(2002,'+',13,5,5,529)"

        supCreateRecordset(strComando, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.snpQDExecute, glbPlataforma)


        strComando = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) " &
                    " VALUES(2002,'-',13,5,5,556)"

        supCreateRecordset(strComando, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.snpQDExecute, glbPlataforma)

    End Sub

    ''' <summary>
    ''' Adds the single FormatacaoDirf row for the 2002 layout. locFormatoDestino is concatenated
    ''' into the VALUES text, so it must hold the target format code before this runs, and its
    ''' string form becomes the cdFormatacao literal. For example, a value of 12 produces
    ''' VALUES(12,3,'Dirf 2002',730,'Dirf',1,1,1).
    ''' </summary>
    Private Sub subInsertFormatacao2002()
        Dim strComando As String

        ' Reading the literals against the column list gives cdTipoFormatacao 3 and
        ' nrTamanhoRegistro 730. It also gives a count of 1 for each of nrRegistrosHeader,
        ' nrRegistrosDetalhe and nrRegistrosTrailer.
        strComando = "INSERT INTO FormatacaoDirf(cdFormatacao,cdTipoFormatacao,dsFormatacao,nrTamanhoRegistro,dsArquivo,nrRegistrosHeader,nrRegistrosDetalhe,nrRegistrosTrailer) " &
                    " VALUES(" & locFormatoDestino & ",3,'Dirf 2002',730,'Dirf',1,1,1)"

        ' This call uses the same arguments as the mapping inserts, so the format row goes to the
        ' same company database as the DirfVerbaTopico rows.
        supCreateRecordset(strComando, 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.snpQDExecute, glbPlataforma)

    End Sub

    ''' <summary>
    ''' Holds no logic of its own beyond calling the three numbered steps of this partial class in a
    ''' fixed sequence: 20023, then 20024, then 20025. Any reordering or added step belongs here.
    ''' </summary>
    Private Sub subInsertFormatacaoArquivo2002()

        subInsertFormatacaoArquivo20023()
        subInsertFormatacaoArquivo20024()
        subInsertFormatacaoArquivo20025()

    End Sub


End Class
