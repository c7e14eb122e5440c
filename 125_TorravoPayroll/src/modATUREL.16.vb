' Seeds the report column layout table with fixed rows that describe how three reports lay out
' their columns. A single private routine builds each INSERT in the shared glbSQL string, runs it
' through modSUSQL.supExecutaSQL against modSUSQL.glbDataBaseODBC, and checks the Boolean result
' before going on. The first failure sets the module-level flag lofOcorreuErro and abandons the
' remaining inserts, so a caller has to read that flag after the call to know whether the layout
' is complete. Rows are written report by report (43, then 45, then 46), and within each report in
' ascending column order.
#Region "Option"
Option Strict Off
Option Explicit On
#End Region

Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports GP.Apresentacao
Imports GP.Comum
Imports GP.Dominio
Imports SUCONTROLS
Imports SULibrary
Imports SULibrary.modSUGRID.EDITGRID
Imports SULibrary.modSULIB
Imports SULibrary.SUFORMS


#Region "modATUREL"

Partial Module modATUREL

    ''' <summary>
    ''' Writes the columns for report codes 43, 45 and 46 as one straight sequence of inserts with
    ''' no loop, so each row's values can be changed in place without affecting the others. Nothing
    ''' here deletes or checks for existing rows. Whether a second run duplicates rows or fails
    ''' depends on the table's own constraints. If it fails, the error path below stops at the first
    ''' rejected row.
    ''' </summary>
    Private Sub AtualizaColunasRel8()

        ' Every insert repeats the full column list, so the values that follow must stay in the
        ' same nine-field order: report code, column number, visible flag, title, title alignment,
        ' width, data alignment, format, translate flag. glbSQL is overwritten at the start of
        ' each step, which keeps earlier statements from leaking into the next one.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (43.00,6.00,'S',null,0.00,1.00,0.00,null,'N')"
        ' For report 43, only columns 6 through 15 are written by this routine. Untitled columns
        ' use null for both title and format, while reports 45 and 46 use empty strings instead.
        If Not modSUSQL.supExecutaSQL(glbSQL, 0, modSUSQL.glbDataBaseODBC) Then
            ' Setting the shared flag and leaving at once means that rows inserted before the
            ' failure stay written and later rows are never attempted. glbSQL still holds the
            ' failing statement when control returns.
            lofOcorreuErro = True
            Exit Sub
        End If
        ' Titled columns alternate with narrow untitled ones of width 1, as with columns 6 and 8
        ' around this one. Inserting or removing a column means renumbering every nrColuna after
        ' it in the same report.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (43.00,7.00,'S','Cargo',0.00,17.00,0.00,null,'N')"
        If Not modSUSQL.supExecutaSQL(glbSQL, 0, modSUSQL.glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (43.00,8.00,'S',null,0.00,1.00,0.00,null,'N')"
        If Not modSUSQL.supExecutaSQL(glbSQL, 0, modSUSQL.glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        ' Columns 7 and 9 are the only text columns of report 43 written here. Both use 0 for
        ' title and data alignment, unlike the numeric columns further on.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (43.00,9.00,'S','Verba',0.00,15.00,0.00,null,'N')"
        If Not modSUSQL.supExecutaSQL(glbSQL, 0, modSUSQL.glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (43.00,10.00,'S',null,0.00,1.00,0.00,null,'N')"
        If Not modSUSQL.supExecutaSQL(glbSQL, 0, modSUSQL.glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        ' The value columns from here on (11, 13 and 15) share title alignment 2, width 14 and
        ' data alignment 2, so they line up with each other.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (43.00,11.00,'S','Base Ant.',2.00,14.00,2.00,null,'N')"
        If Not modSUSQL.supExecutaSQL(glbSQL, 0, modSUSQL.glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        ' Column 12 is the one untitled spacer of width 2 in this report. The others are width 1.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (43.00,12.00,'S',null,0.00,2.00,0.00,null,'N')"
        If Not modSUSQL.supExecutaSQL(glbSQL, 0, modSUSQL.glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (43.00,13.00,'S','Base Atual',2.00,14.00,2.00,null,'N')"
        If Not modSUSQL.supExecutaSQL(glbSQL, 0, modSUSQL.glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (43.00,14.00,'S',null,0.00,1.00,0.00,null,'N')"
        If Not modSUSQL.supExecutaSQL(glbSQL, 0, modSUSQL.glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        ' Worked sum of tmColuna for report 43 columns 6 to 15: 1+17+1+15+1+14+2+14+1+14 = 80.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (43.00,15.00,'S','Diferença',2.00,14.00,2.00,null,'N')"
        If Not modSUSQL.supExecutaSQL(glbSQL, 0, modSUSQL.glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If


        ' Report 45 starts at column 1 with a 30-wide name column. Its later value columns are 12
        ' or 13 wide, each separated by a width-1 spacer.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' Report 45 stores an empty string rather than null in inFormato, and also in the spacer
        ' titles below.
        glbSQL = glbSQL & " values (45.00,1.00,'S','Nome',0.00,30.00,0.00,'','N')"
        If Not modSUSQL.supExecutaSQL(glbSQL, 0, modSUSQL.glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (45.00,2.00,'S','',0.00,1.00,0.00,'','N')"
        If Not modSUSQL.supExecutaSQL(glbSQL, 0, modSUSQL.glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        ' Matr/Contr is 11 wide with both alignments set to 2, matching the numeric columns rather
        ' than the name column before it.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (45.00,3.00,'S','Matr/Contr',2.00,11.00,2.00,'','N')"
        If Not modSUSQL.supExecutaSQL(glbSQL, 0, modSUSQL.glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (45.00,4.00,'S','',0.00,1.00,0.00,'','N')"
        If Not modSUSQL.supExecutaSQL(glbSQL, 0, modSUSQL.glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        ' Base Salário is the one titled column in report 45 whose title alignment is 0 while its
        ' data alignment is 2. Every other titled value column here uses 2 for both.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (45.00,5.00,'S','Base Salário',0.00,12.00,2.00,'','N')"
        If Not modSUSQL.supExecutaSQL(glbSQL, 0, modSUSQL.glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (45.00,6.00,'S','',0.00,1.00,0.00,'','N')"
        If Not modSUSQL.supExecutaSQL(glbSQL, 0, modSUSQL.glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (45.00,7.00,'S','Valor Vale',2.00,12.00,2.00,'','N')"
        If Not modSUSQL.supExecutaSQL(glbSQL, 0, modSUSQL.glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (45.00,8.00,'S','',0.00,1.00,0.00,'','N')"
        If Not modSUSQL.supExecutaSQL(glbSQL, 0, modSUSQL.glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (45.00,9.00,'S','Vlr Desconto',2.00,12.00,2.00,'','N')"
        If Not modSUSQL.supExecutaSQL(glbSQL, 0, modSUSQL.glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        ' This spacer has data alignment 1, where the other spacers of report 45 use 0.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (45.00,10.00,'S','',0.00,1.00,1.00,'','N')"
        If Not modSUSQL.supExecutaSQL(glbSQL, 0, modSUSQL.glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        ' Custo Empresa is 13 wide, one more than the other value columns of this report.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (45.00,11.00,'S','Custo Empresa',2.00,13.00,2.00,'','N')"
        If Not modSUSQL.supExecutaSQL(glbSQL, 0, modSUSQL.glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (45.00,12.00,'S','',0.00,1.00,0.00,'','N')"
        If Not modSUSQL.supExecutaSQL(glbSQL, 0, modSUSQL.glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        ' The title keeps its three leading spaces inside the quoted literal, so they are stored
        ' as part of dsTituloColuna. Worked sum of tmColuna for report 45 columns 1 to 13:
        ' 30+1+11+1+12+1+12+1+12+1+13+1+6 = 102.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (45.00,13.00,'S','   Qtd',2.00,6.00,2.00,'','N')"
        If Not modSUSQL.supExecutaSQL(glbSQL, 0, modSUSQL.glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

        ' Report 46 carries no titles at all, every dsTituloColuna being an empty string. It
        ' follows the same alternation of data columns and width-1 spacers, starting with a
        ' 29-wide first column.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (46.00,1.00,'S','',0.00,29.00,0.00,'','N')"
        If Not modSUSQL.supExecutaSQL(glbSQL, 0, modSUSQL.glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (46.00,2.00,'S','',0.00,1.00,0.00,'','N')"
        If Not modSUSQL.supExecutaSQL(glbSQL, 0, modSUSQL.glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        ' Column 3 mirrors column 3 of report 45, with width 11 and alignment 2 for both title and
        ' data.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (46.00,3.00,'S','',2.00,11.00,2.00,'','N')"
        If Not modSUSQL.supExecutaSQL(glbSQL, 0, modSUSQL.glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (46.00,4.00,'S','',0.00,1.00,0.00,'','N')"
        If Not modSUSQL.supExecutaSQL(glbSQL, 0, modSUSQL.glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        ' Column 5 is the widest in any of the three reports at 50, and it is left with alignment
        ' 0.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (46.00,5.00,'S','',0.00,50.00,0.00,'','N')"
        If Not modSUSQL.supExecutaSQL(glbSQL, 0, modSUSQL.glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (46.00,6.00,'S','',0.00,1.00,0.00,'','N')"
        If Not modSUSQL.supExecutaSQL(glbSQL, 0, modSUSQL.glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        ' Columns 7, 9 and 11 are each 5 wide with data alignment 2, separated by single-width
        ' spacers.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (46.00,7.00,'S','',0.00,5.00,2.00,'','N')"
        If Not modSUSQL.supExecutaSQL(glbSQL, 0, modSUSQL.glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (46.00,8.00,'S','',0.00,1.00,0.00,'','0')"
        If Not modSUSQL.supExecutaSQL(glbSQL, 0, modSUSQL.glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (46.00,9.00,'S','',0.00,5.00,2.00,'','N')"
        If Not modSUSQL.supExecutaSQL(glbSQL, 0, modSUSQL.glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (46.00,10.00,'S','',0.00,1.00,0.00,'','0')"
        If Not modSUSQL.supExecutaSQL(glbSQL, 0, modSUSQL.glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (46.00,11.00,'S','',0.00,5.00,2.00,'','N')"
        If Not modSUSQL.supExecutaSQL(glbSQL, 0, modSUSQL.glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (46.00,12.00,'S','',0.00,1.00,0.00,'','0')"
        If Not modSUSQL.supExecutaSQL(glbSQL, 0, modSUSQL.glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        ' Column 13 matches the last column of report 45, with width 6 and alignment 2 for both
        ' title and data.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (46.00,13.00,'S','',2.00,6.00,2.00,'','N')"
        If Not modSUSQL.supExecutaSQL(glbSQL, 0, modSUSQL.glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (46.00,14.00,'S','',0.00,1.00,0.00,'','N')"
        If Not modSUSQL.supExecutaSQL(glbSQL, 0, modSUSQL.glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        ' Column 15 is 12 wide with data alignment 2. It is the last data column before the
        ' closing spacer.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (46.00,15.00,'S','',0.00,12.00,2.00,'','N')"
        If Not modSUSQL.supExecutaSQL(glbSQL, 0, modSUSQL.glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If
        ' The final spacer ends report 46. Worked sum of tmColuna for columns 1 to 16:
        ' 29+1+11+1+50+1+5+1+5+1+5+1+6+1+12+1 = 131. The routine ends without resetting
        ' lofOcorreuErro on success, so the flag keeps whatever value it held before the call.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        glbSQL = glbSQL & " values (46.00,16.00,'S','',0.00,1.00,0.00,'','N')"
        If Not modSUSQL.supExecutaSQL(glbSQL, 0, modSUSQL.glbDataBaseODBC) Then
            lofOcorreuErro = True
            Exit Sub
        End If

    End Sub

End Module
#End Region
