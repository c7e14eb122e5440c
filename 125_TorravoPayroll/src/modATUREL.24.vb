' Writes column layouts for report codes 86, 89, 91, 95 and 97 into the ColunasRelatorio table,
' one INSERT per column. Each statement is built in the shared glbSQL string and passed to
' supExecutaSQL with the glbDataBaseODBC connection. Its Boolean result decides whether the method
' goes on. The first failure sets lofOcorreuErro to True and leaves at once, so the statements run
' strictly in the order shown. Nothing in this method undoes the inserts that ran before the
' failure, and a caller reads lofOcorreuErro afterwards to learn whether the whole set was
' written.
Imports SULibrary

Partial Module modATUREL

#Region "Atualiza relatórios"

    ''' <summary>
    ''' Inserts a fixed list of rows, with no parameters and no reads. Each block builds the
    ''' nine-value row in glbSQL, then runs it. Nothing checks whether a row with the same
    ''' cdRelatorio and nrColuna already exists, so calling the method twice issues every insert
    ''' again, and the outcome then depends on the table's own constraints. lofOcorreuErro is only
    ''' ever set to True here, never cleared, so a caller that reuses the flag must reset it before
    ''' the call.
    ''' </summary>
    Private Sub AtualizaColunasRel16()
        'Relatório Férias
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' The column list is the same in every block, so each values tuple must keep the same nine
        ' positions in order: cdRelatorio, nrColuna, inColunaVisivel, dsTituloColuna,
        ' inAlinhamentoTitulo, tmColuna, inAlinhamentoDados, inFormato and inTraduzValores.
        ' Numbers are written as decimal literals such as 86.00 and 12.00, and every row in this
        ' method stores 'S' and 'N' in the two flag positions.
        glbSQL = glbSQL & " values (86.00,12.00,'S','',0.00,1.00,0.00,'','N')"

        ' A False result from supExecutaSQL is treated as failure, and the flag plus Exit Sub is
        ' what stops the later inserts. For example, if report 89 column 5 fails, report 86
        ' columns 12 to 19 and report 89 columns 1 to 4 are already written, while everything from
        ' report 89 column 6 onward is never sent.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' For report 86 this method adds only nrColuna 12 through 19. Titled columns alternate
        ' with untitled width-1 entries whose title is an empty string. Across columns 12 to 19
        ' the widths add up to 1+10+1+11+1+10+1+8 = 43.
        glbSQL = glbSQL & " values (86.00,13.00,'S','Data Venc.',0.00,10.00,0.00,'','N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (86.00,14.00,'S','',0.00,1.00,0.00,'','N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (86.00,15.00,'S','Data Inic.',0.00,11.00,0.00,'','N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (86.00,16.00,'S','',0.00,1.00,0.00,'','N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (86.00,17.00,'S','Data Fim',0.00,10.00,0.00,'','N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (86.00,18.00,'S','',0.00,1.00,0.00,'','N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Nr. Dias is the only report 86 column here with inAlinhamentoDados 1.00 rather than
        ' 0.00, and it is the last report 86 row this method writes.
        glbSQL = glbSQL & " values (86.00,19.00,'S','Nr. Dias',0.00,8.00,1.00,'','N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Report 89 switches to null for inFormato, where the report 86 rows stored an empty
        ' string, so the table holds both forms for these rows. Its columns 1 to 13 have widths
        ' 5+5+30+3+8+3+8+3+11+3+8+3+6 = 96.
        glbSQL = glbSQL & " values (89.00,1.00,'S','Verba',0.00,5.00,2.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Column 2 of report 89 has an empty-string title, while its other untitled columns (4, 6,
        ' 8, 10 and 12) use null, so empty and null titles both occur within one report.
        glbSQL = glbSQL & " values (89.00,2.00,'S','',0.00,5.00,0.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (89.00,3.00,'S','Descrição',0.00,30.00,0.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' From column 4 on, report 89 alternates null-titled width-3 entries with titled columns.
        ' The titled ones from column 5 onward set both inAlinhamentoTitulo and inAlinhamentoDados
        ' to 1.00, unlike columns 1 to 3.
        glbSQL = glbSQL & " values (89.00,4.00,'S',null,0.00,3.00,0.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (89.00,5.00,'S','Admissão',1.00,8.00,1.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (89.00,6.00,'S',null,0.00,3.00,0.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (89.00,7.00,'S','Demissão',1.00,8.00,1.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (89.00,8.00,'S',null,0.00,3.00,0.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (89.00,9.00,'S','Afastamento',1.00,11.00,1.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (89.00,10.00,'S',null,0.00,3.00,0.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (89.00,11.00,'S','Ausência',1.00,8.00,1.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (89.00,12.00,'S',null,0.00,3.00,0.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Column 13 ends report 89 on a titled column, with no untitled entry after it.
        glbSQL = glbSQL & " values (89.00,13.00,'S','Férias',1.00,6.00,1.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Report 91 gets only columns 1 to 3. Apart from cdRelatorio, their values repeat report
        ' 89's first three rows exactly: Verba at width 5 with inAlinhamentoDados 2.00, an
        ' empty-titled width-5 entry, and Descrição at width 30.
        glbSQL = glbSQL & " values (91.00,1.00,'S','Verba',0.00,5.00,2.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (91.00,2.00,'S','',0.00,5.00,0.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (91.00,3.00,'S','Descrição',0.00,30.00,0.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        'Regime de Trabalho
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Report 95 follows the same alternation, with null-titled width-2 entries at columns 4
        ' and 6, but column 2 uses an empty string instead. Widths sum to 6+2+20+2+30+2+30 = 92.
        ' Código, like Verba, is a column with inAlinhamentoDados 2.00.
        glbSQL = glbSQL & " values (95.00,1.00,'S','Código',0.00,6.00,2.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (95.00,2.00,'S','',0.00,2.00,0.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (95.00,3.00,'S','Descrição',0.00,20.00,0.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (95.00,4.00,'S',null,0.00,2.00,0.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Columns 5 and 7 of report 95 carry the longest titles in the method. Apart from
        ' Descrição in reports 89 and 91, they are the only columns given width 30.
        glbSQL = glbSQL & " values (95.00,5.00,'S','Verba Média Período Horas',0.00,30.00,0.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (95.00,6.00,'S',null,0.00,2.00,0.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (95.00,7.00,'S','Verba Média Período Valor',0.00,30.00,0.00,null,'N')"

        ' This is the last report 95 row, and a failure here still leaves all of report 97
        ' unwritten.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        'Relatório Admitidos e demitidos
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' In report 97, titled columns 1, 3, 5 and 7 are each followed by a null-titled width-1
        ' entry, for a total width of 11+1+23+1+18+1+10+1 = 66.
        glbSQL = glbSQL & " values (97.00,1.00,'S','Matr/Contr',0.00,11.00,0.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Report 97 uses null rather than an empty string for every untitled entry, unlike the
        ' width-1 entries of report 86.
        glbSQL = glbSQL & " values (97.00,2.00,'S',null,0.00,1.00,0.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (97.00,3.00,'S','Nome',0.00,23.00,0.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (97.00,4.00,'S',null,0.00,1.00,0.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (97.00,5.00,'S','Cargo',0.00,18.00,0.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (97.00,6.00,'S',null,0.00,1.00,0.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (97.00,7.00,'S','Data Admis',0.00,10.00,0.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Column 8 is the last insert. Reaching End Sub means every statement returned True, and
        ' lofOcorreuErro was left untouched by this call.
        glbSQL = glbSQL & " values (97.00,8.00,'S',null,0.00,1.00,0.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

    End Sub

#End Region


End Module
