' Seeds the ColunasRelatorio table with column layouts for reports 194, 201, 202, 203 and 210, one
' INSERT statement per column. Each statement is built into the shared glbSQL variable and run
' through supExecutaSQL against glbDataBaseODBC. The first call that returns False sets
' lofOcorreuErro and leaves the routine, so earlier rows stay inserted and later ones are never
' sent. Nothing here deletes or checks existing rows first, so running it again sends the same
' (cdRelatorio, nrColuna) pairs again, and whether that fails depends on the table's keys.
Option Explicit On
Option Strict Off

Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient

Imports Microsoft.Win32


Imports GP.Comum
Imports GP.DAO
Imports SULibrary

Partial Module modATUREL

    ''' <summary>
    ''' Runs a fixed, ordered list of inserts with no parameters. The only outcome a caller can read
    ''' is lofOcorreuErro, which is set only on failure and never cleared here, so it must be reset
    ''' before the call if it is to reflect this run alone.
    ''' </summary>
    Private Sub AtualizaColunasRel25()

        ' All numbers are written into the SQL text as decimal literals such as 194.00, and the
        ' database converts them to the column types. The nine-column list is repeated in every
        ' statement, so a column added to ColunasRelatorio has to be added to each one or left to
        ' its database default.
        glbSQL = " INSERT INTO ColunasRelatorio" &
                            " (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" &
                            " values (194.00,1.00,'S','Nome',0.00,30.00,0.00,null,'N')"

        ' A False result stops the whole routine, not just this row. Report 194 is then left with
        ' only the columns inserted before the failure, and every report later in the list gets
        ' none.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ' Setting the flag is the only error signal. No message or rollback happens here, so
            ' any cleanup of the partial layout falls to the caller.
            lofOcorreuErro = True
            Exit Sub
        End If

        ' Report 194 alternates titled columns (odd nrColuna) with untitled columns of tmColuna 1
        ' (even nrColuna). Its untitled entries store null in dsTituloColuna and inFormato,
        ' whereas reports 201 onward store ''.
        glbSQL = " INSERT INTO ColunasRelatorio" &
                            " (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" &
                            " values (194.00,2.00,'S',null,0.00,1.00,0.00,null,'N')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' 'Matr/Contr' uses 2 for both inAlinhamentoTitulo and inAlinhamentoDados, unlike the 0/0
        ' of 'Nome'. The same 2/2 pair appears again for this title in reports 202 and 210 and for
        ' 'Valor' in this report.
        glbSQL = " INSERT INTO ColunasRelatorio" &
                            " (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" &
                            " values (194.00,3.00,'S','Matr/Contr',2.00,11.00,2.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio" &
                            " (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" &
                            " values (194.00,4.00,'S',null,0.00,1.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' The tmColuna values of report 194 add up to 135:
        ' 30+1+11+1+25+1+18+1+11+1+10+1+7+1+7+1+8. Any change to a width changes that total.
        glbSQL = " INSERT INTO ColunasRelatorio" &
                            " (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" &
                            " values (194.00,5.00,'S','Verba',0.00,25.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' From here onward, report 194 stores '0' in inTraduzValores on several rows, while other
        ' rows keep 'N'. Each value is inserted exactly as written.
        glbSQL = " INSERT INTO ColunasRelatorio" &
                            " (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" &
                            " values (194.00,6.00,'S',null,0.00,1.00,0.00,null,'0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' 'Valor' is the widest column after 'Nome' and 'Verba', at tmColuna 18, and keeps the 2/2
        ' alignment pair.
        glbSQL = " INSERT INTO ColunasRelatorio" &
                            " (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" &
                            " values (194.00,7.00,'S','Valor',2.00,18.00,2.00,null,'0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio" &
                            " (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" &
                            " values (194.00,8.00,'S',null,0.00,1.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' 'Data Início' contains an accented character inside the SQL literal, so the string has
        ' to reach the database through supExecutaSQL without being re-encoded for the title to be
        ' stored unchanged.
        glbSQL = " INSERT INTO ColunasRelatorio" &
                            " (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" &
                            " values (194.00,9.00,'S','Data Início',0.00,11.00,0.00,null,'0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio" &
                            " (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" &
                            " values (194.00,10.00,'S',null,0.00,1.00,0.00,null,'0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio" &
                            " (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" &
                            " values (194.00,11.00,'S','Data Fim',0.00,10.00,0.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio" &
                            " (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" &
                            " values (194.00,12.00,'S',null,0.00,1.00,0.00,null,'0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' 'Nr.Ocor', 'Ocorreu' and 'Suspenso' keep title alignment 0 but use 1 for
        ' inAlinhamentoDados. No other row in this routine uses the value 1.
        glbSQL = " INSERT INTO ColunasRelatorio" &
                            " (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" &
                            " values (194.00,13.00,'S','Nr.Ocor',0.00,7.00,1.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio" &
                            " (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" &
                            " values (194.00,14.00,'S',null,0.00,1.00,0.00,null,'0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio" &
                            " (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" &
                            " values (194.00,15.00,'S','Ocorreu',0.00,7.00,1.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio" &
                            " (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" &
                            " values (194.00,16.00,'S',null,0.00,1.00,0.00,null,'0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' This is the last column of report 194, nrColuna 17. The next statement starts a new
        ' cdRelatorio, and report numbers are inserted in ascending order.
        glbSQL = " INSERT INTO ColunasRelatorio" &
                            " (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" &
                            " values (194.00,17.00,'S','Suspenso',0.00,8.00,1.00,null,'N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' Report 201 has three columns with widths 6+24+50 = 80. 'Código' pairs title alignment 0
        ' with data alignment 2, and its inFormato is '' rather than null.
        glbSQL = " INSERT INTO ColunasRelatorio" &
                            " (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" &
                            " values (201.00,1.00,'S','Código',0.00,6.00,2.00,'','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' The second column of report 201 has an empty title ('') but a width of 24, so, unlike
        ' the width-1 spacers, it reserves real space beside 'Código'.
        glbSQL = " INSERT INTO ColunasRelatorio" &
                            " (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" &
                            " values (201.00,2.00,'S','',0.00,24.00,0.00,'','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio" &
                            " (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" &
                            " values (201.00,3.00,'S','Descrição',0.00,50.00,0.00,'','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' Report 202 follows the same opening pattern as report 194 ('Nome' at 30, a width-1
        ' column, 'Matr/Contr' at 11), but all its untitled columns use '' instead of null.
        glbSQL = " INSERT INTO ColunasRelatorio" &
                            " (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" &
                            " values (202.00,1.00,'S','Nome',0.00,30.00,0.00,'','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' Untitled columns in report 202 vary in width (1, 2 and 33), so they cannot be treated as
        ' interchangeable one-unit gaps when reordering.
        glbSQL = " INSERT INTO ColunasRelatorio" &
                            " (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" &
                            " values (202.00,2.00,'S','',0.00,1.00,0.00,'','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio" &
                            " (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" &
                            " values (202.00,3.00,'S','Matr/Contr',2.00,11.00,2.00,'','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio" &
                            " (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" &
                            " values (202.00,4.00,'S','',0.00,1.00,0.00,'','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' 'Nr.Vales' is 8 wide and uses data alignment 2 with title alignment 0, the same pairing
        ' as 'Código' in report 201.
        glbSQL = " INSERT INTO ColunasRelatorio" &
                            " (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" &
                            " values (202.00,5.00,'S','Nr.Vales',0.00,8.00,2.00,'','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio" &
                            " (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" &
                            " values (202.00,6.00,'S','',0.00,2.00,0.00,'','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' The leading space in ' Valor Total' is part of the stored title. Trimming the literal
        ' would change what ends up in dsTituloColuna.
        glbSQL = " INSERT INTO ColunasRelatorio" &
                            " (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" &
                            " values (202.00,7.00,'S',' Valor Total',2.00,12.00,2.00,'','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio" &
                            " (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" &
                            " values (202.00,8.00,'S','',0.00,1.00,0.00,'','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' The padding around 'Cartão' is stored as part of the title, which fills a 30-wide
        ' column. Together with the next untitled column of 33, this makes up most of the 130
        ' total width of report 202 (30+1+11+1+8+2+12+1+30+33+1).
        glbSQL = " INSERT INTO ColunasRelatorio" &
                            " (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" &
                            " values (202.00,9.00,'S','          Cartão              ',0.00,30.00,0.00,'','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' This width-33 untitled column is the widest column in report 202. Changing it shifts the
        ' total away from 130.
        glbSQL = " INSERT INTO ColunasRelatorio" &
                            " (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" &
                            " values (202.00,10.00,'S','',0.00,33.00,0.00,'','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio" &
                            " (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" &
                            " values (202.00,11.00,'S','',0.00,1.00,0.00,'','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' Report 203 repeats report 201's three columns value for value ('Código' 6, untitled 24,
        ' 'Descrição' 50, total 80), so edits meant to keep the two reports alike must be made in
        ' both places.
        glbSQL = " INSERT INTO ColunasRelatorio" &
                            " (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" &
                            " values (203.00,1.00,'S','Código',0.00,6.00,2.00,'','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio" &
                            " (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" &
                            " values (203.00,2.00,'S','',0.00,24.00,0.00,'','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio" &
                            " (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" &
                            " values (203.00,3.00,'S','Descrição',0.00,50.00,0.00,'','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' Report 210 has five columns totalling 30+1+11+1+25 = 68. Its first four match the start
        ' of reports 194 and 202.
        glbSQL = " INSERT INTO ColunasRelatorio" &
                            " (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" &
                            " values (210.00,1.00,'S','Nome',0.00,30.00,0.00,'','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio" &
                            " (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" &
                            " values (210.00,2.00,'S','',0.00,1.00,0.00,'','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio" &
                            " (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" &
                            " values (210.00,3.00,'S','Matr/Contr',2.00,11.00,2.00,'','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        glbSQL = " INSERT INTO ColunasRelatorio" &
                            " (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" &
                            " values (210.00,4.00,'S','',0.00,1.00,0.00,'','N')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' The fifth column of report 210 is 25 wide like 'Verba' in report 194, but it is stored
        ' here with an empty title.
        glbSQL = " INSERT INTO ColunasRelatorio" &
                            " (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)" &
                            " values (210.00,5.00,'S','',0.00,25.00,0.00,'','N')"
        ' Even the final insert sets the flag and exits on failure, so lofOcorreuErro is True
        ' whenever any single row was not written.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
    End Sub
End Module
