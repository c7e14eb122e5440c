' Seeds the ColunasRelatorio table with the column layouts of reports 40, 41, 42 and 43 by running
' one literal INSERT per column in a fixed order. Each statement is built in the shared glbSQL
' string and passed to supExecutaSQL together with glbDataBaseODBC. The first failing insert sets
' the shared lofOcorreuErro flag and abandons the rest of the routine. Rows already inserted stay
' in place, so a caller must check the flag after the call and must expect partial data.
Imports SULibrary

Partial Module modATUREL


    ''' <summary>
    ''' Private to modATUREL, so only code in this module's partial files can call it. It takes no
    ''' parameters and returns nothing: all of its input is literal, and success or failure is
    ''' reported only through lofOcorreuErro. Every row it writes has inColunaVisivel 'S', inFormato
    ''' null and inTraduzValores 'N'. Only titles, widths, alignments and the report and column
    ''' numbers vary. Running it twice inserts every row again, because nothing checks whether a
    ''' column already exists.
    ''' </summary>
    Private Sub AtualizaColunasRel7()

        ' glbSQL is a shared global that is reassigned before each statement. The column list and
        ' the nine values must stay in the same order, since each VALUES tuple is matched to it by
        ' position.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Numeric fields are written as decimal literals such as 40.00 and 2.00. The database
        ' converts them to the column types, so 40.00 is stored as report 40.
        glbSQL += " values (40.00,2.00,'S',null,0.00,1.00,0.00,null,'N')"
        ' Each statement runs on its own with no enclosing transaction in this routine. A failure
        ' here leaves the rows from earlier statements committed or pending as the connection
        ' decides.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ' The flag is set but never cleared here. A True left over from an earlier step stays
            ' True even if every insert in this routine succeeds.
            lofOcorreuErro = True
            ' Exit Sub stops all remaining inserts for every report, not just the current one.
            ' After an error, report 40 can be left with only some of its columns.
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' In report 40 the titled columns sit at odd numbers. Each one is followed by an untitled
        ' column of width 1, e.g. column 3 (width 30) is followed by column 4 (width 1).
        glbSQL += " values (40.00,3.00,'S','Lotação',0.00,30.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' This row stores an empty string title, while the other untitled rows store null. Code
        ' that reads dsTituloColuna may have to handle both forms.
        glbSQL += " values (40.00,4.00,'S','',0.00,1.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (40.00,5.00,'S','Empresa',0.00,20.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (40.00,6.00,'S',null,0.00,1.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (40.00,7.00,'S','Linha',0.00,20.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (40.00,8.00,'S',null,0.00,1.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Columns holding periods or dates use data alignment 1, unlike the text columns, which
        ' use 0.
        glbSQL += " values (40.00,9.00,'S','Período',0.00,7.00,1.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (40.00,10.00,'S',null,0.00,1.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Report 40 widths add up as 1+30+1+20+1+20+1+7+1+10+1+10+1+11 = 115 across columns 2 to
        ' 15.
        glbSQL += " values (40.00,11.00,'S','Dt. Inicio',0.00,10.00,1.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (40.00,12.00,'S',null,0.00,1.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (40.00,13.00,'S','Dt. Fim',0.00,10.00,1.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (40.00,14.00,'S',null,0.00,1.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' This is the only column of report 40 with title alignment 2 and data alignment 2. It is
        ' also the last column inserted for report 40 before the routine moves on to report 41.
        glbSQL += " values (40.00,15.00,'S','Tarifa',2.00,11.00,2.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If


        '----- Tipo Movimento Período

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Report 41 starts at column 1, with a titled column of width 7 and data alignment 1.
        glbSQL += " values (41.00,1.00,'S','Data',0.00,7.00,1.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' The untitled separator columns of report 41 are width 2, not the width 1 used by the
        ' other reports in this routine.
        glbSQL += " values (41.00,2.00,'S',null,0.00,2.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (41.00,3.00,'S','Período',0.00,7.00,1.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (41.00,4.00,'S',null,0.00,2.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Report 41 widths total 7+2+7+2+15+2+15 = 50 over columns 1 to 7. The two 15-wide columns
        ' hold the start and end periods.
        glbSQL += " values (41.00,5.00,'S','Período Inicial',0.00,15.00,1.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (41.00,6.00,'S',null,0.00,2.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (41.00,7.00,'S','Período Final',0.00,15.00,1.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Report 42 follows with no separating comment. Its first column uses title alignment 2
        ' and data alignment 2, the same as the 'Tarifa' column of report 40.
        glbSQL += " values (42.00,1.00,'S','Matr/Contr',2.00,11.00,2.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (42.00,2.00,'S',null,0.00,1.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (42.00,3.00,'S','Nome',0.00,25.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (42.00,4.00,'S',null,0.00,1.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' This width of 25 differs from the width of 30 that report 40 gives its column with the
        ' same title, so layouts are not shared between reports.
        glbSQL += " values (42.00,5.00,'S','Lotação',0.00,25.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (42.00,6.00,'S',null,0.00,1.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (42.00,7.00,'S','Empresa',0.00,20.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (42.00,8.00,'S',null,0.00,1.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (42.00,9.00,'S','Linha',0.00,25.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (42.00,10.00,'S',null,0.00,1.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' This title is 17 characters long and the column width is 17. A longer title would exceed
        ' the width, if the width is counted in characters.
        glbSQL += " values (42.00,11.00,'S','Qtd.Vales Res/Emp',0.00,17.00,2.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (42.00,12.00,'S',null,0.00,1.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' This is the last of report 42's 13 columns. Its widths total
        ' 11+1+25+1+25+1+20+1+25+1+17+1+7 = 136.
        glbSQL += " values (42.00,13.00,'S','Emp/Res',0.00,7.00,2.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Report 43 begins here. Its first column uses title alignment 0 and data alignment 2,
        ' while report 42's first column uses 2 for both.
        glbSQL += " values (43.00,1.00,'S','Matric.',0.00,11.00,2.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (43.00,2.00,'S',null,0.00,1.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' A two-character title in a column of width 2, right next to the matricula column.
        glbSQL += " values (43.00,3.00,'S','Co',0.00,2.00,2.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL += " values (43.00,4.00,'S',null,0.00,1.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' This is the final insert of the routine. Report 43 ends with five columns whose widths
        ' total 11+1+2+1+20 = 35.
        glbSQL += " values (43.00,5.00,'S','Nome',0.00,20.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ' Even on this last statement, a failure only sets the flag. No earlier rows are
            ' removed, so the tables for reports 40 to 42 stay complete while report 43 lacks its
            ' last column.
            lofOcorreuErro = True
            Exit Sub
        End If

    End Sub

End Module
