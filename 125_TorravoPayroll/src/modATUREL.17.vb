' Seeds the report-column catalogue by inserting one ColunasRelatorio row per column for reports
' 46, 47, 48, 49, 51 and 52, each row giving visibility, title, title alignment, width, data
' alignment, format and the inTraduzValores flag. Every row is built in the shared glbSQL string
' and run through supExecutaSQL against glbDataBaseODBC, strictly in the order written. The first
' failed statement sets lofOcorreuErro and ends the routine, so a caller must read that flag to
' know whether the catalogue is complete. No row is deleted or checked for existence first, so
' running it twice inserts every row again.
Imports SULibrary

Partial Module modATUREL
    ''' <summary>
    ''' Runs a fixed list of INSERT statements with no parameters and no loop. Each statement is a
    ''' two-step build of glbSQL: an assignment with = that discards the previous statement, then an
    ''' append of the VALUES clause. Inserts go one at a time with no transaction shown, so rows
    ''' written before a failure stay in the table.
    ''' </summary>
    Private Sub AtualizaColunasRel9()
        '********************************************************************************
        'Rel. 046 - Rateio (é interno)
        '********************************************************************************
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Report 46 gets only columns 17, 18 and 19 here; nrColuna is written as 17.00, 18.00 and
        ' 19.00, and the database converts these decimal literals to the column's type. Title and
        ' format are empty strings '' rather than null, unlike most later reports.
        glbSQL = glbSQL & " values (46.00,17.00,'S','',0.00,1.00,0.00,'','N')"
        ' A False result from supExecutaSQL is the only failure signal this routine checks, and
        ' the same three-line check follows every insert below.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ' The flag is only ever set to True in this routine and never cleared, so a caller
            ' that reuses it across several routines keeps an earlier error visible.
            lofOcorreuErro = True
            ' Leaving here skips every later row, including the rest of this report, so a failure
            ' at column 18 leaves report 46 with only column 17 from this routine.
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (46.00,18.00,'S','',0.00,1.00,0.00,'','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Column widths for report 46 here are 1, 1 and 5, a total tmColuna of 7 across the three
        ' rows.
        glbSQL = glbSQL & " values (46.00,19.00,'S','',0.00,5.00,0.00,'','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        '********************************************************************************
        'Rel. 047 - %Lotação (é interno)
        '********************************************************************************
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Report 47 numbers its columns from 1 and uses null for inFormato instead of the '' used
        ' for report 46; both are stored as given.
        glbSQL = glbSQL & " values (47.00,1.00,'S','Lotação',0.00,15.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (47.00,2.00,'S','',0.00,2.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' The title 'Nome  ' keeps its two trailing spaces, because the literal goes into the SQL
        ' unchanged.
        glbSQL = glbSQL & " values (47.00,3.00,'S','Nome  ',0.00,30.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Untitled columns in this report use null for dsTituloColuna, while report 46 uses '';
        ' code reading titles meets both forms.
        glbSQL = glbSQL & " values (47.00,4.00,'S',null,0.00,2.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Percentual is the only report 47 column with data alignment 1; the five widths
        ' 15+2+30+2+10 add up to 59.
        glbSQL = glbSQL & " values (47.00,5.00,'S','Percentual',0.00,10.00,1.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        '********************************************************************************
        'Rel. 048 - Arq Erros Rateio
        '********************************************************************************
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' One heading spans matriculation and name: the literal 'Matr/Contr    Nome' keeps its
        ' inner run of spaces and sits over a 30-wide column.
        glbSQL = glbSQL & " values (48.00,1.00,'S','Matr/Contr    Nome',0.00,30.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Untitled width-1 columns alternate with titled ones in report 48 (columns 2 and 4).
        glbSQL = glbSQL & " values (48.00,2.00,'S',null,0.00,1.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (48.00,3.00,'S','Lotação',0.00,30.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (48.00,4.00,'S',null,0.00,1.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Mensagem is the widest column in this routine at 67; report 48 widths 30+1+30+1+67 add
        ' up to 129.
        glbSQL = glbSQL & " values (48.00,5.00,'S','Mensagem',0.00,67.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        '********************************************************************************
        'Rel. 049 - Rateio Consignado (é com tipo de rateio 'Consignado' - cttipor = 2
        '********************************************************************************
        'colunas do grupo
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Report 49 has 13 columns. Titled columns (odd numbers 1 to 13) alternate with untitled
        ' narrow ones, except column 6, which has width 1 where the other spacers have 2.
        glbSQL = glbSQL & " values (49.00,1.00,'S','Matr/Contr',0.00,11.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (49.00,2.00,'S',null,0.00,2.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' From here on, report 49 rows mostly carry '0' in inTraduzValores while rows such as
        ' columns 1, 2, 6 and 11 carry 'N'; each literal is stored exactly as written.
        glbSQL = glbSQL & " values (49.00,3.00,'S','Nome',0.00,30.00,0.00,null,'0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (49.00,4.00,'S',null,0.00,2.00,0.00,null,'0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Data has title alignment 1 and data alignment 2, the only title alignment of 1 in this
        ' routine.
        glbSQL = glbSQL & " values (49.00,5.00,'S','Data',1.00,7.00,2.00,null,'0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (49.00,6.00,'S',null,0.00,1.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Calc. keeps the default title alignment 0 but uses data alignment 2, like Data above it.
        glbSQL = glbSQL & " values (49.00,7.00,'S','Calc.',0.00,5.00,2.00,null,'0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (49.00,8.00,'S',null,0.00,2.00,0.00,null,'0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Retif. uses data alignment 1 with width 6.
        glbSQL = glbSQL & " values (49.00,9.00,'S','Retif.',0.00,6.00,1.00,null,'0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (49.00,10.00,'S',null,0.00,2.00,0.00,null,'0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Compl. and Valor below both use alignment 2 for title and data.
        glbSQL = glbSQL & " values (49.00,11.00,'S','Compl.',2.00,9.00,2.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (49.00,12.00,'S',null,0.00,2.00,0.00,null,'0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Valor closes report 49; the 13 widths 11+2+30+2+7+1+5+2+6+2+9+2+12 add up to 91.
        glbSQL = glbSQL & " values (49.00,13.00,'S','Valor',2.00,12.00,2.00,null,'0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        '********************************************************************************
        'Rel. 051 - Retorno Consignado (é com tipo de rateio 'Consignado' - cttipor = 2
        '********************************************************************************
        'colunas do grupo
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Every report 51 column has a null title, so this report shows no headings from this
        ' table. Its 11 columns still carry widths and alignments.
        glbSQL = glbSQL & " values (51.00,1.00,'S',null,0.00,30.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (51.00,2.00,'S',null,0.00,1.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (51.00,3.00,'S',null,0.00,17.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Even-numbered report 51 columns up to 6 have width 1 and inTraduzValores '0'; the wider
        ' odd columns use 'N'.
        glbSQL = glbSQL & " values (51.00,4.00,'S',null,0.00,1.00,0.00,null,'0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (51.00,5.00,'S',null,0.00,17.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (51.00,6.00,'S',null,0.00,1.00,0.00,null,'0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Columns 7, 9 and 11 of report 51 use data alignment 2; only column 11 also uses title
        ' alignment 2.
        glbSQL = glbSQL & " values (51.00,7.00,'S',null,0.00,12.00,2.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (51.00,8.00,'S',null,0.00,5.00,0.00,null,'0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (51.00,9.00,'S',null,0.00,4.00,2.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (51.00,10.00,'S',null,0.00,5.00,0.00,null,'0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Last report 51 column; widths 30+1+17+1+17+1+12+5+4+5+12 add up to 105.
        glbSQL = glbSQL & " values (51.00,11.00,'S',null,2.00,12.00,2.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        '********************************************************************************
        'Rel. 052 - Hora da Transferência (é interno)
        '********************************************************************************
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Report 52 goes back to '' for title and format, and both of its rows use '0' for
        ' inTraduzValores; widths 22+1 add up to 23.
        glbSQL = glbSQL & " values (52.00,1.00,'S','',0.00,22.00,2.00,'','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (52.00,2.00,'S','',0.00,1.00,0.00,'','0')"
        ' This is the final check. Reaching End Sub means every insert returned True and
        ' lofOcorreuErro was not touched by this routine.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
    End Sub
End Module
