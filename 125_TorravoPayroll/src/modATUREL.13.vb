' Seeds the ColunasRelatorio table with the column layouts of reports 28 through 32, one INSERT
' per column. Each statement is built in the shared glbSQL string and run through supExecutaSQL
' against glbDataBaseODBC. A False result sets the module-wide lofOcorreuErro flag and ends the
' routine, so rows after the failing one are never sent, and nothing here undoes the rows already
' inserted. The Sub returns nothing, so lofOcorreuErro is the only failure signal it leaves
' behind. Rows go out in report order and, within a report, in ascending nrColuna.
Imports System.Data.SqlClient

Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSULIB
imports SULibrary.modSUSTR
imports SULibrary.modSUGER
imports SULibrary.modSUSQL
imports SULibrary.modSULOG

Imports GP.Comum.modCOMFUN

Partial Module modATUREL


#Region "Carga das Configurações do Sistema"


    ''' <summary>
    ''' Writes columns 4 to 7 of report 28, every column of reports 29, 30 and 31, and columns 1 and
    ''' 2 of report 32. Each row supplies all nine listed fields explicitly, so no field depends on
    ''' a table default. Number literals such as 28.00 are sent as SQL decimals, and the database
    ''' converts them to the column types. No existence check comes before any INSERT, so whether a
    ''' second run duplicates rows or fails depends on the keys ColunasRelatorio declares.
    ''' </summary>
    Private Sub AtualizaColunasRel5()

        ''--Relatório de Mudança de Vencimento
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Report 28 starts at nrColuna 4. Its four rows give tmColuna 5, 6, 5 and 17, a total of
        ' 33.
        glbSQL = glbSQL & " values (28.00,4.00,'S',null,0.00,5.00,0.00,null,'N')"
        ' The second argument is 0 in every call in this routine. The Boolean result alone decides
        ' whether the next INSERT is attempted.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ' The flag is set before leaving because the Sub has no return value. Code outside it
            ' can only learn that the load stopped partway by reading lofOcorreuErro.
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Columns 5 and 7 carry titles, while columns 4 and 6 pass null in dsTituloColuna. Report
        ' 28's layout therefore alternates between untitled and titled columns.
        glbSQL = glbSQL & " values (28.00,5.00,'S','Verba',0.00,6.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (28.00,6.00,'S',null,0.00,5.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' At tmColuna 17, 'Tipo Valor' is the widest column of report 28.
        glbSQL = glbSQL & " values (28.00,7.00,'S','Tipo Valor',0.00,17.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        '--Verbas  
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Report 29 uses inAlinhamentoDados 2 on column 1 and 0 on columns 2 to 4. Its widths are
        ' 8, 24, 30, 3 and 8, a total of 73.
        glbSQL = glbSQL & " values (29.00,1.00,'S','Código',0.00,8.00,2.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' The title here is an empty string, whereas report 28's untitled columns pass null. SQL
        ' Server stores '' and null as distinct values, so code reading dsTituloColuna meets both
        ' forms.
        glbSQL = glbSQL & " values (29.00,2.00,'S','',0.00,24.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (29.00,3.00,'S','Descrição',0.00,30.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' The only null-titled column of report 29, at tmColuna 3.
        glbSQL = glbSQL & " values (29.00,4.00,'S',null,0.00,3.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' The last row of report 29. It is the only row in this routine with inAlinhamentoDados 1.
        glbSQL = glbSQL & " values (29.00,5.00,'S','Natureza',0.00,8.00,1.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        '--Grupos
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Report 30 is the only report in this routine whose rows write '' into inFormato. Every
        ' other report passes null there.
        glbSQL = glbSQL & " values (30.00,1.00,'S','Grupo',0.00,6.00,2.00,'','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' From here report 30 alternates columns. Each even nrColuna from 2 to 14 has an empty
        ' title and tmColuna 1, and these sit between titled odd-numbered columns 1 to 15.
        glbSQL = glbSQL & " values (30.00,2.00,'S','',0.00,1.00,0.00,'','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' inTraduzValores is '0' on this row and on column 7. Every other row in the routine
        ' passes 'N'.
        glbSQL = glbSQL & " values (30.00,3.00,'S','Descrição Grupo',0.00,20.00,0.00,'','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (30.00,4.00,'S','',0.00,1.00,0.00,'','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Column 5 repeats column 1's settings, tmColuna 6 with data alignment 2, and differs only
        ' in its title 'Código'.
        glbSQL = glbSQL & " values (30.00,5.00,'S','Código',0.00,6.00,2.00,'','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (30.00,6.00,'S','',0.00,1.00,0.00,'','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' At tmColuna 30, this is the widest column of report 30. It also carries the second '0'
        ' in inTraduzValores.
        glbSQL = glbSQL & " values (30.00,7.00,'S','Descrição',0.00,30.00,0.00,'','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (30.00,8.00,'S','',0.00,1.00,0.00,'','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' 'CBO' has tmColuna 7, the same width as the closing 'Vagas' column.
        glbSQL = glbSQL & " values (30.00,9.00,'S','CBO',0.00,7.00,0.00,'','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (30.00,10.00,'S','',0.00,1.00,0.00,'','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' At tmColuna 15, 'Número Lei' is the second widest column of report 30 after column 7.
        glbSQL = glbSQL & " values (30.00,11.00,'S','Número Lei',0.00,15.00,0.00,'','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (30.00,12.00,'S','',0.00,1.00,0.00,'','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' 'Data Lei' at tmColuna 10 is followed by one more width-1 untitled column before the
        ' last titled one.
        glbSQL = glbSQL & " values (30.00,13.00,'S','Data Lei',0.00,10.00,0.00,'','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (30.00,14.00,'S','',0.00,1.00,0.00,'','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' The last row of report 30, and the first row in this routine with inAlinhamentoTitulo 2.
        ' Summing tmColuna over its fifteen columns gives 6+1+20+1+6+1+30+1+7+1+15+1+10+1+7 = 108.
        glbSQL = glbSQL & " values (30.00,15.00,'S','Vagas',2.00,7.00,2.00,'','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        '--Resumo da Formula
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Report 31 pairs its two alignment fields. Columns 1, 5, 11 and 13 carry 2 in both
        ' inAlinhamentoTitulo and inAlinhamentoDados, and every other column has 0 in both.
        glbSQL = glbSQL & " values (31.00,1.00,'S','Cód.',2.00,4.00,2.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' This untitled column passes ''. Untitled columns 4, 6, 8, 10 and 12 of the same report
        ' pass null instead.
        glbSQL = glbSQL & " values (31.00,2.00,'S','',0.00,1.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' At tmColuna 25 this is the widest column of report 31. Its thirteen widths total
        ' 4+1+25+1+5+2+9+2+6+1+7+1+4 = 68.
        glbSQL = glbSQL & " values (31.00,3.00,'S','Desc.Abrev',0.00,25.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (31.00,4.00,'S',null,0.00,1.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (31.00,5.00,'S','Tipo',2.00,5.00,2.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Columns 6 and 8 are report 31's only width-2 columns, and both have a null title. The
        ' other untitled columns use width 1.
        glbSQL = glbSQL & " values (31.00,6.00,'S',null,0.00,2.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (31.00,7.00,'S','Categoria',0.00,9.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (31.00,8.00,'S',null,0.00,2.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (31.00,9.00,'S','Refer.',0.00,6.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (31.00,10.00,'S',null,0.00,1.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' 'Fórmula' follows the paired alignment pattern with 2 for both title and data. Its
        ' tmColuna is 7.
        glbSQL = glbSQL & " values (31.00,11.00,'S','Fórmula',2.00,7.00,2.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (31.00,12.00,'S',null,0.00,1.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Column 13 closes report 31. It mirrors column 1, with alignment 2 in both fields and
        ' tmColuna 4.
        glbSQL = glbSQL & " values (31.00,13.00,'S','Seq.',2.00,4.00,2.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Report 32 begins here without a heading comment. Only two columns are written, and they
        ' match report 30's first two in tmColuna and alignment: a width-6 column with data
        ' alignment 2, then an untitled width-1 column. Unlike report 30, they pass null in
        ' inFormato.
        glbSQL = glbSQL & " values (32.00,1.00,'S','Código',0.00,6.00,2.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (32.00,2.00,'S','',0.00,1.00,0.00,null,'N')"
        ' On this last INSERT the flag is set without an Exit Sub. Because End Sub follows
        ' immediately, the outcome is the same as in the earlier blocks: lofOcorreuErro is True
        ' and no further statement runs.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
        End If

    End Sub


#End Region


End Module
