' Registers column layouts for several reports by inserting fixed rows into the ColunasRelatorio
' table, covering report codes 145, 148, 149, 150, 153 and 155. Each insert is built in the shared
' global glbSQL and run through supExecutaSQL against glbDataBaseODBC. The statements run strictly
' in the order written. The first one that returns False sets the shared flag lofOcorreuErro and
' abandons the rest. The routine is one piece of the partial module modATUREL, and whatever calls
' it can read that flag afterwards.
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Data.OleDb
Imports Microsoft.Win32
Imports System.Environment
Imports VB2 = VBLibrary.VB
Imports SU = SULibrary.modSULIB
Imports SUConexao = SULibrary.modSUCONEXAO
Imports SUSQL = SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports Torravo.Payroll.modGLOBAL
Imports pBanco = Torravo.Payroll.modGLOBALBanco

Partial Module modATUREL

  ''' <summary>
  ''' Runs one INSERT per report column, grouped by cdRelatorio and ascending nrColuna within each
  ''' report. All values are literals written in the SQL text, so nothing here depends on arguments
  ''' or earlier queries. There is no rollback in this sub: a failure part-way leaves the rows
  ''' inserted before it in place. A rerun after that would try the same rows again from the start.
  ''' </summary>
  Private Sub AtualizaColunasRel20()
    ' 20/01/11 - Alteração dos relatórios de Pessoal RM - Excel 2010
    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    ' Every values list follows the same nine-column order as the INSERT header above it. Numeric
    ' fields are written with two decimals, so 145.00,2.00 means report 145, column 2. A null
    ' title together with a tmColuna of 5 gives this column its width but no heading text.
    glbSQL = glbSQL + " values (145.00,2.00,'S',null,0.00,5.00,0.00,null,'N')"
    ' glbSQL is reassigned in full at the start of each block, so each call sees only its own
    ' statement. The Boolean result of supExecutaSQL is the only failure signal checked here.
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      ' The sub only ever sets this flag to True and never clears it. A False value after the call
      ' therefore reflects whatever state it held before the call.
      lofOcorreuErro = True
      ' Leaving at the first failure keeps later columns from being inserted after a gap in the
      ' numbering. Everything already written stays written.
      Exit Sub
    End If

    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    ' Report 145 gets only columns 2 and 3 in this routine, and this Nome column is 30 wide.
    glbSQL = glbSQL + " values (145.00,3.00,'S','Nome',0.00,30.00,0.00,null,'N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If

    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    ' Report 148 receives columns 1 through 15. Their tmColuna values add up to
    ' 6+2+32+4+5+6+2+32+5+2+5+2+6+2+30 = 141. The layout repeats a pattern of a 6-wide Código
    ' column, a 2-wide untitled spacer and a wide descriptive column.
    glbSQL = glbSQL + " values (148.00,1.00,'S','Código',0.00,6.00,2.00,null,'N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If

    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    ' The untitled 2-wide rows work as separators between a code and its description. They recur
    ' at columns 2, 7, 10, 12 and 14 of report 148.
    glbSQL = glbSQL + " values (148.00,2.00,'S',null,0.00,2.00,0.00,null,'N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If

    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL + " values (148.00,3.00,'S','Evento',0.00,32.00,0.00,null,'N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If

    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    ' Nat and Fic are narrow columns, 4 and 5 wide, placed between the first code/description pair
    ' and the second.
    glbSQL = glbSQL + " values (148.00,4.00,'S','Nat',0.00,4.00,0.00,null,'N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If

    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL + " values (148.00,5.00,'S','Fic',0.00,5.00,0.00,null,'N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If

    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    ' This starts the second Código, spacer and description triple, at columns 6 to 8. Its
    ' Ocorrência column is 32 wide, the same as Evento in the first triple.
    glbSQL = glbSQL + " values (148.00,6.00,'S','Código',0.00,6.00,2.00,null,'N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If

    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL + " values (148.00,7.00,'S',null,0.00,2.00,0.00,null,'N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If

    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL + " values (148.00,8.00,'S','Ocorrência',0.00,32.00,0.00,null,'N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If

    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    ' Texto and Ciclo, at columns 9 and 11, are both 5 wide and use data alignment 2 like the
    ' Código columns. Each is followed by a 2-wide spacer.
    glbSQL = glbSQL + " values (148.00,9.00,'S','Texto',0.00,5.00,2.00,null,'N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If

    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL + " values (148.00,10.00,'S',null,0.00,2.00,0.00,null,'N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If

    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL + " values (148.00,11.00,'S','Ciclo',0.00,5.00,2.00,null,'N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If

    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL + " values (148.00,12.00,'S',null,0.00,2.00,0.00,null,'N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If

    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    ' The third triple, at columns 13 to 15, ends report 148 with a Nível column 30 wide rather
    ' than 32.
    glbSQL = glbSQL + " values (148.00,13.00,'S','Código',0.00,6.00,2.00,null,'N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If

    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL + " values (148.00,14.00,'S',null,0.00,2.00,0.00,null,'N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If

    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL + " values (148.00,15.00,'S','Nível',0.00,30.00,0.00,null,'N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If

    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    ' Report 149 repeats the Código, spacer, Nome shape in three columns. Its Nome is 70 wide,
    ' against 30 for report 145, so that report is 6+2+70 = 78 wide in total.
    glbSQL = glbSQL + " values (149.00,1.00,'S','Código',0.00,6.00,2.00,null,'N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If

    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL + " values (149.00,2.00,'S',null,0.00,2.00,0.00,null,'N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If

    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL + " values (149.00,3.00,'S','Nome',0.00,70.00,0.00,null,'N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If

    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    ' Report 150 uses a 6-wide Código, a 24-wide second column and a 50-wide Descrição column.
    glbSQL = glbSQL + " values (150.00,1.00,'S','Código',0.00,6.00,2.00,null,'N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If

    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL + " values (150.00,2.00,'S','',0.00,24.00,0.00,null,'N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If

    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL + " values (150.00,3.00,'S','Descrição',0.00,50.00,0.00,null,'N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If

    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    ' Report 153 has five columns totalling 11+2+35+2+15 = 65. Columns 1, 3 and 5 carry data, and
    ' columns 2 and 4 are 2-wide untitled spacers.
    glbSQL = glbSQL + " values (153.00,1.00,'S','Matr/Contr',0.00,11.00,0.00,null,'N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If

    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL + " values (153.00,2.00,'S',null,0.00,2.00,0.00,null,'N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If

    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL + " values (153.00,3.00,'S','Funcionario',0.00,35.00,0.00,null,'0')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If

    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL + " values (153.00,4.00,'S',null,0.00,2.00,0.00,null,'N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If

    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    ' This Valor column is the only row in this routine with a numeric format pattern in
    ' inFormato. It is also the only one in report 153 that uses alignment 2 for both the title
    ' and the data.
    glbSQL = glbSQL + " values (153.00,5.00,'S','Valor',2.00,15.00,2.00,'####,###,##0.00','N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If

    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    ' From here on, report 155 fills empty titles and formats with a single space instead of null.
    ' Any code that tests for null on these fields will therefore see a value for report 155.
    glbSQL = glbSQL + " values (155.00,1.00,'S',' ',2.00,9.00,2.00,' ','N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If

    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL + " values (155.00,2.00,'S',' ',0.00,3.00,0.00,' ','N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If

    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    ' The titles of columns 3, 4 and 5 are meant to be read together across their combined width
    ' of 10+1+10 = 21. Joined, they form one heading over two 10-wide columns with a 1-wide column
    ' between them.
    glbSQL = glbSQL + " values (155.00,3.00,'S','*---Data (',2.00,10.00,2.00,' ','N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If

    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL + " values (155.00,4.00,'S','D',0.00,1.00,0.00,' ','N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If

    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL + " values (155.00,5.00,'S','e/Até)---*',2.00,10.00,2.00,' ','N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If

    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL + " values (155.00,6.00,'S',' ',0.00,1.00,0.00,' ','N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If

    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    ' Columns 7, 9 and 11 are 2-wide and titled AA, MM and DD, in that order. Each is preceded by
    ' a 1-wide spacer, which brings the total width of report 155 to 42.
    glbSQL = glbSQL + " values (155.00,7.00,'S','AA',0.00,2.00,0.00,' ','N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If

    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL + " values (155.00,8.00,'S',' ',0.00,1.00,0.00,' ','N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If

    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL + " values (155.00,9.00,'S','MM',0.00,2.00,0.00,' ','N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If

    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL + " values (155.00,10.00,'S',' ',0.00,1.00,0.00,' ','N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If

    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    ' This is the last insert. When every call succeeds, the sub returns without ever touching
    ' lofOcorreuErro.
    glbSQL = glbSQL + " values (155.00,11.00,'S','DD',0.00,2.00,0.00,' ','N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      lofOcorreuErro = True
      Exit Sub
    End If

  End Sub

End Module
