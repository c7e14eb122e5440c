' Writes the column layout rows into the ColunasRelatorio table for three reports, codes 163, 177
' and 178, with one INSERT statement per column. Each statement is built in the shared glbSQL
' string and run through supExecutaSQL on the glbDataBaseODBC connection. The first statement that
' fails sets lofOcorreuErro and leaves the sub, so the rest are skipped. Rows that were already
' inserted are not removed here. Statements run in a fixed order, first by report code and then by
' rising column number.
Imports VB = Microsoft.VisualBasic
Imports SULibrary

Partial Module modATUREL

#Region "Declaracoes"

#End Region


#Region "Funcoes"

    ''' <summary>
    ''' Inserts 33 rows with no delete or existence check beforehand, so a second run against the
    ''' same table sends the same rows again. Whether that fails depends on the table's own
    ''' constraints. If it fails, the first duplicate stops the sub through the error path. The sub
    ''' takes no arguments and returns nothing. Callers learn the outcome only from lofOcorreuErro,
    ''' which this sub sets to True on failure and never resets.
    ''' </summary>
    Private Sub AtualizaColunasRel22()
        ' The column list stays the same for every row, so the nine values in each VALUES clause
        ' must follow this order. The order is report code, column number, visible flag, title,
        ' title alignment, width, data alignment, format and translate flag.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Numbers are written as literals with two decimal places, such as 163.00, and the
        ' database converts them to the column types. Report 163 gets columns 3 through 9 here,
        ' and each is marked visible with 'S'. The format column is null in every row this sub
        ' inserts.
        glbSQL = glbSQL & " values (163.00,3.00,'S','Funcionário',0.00,31.00,0.00,null,'N')"
        ' supExecutaSQL returns False on failure. The single-line If then sets the error flag and
        ' exits at once, so later INSERTs never run after an earlier one fails. This same guard
        ' follows every statement below.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (163.00,4.00,'S','Cargo',0.00,26.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Numeric count columns such as Anos, Meses and Dias use 2 for both title and data
        ' alignment and a width of 5. Text columns such as Funcionário and Cargo use 0 and wider
        ' widths of 31 and 26.
        glbSQL = glbSQL & " values (163.00,5.00,'S','Anos',2.00,5.00,2.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' This column has an empty string as its title and a width of 1. Column 8 below uses null
        ' instead. Both are stored as given, so an empty title and a missing one stay different
        ' values in the table.
        glbSQL = glbSQL & " values (163.00,6.00,'S','',2.00,1.00,2.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (163.00,7.00,'S','Meses',2.00,5.00,2.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Narrow columns one unit wide with a null title sit between the labelled data columns.
        ' That is why labelled columns fall on alternating numbers, for example 7 for Meses and 9
        ' for Dias.
        glbSQL = glbSQL & " values (163.00,8.00,'S',null,0.00,1.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (163.00,9.00,'S','Dias',2.00,5.00,2.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Report 177 starts here at column 1 and runs through column 19. The same pattern holds:
        ' odd numbers carry titled data columns and even numbers carry untitled columns of width
        ' 1.
        glbSQL = glbSQL & " values (177.00,1.00,'S','Nome',0.00,30.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (177.00,2.00,'S',null,0.00,1.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (177.00,3.00,'S','Matrícula',2.00,11.00,2.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' In this row the last column holds the string '0' rather than 'N'. The value is inserted
        ' exactly as written.
        glbSQL = glbSQL & " values (177.00,4.00,'S',null,0.00,1.00,0.00,null,'0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Data Pagto uses left alignment 0 with a width of 10. This matches the other text-aligned
        ' columns rather than the right-aligned amount columns that follow.
        glbSQL = glbSQL & " values (177.00,5.00,'S','Data Pagto',0.00,10.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (177.00,6.00,'S',null,0.00,1.00,0.00,null,'0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (177.00,7.00,'S','Parc.',2.00,5.00,2.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (177.00,8.00,'S',null,0.00,1.00,0.00,null,'0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (177.00,9.00,'S','Crit.',2.00,5.00,2.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (177.00,10.00,'S',null,0.00,1.00,0.00,null,'0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' In report 177, money columns such as Saldo Ant., Valor Parc and Saldo Parc use
        ' abbreviated titles with a width of 10. Report 178 spells the same titles out in full
        ' with a width of 18. For example, 'Saldo Anterior' at 18 here matches 'Saldo Ant.' at 10.
        glbSQL = glbSQL & " values (177.00,11.00,'S','Saldo Ant.',2.00,10.00,2.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (177.00,12.00,'S',null,0.00,1.00,0.00,null,'0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (177.00,13.00,'S','Valor Parc',2.00,10.00,2.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (177.00,14.00,'S',null,0.00,1.00,0.00,null,'0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (177.00,15.00,'S','Saldo Parc',2.00,10.00,2.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Unlike the other untitled spacer rows in this report, which use '0', columns 16 and 18
        ' keep 'N' as the last value. The values are inserted as written.
        glbSQL = glbSQL & " values (177.00,16.00,'S',null,0.00,1.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Pago is the only column in this sub whose title alignment (1) differs from its data
        ' alignment (2). Its width is 4.
        glbSQL = glbSQL & " values (177.00,17.00,'S','Pago',1.00,4.00,2.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (177.00,18.00,'S',null,0.00,1.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Column 19 is the last row for report 177. Once it succeeds, the sub moves on to report
        ' 178 with no extra step in between.
        glbSQL = glbSQL & " values (177.00,19.00,'S','A Pagar',2.00,10.00,2.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Report 178 repeats the first ten columns of report 177 with the same titles, widths and
        ' flags, from Nome through the spacer at column 10. Any change to one layout must be
        ' copied by hand to the other to keep them alike.
        glbSQL = glbSQL & " values (178.00,1.00,'S','Nome',0.00,30.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (178.00,2.00,'S',null,0.00,1.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (178.00,3.00,'S','Matrícula',2.00,11.00,2.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (178.00,4.00,'S',null,0.00,1.00,0.00,null,'0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (178.00,5.00,'S','Data Pagto',0.00,10.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (178.00,6.00,'S',null,0.00,1.00,0.00,null,'0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (178.00,7.00,'S','Parc.',2.00,5.00,2.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (178.00,8.00,'S',null,0.00,1.00,0.00,null,'0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (178.00,9.00,'S','Crit.',2.00,5.00,2.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (178.00,10.00,'S',null,0.00,1.00,0.00,null,'0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' From column 11 on, report 178 uses full titles with a width of 18 where report 177 uses
        ' width 10. Report 178 also ends at column 13, while report 177 goes on to column 19.
        glbSQL = glbSQL & " values (178.00,11.00,'S','Saldo Anterior',2.00,18.00,2.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (178.00,12.00,'S',null,0.00,1.00,0.00,null,'0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' This is the last statement in the sub. If it succeeds, the sub returns with
        ' lofOcorreuErro left as it was on entry. That means a True value set before the call is
        ' not cleared by a run that succeeds.
        glbSQL = glbSQL & " values (178.00,13.00,'S','Valor Parcela',2.00,18.00,2.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

    End Sub

#End Region

End Module
