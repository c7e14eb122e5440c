' Writes fixed column-layout rows into ColunasRelatorio for report codes 190 (columns 4 to 21),
' 191 (columns 1 to 8), 192 (columns 1 to 4) and 193 (columns 1 to 9). Each row is one INSERT
' built in the shared glbSQL string and run through supExecutaSQL against glbDataBaseODBC,
' strictly in source order. The first failed statement sets the module flag lofOcorreuErro and
' leaves the routine. No rollback is done here, so rows inserted before the failure stay in the
' table. The routine never clears lofOcorreuErro, so callers must reset it beforehand if they read
' it afterwards.
Imports VB = Microsoft.VisualBasic
Imports GP.DAO
Imports GP.Dominio
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Module modATUREL

    ''' <summary>
    ''' Takes no arguments and returns nothing; lofOcorreuErro is its only failure signal. It
    ''' neither deletes nor checks for existing rows. On a second run, whether duplicates are added
    ''' or the first insert fails depends on the constraints of ColunasRelatorio. For report 190 it
    ''' starts at column 4, and nothing in this routine inserts columns 1 to 3.
    ''' </summary>
    Private Sub AtualizaColunasRel24()

        ' glbSQL is reassigned in full on this line of every pair, so no text from the previous
        ' statement carries over. The values on the next line are positional and must keep the
        ' order of this column list. Adding a column here means editing all of the statements
        ' below.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (190.00,4.00,'S','',0.00,1.00,0.00,null,'N')"
        ' If supExecutaSQL returns False, this sets the flag and exits at once. Every later insert
        ' is skipped: report 190 keeps only the columns already written, and reports 191 to 193
        ' get none. Each statement below repeats this check, so a failure at any step stops the
        ' routine at that step.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (190.00,5.00,'S','Obr',0.00,3.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (190.00,6.00,'S','',0.00,1.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (190.00,7.00,'S','Log',0.00,3.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        ' In report 190 the even-numbered columns from 4 to 20 all have width 1 and an empty
        ' title. They alternate with the titled columns, so a new data column normally needs a
        ' matching one-wide column beside it to keep the pattern.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (190.00,8.00,'S','',0.00,1.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (190.00,9.00,'S','Tpo',0.00,3.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (190.00,10.00,'S','',0.00,1.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        ' Column 11 has a null title rather than an empty string, unlike the one-wide columns. It
        ' also uses data alignment 2 with mask '##0', and its width 3 equals the mask's three
        ' characters.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (190.00,11.00,'S',null,0.00,3.00,2.00,'##0','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (190.00,12.00,'S','',0.00,1.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (190.00,13.00,'S','Tam',0.00,3.00,2.00,'##0','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (190.00,14.00,'S','',0.00,1.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        ' Column 15 is width 5 but keeps the three-character mask '##0'. Unlike columns 11, 13 and
        ' 21, its width is not the same as its mask length.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (190.00,15.00,'S',null,0.00,5.00,2.00,'##0','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (190.00,16.00,'S','',0.00,1.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        ' Columns 17 and 19 are the only rows in this routine with title alignment 2. Their width
        ' 15 matches the fifteen characters of '##############0'. Summing report 190's widths
        ' gives nine one-wide columns (9) plus 3+3+3+3+3+5+15+15+3 (53), for 62 in total.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (190.00,17.00,'S','Vl.Mínimo',2.00,15.00,2.00,'##############0','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (190.00,18.00,'S','',0.00,1.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (190.00,19.00,'S','Vl.Máximo',2.00,15.00,2.00,'##############0','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (190.00,20.00,'S','',0.00,1.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        ' Column 21 is the last row for report 190. Report 191 follows, with no statement between
        ' them that clears or separates the two reports.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (190.00,21.00,'S','Seq',0.00,3.00,2.00,'##0','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        ' nrColuna restarts at 1 here, so column numbers are unique per report, not across the
        ' table. Columns 1 and 5 of 191 use mask '##0' with data alignment 0, whereas report 190's
        ' masked columns use alignment 2.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (191.00,1.00,'S','Cpo',0.00,3.00,0.00,'##0','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (191.00,2.00,'S','',0.00,1.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        ' The text columns 3 and 7 of report 191 have width 20 and no mask. Together with
        ' three-wide columns 1 and 5 and four one-wide columns, report 191 totals
        ' 3+1+20+1+3+1+20+1 = 50.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (191.00,3.00,'S','Descrição',0.00,20.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (191.00,4.00,'S','',0.00,1.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (191.00,5.00,'S','Opt',0.00,3.00,0.00,'##0','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (191.00,6.00,'S','',0.00,1.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (191.00,7.00,'S','Conteúdo',0.00,20.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (191.00,8.00,'S','',0.00,1.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        ' Report 192 has no one-wide columns: its four widths are 5, 22, 32 and 20, for a total of
        ' 79. Columns 1 and 4 use the mask '#', and the other two have none.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (192.00,1.00,'S','Cod.',0.00,5.00,0.00,'#','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        ' Column 2 of report 192 has a null title despite being 22 wide, so nothing is shown above
        ' that column unless the reading code supplies one.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (192.00,2.00,'S',null,0.00,22.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (192.00,3.00,'S','Descrição da Tabela',0.00,32.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (192.00,4.00,'S','Qt Fichas Informação',0.00,20.00,0.00,'#','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        ' Every row of report 193 has a non-null mask, including its one-wide columns, which carry
        ' '#'. Its widths add up to 8+1+20+1+8+1+3+1+3 = 46.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (193.00,1.00,'S','Nr.Campo',0.00,8.00,2.00,'##0','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        ' Unlike the one-wide rows of reports 190 and 191, which have a null mask, this one and
        ' the other one-wide rows of 193 repeat '#'. Keep this difference if these rows are copied
        ' from one report to another.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (193.00,2.00,'S','',0.00,1.00,0.00,'#','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (193.00,3.00,'S','Descrição',0.00,20.00,0.00,'#','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (193.00,4.00,'S','',0.00,1.00,0.00,'#','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (193.00,5.00,'S','Formato',0.00,8.00,0.00,'#','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (193.00,6.00,'S','',0.00,1.00,0.00,'#','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        ' Column 7 of report 193 repeats the settings of report 190's column 13 exactly: title
        ' 'Tam', width 3, data alignment 2 and mask '##0'.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (193.00,7.00,'S','Tam',0.00,3.00,2.00,'##0','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (193.00,8.00,'S','',0.00,1.00,0.00,'#','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        ' This is the final insert. Column 9 pairs data alignment 2 with the one-character mask
        ' '#' rather than '##0'. When this statement succeeds, control falls through to End Sub
        ' without touching lofOcorreuErro.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (193.00,9.00,'S','Dec',0.00,3.00,2.00,'#','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

    End Sub

End Module
