' Inserts 42 rows into ColunasRelatorio that lay out the columns of reports 190, 191, 192 and 193.
' Each row is built as an INSERT statement in the shared glbSQL global and run through
' supCreateRecordset, together with the shared glbDatabase, glbDataBaseODBC and glbPlataforma
' globals, so those must be ready before Inclui_ColunasRelatorios is called. The inserts form one
' strict chain ordered by report code and then by column number. Each insert runs only when the
' one before it reported success, so the first failure skips every remaining row and keeps the
' rows already written. Nothing is checked or read back before inserting.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Public Module modVersaoTempAposUnificacao


#Region " Pendencia - #69571 Criar no HCM os Relatórios de Fichas "


    ''' <summary>
    ''' Takes no arguments and returns nothing. The caller cannot tell from the call whether all 42
    ''' rows were written or where the chain stopped; only the table contents and the last text left
    ''' in glbSQL show how far it got. There is no existence check, so running it again issues the
    ''' same inserts again. What the table then does with a repeated cdRelatorio/nrColuna pair
    ''' depends on its own definition.
    ''' </summary>
    Public Sub Inclui_ColunasRelatorios()

        ' Every statement repeats this same list of nine columns in this order: cdRelatorio,
        ' nrColuna, inColunaVisivel, dsTituloColuna, inAlinhamentoTitulo, tmColuna,
        ' inAlinhamentoDados, inFormato, inTraduzValores. Each values tuple below is positional
        ' and must keep that order. glbSQL is overwritten here rather than appended to, which
        ' discards the previous statement.
        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
        ' The values part starts with a space so that the concatenation produces ") values ("
        ' rather than running the two pieces together. All nine fields are written as quoted
        ' literals, including the numeric-looking ones, and titles go directly between single
        ' quotes. Any new title text must therefore not carry an unpaired single quote. In report
        ' 190, column 1 pairs data alignment '2' with the mask '##0', while text columns such as
        ' Descrição use '0' and no mask.
        glbSQL = glbSQL & " values ('190','1','S','Cpo','0','3','2','##0','N')"

        ' The chain continues only when the call yields True. True has the numeric value -1, Not
        ' -1 is 0, and 0 = 0 holds. If the result is False (0), Not 0 is -1, the test fails, and
        ' control drops past all the nested End If lines to the end of the Sub. This applies
        ' whether the result is treated as Boolean or as an Integer. The second argument, 0, is
        ' passed unchanged on every call.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Padrao, glbPlataforma)) = 0 Then

            glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
            ' Report 190 alternates titled columns at odd numbers 1 to 21 with even-numbered
            ' spacer columns. Each spacer has width 1, a single-space title, alignment 0 and no
            ' mask. Inserting a new visible column here means renumbering the later rows and
            ' keeping this alternation, or the spacing between titled columns shifts.
            glbSQL = glbSQL & " values ('190','2','S',' ','0','1','0','','N')"

            ' Each successful insert opens one more If level, and every level is closed by its own
            ' End If at the bottom of the Sub. Adding a row means adding a new If inside the
            ' innermost one plus a matching End If. Reordering rows also changes which rows are
            ' skipped after a failure.
            If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Padrao, glbPlataforma)) = 0 Then

                glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
                ' Descrição is the widest column of report 190 at 20. Adding every tmColuna of
                ' report 190 gives 3+1+20+1+3+1+3+1+3+1+3+1+3+1+5+1+15+1+15+1+3 = 86. Changing any
                ' width changes that total.
                glbSQL = glbSQL & " values ('190','3','S','Descrição','0','20','0','','N')"

                If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Padrao, glbPlataforma)) = 0 Then

                    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
                    glbSQL = glbSQL & " values ('190','4','S',' ','0','1','0','','N')"

                    If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Padrao, glbPlataforma)) = 0 Then

                        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
                        ' Columns 5, 7 and 9 of report 190 (Obr, Log, Tpo) share width 3,
                        ' alignment 0 and no mask. This sets them apart from column 1, which has
                        ' the same width but uses data alignment '2' with the mask '##0'.
                        glbSQL = glbSQL & " values ('190','5','S','Obr','0','3','0','','N')"

                        If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Padrao, glbPlataforma)) = 0 Then

                            glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
                            glbSQL = glbSQL & " values ('190','6','S',' ','0','1','0','','N')"

                            If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Padrao, glbPlataforma)) = 0 Then

                                glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
                                ' Log sits between two spacers, 6 and 8, like every titled column
                                ' of report 190 except the first and last. Column 1 has only a
                                ' spacer after it, and column 21 has only a spacer before it.
                                glbSQL = glbSQL & " values ('190','7','S','Log','0','3','0','','N')"

                                If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Padrao, glbPlataforma)) = 0 Then

                                    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
                                    glbSQL = glbSQL & " values ('190','8','S',' ','0','1','0','','N')"

                                    If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Padrao, glbPlataforma)) = 0 Then

                                        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
                                        ' Tpo is column 9, the fifth titled column. Its spacer,
                                        ' column 10, follows in the next step, and the first
                                        ' masked column without title text follows at 11.
                                        glbSQL = glbSQL & " values ('190','9','S','Tpo','0','3','0','','N')"

                                        If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Padrao, glbPlataforma)) = 0 Then

                                            glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
                                            glbSQL = glbSQL & " values ('190','10','S',' ','0','1','0','','N')"

                                            If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Padrao, glbPlataforma)) = 0 Then

                                                glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
                                                ' Columns 11 and 15 carry a mask and data alignment
                                                ' '2' but are given no title text. Column 11 matches
                                                ' Tam at column 13 in width (3), alignment and mask,
                                                ' differing only in the title.
                                                glbSQL = glbSQL & " values ('190','11','S','','0','3','2','##0','N')"

                                                If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Padrao, glbPlataforma)) = 0 Then

                                                    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
                                                    glbSQL = glbSQL & " values ('190','12','S',' ','0','1','0','','N')"

                                                    If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Padrao, glbPlataforma)) = 0 Then

                                                        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
                                                        ' Tam repeats the width 3, data alignment '2' and
                                                        ' '##0' triple of column 1. The same triple appears
                                                        ' again as Tam in report 193, column 7.
                                                        glbSQL = glbSQL & " values ('190','13','S','Tam','0','3','2','##0','N')"

                                                        If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Padrao, glbPlataforma)) = 0 Then

                                                            glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
                                                            glbSQL = glbSQL & " values ('190','14','S',' ','0','1','0','','N')"

                                                            If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Padrao, glbPlataforma)) = 0 Then

                                                                glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
                                                                ' Column 15 is the one masked column of report 190
                                                                ' with width 5 instead of 3. Its mask stays '##0',
                                                                ' so the width grows without the mask growing with
                                                                ' it.
                                                                glbSQL = glbSQL & " values ('190','15','S','','0','5','2','##0','N')"

                                                                If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Padrao, glbPlataforma)) = 0 Then

                                                                    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
                                                                    glbSQL = glbSQL & " values ('190','16','S',' ','0','1','0','','N')"

                                                                    If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Padrao, glbPlataforma)) = 0 Then

                                                                        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
                                                                        ' Only two of the 42 rows use a title alignment
                                                                        ' other than '0': this one and column 19. Both are
                                                                        ' also the widest masked columns at 15, and their
                                                                        ' long mask has a matching length.
                                                                        glbSQL = glbSQL & " values ('190','17','S','Vl.Mínimo','2','15','2','##############0','N')"

                                                                        If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Padrao, glbPlataforma)) = 0 Then

                                                                            glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
                                                                            glbSQL = glbSQL & " values ('190','18','S',' ','0','1','0','','N')"

                                                                            If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Padrao, glbPlataforma)) = 0 Then

                                                                                glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
                                                                                ' Vl.Máximo mirrors Vl.Mínimo field for field except
                                                                                ' for the column number and title. A change to one
                                                                                ' of the pair's width, alignments or mask would
                                                                                ' normally be made to both to keep them in step.
                                                                                glbSQL = glbSQL & " values ('190','19','S','Vl.Máximo','2','15','2','##############0','N')"

                                                                                If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Padrao, glbPlataforma)) = 0 Then

                                                                                    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
                                                                                    ' Column 20 is the last spacer of report 190. The
                                                                                    ' report ends on the titled column 21, an odd
                                                                                    ' number, unlike report 191, which ends on a spacer.
                                                                                    glbSQL = glbSQL & " values ('190','20','S',' ','0','1','0','','N')"

                                                                                    If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Padrao, glbPlataforma)) = 0 Then

                                                                                        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
                                                                                        ' Last of the 21 rows of report 190. Because report
                                                                                        ' 191 is nested inside this chain, a failure
                                                                                        ' anywhere in report 190 means no row of reports
                                                                                        ' 191, 192 or 193 is attempted either.
                                                                                        glbSQL = glbSQL & " values ('190','21','S','Seq','0','3','2','##0','N')"

                                                                                        If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Padrao, glbPlataforma)) = 0 Then

                                                                                            glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
                                                                                            ' nrColuna restarts at 1 because column numbers are
                                                                                            ' per report. Cpo here uses the mask '##0' with data
                                                                                            ' alignment '0', while Cpo in report 190 pairs the
                                                                                            ' same mask with alignment '2'.
                                                                                            glbSQL = glbSQL & " values ('191','1','S','Cpo','0','3','0','##0','N')"

                                                                                            If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Padrao, glbPlataforma)) = 0 Then

                                                                                                glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
                                                                                                ' Report 191 keeps the spacer pattern of report 190:
                                                                                                ' even columns have width 1, a single-space title
                                                                                                ' and no mask.
                                                                                                glbSQL = glbSQL & " values ('191','2','S',' ','0','1','0','','N')"

                                                                                                If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Padrao, glbPlataforma)) = 0 Then

                                                                                                    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
                                                                                                    glbSQL = glbSQL & " values ('191','3','S','Descrição','0','20','0','','N')"

                                                                                                    If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Padrao, glbPlataforma)) = 0 Then

                                                                                                        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
                                                                                                        glbSQL = glbSQL & " values ('191','4','S',' ','0','1','0','','N')"

                                                                                                        If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Padrao, glbPlataforma)) = 0 Then

                                                                                                            glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
                                                                                                            ' Opt has width 3 with the mask '##0' and alignment
                                                                                                            ' '0', the same settings as this report's column 1.
                                                                                                            glbSQL = glbSQL & " values ('191','5','S','Opt','0','3','0','##0','N')"

                                                                                                            If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Padrao, glbPlataforma)) = 0 Then

                                                                                                                glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
                                                                                                                glbSQL = glbSQL & " values ('191','6','S',' ','0','1','0','','N')"

                                                                                                                If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Padrao, glbPlataforma)) = 0 Then

                                                                                                                    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
                                                                                                                    ' Conteúdo matches Descrição at width 20 with no
                                                                                                                    ' mask. The widths of report 191 add up to
                                                                                                                    ' 3+1+20+1+3+1+20+1 = 50.
                                                                                                                    glbSQL = glbSQL & " values ('191','7','S','Conteúdo','0','20','0','','N')"

                                                                                                                    If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Padrao, glbPlataforma)) = 0 Then

                                                                                                                        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
                                                                                                                        ' Report 191 has eight rows, four titled and four
                                                                                                                        ' spacers, and ends on spacer column 8. Success here
                                                                                                                        ' leads straight into report 192.
                                                                                                                        glbSQL = glbSQL & " values ('191','8','S',' ','0','1','0','','N')"

                                                                                                                        If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Padrao, glbPlataforma)) = 0 Then

                                                                                                                            glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
                                                                                                                            ' Report 192 drops the spacer pattern: its four
                                                                                                                            ' columns are numbered 1 to 4 with no one-wide
                                                                                                                            ' columns between them. Widths total 5+22+32+20 =
                                                                                                                            ' 79. The single-character mask '#' appears on the
                                                                                                                            ' code and count columns only.
                                                                                                                            glbSQL = glbSQL & " values ('192','1','S','Cod.','0','5','0','#','N')"

                                                                                                                            If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Padrao, glbPlataforma)) = 0 Then

                                                                                                                                glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
                                                                                                                                ' Column 2 has no title text but is given width 22,
                                                                                                                                ' the only untitled column in the routine wider than
                                                                                                                                ' 5.
                                                                                                                                glbSQL = glbSQL & " values ('192','2','S','','0','22','0','','N')"

                                                                                                                                If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Padrao, glbPlataforma)) = 0 Then

                                                                                                                                    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
                                                                                                                                    ' At 32, Descrição da Tabela is the widest column
                                                                                                                                    ' written by this routine.
                                                                                                                                    glbSQL = glbSQL & " values ('192','3','S','Descrição da Tabela','0','32','0','','N')"

                                                                                                                                    If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Padrao, glbPlataforma)) = 0 Then

                                                                                                                                        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
                                                                                                                                        ' Last row of report 192, with the '#' mask like
                                                                                                                                        ' column 1. Success continues into report 193.
                                                                                                                                        glbSQL = glbSQL & " values ('192','4','S','Qt Fichas Informação','0','20','0','#','N')"

                                                                                                                                        If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Padrao, glbPlataforma)) = 0 Then

                                                                                                                                            glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
                                                                                                                                            ' Report 193 returns to alternation: nine columns
                                                                                                                                            ' with titles at 1, 3, 5, 7 and 9. Nr.Campo is width
                                                                                                                                            ' 8 with alignment '2' and '##0', the widest column
                                                                                                                                            ' to use that pairing. The widths of report 193 add
                                                                                                                                            ' up to 8+1+20+1+8+1+3+1+3 = 46.
                                                                                                                                            glbSQL = glbSQL & " values ('193','1','S','Nr.Campo','0','8','2','##0','N')"

                                                                                                                                            If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Padrao, glbPlataforma)) = 0 Then

                                                                                                                                                glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
                                                                                                                                                ' Unlike the spacers of reports 190 and 191, every
                                                                                                                                                ' spacer in report 193 carries the mask '#' rather
                                                                                                                                                ' than no mask. Keep that in mind when copying rows
                                                                                                                                                ' between reports.
                                                                                                                                                glbSQL = glbSQL & " values ('193','2','S',' ','0','1','0','#','N')"

                                                                                                                                                If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Padrao, glbPlataforma)) = 0 Then

                                                                                                                                                    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
                                                                                                                                                    ' Descrição in this report also carries '#', whereas
                                                                                                                                                    ' the columns of the same name in reports 190 and
                                                                                                                                                    ' 191 have no mask.
                                                                                                                                                    glbSQL = glbSQL & " values ('193','3','S','Descrição','0','20','0','#','N')"

                                                                                                                                                    If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Padrao, glbPlataforma)) = 0 Then

                                                                                                                                                        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
                                                                                                                                                        glbSQL = glbSQL & " values ('193','4','S',' ','0','1','0','#','N')"

                                                                                                                                                        If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Padrao, glbPlataforma)) = 0 Then

                                                                                                                                                            glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
                                                                                                                                                            ' Formato has width 8 and alignment '0' with the '#'
                                                                                                                                                            ' mask, the same width as column 1 but with the
                                                                                                                                                            ' left-side settings used by the text columns.
                                                                                                                                                            glbSQL = glbSQL & " values ('193','5','S','Formato','0','8','0','#','N')"

                                                                                                                                                            If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Padrao, glbPlataforma)) = 0 Then

                                                                                                                                                                glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
                                                                                                                                                                glbSQL = glbSQL & " values ('193','6','S',' ','0','1','0','#','N')"

                                                                                                                                                                If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Padrao, glbPlataforma)) = 0 Then

                                                                                                                                                                    glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
                                                                                                                                                                    ' Tam has the same width 3, data alignment '2' and
                                                                                                                                                                    ' '##0' triple as Tam in report 190.
                                                                                                                                                                    glbSQL = glbSQL & " values ('193','7','S','Tam','0','3','2','##0','N')"

                                                                                                                                                                    If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Padrao, glbPlataforma)) = 0 Then

                                                                                                                                                                        glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
                                                                                                                                                                        glbSQL = glbSQL & " values ('193','8','S',' ','0','1','0','#','N')"

                                                                                                                                                                        If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Padrao, glbPlataforma)) = 0 Then

                                                                                                                                                                            glbSQL = " INSERT INTO ColunasRelatorio (cdRelatorio,nrColuna,inColunaVisivel,dsTituloColuna,inAlinhamentoTitulo,tmColuna,inAlinhamentoDados,inFormato,inTraduzValores)"
                                                                                                                                                                            ' Dec is the 42nd and final insert: 21 rows for
                                                                                                                                                                            ' report 190, 8 for 191, 4 for 192 and 9 for 193. It
                                                                                                                                                                            ' keeps data alignment '2' but uses '#' instead of
                                                                                                                                                                            ' '##0'.
                                                                                                                                                                            glbSQL = glbSQL & " values ('193','9','S','Dec','0','3','2','#','N')"

                                                                                                                                                                            ' The innermost If has an empty body, so success of
                                                                                                                                                                            ' the final insert triggers nothing further. Every
                                                                                                                                                                            ' End If below only closes the chain. On return,
                                                                                                                                                                            ' glbSQL still holds this last statement whether or
                                                                                                                                                                            ' not the chain stopped earlier, and if it stopped,
                                                                                                                                                                            ' glbSQL holds the statement that failed.
                                                                                                                                                                            If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Padrao, glbPlataforma)) = 0 Then
                                                                                                                                                                            End If

                                                                                                                                                                        End If

                                                                                                                                                                    End If

                                                                                                                                                                End If

                                                                                                                                                            End If

                                                                                                                                                        End If

                                                                                                                                                    End If

                                                                                                                                                End If

                                                                                                                                            End If

                                                                                                                                        End If

                                                                                                                                    End If

                                                                                                                                End If

                                                                                                                            End If

                                                                                                                        End If

                                                                                                                    End If

                                                                                                                End If

                                                                                                            End If

                                                                                                        End If

                                                                                                    End If

                                                                                                End If

                                                                                            End If

                                                                                        End If

                                                                                    End If

                                                                                End If

                                                                            End If

                                                                        End If

                                                                    End If

                                                                End If

                                                            End If

                                                        End If

                                                    End If

                                                End If

                                            End If

                                        End If

                                    End If

                                End If

                            End If

                        End If

                    End If

                End If

            End If

        End If

    End Sub


#End Region

End Module
