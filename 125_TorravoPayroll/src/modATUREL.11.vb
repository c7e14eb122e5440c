' Seeds column-layout rows for several reports into the ColunasRelatorio table, one INSERT at a
' time through supExecutaSQL on the glbDataBaseODBC connection. The module is partial, and the
' procedure here works through two pieces of shared module state: the glbSQL buffer, which holds
' each statement while it is built and run, and the lofOcorreuErro flag, which is raised on the
' first failed execution. Rows go in ascending report code and, within a report, ascending column
' number. That order fixes which rows exist after a failure: every row before the failing
' statement, none after it.
Imports SULibrary

Partial Module modATUREL

    ''' <summary>
    ''' Takes no arguments and returns nothing. Its only effects are the 39 inserted rows and, on
    ''' failure, lofOcorreuErro set to True. The flag is only ever set here, never cleared, so a
    ''' caller that wants a fresh result must reset it before the call. Rows inserted before a
    ''' failing statement stay in place as far as this code goes, because nothing here deletes or
    ''' rolls them back.
    ''' </summary>
    Private Sub AtualizaColunasRel3()

        ' glbSQL is overwritten with = for the column list and then extended with &= for the
        ' VALUES tuple, so no text from the previous statement survives. The tuple must follow
        ' this same nine-field order, so adding or moving a field means changing both halves of
        ' all 39 statements.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Report 15's rows in this procedure begin at column 10 and run to 17. Their tmColuna
        ' values are 1, 5, 1, 6, 1, 12, 1, 1, summing to 28. The numbers carry a .00 fraction
        ' inside the SQL text, and converting them to the column types is left to the database.
        glbSQL &= " values (15.00,10.00,'S','',0.00,1.00,0.00,'','0')"
        ' supExecutaSQL's Boolean result drives control. When it returns False, lofOcorreuErro is
        ' set and Exit Sub leaves at once, so no later INSERT is attempted; the same check follows
        ' every statement. The 0 and the connection are passed unchanged each time.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL &= " values (15.00,11.00,'S','',0.00,5.00,2.00,'','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL &= " values (15.00,12.00,'S','',0.00,1.00,0.00,'','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL &= " values (15.00,13.00,'S','',2.00,6.00,2.00,'','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL &= " values (15.00,14.00,'S','',0.00,1.00,0.00,'','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL &= " values (15.00,15.00,'S','',0.00,12.00,2.00,'','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL &= " values (15.00,16.00,'S','',0.00,1.00,0.00,'','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL &= " values (15.00,17.00,'S','',0.00,1.00,0.00,'','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        ' Report 17 starts here with three columns, tmColuna 10 + 2 + 15 = 27. Unlike the report
        ' 15 rows, dsTituloColuna and inFormato are sent as the SQL keyword null rather than as a
        ' quoted literal.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL &= " values (17.00,1.00,'S',null,0.00,10.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL &= " values (17.00,2.00,'S',null,0.00,2.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL &= " values (17.00,3.00,'S',null,0.00,15.00,2.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        ' Report 18 has five columns with tmColuna 6, 24, 30, 10, 19, totalling 89. The accented
        ' title is passed inside the SQL text, so how its characters are stored depends on the
        ' connection's character handling.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL &= " values (18.00,1.00,'S','Código',0.00,6.00,2.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL &= " values (18.00,2.00,'S','',0.00,24.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL &= " values (18.00,3.00,'S','Descrição',0.00,30.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL &= " values (18.00,4.00,'S','',0.00,10.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        ' The title literal keeps its run of leading spaces, and they are stored as part of
        ' dsTituloColuna, so trimming the literal would change the stored title. This row sets
        ' inAlinhamentoTitulo to 2.00, while the other titled row of report 18 uses 0.00.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL &= " values (18.00,5.00,'S','              Valor',2.00,19.00,2.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        ' Report 19 has three columns, tmColuna 6 + 4 + 50 = 60, and its first row has a null
        ' title but the same width and data alignment as the titled first rows of reports 18, 20
        ' and 22.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL &= " values (19.00,1.00,'S',null,0.00,6.00,2.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL &= " values (19.00,2.00,'S','',0.00,4.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL &= " values (19.00,3.00,'S',null,0.00,50.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        ' Report 20's three rows match the first three rows of report 18 and the rows of report 22
        ' in every field except cdRelatorio, with tmColuna 6 + 24 + 30 = 60. Each layout is its
        ' own set of rows, so changing one report here leaves the others as they are.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL &= " values (20.00,1.00,'S','Código',0.00,6.00,2.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL &= " values (20.00,2.00,'S','',0.00,24.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL &= " values (20.00,3.00,'S','Descrição',0.00,30.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        ' Report 21 has nine columns, the most in this procedure. Narrow width-1 columns alternate
        ' with the wider ones: 3, 1, 30, 1, 6, 1, 30, 1, 20, totalling 93. Every title and format
        ' in this report is null, and every alignment value is 0.00.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL &= " values (21.00,1.00,'S',null,0.00,3.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL &= " values (21.00,2.00,'S','',0.00,1.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL &= " values (21.00,3.00,'S',null,0.00,30.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL &= " values (21.00,4.00,'S',null,0.00,1.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL &= " values (21.00,5.00,'S',null,0.00,6.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL &= " values (21.00,6.00,'S',null,0.00,1.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        ' Reaching this row means the first 28 statements all succeeded; a failure here leaves
        ' report 21 with only its first six columns inserted.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL &= " values (21.00,7.00,'S',null,0.00,30.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL &= " values (21.00,8.00,'S',null,0.00,1.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL &= " values (21.00,9.00,'S',null,0.00,20.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        ' Report 22 repeats report 20's three rows field for field, apart from cdRelatorio, so its
        ' widths also total 60.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL &= " values (22.00,1.00,'S','Código',0.00,6.00,2.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL &= " values (22.00,2.00,'S','',0.00,24.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL &= " values (22.00,3.00,'S','Descrição',0.00,30.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        ' Report 23 has five columns with tmColuna 12, 17, 2, 17, 8, totalling 56. Columns 2 and 4
        ' are the titled ones; they share width 17 and the value 2.00 for both alignment fields,
        ' while the narrow column 3 between them has a null title.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL &= " values (23.00,1.00,'S',null,0.00,12.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL &= " values (23.00,2.00,'S','Valor De',2.00,17.00,2.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL &= " values (23.00,3.00,'S',null,0.00,2.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL &= " values (23.00,4.00,'S','Valor Até',2.00,17.00,2.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

        ' This is the last statement. If it succeeds, the procedure ends with lofOcorreuErro
        ' untouched, which is the only sign of success a caller receives.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL &= " values (23.00,5.00,'S',null,0.00,8.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then lofOcorreuErro = True : Exit Sub

    End Sub

End Module
