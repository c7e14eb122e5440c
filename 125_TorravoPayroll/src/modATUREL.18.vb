' Writes the column layout of four reports into the ColunasRelatorio table, using the ODBC
' connection held in glbDataBaseODBC. AtualizaColunasRel10 builds one INSERT at a time in the
' shared glbSQL string and passes it to supExecutaSQL from SULibrary. If a call returns False, it
' sets lofOcorreuErro and stops. Rows go in a fixed order: report 52 columns 3 to 24, report 53
' columns 1 to 7, report 54 columns 1 to 7, then report 55 columns 1 to 3. The sub is Private, so
' only code inside modATUREL can call it, and that caller learns of a failure only through
' lofOcorreuErro.
Imports SULibrary

Partial Module modATUREL

    ''' <summary>
    ''' Runs 39 inserts in sequence: 22 for report 52, 7 for report 53, 7 for report 54 and 3 for
    ''' report 55. It never sets lofOcorreuErro back to False, so a caller that reuses the flag must
    ''' clear it before calling. Nothing here opens a transaction or deletes rows, and nothing
    ''' checks for rows that already exist. So a second run sends the same inserts again.
    ''' </summary>
    Private Sub AtualizaColunasRel10()
        ' Each statement starts with a plain assignment, which discards the previous SQL in
        ' glbSQL, and the next line appends the values clause with +=. The values map by position
        ' onto the column list, so (52.00,3.00,'S','',0.00,4.00,...) stores report 52, column 3,
        ' visible 'S' and tmColuna 4.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (52.00,3.00,'S','',0.00,4.00,0.00,'','N')"

        ' Exit Sub skips every later statement. A failure at report 54 column 1 leaves the 29 rows
        ' of reports 52 and 53 from earlier calls in place, and this method does not remove them.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ' lofOcorreuErro is the only result this sub gives back; no value or exception reaches
            ' the caller.
            lofOcorreuErro = True
            Exit Sub
        End If

        ' inTraduzValores is written as '0' for report 52 columns 4 to 21, 23 and 24, and as 'N'
        ' for columns 3 and 22. Each value is stored exactly as written.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (52.00,4.00,'S','',0.00,1.00,0.00,'','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' Columns 3 to 5 take widths 4, 1 and 4. Adding the four groups of 22 below and the 3, 1
        ' and 11 of columns 22 to 24 gives 4+1+4+88+15, so report 52 widths sum to 112 here.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (52.00,5.00,'S','',0.00,4.00,0.00,'','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If


        ' Columns 6 to 21 repeat a four-column group with widths 8, 1, 11 and 2.
        ' inAlinhamentoDados is 2 on the width 8 and 11 columns and 0 on the width 1 and 2
        ' columns. Each group sums to 22. If one group is edited, the matching rows in the other
        ' three groups stay as they are.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (52.00,6.00,'S','',0.00,8.00,2.00,'','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (52.00,7.00,'S','',0.00,1.00,0.00,'','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (52.00,8.00,'S','',0.00,11.00,2.00,'','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (52.00,9.00,'S','',0.00,2.00,0.00,'','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' Second repeat of the group, columns 10 to 13, with the same widths and alignments as
        ' columns 6 to 9.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (52.00,10.00,'S','',0.00,8.00,2.00,'','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (52.00,11.00,'S','',0.00,1.00,0.00,'','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (52.00,12.00,'S','',0.00,11.00,2.00,'','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (52.00,13.00,'S','',0.00,2.00,0.00,'','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' Third repeat of the group, columns 14 to 17.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (52.00,14.00,'S','',0.00,8.00,2.00,'','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (52.00,15.00,'S','',0.00,1.00,0.00,'','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (52.00,16.00,'S','',0.00,11.00,2.00,'','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (52.00,17.00,'S','',0.00,2.00,0.00,'','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' Fourth and last repeat of the group, columns 18 to 21.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (52.00,18.00,'S','',0.00,8.00,2.00,'','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (52.00,19.00,'S','',0.00,1.00,0.00,'','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (52.00,20.00,'S','',0.00,11.00,2.00,'','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (52.00,21.00,'S','',0.00,2.00,0.00,'','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' Column 22 breaks the pattern: width 3, inAlinhamentoDados 2 and inTraduzValores 'N'.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (52.00,22.00,'S','',0.00,3.00,2.00,'','N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' Columns 23 and 24 take widths 1 and 11, the same as the second and third members of the
        ' repeated group.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (52.00,23.00,'S','',0.00,1.00,0.00,'','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' Last row for report 52. If it fails, lofOcorreuErro is set before any row for reports 53
        ' to 55 is sent.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (52.00,24.00,'S','',0.00,11.00,2.00,'','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' Report 53 rows pass SQL null, not a quoted string, for dsTituloColuna and inFormato, and
        ' all seven use 'N' for inTraduzValores. Widths run 40, 2, 15, 2, 18, 2, 16 for a total of
        ' 95, with width 2 columns at positions 2, 4 and 6.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (53.00,1.00,'S',null,0.00,40.00,0.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (53.00,2.00,'S',null,0.00,2.00,0.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' Column 3 is the only report 53 row with inAlinhamentoDados 2; the other six use 0.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (53.00,3.00,'S',null,0.00,15.00,2.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (53.00,4.00,'S',null,0.00,2.00,0.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (53.00,5.00,'S',null,0.00,18.00,0.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (53.00,6.00,'S',null,0.00,2.00,0.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (53.00,7.00,'S',null,0.00,16.00,0.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' Report 54 gives quoted titles to columns 1, 3, 5 and 7, an empty string to column 2 and
        ' null to columns 4 and 6. inFormato is null on every row. Widths are 6, 5, 40, 5, 10, 5,
        ' 20, for a total of 91.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Column 1 is the only report 54 row with inAlinhamentoDados 2.
        glbSQL += " values (54.00,1.00,'S','Código',0.00,6.00,2.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (54.00,2.00,'S','',0.00,5.00,0.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (54.00,3.00,'S','Nome',0.00,40.00,0.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' Columns 4 and 6 use the same width 5 and null title as each other. Column 2 also has
        ' width 5 but an empty-string title.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (54.00,4.00,'S',null,0.00,5.00,0.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (54.00,5.00,'S','Sigla',0.00,10.00,0.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (54.00,6.00,'S',null,0.00,5.00,0.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (54.00,7.00,'S','Região',0.00,20.00,0.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' Report 55 gets three columns with widths 10, 50 and 6, totalling 66, all with alignment
        ' 0 and translation flag 'N'.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (55.00,1.00,'S','Código',0.00,10.00,0.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (55.00,2.00,'S','Nome',0.00,50.00,0.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' The title is stored in lower case, exactly as written. After this insert succeeds the
        ' sub ends normally with lofOcorreuErro unchanged, so a clear flag after the call means
        ' all 39 calls to supExecutaSQL returned True.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (55.00,3.00,'S','sigla',0.00,6.00,0.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

    End Sub


End Module
