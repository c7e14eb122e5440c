' Seeds the DirfVerbaTopico table with fixed rows. Each row ties a payroll item code (cdVerba) to
' a topic and subtopic for a base year, with a '+' or '-' operation and a month number. Every row
' follows the same path: the column list goes into the shared global glbSql1, the literal VALUES
' tuple goes into glbSql2, and their concatenation is passed to supCreateRecordset with
' TipoRecordset.Executar, using the company database globals. No parameter or variable feeds the
' values, so each call inserts exactly the rows written here. The 2000 rows come from one
' procedure, and the 2001 entry point runs its two halves in order.
Imports SULibrary

Partial Module modDIRF
	
	''' <summary>
	''' Inserts the base-year 2000 rows, all into topics 3 and 5. Topic 5 rows carry nrMes 13 and
	''' topic 3 rows carry nrMes 0. The same cdVerba can appear under several subtopics: 567 and 568
	''' go under 5/3 and again under 5/1. A lookup for this year by verba alone can therefore return
	''' more than one row.
	''' </summary>
	Public Sub subInsertDirfVerbaTopico2()
		
		'> Data base 2000
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' The values follow the column order in glbSql1: year, operation sign as a quoted
        ' character, month, topic, subtopic, verba. Here 2000,'+',13,5,3,567 files verba 567 under
        ' topic 5, subtopic 3, as an addition with month 13.
        glbSql2 = " VALUES(2000,'+',13,5,3,567)"
        ' The Boolean result is tested but the Then branch is empty. A failed insert is therefore
        ' neither reported nor allowed to stop the rest, and every later statement still runs. The
        ' same pattern repeats for each row below.
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, glbPlataforma) Then

        End If

        ' glbSql1 is reassigned the same text before every insert, and only glbSql2 varies. Both
        ' globals are overwritten each time, so when the procedure returns they hold only the last
        ' statement built.
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2000,'+',13,5,3,568)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2000,'+',13,5,4,526)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, glbPlataforma) Then

        End If

        'Retorno
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2000,'+',13,5,4,552)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, glbPlataforma) Then

        End If

        'Arredondamentos
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Verba 1158 goes in here under 5/4 and again further down under 3/6 with nrMes 0, so the
        ' same item feeds two topics for 2000.
        glbSql2 = " VALUES(2000,'+',13,5,4,1158)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, glbPlataforma) Then

        End If

        'Distribuição de 13º Salário
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' From this row the 2000 block switches to topic 3, subtopic 6, with nrMes 0 instead of
        ' 13. The six rows from 527 through 1197 all share that topic, subtopic and month.
        glbSql2 = " VALUES(2000,'+',0,3,6,527)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, glbPlataforma) Then

        End If

        'Retorno
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2000,'+',0,3,6,528)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, glbPlataforma) Then

        End If

        'Distribuição de 13º Salário Indenizado
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2000,'+',0,3,6,553)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, glbPlataforma) Then

        End If

        'Abono Indenização de Férias
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2000,'+',0,3,6,554)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, glbPlataforma) Then

        End If

        'Arredondamentos
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2000,'+',0,3,6,1158)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, glbPlataforma) Then

        End If

        'Distribuição de IR Férias Proporcionais
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2000,'+',0,3,6,1197)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, glbPlataforma) Then

        End If

        'Ajuda de Custo
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Topic 5, subtopic 1 takes the next group of rows, back on nrMes 13. Verbas 548 to 551
        ' here are the same codes that the 2001 procedure files under 5/3 instead.
        glbSql2 = " VALUES(2000,'+',13,5,1,548)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2000,'+',13,5,1,549)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2000,'+',13,5,1,550)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2000,'+',13,5,1,551)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2000,'+',13,5,1,567)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2000,'+',13,5,1,568)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' First '-' row. The operation character is stored as given, so verba 526 is entered with
        ' a minus under 5/1, while earlier in this procedure it was entered with a plus under 5/4.
        glbSql2 = " VALUES(2000,'-',13,5,1,526)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, glbPlataforma) Then

        End If

        'Estorno de Empréstimo CEF
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2000,'-',13,5,1,1299)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Verba 529 is subtracted under 5/1 here and added under 5/5 below. Verba 556 has the
        ' opposite pairing: added under 5/1 and subtracted under 5/5.
        glbSql2 = " VALUES(2000,'-',13,5,1,529)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, glbPlataforma) Then

        End If

        'Réciprocidade de Autorização
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2000,'+',13,5,1,556)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Subtopic 5 of topic 5 holds only two rows for 2000. Both reuse verbas already entered
        ' under subtopic 1, with the opposite sign.
        glbSql2 = " VALUES(2000,'+',13,5,5,529)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, glbPlataforma) Then

        End If

        'Retorno Réciprocidade
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2000,'-',13,5,5,556)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, glbPlataforma) Then

        End If
		
	End Sub

	
    ''' <summary>
    ''' Entry point for base year 2001. It runs subInsertDirfVerbaTopico20011 and then
    ''' subInsertDirfVerbaTopico20012 as plain Call statements with no result checked, so the second
    ''' starts as soon as the first returns.
    ''' </summary>
    Public Sub subInsertDirfVerbaTopico2001()
		
		Call subInsertDirfVerbaTopico20011()
		Call subInsertDirfVerbaTopico20012()
		
	End Sub
	
    ''' <summary>
    ''' Inserts 2001 rows for topics 1, 3, 4 and 5. As in 2000, only topic 5 rows use nrMes 13 and
    ''' the rest use 0. Each row is built and executed through the same globals as the 2000
    ''' procedure, and a failed insert is skipped without notice.
    ''' </summary>
    Public Sub subInsertDirfVerbaTopico20011()
		
		'> Data base 2001
		
		'Adiantamento 13º Salário
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
		' Topic 1 gets four rows in this procedure: 3155 under subtopic 1, 527 and 528 under
		' subtopic 2, and 531 under subtopic 6.
		glbSql2 = " VALUES(2001,'+',0,1,1,3155)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2001,'+',0,1,2,527)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2001,'+',0,1,2,528)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2001,'+',0,1,6,531)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, glbPlataforma) Then

        End If

        'Distribuição de 13º Salário
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Verbas 527 and 528 go in under 1/2 above and again under 3/2 here, both as additions, so
        ' in 2001 each one feeds two topics.
        glbSql2 = " VALUES(2001,'+',0,3,2,527)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, glbPlataforma) Then

        End If
		
		'Retorno
		glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2001,'+',0,3,2,528)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, glbPlataforma) Then

        End If

        'Distribuição de 13º Salario Indenizado
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2001,'+',0,3,2,553)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, glbPlataforma) Then

        End If

        'Abono Indenização de Férias
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2001,'+',0,3,2,554)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, glbPlataforma) Then

        End If

		'Decimo terceiro salário abono pecuniario
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
		' Subtopic 4 of topic 3 receives verbas 450, 451 and 452. The existing labels name 451 and
		' 452 identically, so only the verba code tells those rows apart.
		glbSql2 = " VALUES(2001,'+',0,3,4,450)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, glbPlataforma) Then

        End If

        'Participação nos lucros
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2001,'+',0,3,4,451)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, glbPlataforma) Then

        End If

        'Participação nos lucros
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2001,'+',0,3,4,452)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, glbPlataforma) Then

        End If

        'Rendimento Bruto
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Subtopic 1 of topic 3 gets verbas 3120 and 3121. They are inserted after the subtopic 2
        ' and 4 rows, since statements run in the order written rather than by subtopic.
        glbSql2 = " VALUES(2001,'+',0,3,1,3120)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, glbPlataforma) Then

        End If

        'Total
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2001,'+',0,3,1,3121)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Topic 3, subtopic 5 mixes signs: 530 and 531 are added and 561 is subtracted. Verba 531
        ' also appears under 1/6 earlier in this procedure.
        glbSql2 = " VALUES(2001,'+',0,3,5,530)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2001,'+',0,3,5,531)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2001,'-',0,3,5,561)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, glbPlataforma) Then

        End If

        'DS/RP Privada
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Topic 4 does not occur in the 2000 procedure. Here its subtopic 6 receives 524 and 525,
        ' both with nrMes 0.
        glbSql2 = " VALUES(2001,'+',0,4,6,524)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, glbPlataforma) Then

        End If

        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2001,'+',0,4,6,525)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, glbPlataforma) Then

        End If

        'Ajuda de Custo
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' The 2001 topic 5 rows sit under subtopic 3, whereas the 2000 procedure filed the same
        ' verbas 548 to 551 under subtopic 1. dtAnoBase is written into every row, so the two
        ' years keep separate mappings.
        glbSql2 = " VALUES(2001,'+',13,5,3,548)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, glbPlataforma) Then

        End If

        'Assiduidade
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2001,'+',13,5,3,549)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, glbPlataforma) Then

        End If

        'Retorno
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        glbSql2 = " VALUES(2001,'+',13,5,3,551)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, glbPlataforma) Then

        End If

        'Médico
        glbSql1 = "INSERT INTO DirfVerbaTopico(dtAnoBase,inOperacao,nrMes,cdTopico,cdSubTopico,cdVerba) "
        ' Verba 550 is inserted after 551, out of numeric order. Each statement stands alone, so
        ' the order changes nothing else in this procedure. This is the last row before the
        ' procedure returns, which leaves glbSql2 holding its VALUES text.
        glbSql2 = " VALUES(2001,'+',13,5,3,550)"
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executar, glbPlataforma) Then

        End If

	End Sub
    End Module
