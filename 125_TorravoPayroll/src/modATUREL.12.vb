' Writes fixed column-layout rows into the ColunasRelatorio table: the last columns of report 23,
' then reports 24 through 28, with one INSERT per column. Each statement is built in the shared
' glbSQL string and passed to supExecutaSQL with glbDataBaseODBC. The first call that returns
' False sets the module flag lofOcorreuErro and ends the routine. So rows are written strictly in
' the order shown, every insert after a failing one is skipped, and the rows already written by
' this routine stay in place. The routine returns nothing, so callers learn of a failure only
' through lofOcorreuErro.
Imports SULibrary

Partial Module modATUREL

    ''' <summary>
    ''' Being Private, only code inside modATUREL can call this routine. It only ever sets
    ''' lofOcorreuErro to True and never clears it, so a caller that checks the flag afterwards also
    ''' sees any True left by earlier work. Each block assigns glbSQL twice: first the fixed column
    ''' list, then the VALUES clause is appended. The appended text must keep its leading space, and
    ''' its nine values must stay in the same order as the nine column names.
    ''' </summary>
    Private Sub AtualizaColunasRel4()

        'Percentual R073

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Values map by position: report 23, column 6, visible 'S', title 'Percentual', title
        ' alignment 2, width 10, data alignment 2, null format and inTraduzValores 'N'. The
        ' numbers are written with two decimals (23.00, 6.00) as numeric literals inside the SQL
        ' text.
        glbSQL = glbSQL & " values (23.00,6.00,'S','Percentual',2.00,10.00,2.00,null,'N')"
        ' The result of supExecutaSQL is used as a success flag. On False the error flag is raised
        ' and Exit Sub skips every remaining insert, including those for later reports. Nothing
        ' here removes rows already inserted, so running the routine again sends the earlier
        ' INSERTs a second time.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' A null title with width 1 makes this a narrow untitled column between 'Percentual' and
        ' 'Parcela'. Report 24 repeats these three columns 6 to 8 with identical values further
        ' down.
        glbSQL = glbSQL & " values (23.00,7.00,'S',null,0.00,1.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (23.00,8.00,'S','Parcela',2.00,17.00,2.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' This title is an empty string rather than null. The two are distinct values in SQL, so
        ' code that reads dsTituloColuna can see this column differently from the null-titled
        ' ones.
        glbSQL = glbSQL & " values (23.00,9.00,'S','',0.00,3.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Column 10 is report 23's last column here, and it is the only row in this routine with
        ' alignment 1 for both title and data. The widths of columns 6 to 10 add up to 10 + 1 + 17
        ' + 3 + 5 = 36.
        glbSQL = glbSQL & " values (23.00,10.00,'S','Sinal',1.00,5.00,1.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Report 24 starts at column 1 with an untitled column of width 41. Its eight widths total
        ' 41 + 7 + 2 + 9 + 8 + 10 + 1 + 17 = 95.
        glbSQL = glbSQL & " values (24.00,1.00,'S',null,0.00,41.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' The leading spaces belong to the stored title text. '     De' is five spaces plus two
        ' letters, seven characters, which equals the width of 7 given for this column.
        glbSQL = glbSQL & " values (24.00,2.00,'S','     De',2.00,7.00,2.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (24.00,3.00,'S',null,0.00,2.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (24.00,4.00,'S','      Até ',2.00,9.00,2.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (24.00,5.00,'S',null,0.00,8.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' These are the same values as report 23's columns 6 to 8. Each report has its own rows,
        ' so editing one layout does not change the other.
        glbSQL = glbSQL & " values (24.00,6.00,'S','Percentual',2.00,10.00,2.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (24.00,7.00,'S',null,0.00,1.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (24.00,8.00,'S','Parcela',2.00,17.00,2.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If


        'Lotação                       R012

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Report 25 has nine columns, all with alignment 0, and every one except column 2 has a
        ' null title. That leaves width as the main difference between them: 2 + 4 + 30 + 3 + 20 +
        ' 3 + 20 + 2 + 12 = 96.
        glbSQL = glbSQL & " values (25.00,1.00,'S',null,0.00,2.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Column 2 is the only row of report 25 whose title is an empty string instead of null.
        glbSQL = glbSQL & " values (25.00,2.00,'S','',0.00,4.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (25.00,3.00,'S',null,0.00,30.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (25.00,4.00,'S',null,0.00,3.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (25.00,5.00,'S',null,0.00,20.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (25.00,6.00,'S',null,0.00,3.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (25.00,7.00,'S',null,0.00,20.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (25.00,8.00,'S',null,0.00,2.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (25.00,9.00,'S',null,0.00,12.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        '*** R055 - Comparativos entre Grupos de Funcionários

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Report 26 sends '' rather than null for inFormato in all eleven of its rows, unlike the
        ' other reports written here. Titled columns at odd positions alternate with untitled
        ' width-1 columns at positions 2, 4, 6, 8 and 10. The widths total 30 + 1 + 30 + 1 + 8 + 1
        ' + 5 + 1 + 30 + 1 + 12 = 120.
        glbSQL = glbSQL & " values (26.00,1.00,'S','Lotação',0.00,30.00,0.00,'','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (26.00,2.00,'S','',0.00,1.00,0.00,'','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (26.00,3.00,'S','Descrição',0.00,30.00,0.00,'','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (26.00,4.00,'S','',0.00,1.00,0.00,'','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (26.00,5.00,'S','Sigla',0.00,8.00,0.00,'','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (26.00,6.00,'S','',0.00,1.00,0.00,'','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' 'Local' and, further on, 'Funcionários' are the only columns of report 26 that use
        ' alignment 2 for both title and data. Every other column of this report uses 0.
        glbSQL = glbSQL & " values (26.00,7.00,'S','Local',2.00,5.00,2.00,'','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (26.00,8.00,'S','',0.00,1.00,0.00,'','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (26.00,9.00,'S','Descrição',0.00,30.00,0.00,'','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (26.00,10.00,'S','',0.00,1.00,0.00,'','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (26.00,11.00,'S','Funcionários',2.00,12.00,2.00,'','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        '*** R060 - Distribuição das Contratações por Faixa Salarial

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Reports 27 and 28 both begin with a 'Código' column of width 6 whose title alignment is
        ' 0 while its data alignment is 2. This is the only shape in the routine where the two
        ' alignments differ.
        glbSQL = glbSQL & " values (27.00,1.00,'S','Código',0.00,6.00,2.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' This untitled column uses an empty string, not null, and is the widest in report 27. The
        ' three widths total 6 + 34 + 30 = 70.
        glbSQL = glbSQL & " values (27.00,2.00,'S','',0.00,34.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (27.00,3.00,'S','Descrição',0.00,30.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        '*** R068 - Acumulado de Contratações por Mês

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Report 28 repeats report 27's first column but uses widths 5 and 20 for its other two,
        ' for a total of 6 + 5 + 20 = 31.
        glbSQL = glbSQL & " values (28.00,1.00,'S','Código',0.00,6.00,2.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (28.00,2.00,'S','',0.00,5.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (28.00,3.00,'S','Descrição',0.00,20.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ' No Exit Sub follows because this is the final insert. On failure the flag is set and
            ' the routine ends right away either way.
            lofOcorreuErro = True
        End If

    End Sub

End Module
