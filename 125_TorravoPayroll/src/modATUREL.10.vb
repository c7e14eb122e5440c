' Seeds the ColunasRelatorio table with fixed column layouts for reports 10, 11, 12, 13 and 15,
' one INSERT per column. Each statement is built in the shared glbSQL string and run through
' supExecutaSQL against glbDataBaseODBC. Rows go in report by report and, within a report, in
' ascending nrColuna order. The first failed statement sets the module flag lofOcorreuErro and
' ends the routine, so rows inserted before it stay and every later one is skipped. The routine
' neither checks for existing rows nor undoes earlier inserts itself, so the flag is the only sign
' of a partial run it leaves.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Module modATUREL

  ''' <summary>
  ''' Each statement lists the nine target columns explicitly, so values match by position:
  ''' cdRelatorio, nrColuna, inColunaVisivel, dsTituloColuna, inAlinhamentoTitulo, tmColuna,
  ''' inAlinhamentoDados, inFormato, inTraduzValores. Numbers are written as decimal literals such
  ''' as 10.00 and text is quoted inline, so a title containing an apostrophe would have to double
  ''' it to keep the SQL valid.
  ''' </summary>
  Private Sub AtualizaColunasRel2()


    ' Report 10 gets columns 3 to 5 here, with widths adding to 5 + 5 + 30 = 40. Column 4 stores a
    ' null title, unlike the quoted blank titles used in the other reports.
    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL & " values (10.00,3.00,'S','Sigla',0.00,5.00,0.00,null,'N')"
    ' A False result from supExecutaSQL raises the flag and returns at once. The same check
    ' follows every insert below, so one failure leaves every later column and report without its
    ' row.
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub
    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL & " values (10.00,4.00,'S',null,0.00,5.00,0.00,null,'N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub
    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL & " values (10.00,5.00,'S','Nome',0.00,30.00,0.00,null,'N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

    ' Report 11 has three columns with widths 6 + 24 + 30 = 60. Column 2 has an empty title, and
    ' only column 1 uses data alignment 2.00.
    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL & " values (11.00,1.00,'S','Código',0.00,6.00,2.00,null,'N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub
    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL & " values (11.00,2.00,'S','',0.00,24.00,0.00,null,'N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub
    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL & " values (11.00,3.00,'S','Descrição',0.00,30.00,0.00,null,'N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

    ' Report 12 alternates titled code columns with untitled width-5 columns whose title is a
    ' single space, eleven columns totalling 94 in tmColuna. Its inFormato is a single space
    ' rather than null or empty. These literals are stored exactly as written, so a copied row
    ' should keep the value its own report uses.
    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL & " values (12.00,1.00,'S','Código',0.00,6.00,2.00,' ','N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub
    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL & " values (12.00,2.00,'S',' ',0.00,5.00,0.00,' ','N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub
    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL & " values (12.00,3.00,'S','Descrição',0.00,30.00,0.00,' ','N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub
    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL & " values (12.00,4.00,'S',' ',0.00,5.00,0.00,' ','N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub
    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    ' Columns 5 and 6 of report 12 store '0' in inTraduzValores, while the rest of report 12
    ' stores 'N'. The titled code columns here have a width equal to the title length or one more,
    ' e.g. 'Cód.Rais' is 8 characters in width 8 and 'Cód.TCE' is 7 in width 8.
    glbSQL = glbSQL & " values (12.00,5.00,'S','Cód.Rais',0.00,8.00,2.00,' ','0')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub
    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL & " values (12.00,6.00,'S',' ',0.00,5.00,0.00,' ','0')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub
    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL & " values (12.00,7.00,'S','Cód.Caged',0.00,9.00,2.00,' ','N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub
    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL & " values (12.00,8.00,'S',' ',0.00,5.00,0.00,' ','N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub
    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL & " values (12.00,9.00,'S','Cód.Fgts',0.00,8.00,2.00,' ','N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub
    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL & " values (12.00,10.00,'S',' ',0.00,5.00,0.00,' ','N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub
    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL & " values (12.00,11.00,'S','Cód.TCE',0.00,8.00,2.00,' ','N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

    ' Report 13 has thirteen columns whose widths sum to 137. Untitled columns of width 1 or 2 sit
    ' between the titled ones, and column 10 is an untitled block 33 wide. Column 1 is the only
    ' one here with inTraduzValores '0', and columns 3, 5 and 7 use data alignment 2.00.
    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL & " values (13.00,1.00,'S','Nome',0.00,30.00,0.00,'','0')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub
    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL & " values (13.00,2.00,'S','',0.00,1.00,0.00,'','N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub
    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    ' Matr/Contr is one of two report 13 columns whose title alignment is 2.00 instead of 0.00.
    ' The other is Valor Total.
    glbSQL = glbSQL & " values (13.00,3.00,'S','Matr/Contr',2.00,11.00,2.00,'','N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub
    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL & " values (13.00,4.00,'S','',0.00,1.00,0.00,'','N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub
    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL & " values (13.00,5.00,'S','Nr.Vales',0.00,8.00,2.00,'','N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub
    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL & " values (13.00,6.00,'S','',0.00,2.00,0.00,'','N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub
    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    ' The leading space is part of the stored title: ' Valor Total' is 12 characters, matching
    ' tmColuna 12. Dropping it would leave the title one character short of the width.
    glbSQL = glbSQL & " values (13.00,7.00,'S',' Valor Total',2.00,12.00,2.00,'','N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub
    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL & " values (13.00,8.00,'S','',0.00,1.00,0.00,'','N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub
    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    ' The title is padded with ten spaces on each side, giving 10 + 10 + 10 = 30 characters, the
    ' same as tmColuna. The padding is stored as part of dsTituloColuna.
    glbSQL = glbSQL & " values (13.00,9.00,'S','          Assinatura          ',0.00,30.00,0.00,'','N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub
    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL & " values (13.00,10.00,'S','',0.00,33.00,0.00,'','N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub
    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL & " values (13.00,11.00,'S','',0.00,1.00,0.00,'','N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub
    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL & " values (13.00,12.00,'S','',0.00,1.00,0.00,'','N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub
    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL & " values (13.00,13.00,'S','DEVOL.',0.00,6.00,0.00,'','N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

    ' Report 15 has nine columns, all with empty titles. Their widths sum to 29 + 1 + 11 + 1 + 50
    ' + 1 + 5 + 1 + 5 = 104. Column 3 uses title alignment 2.00, and columns 3, 7 and 9 use data
    ' alignment 2.00.
    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL & " values (15.00,1.00,'S','',0.00,29.00,0.00,'','N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub
    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL & " values (15.00,2.00,'S','',0.00,1.00,0.00,'','N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub
    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL & " values (15.00,3.00,'S','',2.00,11.00,2.00,'','N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub
    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL & " values (15.00,4.00,'S','',0.00,1.00,0.00,'','N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub
    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL & " values (15.00,5.00,'S','',0.00,50.00,0.00,'','N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub
    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL & " values (15.00,6.00,'S','',0.00,1.00,0.00,'','N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub
    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL & " values (15.00,7.00,'S','',0.00,5.00,2.00,'','N')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub
    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    ' Column 8 is the only report 15 column with inTraduzValores '0'.
    glbSQL = glbSQL & " values (15.00,8.00,'S','',0.00,1.00,0.00,'','0')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub
    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
    glbSQL = glbSQL & " values (15.00,9.00,'S','',0.00,5.00,2.00,'','N')"
    ' The last insert only sets the flag on failure, because the routine ends right after it
    ' either way.
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True
  End Sub

End Module
