' Seeds DIRF configuration tables with fixed rows. Each step builds an INSERT statement in the
' shared glbSql1 and glbSql2 strings and passes their concatenation to supCreateRecordset with
' TipoRecordset.Execucao, against the company database. One routine fills DirfVerbaTopico with
' 2009 rows that link verba codes to a topic and subtopic. The others each add one layout row per
' year: 1999 to 2001 go to Formatacao with fixed codes 1 to 3, and 2002 onward go to
' FormatacaoDirf under the code held in glbFormatoDestinoDirf, which callers set first. Nothing
' here reads back or checks for existing rows.
Imports SULibrary

Module modDIRF

    ''' <summary>
    ''' Code under which the 2002-and-later routines store their layout row. It is spliced into the
    ''' VALUES list as text, so 7 gives VALUES(7,3,'Dirf 2002',...). As a Short module field it is 0
    ''' until some caller assigns it, and this module only reads it. A caller inserting several
    ''' years must change it between calls, since two routines run with the same value write the
    ''' same cdFormatacao.
    ''' </summary>
    Public glbFormatoDestinoDirf As Short

    ''' <summary>
    ''' Inserts 36 fixed DirfVerbaTopico rows for base year 2009, one statement per row, in the
    ''' order written. Each row ties a verba to a topic and subtopic, marked '+' or '-' in
    ''' inOperacao. Topic 5 rows use nrMes 13; topic 3 and 4 rows use nrMes 0. A verba may recur
    ''' under different slots and signs; for example, 526 is '+' under 5/4 and 5/7 but '-' under
    ''' 5/1. Each row therefore stands on its own, and none is a duplicate of another.
    ''' </summary>
    Public Sub subInsertDirfVerbaTopico2009_2()

        ' glbSql1 holds the column list and glbSql2 the literal values. Both are overwritten at
        ' every step, so whatever they held on entry is lost, and they end up holding the last
        ' row's text.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2009,'+',13,5,3,567)"

        ' Every call in this routine passes 128 as the second argument, where the layout routines
        ' pass 0. Keep that value when adding rows to this list.
        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2009,'+',13,5,3,568)"

        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2009,'-',13,5,3,1377)"

        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2009,'+',13,5,4,526)"

        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2009,'+',13,5,4,552)"

        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2009,'+',13,5,4,1299)"

        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2009,'+',13,5,4,1377)"

        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        ' From here the rows switch to nrMes 0 with topic 3, subtopic 6. The month value follows
        ' the topic group, so a new row should copy both from a neighbour in the same group.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2009,'+',0,3,6,527)"

        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2009,'+',0,3,6,528)"

        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2009,'+',0,3,6,553)"

        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2009,'+',0,3,6,554)"

        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2009,'+',0,3,6,1158)"

        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2009,'+',0,3,6,1197)"

        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        ' Topic 5, subtopic 1 is the largest group. Verbas 548 to 551, 567, 568 and 556 are added;
        ' 526, 1299 and 529 are subtracted, and five more subtractions follow at the end of the
        ' routine.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2009,'+',13,5,1,548)"

        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2009,'+',13,5,1,549)"

        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2009,'+',13,5,1,550)"

        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2009,'+',13,5,1,551)"

        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2009,'+',13,5,1,567)"

        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2009,'+',13,5,1,568)"

        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2009,'-',13,5,1,526)"

        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2009,'-',13,5,1,1299)"

        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2009,'-',13,5,1,529)"

        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2009,'+',13,5,1,556)"

        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        ' Verbas 529 and 556 appear here with the opposite signs to their subtopic 1 rows. 529 is
        ' '+' here and '-' there, and 556 is the reverse.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2009,'+',13,5,5,529)"

        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2009,'-',13,5,5,556)"

        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        ' A lone nrMes 0 row for topic 3, subtopic 7 sits among the topic 5 rows. Verba 1158 also
        ' appears under subtopic 6 above, so the same verba feeds both subtopics.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2009,'+',0,3,7,1158)"

        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2009,'+',13,5,6,1299)"

        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2009,'+',13,5,7,526)"

        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2009,'+',13,5,7,552)"

        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2009,'+',13,5,9,452)"

        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        ' The only topic 4 row. Verba 1377 appears here with nrMes 0 and also under topic 5: '+'
        ' in subtopic 4 and '-' in subtopics 1 and 3.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2009,'+',0,4,1,1377)"

        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        ' The last five rows all subtract from topic 5, subtopic 1. 552 and 452 are added
        ' elsewhere (subtopics 4 and 7, and 9), while 455 and 458 occur only here.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2009,'-',13,5,1,552)"

        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2009,'-',13,5,1,1377)"

        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2009,'-',13,5,1,452)"

        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2009,'-',13,5,1,455)"

        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2009,'-',13,5,1,458)"

        supCreateRecordset(glbSql1 + glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
    End Sub

    ''' <summary>
    ''' Adds the first two layout rows to Formatacao with hard-coded codes 1 and 2, for 1999 and
    ''' 2000. Both are type 3 with a 730 record size and one header, one detail and one trailer
    ''' record each.
    ''' </summary>
    Public Sub subInsertFormatacao()

        glbSql1 = "INSERT INTO Formatacao(cdFormatacao,cdTipoFormatacao,dsFormatacao,nrTamanhoRegistro,dsArquivo,nrRegistrosHeader,nrRegistrosDetalhe,nrRegistrosTrailer) "
        glbSql2 = " VALUES(1,3,'Dirf 1999',730,'Dirf',1,1,1)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSql1 = "INSERT INTO Formatacao(cdFormatacao,cdTipoFormatacao,dsFormatacao,nrTamanhoRegistro,dsArquivo,nrRegistrosHeader,nrRegistrosDetalhe,nrRegistrosTrailer) "
        glbSql2 = " VALUES(2,3,'Dirf 2000',730,'Dirf',1,1,1)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

    End Sub

    ''' <summary>
    ''' Adds the 2001 layout to Formatacao with fixed code 3, following codes 1 and 2 from
    ''' subInsertFormatacao. Unlike later years, its code does not depend on glbFormatoDestinoDirf.
    ''' </summary>
    Public Sub subInsertFormatacao2001()
        glbSql1 = "INSERT INTO Formatacao(cdFormatacao,cdTipoFormatacao,dsFormatacao,nrTamanhoRegistro,dsArquivo,nrRegistrosHeader,nrRegistrosDetalhe,nrRegistrosTrailer) "
        glbSql2 = " VALUES(3,3,'Dirf 2001',730,'Dirf',1,1,1)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
    End Sub

    ''' <summary>
    ''' From 2002 on, each year's layout goes to FormatacaoDirf rather than Formatacao, with
    ''' cdFormatacao read from glbFormatoDestinoDirf at call time. Apart from that code, these
    ''' routines differ only in the dsFormatacao text and, from 2007, in nrRegistrosDetalhe.
    ''' </summary>
    Public Sub subInsertFormatacao2002()

        glbSql1 = "INSERT INTO FormatacaoDirf(cdFormatacao,cdTipoFormatacao,dsFormatacao,nrTamanhoRegistro,dsArquivo,nrRegistrosHeader,nrRegistrosDetalhe,nrRegistrosTrailer) "
        ' The & operator turns the Short into its decimal text, so a value of 4 yields "
        ' VALUES(4,3,'Dirf 2002',730,'Dirf',1,1,1)". A field never assigned yields code 0.
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,'Dirf 2002',730,'Dirf',1,1,1)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

    End Sub

    Public Sub subInsertFormatacao2003()

        glbSql1 = "INSERT INTO FormatacaoDirf(cdFormatacao,cdTipoFormatacao,dsFormatacao,nrTamanhoRegistro,dsArquivo,nrRegistrosHeader,nrRegistrosDetalhe,nrRegistrosTrailer) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,'Dirf 2003',730,'Dirf',1,1,1)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

    End Sub

    ''' <summary>
    ''' From 2007 the layout declares three detail records instead of one. The header and trailer
    ''' counts and the 730 record size stay as in earlier years.
    ''' </summary>
    Public Sub subInsertFormatacao2007()

        glbSql1 = "INSERT INTO FormatacaoDirf(cdFormatacao,cdTipoFormatacao,dsFormatacao,nrTamanhoRegistro,dsArquivo,nrRegistrosHeader,nrRegistrosDetalhe,nrRegistrosTrailer) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,'Dirf 2007',730,'Dirf',1,3,1)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

    End Sub

    Public Sub subInsertFormatacao2008()

        glbSql1 = "INSERT INTO FormatacaoDirf(cdFormatacao,cdTipoFormatacao,dsFormatacao,nrTamanhoRegistro,dsArquivo,nrRegistrosHeader,nrRegistrosDetalhe,nrRegistrosTrailer) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,'Dirf 2008',730,'Dirf',1,3,1)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

    End Sub

    ''' <summary>
    ''' The routines are not in year order within the module. 2006, 2005 and 2004 follow 2008 and
    ''' keep the single detail record of the pre-2007 layouts.
    ''' </summary>
    Public Sub subInsertFormatacao2006()

        glbSql1 = "INSERT INTO FormatacaoDirf(cdFormatacao,cdTipoFormatacao,dsFormatacao,nrTamanhoRegistro,dsArquivo,nrRegistrosHeader,nrRegistrosDetalhe,nrRegistrosTrailer) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,'Dirf 2006',730,'Dirf',1,1,1)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

    End Sub

    Public Sub subInsertFormatacao2005()

        glbSql1 = "INSERT INTO FormatacaoDirf(cdFormatacao,cdTipoFormatacao,dsFormatacao,nrTamanhoRegistro,dsArquivo,nrRegistrosHeader,nrRegistrosDetalhe,nrRegistrosTrailer) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,'Dirf 2005',730,'Dirf',1,1,1)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

    End Sub

    Public Sub subInsertFormatacao2004()

        glbSql1 = "INSERT INTO FormatacaoDirf(cdFormatacao,cdTipoFormatacao,dsFormatacao,nrTamanhoRegistro,dsArquivo,nrRegistrosHeader,nrRegistrosDetalhe,nrRegistrosTrailer) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,'Dirf 2004',730,'Dirf',1,1,1)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

    End Sub

    ''' <summary>
    ''' 2009 matches 2007 and 2008 apart from its description. The 2009 verba-to-topic rows are
    ''' inserted separately by subInsertDirfVerbaTopico2009_2.
    ''' </summary>
    Public Sub subInsertFormatacao2009()

        glbSql1 = "INSERT INTO FormatacaoDirf(cdFormatacao,cdTipoFormatacao,dsFormatacao,nrTamanhoRegistro,dsArquivo,nrRegistrosHeader,nrRegistrosDetalhe,nrRegistrosTrailer) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,'Dirf 2009',730,'Dirf',1,3,1)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

    End Sub

    Public Sub subInsertFormatacao2010()

        glbSql1 = "INSERT INTO FormatacaoDirf(cdFormatacao,cdTipoFormatacao,dsFormatacao,nrTamanhoRegistro,dsArquivo,nrRegistrosHeader,nrRegistrosDetalhe,nrRegistrosTrailer) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,'Dirf 2010',730,'Dirf',1,3,1)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

    End Sub

    ''' <summary>
    ''' 2011 repeats the three-detail-record layout. The row is keyed by whatever
    ''' glbFormatoDestinoDirf holds, so calling this right after another year without changing the
    ''' field reuses that year's code.
    ''' </summary>
    Public Sub subInsertFormatacao2011()
        glbSql1 = "INSERT INTO FormatacaoDirf(cdFormatacao,cdTipoFormatacao,dsFormatacao,nrTamanhoRegistro,dsArquivo,nrRegistrosHeader,nrRegistrosDetalhe,nrRegistrosTrailer) "
        glbSql2 = " VALUES(" & glbFormatoDestinoDirf & ",3,'Dirf 2011',730,'Dirf',1,3,1)"

        supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
    End Sub

End Module
