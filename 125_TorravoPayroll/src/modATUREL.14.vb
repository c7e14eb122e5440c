' Seeds report column definitions by inserting fixed rows into the ColunasRelatorio table, one row
' per (cdRelatorio, nrColuna) pair, for reports 32 through 40. AtualizaColunasRel6 builds each
' INSERT in the shared glbSQL string and passes it to supExecutaSQL together with glbDataBaseODBC.
' A False result counts as failure. On the first failure it sets the shared lofOcorreuErro flag
' and returns at once, so the statements run strictly in the order written and a caller must check
' lofOcorreuErro afterwards. Nothing here undoes rows already sent before a failure, so a rerun
' would send those rows again.
Imports SULibrary

Partial Module modATUREL

    ''' <summary>
    ''' Private, so it can be called only from inside modATUREL. It returns nothing; lofOcorreuErro
    ''' is the only signal of failure. This routine only ever sets that flag to True and never
    ''' clears it, so a caller that wants a fresh result has to reset it before calling.
    ''' </summary>
    Private Sub AtualizaColunasRel6()

        ' Every statement names all nine columns explicitly, so the values clauses below are
        ' positional: cdRelatorio, nrColuna, inColunaVisivel, dsTituloColuna, inAlinhamentoTitulo,
        ' tmColuna, inAlinhamentoDados, inFormato, inTraduzValores. Adding or reordering a column
        ' means editing this list and every values clause together.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Values are SQL literals concatenated into the string; the leading space in " values"
        ' keeps the keyword apart from the closing parenthesis above. Numbers are written with a
        ' .00 fraction, for example 32.00 and 3.00 for report 32, column 3. Across every row here,
        ' inColunaVisivel is 'S', inAlinhamentoTitulo is 0.00 and inFormato is NULL.
        glbSQL = glbSQL & " values (32.00,3.00,'S','Descrição',0.00,20.00,0.00,null,'N')"
        ' glbSQL is overwritten before each call, so only the statement just built is executed.
        ' The other two arguments, 0 and glbDataBaseODBC, are the same for every call in this
        ' routine.
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ' Recording the error and leaving immediately means later rows are never attempted.
            ' For example, if this first insert fails, none of the remaining rows for reports 32
            ' to 40 is sent.
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' The title here is an empty string literal '', whereas other rows pass an unquoted null.
        ' SQL stores these as different values, an empty string versus NULL, so keep the form each
        ' row uses when editing. The data alignment field takes 0.00, 1.00 or 2.00 across this
        ' routine.
        glbSQL = glbSQL & " values (32.00,4.00,'S','',0.00,5.00,1.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' The title includes a trailing space inside the quotes, and that space is sent as part of
        ' the value. The three tmColuna values for report 32 in this routine add to 20 + 5 + 60 =
        ' 85.
        glbSQL = glbSQL & " values (32.00,5.00,'S','Composição da Base ',0.00,60.00,0.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' Report 33 is the longest block, with eleven columns numbered 1 to 11 without gaps. Its
        ' tmColuna values add to 30+9+5+9+7+9+5+1+5+9+5 = 94.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (33.00,1.00,'S','Código/Descrição',0.00,30.00,0.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (33.00,2.00,'S','',0.00,9.00,0.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (33.00,3.00,'S','Turno',0.00,5.00,2.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Here and at columns 6 and 10 of report 33, a NULL title with tmColuna 9.00 and data
        ' alignment 0.00 sits between titled columns that use data alignment 2.00.
        glbSQL = glbSQL & " values (33.00,4.00,'S',null,0.00,9.00,0.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (33.00,5.00,'S','Entrada',0.00,7.00,2.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (33.00,6.00,'S',null,0.00,9.00,0.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' The titles of columns 7, 8 and 9 (' Inte', 'r', 'valo') are stored exactly as written,
        ' including the leading space in the first; no trimming or joining happens here.
        glbSQL = glbSQL & " values (33.00,7.00,'S',' Inte',0.00,5.00,2.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (33.00,8.00,'S','r',0.00,1.00,0.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (33.00,9.00,'S','valo',0.00,5.00,2.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (33.00,10.00,'S',null,0.00,9.00,0.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (33.00,11.00,'S','Saída',0.00,5.00,2.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Report 34 has three columns, and every one passes NULL as its title. Its tmColuna values
        ' add to 10 + 2 + 15 = 27.
        glbSQL = glbSQL & " values (34.00,1.00,'S',null,0.00,10.00,0.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (34.00,2.00,'S',null,0.00,2.00,0.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (34.00,3.00,'S',null,0.00,15.00,2.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' In report 35, titled columns 1, 3 and 5 are separated by column 2, with an empty title,
        ' and column 4, with a NULL title; both untitled columns have tmColuna 9.00. The widths
        ' add to 6+9+7+9+7 = 38.
        glbSQL = glbSQL & " values (35.00,1.00,'S','Código',0.00,6.00,2.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (35.00,2.00,'S','',0.00,9.00,0.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (35.00,3.00,'S','Mensal',0.00,7.00,2.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (35.00,4.00,'S',null,0.00,9.00,0.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (35.00,5.00,'S','Semanal',0.00,7.00,2.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' In report 36, tmColuna adds to 18 + 14 + 14 = 46. Titles such as 'Percentual (%)' need
        ' no escaping inside the single quotes because they contain no quote character. A title
        ' containing an apostrophe would break this concatenated statement unless the apostrophe
        ' were doubled.
        glbSQL = glbSQL & " values (36.00,1.00,'S','Faixa Salarial Ate',0.00,18.00,2.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (36.00,2.00,'S','',0.00,14.00,0.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (36.00,3.00,'S','Percentual (%)',0.00,14.00,2.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Report 37 places a 2.00-wide column with an empty title between two 40.00-wide titled
        ' columns, for 40 + 2 + 40 = 82.
        glbSQL = glbSQL & " values (37.00,1.00,'S','Lotação',0.00,40.00,0.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (37.00,2.00,'S','',0.00,2.00,0.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (37.00,3.00,'S','Empresa',0.00,40.00,0.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Of the reports here, only report 38 uses data alignment 1.00 for its column 1. Its
        ' tmColuna values add to 6 + 24 + 30 = 60.
        glbSQL = glbSQL & " values (38.00,1.00,'S','Código',0.00,6.00,1.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (38.00,2.00,'S','',0.00,24.00,0.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (38.00,3.00,'S','Descrição',0.00,30.00,0.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Report 39 has seven columns: titled columns 1, 3, 5 and 7 are separated by 1.00-wide
        ' columns 2, 4 and 6. Its tmColuna values add to 35+1+30+1+35+1+20 = 123.
        glbSQL = glbSQL & " values (39.00,1.00,'S','Lotação',0.00,35.00,0.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' This row and column 6 below are the only ones that pass '0' rather than 'N' for
        ' inTraduzValores; the value is sent exactly as written.
        glbSQL = glbSQL & " values (39.00,2.00,'S','',0.00,1.00,0.00,null,'0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (39.00,3.00,'S','Empresa',0.00,30.00,0.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (39.00,4.00,'S',null,0.00,1.00,0.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (39.00,5.00,'S','Linha',0.00,35.00,0.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' This is the second row with inTraduzValores '0'. It has a NULL title while column 2 has
        ' an empty string, so columns 2 and 6 differ in their title value even though both have
        ' tmColuna 1.00.
        glbSQL = glbSQL & " values (39.00,6.00,'S',null,0.00,1.00,0.00,null,'0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (39.00,7.00,'S','Meio',0.00,20.00,0.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Report 40 gets a single column here, titled 'data' with tmColuna 7.00. Because this is
        ' the last statement, reaching its end without failure means no call in the routine
        ' returned False.
        glbSQL = glbSQL & " values (40.00,1.00,'S','data',0.00,7.00,0.00,null,'N')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            lofOcorreuErro = True
            ' On this last failure the early exit skips nothing further, since End Sub follows. It
            ' matters only if rows are added after this block.
            Exit Sub
        End If

    End Sub


End Module
