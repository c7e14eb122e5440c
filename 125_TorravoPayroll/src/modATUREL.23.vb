' Inserts a fixed set of column definitions into the ColunasRelatorio table for reports 82, 83, 84
' and 86. Each row is built as a complete INSERT statement in the shared glbSQL string and run at
' once through supExecutaSQL against glbDataBaseODBC. Rows go in strictly by report and then by
' nrColuna. The first failed statement sets the shared flag lofOcorreuErro and ends the method, so
' every later row is skipped. Rows already inserted before a failure are not removed by this
' method.
Imports SULibrary

Partial Module modATUREL

    ''' <summary>
    ''' Runs as one straight sequence of 40 insert-and-check pairs: report 82 columns 4 to 9, then
    ''' report 83 columns 1 to 11, report 84 columns 1 to 11 and report 86 columns 1 to 11. It never
    ''' sets lofOcorreuErro to False, so a caller can only read success from the flag if the flag
    ''' was False before the call. It does not check for existing rows, so running it twice tries to
    ''' insert the same cdRelatorio and nrColuna pairs again.
    ''' </summary>
    Private Sub AtualizaColunasRel15()

        ' The values list is matched to these nine columns by position, so each literal in the
        ' values clause must keep the same order. Adding or removing a column name here without
        ' changing every values clause below breaks every statement. glbSQL is reassigned on each
        ' step, which drops the previous statement before the next one is built.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Report 82 starts at nrColuna 4, so this method adds only columns 4 to 9 for it. This row
        ' and report 84's columns 2 to 6, 8, 9 and 11 use '0' for inTraduzValores, while most
        ' other rows use 'N'.
        glbSQL += " values (82.00,4.00,'S',null,0.00,2.00,0.00,null,'0')"

        ' supExecutaSQL is used as a Boolean: False sets lofOcorreuErro and Exit Sub leaves at
        ' once, so no later INSERT in this method runs. The same three-line check follows every
        ' statement below, and that keeps the rows in order with no gaps after a failure.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Of the six report 82 rows, only this one has tmColuna 30.00. The report's tmColuna
        ' values are 2, 30, 2, 9, 2 and 4, which add up to 49.
        glbSQL += " values (82.00,5.00,'S',null,0.00,30.00,0.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (82.00,6.00,'S',null,0.00,2.00,0.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' inAlinhamentoDados is 2.00 here and on report 82 column 9. Every other report 82 row
        ' uses 0.00.
        glbSQL += " values (82.00,7.00,'S',null,0.00,9.00,2.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (82.00,8.00,'S',null,0.00,2.00,0.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' This is the last report 82 row. If it fails, none of the report 83, 84 or 86 rows are
        ' inserted.
        glbSQL += " values (82.00,9.00,'S',null,0.00,4.00,2.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Report 83 is filled from nrColuna 1 through 11. Its tmColuna values add up to 130
        ' (40+3+11+3+10+4+40+3+10+4+2).
        glbSQL += " values (83.00,1.00,'S',null,0.00,40.00,0.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (83.00,2.00,'S',null,0.00,3.00,0.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Report 83 uses inAlinhamentoDados 2.00 on columns 3, 9 and 11 and 0.00 on the rest.
        ' Every report 83 row has a null dsTituloColuna.
        glbSQL += " values (83.00,3.00,'S',null,0.00,11.00,2.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (83.00,4.00,'S',null,0.00,3.00,0.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (83.00,5.00,'S',null,0.00,10.00,0.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (83.00,6.00,'S',null,0.00,4.00,0.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Columns 1 and 7 of report 83 are the only ones with tmColuna 40.00.
        glbSQL += " values (83.00,7.00,'S',null,0.00,40.00,0.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (83.00,8.00,'S',null,0.00,3.00,0.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (83.00,9.00,'S',null,0.00,10.00,2.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (83.00,10.00,'S',null,0.00,4.00,0.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' This is the last report 83 row. Its tmColuna of 2.00 makes it the smallest column in
        ' that report.
        glbSQL += " values (83.00,11.00,'S',null,0.00,2.00,2.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' From report 84 on, dsTituloColuna and inFormato are written as empty strings ('')
        ' instead of SQL null. Code that reads these columns back may see the two reports
        ' differently if it checks for null.
        glbSQL += " values (84.00,1.00,'S','',0.00,40.00,0.00,'','N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' In report 84, inTraduzValores is '0' on most rows and 'N' only on columns 1, 7 and 10.
        glbSQL += " values (84.00,2.00,'S','',0.00,2.00,0.00,'','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (84.00,3.00,'S','',0.00,3.00,0.00,'','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (84.00,4.00,'S','',0.00,2.00,0.00,'','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (84.00,5.00,'S','',0.00,30.00,0.00,'','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (84.00,6.00,'S','',0.00,2.00,0.00,'','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Column 7 is the widest report 84 entry after column 1, with tmColuna 35.00. The report's
        ' tmColuna values add up to 132.
        glbSQL += " values (84.00,7.00,'S','',0.00,35.00,0.00,'','N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (84.00,8.00,'S','',0.00,2.00,0.00,'','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Report 84 uses inAlinhamentoDados 2.00 only on columns 9 and 11, the same choice made
        ' for the last columns of report 83.
        glbSQL += " values (84.00,9.00,'S','',0.00,11.00,2.00,'','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' tmColuna is 1.00 here, the smallest value in report 84.
        glbSQL += " values (84.00,10.00,'S','',0.00,1.00,0.00,'','N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' This is the last report 84 row. A failure here leaves reports 82 to 84 mostly inserted
        ' and report 86 untouched.
        glbSQL += " values (84.00,11.00,'S','',0.00,4.00,2.00,'','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Report 86 is the only report here with non-empty titles. They are plain single-quoted
        ' literals inside the SQL text, so a title containing an apostrophe would have to be
        ' written with the quote doubled to keep the statement valid.
        glbSQL += " values (86.00,1.00,'S','Matrícula',0.00,11.00,0.00,'','N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Report 86 alternates between titled columns at odd nrColuna values and untitled columns
        ' at even values, each untitled one with tmColuna 1.00. Inserting a new column in the
        ' middle means renumbering every later nrColuna so the pattern holds.
        glbSQL += " values (86.00,2.00,'S','',0.00,1.00,0.00,'','N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (86.00,3.00,'S','Nome',0.00,25.00,0.00,'','N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (86.00,4.00,'S','',0.00,1.00,0.00,'','N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' The titled report 86 columns have tmColuna 11, 25, 15, 6, 10 and 11. Adding the five
        ' 1.00 columns between them gives a total of 83 for the report.
        glbSQL += " values (86.00,5.00,'S','Cargo',0.00,15.00,0.00,'','N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (86.00,6.00,'S','',0.00,1.00,0.00,'','N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Accented characters in this and the other titles are sent as part of the SQL string. How
        ' they are stored depends on the ODBC connection behind glbDataBaseODBC.
        glbSQL += " values (86.00,7.00,'S','T.Fér.',0.00,6.00,0.00,'','N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (86.00,8.00,'S','',0.00,1.00,0.00,'','N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' All report 86 rows use 'N' for inTraduzValores and 0.00 for both inAlinhamentoTitulo and
        ' inAlinhamentoDados.
        glbSQL += " values (86.00,9.00,'S','Data Admis',0.00,10.00,0.00,'','N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (86.00,10.00,'S','',0.00,1.00,0.00,'','N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' This is the last statement in the method. When it succeeds the method ends without
        ' touching lofOcorreuErro, so success shows only as the flag left unchanged.
        glbSQL += " values (86.00,11.00,'S','Data Aquis.',0.00,11.00,0.00,'','N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If


    End Sub

End Module
