' Seeds the DirfVerbaTopico table with fixed rows, each linking a verba code (cdVerba) to a base
' year, a month slot, a topic and subtopic, and a '+' or '-' operation. Every insert puts the
' column list in glbSql1 and the VALUES clause in glbSql2, then passes their concatenation to
' supCreateRecordset with TipoRecordset.SemRetorno, so no result set is read back. The year-level
' wrapper subs only call two numbered subs in a fixed order. The 2003 sub and
' subInsertDirfVerbaTopico2004_1 carry the literal rows. No existing rows are checked or deleted
' first, so running a sub twice issues the same inserts again, and the result then depends on the
' table's own keys.
Imports SULibrary.modSUSQL
Imports VB = Microsoft.VisualBasic

Partial Module modDIRF

    ''' <summary>
    ''' Adds the 2003 rows, touching only month slots 0 and 13 and topics 3 and 5. A verba may be
    ''' listed under several subtopics, even with opposite signs. Each statement is a separate row,
    ''' so deleting one of them leaves the verba's other placements in force.
    ''' </summary>
    Public Sub subInsertDirfVerbaTopico20032()

        'Ano 2003
        'Inclusão de Verbas no DirfOrganizo - Baseado no cadastro enviado

        'Inserir na RAIS 13 ( Férias )
        '548 Indenização por Aviso Prévio,549 Indenização do Art. 479 da CLT, 550 Indenização do Art. 20 da Lei 8.036/90,
        '551 Indenização por Rescisão de Contrato de Trabalho,567 1/3 s. Férias Indenizadas,
        '568 Multa Rescisória Art. 18 Parag.1 Lei 8.036/90
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' For month 13, topic 5, subtopic 3, verbas 567 and 568 are added. Both appear again under
        ' subtopic 1 further down, so each ends up in two places.
        glbSql2 = " VALUES(2003,'+',13,5,3,567)"
        ' Every statement in this module is followed by a call with the same six arguments: the
        ' built SQL, 128, the company database and its ODBC setting, the no-result recordset kind
        ' and the platform. Only the SQL string changes between calls.
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2003,'+',13,5,3,568)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        ' 526 Gratificações, 552 Gratificações por Dispensa, 1158 Gratificações / Diferença Saldo de Salário FGTS Pago
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Subtopic 4 of topic 5 takes 526, 552 and 1158 as additions. Verba 526 is also entered
        ' with '-' under subtopic 1 below, so it adds in one subtopic and subtracts in another.
        glbSql2 = " VALUES(2003,'+',13,5,4,526)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2003,'+',13,5,4,552)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Verba 1158 goes into two places for 2003: here under month 13, topic 5, subtopic 4, and
        ' again under month 0, topic 3, subtopic 6.
        glbSql2 = " VALUES(2003,'+',13,5,4,1158)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        'Inserir na RAIS 00 ( janeiro )
        '527 Salários, 528 Diferenças Salariais, 553 Complemento de Diferenças Salariais,
        '554 Diferença / Complemento Alteração / Transferência, 1158 Gratificações / Diferença Saldo de Salário FGTS Pago
        '1197 Diferença a Maior  FGTS
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' The month slot 0 rows start here, all under topic 3, subtopic 6 and all with '+'. This
        ' group holds six verbas: 527, 528, 553, 554, 1158 and 1197.
        glbSql2 = " VALUES(2003,'+',0,3,6,527)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2003,'+',0,3,6,528)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2003,'+',0,3,6,553)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2003,'+',0,3,6,554)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2003,'+',0,3,6,1158)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' This is the last row of the month 0 group. The statements after it return to month 13
        ' and topic 5.
        glbSql2 = " VALUES(2003,'+',0,3,6,1197)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        'Inserir na RAIS 13 ( Férias )
        ' 548 Indenização por Aviso Prévio, 567 1/3 s. Férias Indenizadas, 1299 Indenização por Extinção Empresa


        ' 549 Indenização do Art. 479 da CLT ~ Undo com '529 Indenização por Extinção e Fechamento de Estabelecimento - Art.3º Caput do
        '550 Indenização do Art. 20 da Lei 8.036/90, '551 Indenização por Rescisão de Contrato de Trabalho, 567 1/3 s. Férias Indenizadas, 568 Multa Rescisória Art. 18 Parag.1 Lei 8.036/90
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Subtopic 1 of topic 5 gets the largest group in this sub. It has six additions (548
        ' through 551, 567 and 568), then subtractions of 526, 1299 and 529, and then an addition
        ' of 556.
        glbSql2 = " VALUES(2003,'+',13,5,1,548)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2003,'+',13,5,1,549)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2003,'+',13,5,1,550)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2003,'+',13,5,1,551)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2003,'+',13,5,1,567)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2003,'+',13,5,1,568)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' This is the first '-' row in the sub. The statement is otherwise built exactly like the
        ' '+' rows, so the inOperacao character is the only value that separates a subtracting row
        ' from an adding one.
        glbSql2 = " VALUES(2003,'-',13,5,1,526)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Verba 1299 is entered only with '-', and only under topic 5, subtopic 1. It has no '+'
        ' counterpart anywhere in the 2003 rows.
        glbSql2 = " VALUES(2003,'-',13,5,1,1299)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        ' 529 Indenização por Extinção e Fechamento de Estabelecimento - Art.3º Caput do Decreto - Lei 2.284/86
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Verbas 529 and 556 are entered as mirror images across subtopics 1 and 5 of topic 5.
        ' Verba 529 is '-' in subtopic 1 and '+' in subtopic 5, while 556 is '+' in subtopic 1 and
        ' '-' in subtopic 5. Changing one of these four rows without its partner alters only one
        ' side of the pair.
        glbSql2 = " VALUES(2003,'-',13,5,1,529)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2003,'+',13,5,1,556)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2003,'+',13,5,5,529)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' After this call, glbSql1 and glbSql2 still hold this last statement, because nothing
        ' clears them when the sub ends.
        glbSql2 = " VALUES(2003,'-',13,5,5,556)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

    End Sub

    ''' <summary>
    ''' Runs the 2004 steps in sequence: subInsertDirfVerbaTopico2004_1 finishes all of its inserts
    ''' before subInsertDirfVerbaTopico2004_2 is called. Neither call is guarded, so if the first
    ''' one raises an error, the second one does not run.
    ''' </summary>
    Public Sub subInsertDirfVerbaTopico2004()
        'Ano de 2004
        Call subInsertDirfVerbaTopico2004_1() 'Inclusão de Verbas no DirfOrganizo - Baseado no cadastro enviado - 31/03/2004
        Call subInsertDirfVerbaTopico2004_2() 'Inclusão de Verbas no DirfOrganizo - Baseado no cadastro enviado - 30/04/2004
    End Sub

    ''' <summary>
    ''' Runs the two 2006 steps, always in the order written, with no checks between them.
    ''' </summary>
    Public Sub subInsertDirfVerbaTopico2006()
        'Ano de 2006
        Call subInsertDirfVerbaTopico2006_1() 'Inclusão de Verbas no DirfOrganizo - Baseado no cadastro enviado
        ' The second 2006 step starts only after the first has returned.
        Call subInsertDirfVerbaTopico2006_2() 'Inclusão de Verbas na familia de licode ( por empresa ), num databse de dirf anterior
    End Sub

    ''' <summary>
    ''' Runs the two 2007 steps one after the other. This wrapper does nothing apart from the two
    ''' calls.
    ''' </summary>
    Public Sub subInsertDirfVerbaTopico2007()
        'Ano-Base 2007
        Call subInsertDirfVerbaTopico2007_1() 'Inclusão de Verbas DIRF 2007 no DirfOrganizo
        Call subInsertDirfVerbaTopico2007_2() 'Inclusão de Verbas DIRF 2007 no DirfOrganizo
    End Sub

    ''' <summary>
    ''' Runs the two 2008 steps one after the other, the same way as the 2007 wrapper.
    ''' </summary>
    Public Sub subInsertDirfVerbaTopico2008()
        'Ano-Base 2008
        Call subInsertDirfVerbaTopico2008_1() 'Inclusão de Verbas DIRF 2008 no DirfOrganizo
        Call subInsertDirfVerbaTopico2008_2() 'Inclusão de Verbas DIRF 2008 no DirfOrganizo
    End Sub

    ''' <summary>
    ''' This wrapper sits after the 2008 one but follows the same two-call pattern. Its first step
    ''' must return before the verba inclusion step begins.
    ''' </summary>
    Public Sub subInsertDirfVerbaTopico2005()
        'Ano-Base 2005
        Call subInsertDirfVerbaTopico2005_1() 'Atualização Textos  Topicos / Subtopicos
        Call subInsertDirfVerbaTopico2005_2() 'Inclusão de Verbas Dirf no DirfOrganizo
    End Sub
    ''' <summary>
    ''' Holds the 2004 rows. Unlike the 2003 sub, it fills topics 1, 3 and 4 as well as topic 5, and
    ''' all of its month 13 rows come last.
    ''' </summary>
    Public Sub subInsertDirfVerbaTopico2004_1()
        'Inclusão de Verbas no DirfOrganizo - Baseado no cadastro enviado - 31/03/2004

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' The topic 1 rows come first: 3155 under subtopic 1, 527 and 528 under subtopic 2, and
        ' 531 under subtopic 6, all with '+' in month slot 0.
        glbSql2 = " VALUES(2004,'+',0,1,1,3155)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' The column list in glbSql1 is rebuilt before every call, even though it never changes.
        ' Only glbSql2 carries the values that differ from row to row.
        glbSql2 = " VALUES(2004,'+',0,1,2,527)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2004,'+',0,1,2,528)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2004,'+',0,1,6,531)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Verbas 527 and 528 are entered for 2004 under both topic 1, subtopic 2 and topic 3,
        ' subtopic 2, so each is linked to two topics.
        glbSql2 = " VALUES(2004,'+',0,3,2,527)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2004,'+',0,3,2,528)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2004,'+',0,3,2,553)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2004,'+',0,3,2,554)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Subtopic 4 of topic 3 receives three consecutive codes: 450, 451 and 452.
        glbSql2 = " VALUES(2004,'+',0,3,4,450)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2004,'+',0,3,4,451)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2004,'+',0,3,4,452)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Verbas 3120 and 3121 go under subtopic 1 of topic 3. They are placed after the subtopic
        ' 2 and subtopic 4 rows rather than in subtopic order.
        glbSql2 = " VALUES(2004,'+',0,3,1,3120)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2004,'+',0,3,1,3121)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2004,'+',0,3,5,530)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Verba 531 is also placed under topic 1, subtopic 6 above, so for 2004 it belongs to two
        ' topics.
        glbSql2 = " VALUES(2004,'+',0,3,5,531)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' This is the only subtraction in this sub. Verba 561 is '-' within topic 3, subtopic 5,
        ' alongside the additions 530, 531 and 1189.
        glbSql2 = " VALUES(2004,'-',0,3,5,561)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2004,'+',0,3,5,1189)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' The topic 4 rows follow. Subtopic 6 takes 524, 525, 510 and 536, and subtopic 7 takes
        ' only 1000.
        glbSql2 = " VALUES(2004,'+',0,4,6,524)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2004,'+',0,4,6,525)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2004,'+',0,4,6,510)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2004,'+',0,4,6,536)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2004,'+',0,4,7,1000)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' The 2004 month 13 group uses topic 5, subtopic 3 and lists 548, 549, 551 and 550. The
        ' 2003 sub placed 567 and 568 under the same topic and subtopic. The two sets do not
        ' overlap in the table because each row carries its own dtAnoBase.
        glbSql2 = " VALUES(2004,'+',13,5,3,548)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2004,'+',13,5,3,549)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2004,'+',13,5,3,551)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' This is the last row of the sub. It contains no error handling, so an exception raised
        ' by any supCreateRecordset call here or earlier passes up to the caller and skips the
        ' statements after it.
        glbSql2 = " VALUES(2004,'+',13,5,3,550)"
        Call supCreateRecordset(glbSql1 & glbSql2, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SemRetorno, glbPlataforma)
    End Sub
End Module
