' Rebuilds the report definition tables by deleting parameter and column rows for the built-in
' report code ranges, then re-inserting them through a fixed sequence of helper subs. Each helper
' builds an INSERT in the shared glbSQL string and runs it against glbDataBaseODBC. On failure the
' helper sets the shared flag lofOcorreuErro and exits. The public entry
' AtualizaParametrosRelatorio checks that flag before every helper call, so the first failure
' stops all later inserts, while rows already written stay in place. The deletes run first so that
' the inserts rebuild these rows rather than add to the ones already there.
Imports SULibrary
Partial Module modATUREL

    '28/02/2007

    Private Sub AtualizaColunasRel27()

        ' Report 230 columns 2 to 13 alternate: each even-numbered column is an untitled spacer
        ' one unit wide, and each odd-numbered column carries a title and its own width.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (230.00,2.00,'S',' ',0.00,1.00,0.00,' ','N')"
        ' The same failure pattern repeats for every insert: set the flag and leave at once. The
        ' remaining columns of reports 230 and 231 are skipped, and the caller then skips every
        ' later helper.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (230.00,3.00,'S','Nome',0.00,23.00,0.00,' ','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (230.00,4.00,'S',' ',0.00,1.00,0.00,' ','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (230.00,5.00,'S','Cargo',0.00,18.00,0.00,' ','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (230.00,6.00,'S',' ',0.00,1.00,0.00,' ','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (230.00,7.00,'S','Data Nasc.',0.00,10.00,0.00,' ','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (230.00,8.00,'S',' ',0.00,1.00,0.00,' ','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' 'Saldo Avos' and the 'Avos ganhos' column two places later share a width of 11, each
        ' followed by a one-wide spacer.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (230.00,9.00,'S','Saldo Avos',0.00,11.00,0.00,' ','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (230.00,10.00,'S',' ',0.00,1.00,0.00,' ','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (230.00,11.00,'S','Avos ganhos',0.00,11.00,0.00,' ','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (230.00,12.00,'S',' ',0.00,1.00,0.00,' ','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' This is the widest column of report 230. Widths for columns 2 to 13 add up to
        ' 1+23+1+18+1+10+1+11+1+11+1+40 = 119.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (230.00,13.00,'S','Observação',0.00,40.00,0.00,' ','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' Report 231 starts here with three columns. Its untitled column 2 is 24 wide, unlike the
        ' one-wide spacers of report 230.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (231.00,1.00,'S','Código',0.00,10.00,0.00,' ','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (231.00,2.00,'S',' ',0.00,24.00,0.00,' ','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (231.00,3.00,'S','Descrição',0.00,30.00,0.00,' ','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Writes a single 80-wide 'Observação' column for report 244, using integer literals instead
    ''' of the decimal form used above. It runs through funExecutaSQLEx rather than supExecutaSQL
    ''' but handles failure the same way.
    ''' </summary>
    Private Sub AtualizaColunasRel28()

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (244, 1, 'S', 'Observação' ,0 , 80 , 0, ' ' ,'N')"
        If Not funExecutaSQLEx(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Entry point for the whole rebuild. The two deletes run without checking lofOcorreuErro, but
    ''' every insert helper is guarded by it. If the flag is already True when this is called, the
    ''' rows are removed and none are put back, so callers need it False beforehand.
    ''' </summary>
    Public Sub AtualizaParametrosRelatorio()

        '14/10/2005

        glbSQL = "Delete * from ParametrosRelatorio " & _
                 "where (cdRelatorio < 5000 or (cdRelatorio >= 9000 and cdRelatorio < 10000))"
        ' Removes parameters for codes below 5000 and for 9000 to 9999. For example, 4999 and 9500
        ' are deleted, while 5000, 8999 and 10000 are kept. Codes outside these ranges survive the
        ' rebuild untouched.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' Columns are cleared over exactly the same code range as parameters, so the two tables
        ' are rebuilt together. Reports 230, 231 and 244 fall below 5000, so their columns are
        ' deleted here and restored by the helpers below.
        glbSQL = "Delete * from ColunasRelatorio " & _
                 "where (cdRelatorio < 5000 or (cdRelatorio >= 9000 and cdRelatorio < 10000))"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        '13/02/2007
        If Not lofOcorreuErro Then AtualizaParametrosRel1()
        ' Parameter helpers run before column helpers. Each call happens only while no earlier
        ' helper has set the flag, so after a failure nothing further is inserted, but nothing
        ' already written is undone.
        If Not lofOcorreuErro Then AtualizaParametrosRel2()
        If Not lofOcorreuErro Then AtualizaParametrosRel3()
        If Not lofOcorreuErro Then AtualizaParametrosRel4()
        If Not lofOcorreuErro Then AtualizaParametrosRel5()
        If Not lofOcorreuErro Then AtualizaParametrosRel6()
        If Not lofOcorreuErro Then AtualizaParametrosRel7()
        If Not lofOcorreuErro Then AtualizaParametrosRel8()
        ' The column helpers follow in numeric order. Each later helper adds rows alongside those
        ' from earlier ones, so reordering them changes only which inserts are lost if one of them
        ' fails.
        If Not lofOcorreuErro Then AtualizaColunasRel1()
        If Not lofOcorreuErro Then AtualizaColunasRel2()
        If Not lofOcorreuErro Then AtualizaColunasRel3()
        If Not lofOcorreuErro Then AtualizaColunasRel4()
        If Not lofOcorreuErro Then AtualizaColunasRel5()
        If Not lofOcorreuErro Then AtualizaColunasRel6()
        If Not lofOcorreuErro Then AtualizaColunasRel7()
        If Not lofOcorreuErro Then AtualizaColunasRel8()
        If Not lofOcorreuErro Then AtualizaColunasRel9()
        If Not lofOcorreuErro Then AtualizaColunasRel10()
        If Not lofOcorreuErro Then AtualizaColunasRel11()
        If Not lofOcorreuErro Then AtualizaColunasRel12()
        If Not lofOcorreuErro Then AtualizaColunasRel13()
        If Not lofOcorreuErro Then AtualizaColunasRel14()
        If Not lofOcorreuErro Then AtualizaColunasRel15()
        If Not lofOcorreuErro Then AtualizaColunasRel16()
        If Not lofOcorreuErro Then AtualizaColunasRel17()
        If Not lofOcorreuErro Then AtualizaColunasRel18()
        If Not lofOcorreuErro Then AtualizaColunasRel19()
        If Not lofOcorreuErro Then AtualizaColunasRel20()
        If Not lofOcorreuErro Then AtualizaColunasRel21()
        If Not lofOcorreuErro Then AtualizaColunasRel22()
        If Not lofOcorreuErro Then AtualizaColunasRel23()
        If Not lofOcorreuErro Then AtualizaColunasRel24()
        If Not lofOcorreuErro Then AtualizaColunasRel25()
        If Not lofOcorreuErro Then AtualizaColunasRel26()
        If Not lofOcorreuErro Then AtualizaColunasRel27()
        ' Report 244's column comes last, so a failure here leaves every other rebuilt row in
        ' place and affects only this one insert.
        If Not lofOcorreuErro Then AtualizaColunasRel28()

    End Sub

End Module
