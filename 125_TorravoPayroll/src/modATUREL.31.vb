' Registers column layouts for five report codes by inserting rows into the ColunasRelatorio
' table, one SQL statement per column. AtualizaColunasRel23 builds each statement in the shared
' glbSQL string and hands it to supExecutaSQL together with glbDataBaseODBC. It checks the Boolean
' result before moving on to the next statement. The first statement that fails sets the module
' flag lofOcorreuErro and ends the routine, so later columns are never sent, and a caller has to
' read that flag to learn whether the layout is complete. Statements run strictly in the order
' written: report 178 columns 14 to 17, then 181, 183, 185 and 190.
Imports SULibrary

Partial Module modATUREL

    ''' <summary>
    ''' Sends 39 INSERT statements, every one with inColunaVisivel 'S'. Success or failure is
    ''' reported only through lofOcorreuErro, which this routine sets to True on failure but never
    ''' sets to False, so a True left by earlier code survives a run in which every insert succeeds.
    ''' Nothing here checks whether a row for the same cdRelatorio and nrColuna already exists, so
    ''' running it twice sends the same rows again, and the outcome then rests on the table's own
    ''' keys.
    ''' </summary>
    Private Sub AtualizaColunasRel23()

        ' Each statement reassigns glbSQL with = rather than appending, which discards the
        ' previous statement's text; appending here would glue two INSERTs into one string. The
        ' column list fixes the order of the nine values that follow: report code, column number,
        ' visible flag, title, title alignment, width, data alignment, format, translate flag.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Report 178 receives only columns 14 to 17 here. Numbers are written as literals with two
        ' decimal places even for codes and column numbers; the period is part of the string, so
        ' the text itself does not depend on the machine's regional settings.
        glbSQL += " values " &
                  "(178.00," &
                  "14.00," &
                  "'S'," &
                  "null," &
                  "0.00," &
                  "1.00," &
                  "0.00," &
                  "null," &
                  "'0')"

        ' supExecutaSQL receives the finished statement, the value 0 and the connection held in
        ' glbDataBaseODBC, and its Boolean result decides whether the routine continues.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ' This Sub has no return value, so setting the shared flag is the only failure signal
            ' this code produces for its caller.
            lofOcorreuErro = True
            ' Exiting at once means no later statement is sent, and nothing here removes rows
            ' already inserted; a failure on report 183 column 1, for example, leaves all four 178
            ' rows and all 22 rows of 181 in place.
            Exit Sub
        End If

        ' Column 15 is the only row in the routine with a title alignment other than 0: 'Saldo
        ' Atual' uses 2 for both title and data, at width 18. Its translate flag is 'N' while
        ' column 14 above uses '0'; both spellings are sent as written.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values " &
                  "(178.00," &
                  "15.00," &
                  "'S'," &
                  "'Saldo Atual'," &
                  "2.00," &
                  "18.00," &
                  "2.00," &
                  "null," &
                  "'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' Column 16 repeats the shape of column 14, a null title with width 1 and both alignments
        ' 0, so 'Saldo Atual' sits between two one-wide untitled columns.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values " &
                  "(178.00," &
                  "16.00," &
                  "'S'," &
                  "null," &
                  "0.00," &
                  "1.00," &
                  "0.00," &
                  "null," &
                  "'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' 'Pago' gets width 4 with data alignment 0, so the four widths for report 178 add up to 1
        ' + 18 + 1 + 4 = 24.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values " &
                  "(178.00," &
                  "17.00," &
                  "'S'," &
                  "'Pago'," &
                  "0.00," &
                  "4.00," &
                  "0.00," &
                  "null," &
                  "'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' Report 181 runs from column 1 to 22 without gaps, with a null format and '0' translate
        ' flag in every row. Its first column has an empty-string title rather than null; SQL
        ' treats an empty literal and null as different values and this routine sends both, so a
        ' new row should copy the spelling of the pattern it joins.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values " &
                  "(181.00," &
                  "1.00," &
                  "'S'," &
                  "''," &
                  "0.00," &
                  "22.00," &
                  "2.00," &
                  "null," &
                  "'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' Column 2 is a one-wide column with a null title; from here on, 181 alternates
        ' empty-title columns against narrow null-title columns whose alignments are both 0.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values " &
                  "(181.00," &
                  "2.00," &
                  "'S'," &
                  "null," &
                  "0.00," &
                  "1.00," &
                  "0.00," &
                  "null," &
                  "'0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' Column 3 has an empty title, width 4 and data alignment 0, unlike the wider empty-title
        ' columns after it, which use data alignment 2.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values " &
                  "(181.00," &
                  "3.00," &
                  "'S'," &
                  "''," &
                  "0.00," &
                  "4.00," &
                  "0.00," &
                  "null," &
                  "'0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' Columns 4 to 19 form four identical groups of four: width 8, then a null-title width 1,
        ' then width 11, then a null-title width 2. The groups start at columns 4, 8, 12 and 16.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values " &
                  "(181.00," &
                  "4.00," &
                  "'S'," &
                  "''," &
                  "0.00," &
                  "8.00," &
                  "2.00," &
                  "null," &
                  "'0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' The width-1 null-title column of the first group; the same row recurs at columns 9, 13,
        ' 17 and 21.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values " &
                  "(181.00," &
                  "5.00," &
                  "'S'," &
                  "null," &
                  "0.00," &
                  "1.00," &
                  "0.00," &
                  "null," &
                  "'0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' Width 11 with data alignment 2, the same row as at columns 10, 14, 18 and 22.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values " &
                  "(181.00," &
                  "6.00," &
                  "'S'," &
                  "''," &
                  "0.00," &
                  "11.00," &
                  "2.00," &
                  "null," &
                  "'0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' Width-2 null-title columns close each group, at 7, 11, 15 and 19; column 22 has no
        ' closing column after it.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values " &
                  "(181.00," &
                  "7.00," &
                  "'S'," &
                  "null," &
                  "0.00," &
                  "2.00," &
                  "0.00," &
                  "null," &
                  "'0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' Second group begins. Its rows differ from the first group only in nrColuna, so changing
        ' one group's widths leaves the groups unlike each other unless the others are changed
        ' too.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values " &
                  "(181.00," &
                  "8.00," &
                  "'S'," &
                  "''," &
                  "0.00," &
                  "8.00," &
                  "2.00," &
                  "null," &
                  "'0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values " &
                  "(181.00," &
                  "9.00," &
                  "'S'," &
                  "null," &
                  "0.00," &
                  "1.00," &
                  "0.00," &
                  "null," &
                  "'0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values " &
                  "(181.00," &
                  "10.00," &
                  "'S'," &
                  "''," &
                  "0.00," &
                  "11.00," &
                  "2.00," &
                  "null," &
                  "'0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values " &
                  "(181.00," &
                  "11.00," &
                  "'S'," &
                  "null," &
                  "0.00," &
                  "2.00," &
                  "0.00," &
                  "null," &
                  "'0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' Third group begins at column 12, with the same width 8 and data alignment 2.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values " &
                  "(181.00," &
                  "12.00," &
                  "'S'," &
                  "''," &
                  "0.00," &
                  "8.00," &
                  "2.00," &
                  "null," &
                  "'0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values " &
                  "(181.00," &
                  "13.00," &
                  "'S'," &
                  "null," &
                  "0.00," &
                  "1.00," &
                  "0.00," &
                  "null," &
                  "'0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values " &
                  "(181.00," &
                  "14.00," &
                  "'S'," &
                  "''," &
                  "0.00," &
                  "11.00," &
                  "2.00," &
                  "null," &
                  "'0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values " &
                  "(181.00," &
                  "15.00," &
                  "'S'," &
                  "null," &
                  "0.00," &
                  "2.00," &
                  "0.00," &
                  "null," &
                  "'0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' Fourth and last complete group begins at column 16.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values " &
                  "(181.00," &
                  "16.00," &
                  "'S'," &
                  "''," &
                  "0.00," &
                  "8.00," &
                  "2.00," &
                  "null," &
                  "'0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values " &
                  "(181.00," &
                  "17.00," &
                  "'S'," &
                  "null," &
                  "0.00," &
                  "1.00," &
                  "0.00," &
                  "null," &
                  "'0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values " &
                  "(181.00," &
                  "18.00," &
                  "'S'," &
                  "''," &
                  "0.00," &
                  "11.00," &
                  "2.00," &
                  "null," &
                  "'0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values " &
                  "(181.00," &
                  "19.00," &
                  "'S'," &
                  "null," &
                  "0.00," &
                  "2.00," &
                  "0.00," &
                  "null," &
                  "'0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' Column 20 opens a final group that stops after three columns, of widths 8, 1 and 11.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values " &
                  "(181.00," &
                  "20.00," &
                  "'S'," &
                  "''," &
                  "0.00," &
                  "8.00," &
                  "2.00," &
                  "null," &
                  "'0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values " &
                  "(181.00," &
                  "21.00," &
                  "'S'," &
                  "null," &
                  "0.00," &
                  "1.00," &
                  "0.00," &
                  "null," &
                  "'0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' Last column of report 181. Its widths sum to 22 + 1 + 4 = 27 for columns 1 to 3, 4 × (8
        ' + 1 + 11 + 2) = 88 for columns 4 to 19, and 8 + 1 + 11 = 20 for columns 20 to 22, a
        ' total of 135.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values " &
                  "(181.00," &
                  "22.00," &
                  "'S'," &
                  "''," &
                  "0.00," &
                  "11.00," &
                  "2.00," &
                  "null," &
                  "'0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' Report 183 sends an empty-string format instead of null in every row, and '0' as the
        ' translate flag. 'Código' is width 6 with data alignment 2.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values " &
                  "(183.00," &
                  "1.00," &
                  "'S'," &
                  "'Código'," &
                  "0.00," &
                  "6.00," &
                  "2.00," &
                  "''," &
                  "'0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' Columns 2, 4 and 6 of report 183 have empty titles and lie between the titled columns;
        ' column 2 is width 1, columns 4 and 6 are width 3.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values " &
                  "(183.00," &
                  "2.00," &
                  "'S'," &
                  "''," &
                  "0.00," &
                  "1.00," &
                  "0.00," &
                  "''," &
                  "'0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' Titles such as 'Descrição' are quoted directly in the SQL text; a title containing an
        ' apostrophe would need the quote doubled, or the literal would end early and the
        ' statement would fail.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values " &
                  "(183.00," &
                  "3.00," &
                  "'S'," &
                  "'Descrição'," &
                  "0.00," &
                  "20.00," &
                  "0.00," &
                  "''," &
                  "'0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If


        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values " &
                  "(183.00," &
                  "4.00," &
                  "'S'," &
                  "''," &
                  "0.00," &
                  "3.00," &
                  "0.00," &
                  "''," &
                  "'0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' 'Máscara' is width 25 with data alignment 0.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values " &
                  "(183.00," &
                  "5.00," &
                  "'S'," &
                  "'Máscara'," &
                  "0.00," &
                  "25.00," &
                  "0.00," &
                  "''," &
                  "'0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values " &
                  "(183.00," &
                  "6.00," &
                  "'S'," &
                  "''," &
                  "0.00," &
                  "3.00," &
                  "0.00," &
                  "''," &
                  "'0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' 'Nível' at width 30 is the last 183 column; the seven widths total 6 + 1 + 20 + 3 + 25 +
        ' 3 + 30 = 88.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values " &
                  "(183.00," &
                  "7.00," &
                  "'S'," &
                  "'Nível'," &
                  "0.00," &
                  "30.00," &
                  "0.00," &
                  "''," &
                  "'0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' Report 185 has three columns, all with 'N' as translate flag and empty-string formats.
        ' Its code column matches report 183's: width 6, data alignment 2.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values " &
                  "(185.00," &
                  "1.00," &
                  "'S'," &
                  "'Código'," &
                  "0.00," &
                  "6.00," &
                  "2.00," &
                  "''," &
                  "'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' This untitled middle column is width 24, much wider than the one- to three-wide untitled
        ' columns elsewhere; the widths for 185 total 6 + 24 + 30 = 60.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values " &
                  "(185.00," &
                  "2.00," &
                  "'S'," &
                  "''," &
                  "0.00," &
                  "24.00," &
                  "0.00," &
                  "''," &
                  "'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If


        ' 'Descrição' is width 30 here, against 20 in reports 183 and 190.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values " &
                  "(185.00," &
                  "3.00," &
                  "'S'," &
                  "'Descrição'," &
                  "0.00," &
                  "30.00," &
                  "0.00," &
                  "''," &
                  "'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' '##0' is the only format string in the routine that is neither null nor empty; its three
        ' characters match the width of 3 given to this 'Cpo' column, which also uses data
        ' alignment 2.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values " &
                  "(190.00," &
                  "1.00," &
                  "'S'," &
                  "'Cpo'," &
                  "0.00," &
                  "3.00," &
                  "2.00," &
                  "'##0'," &
                  "'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' The rest of report 190 goes back to null formats; column 2 is a one-wide column with an
        ' empty title.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values " &
                  "(190.00," &
                  "2.00," &
                  "'S'," &
                  "''," &
                  "0.00," &
                  "1.00," &
                  "0.00," &
                  "null," &
                  "'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If


        ' Final insert of the routine; the widths for report 190 total 3 + 1 + 20 = 24.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values " &
                  "(190.00," &
                  "3.00," &
                  "'S'," &
                  "'Descrição'," &
                  "0.00," &
                  "20.00," &
                  "0.00," &
                  "null," &
                  "'N')"

        ' When this last statement succeeds, the routine ends without touching lofOcorreuErro, so
        ' the flag keeps whatever value it had on entry.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

    End Sub

End Module
