' Turns a numeric report-row code into what is needed to query one revenue row: a display label,
' three level digits and a SQL WHERE fragment over cdNaturezaReceita. A single Select Case on
' parTipoLinha fills the ByRef arguments for codes 11 through 62 and leaves them alone for any
' other code. Each fragment tests the classification code one level at a time through the database
' function dbo.funRetornaNivel, so it only works inside a query where that column and that
' function can be resolved. When parConsiderarIntra is True, each row also accepts a second
' condition whose first level is 7 for rows 11 to 41 and 8 for rows 42 to 62.
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop
Imports GTI.Modelos
Imports GTI.FuncoesAuxiliares
Imports Torravo.CP.App
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.RF.Aplicacao
Imports GARMETIX.Financeira.REINF.Aplicacao
Imports GARMETIX.Financeira.RF.Dominio
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.Dominio
Imports Torravo.SUGP
Imports CP.ExportadorStimulsoft
Imports JALVIVIK.Xbrl.Importador.Dto
Imports JALVIVIK.Xbrl.App
Imports JALVIVIK.Xbrl.Importador
Imports GARMETIX.Financeira.Utils

Partial Public Module modAnexo12
#Region "TCE-ES"

#Region "Declarações"

#End Region

#Region "Funções e Métodos"

#End Region

    ''' <summary>
    ''' Every matched case overwrites all five ByRef outputs, and parWhere is reset to an empty
    ''' string before it is rebuilt, so text from an earlier call never carries into a matched row.
    ''' The level outputs are single-digit strings, with "0" marking a level the row does not pin.
    ''' For example, code 16 yields "1", "2", "0" and tests only levels 1 and 2. The fragment names
    ''' cdNaturezaReceita without a table prefix, so the caller's query must expose exactly one
    ''' column with that name.
    ''' </summary>
    Private Sub TCE_ES_subMontaPesquisaReceita_2018(parTipoLinha As Int16, ByRef parWhere As String, ByRef parLinha As String, ByRef parNivel1 As String, ByRef parNivel2 As String, ByRef parNivel3 As String, Optional parConsiderarIntra As Boolean = False)

        ' There is no Case Else. A parTipoLinha below 11 or above 62 returns with parWhere,
        ' parLinha and the three levels holding whatever the caller passed in. Case labels follow
        ' the report layout rather than the numeric order of the levels. For example, row 57
        ' (third level 5) comes after row 56 (third level 7), and row 55 (third level 6) comes
        ' before both.
        Select Case parTipoLinha

            ' This is the top row of the current-revenue block and tests only the first level. Any
            ' code whose first level is 1 matches it, whatever follows, so it is a superset of
            ' every other row from 12 to 41, because each of those also requires first level 1.
            Case 11
                ' The labels carry the Roman numerals used in the report itself. Only parLinha is
                ' text meant for display; the level strings and parWhere drive the query.
                parLinha = "RECEITAS CORRENTES (I)"

                ' Levels 2 and 3 are "0" because this row does not narrow below the first level.
                ' The digits returned here match the literals compared inside parWhere.
                parNivel1 = "1"
                parNivel2 = "0"
                parNivel3 = "0"

                ' parWhere is cleared before concatenation starts. Without this reset, the ByRef
                ' string would append to the caller's previous fragment instead of replacing it.
                parWhere = ""
                ' This row has a single level test, so the whole positive condition is one
                ' parenthesized comparison on level 1.
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1)  "

                ' With the flag set, the result becomes two parenthesized alternatives joined by
                ' OR, with no parentheses around the whole. SQL evaluates AND before OR, so a
                ' caller that appends " AND x" must first enclose parWhere in parentheses, or x
                ' will constrain only the second alternative. The same applies to every row below
                ' except 44, 45 and 62, which wrap themselves.
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    ' In this row the 7 comparison and its closing parenthesis are split across
                    ' two concatenations. The resulting text is the same shape as the other rows:
                    ' one comparison inside a pair of parentheses.
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere += " ) "
                End If

            ' This is a second-level row with level 3 left at "0" and untested. It therefore
            ' covers rows 13, 14 and 15 together, plus any other third-level value that appears
            ' under 1.1.
            Case 12

                parLinha = "Impostos, Taxas e Contribuições de Melhoria"

                parNivel1 = "1"
                parNivel2 = "1"
                parNivel3 = "0"

                parWhere = ""
                ' The opening parenthesis is closed by the lone " ) " appended after the last
                ' level test. Each piece starts and ends with spaces so that the tokens stay apart
                ' when the pieces are concatenated without separators.
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 1  "
                parWhere += " ) "

                ' The parallel condition repeats every level test of the main one and swaps only
                ' the first-level literal from 1 to 7. So a code whose first two levels read 7 and
                ' 1 also lands in this row when the flag is on.
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 1  "
                    parWhere += " ) "
                End If

            ' This is a third-level leaf: all three levels are pinned and the outputs are 1, 1, 1.
            ' Levels 4 and deeper are never tested, so every finer breakdown under 1.1.1 is
            ' counted here.
            Case 13

                parLinha = "Impostos"
                parNivel1 = "1"
                parNivel2 = "1"
                parNivel3 = "1"

                parWhere = ""
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 1  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 1  "
                parWhere += " ) "
                ' With the flag on, a code reading 7.1.1 at its first three levels also matches.
                ' With the flag off, the fragment is a single parenthesized AND chain and is safe
                ' to combine without extra parentheses.
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 1  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 1  "
                    parWhere += " ) "
                End If


            ' This row uses the same three-level pattern as row 13, with the third level set to 2,
            ' so the outputs are 1, 1, 2. Rows 13, 14 and 15 differ only in that third digit.
            Case 14

                parLinha = "Taxas"
                parNivel1 = "1"
                parNivel2 = "1"
                parNivel3 = "2"

                parWhere = ""
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 1  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 2  "
                parWhere += " ) "
                ' The parallel block is built only inside this If. With parConsiderarIntra False,
                ' codes whose first level is 7 are excluded entirely rather than merged.
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 1  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 2  "
                    parWhere += " ) "
                End If

            ' This is the third sibling under 1.1, with third level 3. Any code under 1.1 whose
            ' third level is outside 1 to 3 is counted by row 12 but by none of rows 13 to 15.
            Case 15

                parLinha = "Contribuição de Melhoria"
                parNivel1 = "1"
                parNivel2 = "1"
                parNivel3 = "3"

                parWhere = ""
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 1  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 3  "
                parWhere += " ) "
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 1  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 3  "
                    parWhere += " ) "
                End If

            ' This second-level row covers everything under 1.2. Its subrows 17 and 18 pin third
            ' levels 1 and 3; no row in this procedure pins third level 2 under 1.2, so such codes
            ' show up only in this row's total.
            Case 16

                parLinha = "Contribuições"
                parNivel1 = "1"
                parNivel2 = "2"
                parNivel3 = "0"

                parWhere = ""
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 2  "
                parWhere += " ) "
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 2  "
                    parWhere += " ) "
                End If

            ' This is a leaf with levels 1, 2, 1. The fragment keeps the same three-comparison
            ' layout as the other leaves, so changing a single digit here is enough to retarget
            ' the row.
            Case 17

                parLinha = "Contribuições Sociais"
                parNivel1 = "1"
                parNivel2 = "2"
                parNivel3 = "1"

                parWhere = ""
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 2  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 1  "
                parWhere += " ) "
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 2  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 1  "
                    parWhere += " ) "
                End If

            ' The third level is 3, which skips 2, so this is not the position-based follow-on of
            ' row 17. Its outputs are 1, 2, 3.
            Case 18

                parLinha = "Contribuição para o Custeio do Serviço de Iluminação Pública"
                parNivel1 = "1"
                parNivel2 = "2"
                parNivel3 = "3"

                parWhere = ""
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 2  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 3  "
                parWhere += " ) "
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 2  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 3  "
                    parWhere += " ) "
                End If

            ' This is a second-level group for 1.3 with level 3 unrestricted. Rows 20 to 24 list
            ' third levels 1, 2, 3, 6 and 9 beneath it; third levels 4, 5, 7 and 8 under 1.3 have
            ' no row of their own here.
            Case 19

                parLinha = "Receita Patrimonial"
                parNivel1 = "1"
                parNivel2 = "3"
                parNivel3 = "0"

                parWhere = ""
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 3  "
                parWhere += " ) "
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 3  "
                    parWhere += " ) "
                End If

            ' This is the first leaf under 1.3. Like every leaf, it returns the pinned digits in
            ' parNivel1 to parNivel3 so the caller can show or group the row without parsing
            ' parWhere.
            Case 20

                parLinha = "Exploração do Patrimônio Imobiliário do Estado"
                parNivel1 = "1"
                parNivel2 = "3"
                parNivel3 = "1"

                parWhere = ""
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 3  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 1  "
                parWhere += " ) "
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 3  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 1  "
                    parWhere += " ) "
                End If

            ' This is the 1.3.2 leaf. Only the literal in the level-3 comparison and the parNivel3
            ' output change from the neighboring cases.
            Case 21

                parLinha = "Valores Mobiliários"
                parNivel1 = "1"
                parNivel2 = "3"
                parNivel3 = "2"

                parWhere = ""
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 3  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 2  "
                parWhere += " ) "
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 3  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 2  "
                    parWhere += " ) "
                End If

            ' This is the 1.3.3 leaf. Its label is the longest string in the procedure, but that
            ' text only flows into parLinha and has no effect on the query.
            Case 22

                parLinha = "Delegação de Serviços Públicos mediante Concessão, Permissão, Autorização ou Licença"
                parNivel1 = "1"
                parNivel2 = "3"
                parNivel3 = "3"

                parWhere = ""
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 3  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 3  "
                parWhere += " ) "
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 3  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 3  "
                    parWhere += " ) "
                End If

            ' The third level jumps from 3 to 6 here. The case numbers stay consecutive even where
            ' the level digits are not.
            Case 23

                parLinha = "Cessão de Direitos"
                parNivel1 = "1"
                parNivel2 = "3"
                parNivel3 = "6"

                parWhere = ""
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 3  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 6  "
                parWhere += " ) "
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 3  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 6  "
                    parWhere += " ) "
                End If

            ' Third level 9 is the last leaf under 1.3 in this procedure. It matches only codes
            ' whose third level is literally 9; it does not pick up the other third levels that
            ' rows 20 to 23 leave out.
            Case 24

                parLinha = "Demais Receitas Patrimoniais"
                parNivel1 = "1"
                parNivel2 = "3"
                parNivel3 = "9"

                parWhere = ""
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 3  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 9  "
                parWhere += " ) "
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 3  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 9  "
                    parWhere += " ) "
                End If


            ' These are single-level-2 rows with no leaves listed below them (rows 25, 26 and 27).
            ' Each one is only a two-comparison chain, and its level 3 output is "0".
            Case 25

                parLinha = "Receita Agropecuária"
                parNivel1 = "1"
                parNivel2 = "4"
                parNivel3 = "0"

                parWhere = ""
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 4  "
                parWhere += " ) "
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 4  "
                    parWhere += " ) "
                End If

            ' This is the 1.5 group. With the flag on, the alternative is 7.5, following the same
            ' first-level swap as every current-revenue row.
            Case 26

                parLinha = "Receita Industrial"
                parNivel1 = "1"
                parNivel2 = "5"
                parNivel3 = "0"

                parWhere = ""
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 5  "
                parWhere += " ) "
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 5  "
                    parWhere += " ) "
                End If

            ' This is the 1.6 group, built the same way as rows 25 and 26.
            Case 27

                parLinha = "Receita de Serviços"
                parNivel1 = "1"
                parNivel2 = "6"
                parNivel3 = "0"

                parWhere = ""
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 6  "
                parWhere += " ) "
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 6  "
                    parWhere += " ) "
                End If

            ' This transfers group covers every code under 1.7. Rows 29 to 36 pin third levels 1
            ' through 8 below it in ascending order.
            Case 28

                parLinha = "Transferências Correntes"
                parNivel1 = "1"
                parNivel2 = "7"
                parNivel3 = "0"

                parWhere = ""
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 7  "
                parWhere += " ) "
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 7  "
                    parWhere += " ) "
                End If

            ' The label text here is identical to row 51's. The two rows differ only in the
            ' first-level digit: 1 here, 2 there. A caller that keys rows by parLinha alone cannot
            ' tell them apart, but parNivel1 can.
            Case 29

                parLinha = "Transferências da União e Suas Entidades"
                parNivel1 = "1"
                parNivel2 = "7"
                parNivel3 = "1"

                parWhere = ""
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 7  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 1  "
                parWhere += " ) "
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 7  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 1  "
                    parWhere += " ) "
                End If

            ' This is leaf 1.7.2. Its label also repeats under the capital block at row 52, again
            ' separated only by parNivel1.
            Case 30

                parLinha = "Transferências dos Estados e do DF e Suas Entidades"
                parNivel1 = "1"
                parNivel2 = "7"
                parNivel3 = "2"

                parWhere = ""
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 7  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 2  "
                parWhere += " ) "
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 7  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 2  "
                    parWhere += " ) "
                End If
            ' This is leaf 1.7.3. The case begins right after End If with no blank line, which has
            ' no effect on the Select.
            Case 31

                parLinha = "Transferências dos Municípios e Suas Entidades"
                parNivel1 = "1"
                parNivel2 = "7"
                parNivel3 = "3"

                parWhere = ""
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 7  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 3  "
                parWhere += " ) "
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 7  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 3  "
                    parWhere += " ) "
                End If

            ' This is leaf 1.7.4, returned as 1, 7, 4.
            Case 32

                parLinha = "Transferências de Instituições Privadas"
                parNivel1 = "1"
                parNivel2 = "7"
                parNivel3 = "4"

                parWhere = ""
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 7  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 4  "
                parWhere += " ) "
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 7  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 4  "
                    parWhere += " ) "
                End If
            ' This is leaf 1.7.5. In the current block it sits in numeric order, unlike its
            ' capital counterpart at row 57.
            Case 33

                parLinha = "Transferências de Outras Instituições Públicas"
                parNivel1 = "1"
                parNivel2 = "7"
                parNivel3 = "5"

                parWhere = ""
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 7  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 5  "
                parWhere += " ) "
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 7  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 5  "
                    parWhere += " ) "
                End If
            ' This is leaf 1.7.6, mirrored at row 55 for the capital block.
            Case 34

                parLinha = "Transferências do Exterior"
                parNivel1 = "1"
                parNivel2 = "7"
                parNivel3 = "6"

                parWhere = ""
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 7  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 6  "
                parWhere += " ) "
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 7  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 6  "
                    parWhere += " ) "
                End If

            ' This is leaf 1.7.7, mirrored at row 56.
            Case 35

                parLinha = "Transferências de Pessoas Físicas"
                parNivel1 = "1"
                parNivel2 = "7"
                parNivel3 = "7"

                parWhere = ""
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 7  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 7  "
                parWhere += " ) "
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 7  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 7  "
                    parWhere += " ) "
                End If
            ' Third level 8 closes the 1.7 leaves. From 1 through 8, every third-level value under
            ' 1.7 has its own row, so here the leaves fully span the digits 1 to 8.
            Case 36

                parLinha = "Transferências Provenientes de Depósitos Não Identidicados"
                parNivel1 = "1"
                parNivel2 = "7"
                parNivel3 = "8"

                parWhere = ""
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 7  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 8  "
                parWhere += " ) "
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 7  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 8  "
                    parWhere += " ) "
                End If

            ' This group covers everything under 1.9. The fragment ends with " )  " carrying one
            ' extra space, which is harmless in SQL.
            Case 37

                parLinha = "Outras Receitas Correntes"
                parNivel1 = "1"
                parNivel2 = "9"
                parNivel3 = "0"

                parWhere = ""
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 9  "
                parWhere += " )  "
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 9  "
                    parWhere += " ) "
                End If

            ' This is leaf 1.9.1, the first of four leaves under 1.9: third levels 1, 2, 3 and 9.
            Case 38

                parLinha = "Multas Administrativas, Contratuais e Judiciais"
                parNivel1 = "1"
                parNivel2 = "9"
                parNivel3 = "1"

                parWhere = ""
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 9  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 1  "
                parWhere += " ) "
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 9  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 1  "
                    parWhere += " ) "
                End If

            ' This is leaf 1.9.2, returned as 1, 9, 2.
            Case 39

                parLinha = "Indenizações, Restituições e Ressarcimentos"
                parNivel1 = "1"
                parNivel2 = "9"
                parNivel3 = "2"

                parWhere = ""
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 9  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 2  "
                parWhere += " ) "
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 9  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 2  "
                    parWhere += " ) "
                End If

            ' This is leaf 1.9.3. Codes under 1.9 with third levels 4 to 8 match row 37 but no
            ' leaf here.
            Case 40

                parLinha = "Bens, Direitos e Valores Incorporados ao Patrimônio Público"
                parNivel1 = "1"
                parNivel2 = "9"
                parNivel3 = "3"

                parWhere = ""
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 9  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 3  "
                parWhere += " ) "
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 9  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 3  "
                    parWhere += " ) "
                End If
            ' Third level 9 is the final current-revenue leaf. Everything after this case belongs
            ' to the capital block, where the first level becomes 2 and the flag's alternative
            ' uses 8.
            Case 41

                parLinha = "Demais Receitas Correntes"
                parNivel1 = "1"
                parNivel2 = "9"
                parNivel3 = "9"

                parWhere = ""
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 1  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 9  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 9  "
                parWhere += " ) "
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 7  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 9  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 9  "
                    parWhere += " ) "
                End If

            ' This is the top of the capital block and tests only the first level. With the flag
            ' on, it becomes the pair 2 OR 8, each in its own parentheses. Every row from 43 to 62
            ' requires first level 2, or 8 with the flag, so all of them are subsets of this row.
            Case 42

                parLinha = "RECEITAS DE CAPITAL (II)"
                parNivel1 = "2"
                parNivel2 = "0"
                parNivel3 = "0"

                parWhere = ""
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere += " ) "
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    ' From here to row 62, the flag's alternative swaps the first level to 8
                    ' instead of the 7 used in the current-revenue block.
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                    parWhere += " ) "
                End If


            ' This second-level group for 2.1 has no exclusions. Rows 44 and 45 below it do
            ' subtract specific deeper codes, so the amounts in 44 and 45 together need not equal
            ' this row.
            Case 43

                parLinha = "Operações de Crédito"
                parNivel1 = "2"
                parNivel2 = "1"
                parNivel3 = "0"

                parWhere = ""
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 1  "
                parWhere += " ) "
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 1  "
                    parWhere += " ) "
                End If


            ' This row is the 2.1.1 subtree minus two specific level-4/level-5 pairs. For example,
            ' a code reading 2,1,1,1,1 matches the positive part but also the first exclusion and
            ' is dropped. A code reading 2,1,1,1,2 stays, and 2,1,1,4,6 is dropped. The level
            ' outputs stay 2, 1, 1 and carry no trace of these exclusions.
            Case 44

                parLinha = "Operações de Crédito – Mercado Interno"
                parNivel1 = "2"
                parNivel2 = "1"
                parNivel3 = "1"

                parWhere = ""
                ' This extra opening parenthesis wraps both alternatives so that the AND NOT
                ' appended later applies to the whole union. Without it, AND would bind only to
                ' the 8 branch, and 2.1.1 codes would escape the exclusions.
                parWhere += " ( "
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 1  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 1  "
                parWhere += " ) "
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 1  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 1  "
                    parWhere += " ) "
                End If
                ' This closes the wrapper opened before the 2.1.1 test. It is appended whether or
                ' not the flag added the 8 branch, so the parentheses stay balanced in both cases.
                parWhere += " ) "

                ' The exclusion list is appended whatever the flag's value. With the flag False,
                ' the 8-prefixed exclusions can never match a code that passed the positive part,
                ' so they change nothing in the result.
                parWhere += " AND NOT ( "

                ' Each exclusion pins five levels, so dbo.funRetornaNivel is called here with
                ' positions 4 and 5, which the positive part never tests.
                parWhere += "          (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere += "           AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 1  "
                parWhere += "           AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 1  "
                parWhere += "           AND dbo.funRetornaNivel(cdNaturezaReceita,4) = 1  "
                parWhere += "           AND dbo.funRetornaNivel(cdNaturezaReceita,5) = 1  "
                parWhere += "          ) OR "
                ' The second exclusion is level 4 = 4 with level 5 = 6. A code that shares only
                ' one of those two digits, such as 2,1,1,4,1, is not excluded.
                parWhere += "          (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere += "           AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 1  "
                parWhere += "           AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 1  "
                parWhere += "           AND dbo.funRetornaNivel(cdNaturezaReceita,4) = 4  "
                parWhere += "           AND dbo.funRetornaNivel(cdNaturezaReceita,5) = 6  "
                parWhere += "          ) OR "

                ' These lines repeat both exclusions with first level 8, so that the rows added by
                ' the flag lose the same subcodes as the level-2 rows.
                parWhere += "          (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                parWhere += "           AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 1  "
                parWhere += "           AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 1  "
                parWhere += "           AND dbo.funRetornaNivel(cdNaturezaReceita,4) = 1  "
                parWhere += "           AND dbo.funRetornaNivel(cdNaturezaReceita,5) = 1  "
                parWhere += "          ) OR "
                parWhere += "          (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                parWhere += "           AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 1  "
                parWhere += "           AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 1  "
                parWhere += "           AND dbo.funRetornaNivel(cdNaturezaReceita,4) = 4  "
                parWhere += "           AND dbo.funRetornaNivel(cdNaturezaReceita,5) = 6  "
                parWhere += "          ) "
                ' The first " ) " closes the last exclusion and this one closes the NOT group. The
                ' final string ends without a trailing boolean operator.
                parWhere += "         ) "


            ' This is the same construction as row 44, for the 2.1.2 subtree. It excludes
            ' level-4/level-5 pairs 2,1 and 3,7 for both first levels. For example, 2,1,2,3,7 is
            ' dropped, while 2,1,2,3,1 stays.
            Case 45

                parLinha = "Operações de Crédito – Mercado Externo"
                parNivel1 = "2"
                parNivel2 = "1"
                parNivel3 = "2"

                parWhere = ""
                ' As in row 44, this wrapper keeps the AND NOT from attaching only to the 8
                ' alternative. Removing it would change which codes are excluded whenever the flag
                ' is set.
                parWhere += " ( "
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 1  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 2  "
                parWhere += " ) "
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 1  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 2  "
                    parWhere += " ) "
                End If
                parWhere += " ) "

                ' The exclusions are appended unconditionally, in the same order and shape as row
                ' 44. Only the third-level literal and the excluded pairs differ.
                parWhere += " AND NOT ( "

                parWhere += "          (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere += "           AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 1  "
                parWhere += "           AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 2  "
                parWhere += "           AND dbo.funRetornaNivel(cdNaturezaReceita,4) = 2  "
                parWhere += "           AND dbo.funRetornaNivel(cdNaturezaReceita,5) = 1  "
                parWhere += "          ) OR "
                parWhere += "          (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere += "           AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 1  "
                parWhere += "           AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 2  "
                parWhere += "           AND dbo.funRetornaNivel(cdNaturezaReceita,4) = 3  "
                parWhere += "           AND dbo.funRetornaNivel(cdNaturezaReceita,5) = 7  "
                parWhere += "          ) OR "
                ' These are the 8-branch copies of the two exclusions. They can only take effect
                ' when parConsiderarIntra added the 8 alternative above.
                parWhere += "          (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                parWhere += "           AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 1  "
                parWhere += "           AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 2  "
                parWhere += "           AND dbo.funRetornaNivel(cdNaturezaReceita,4) = 2  "
                parWhere += "           AND dbo.funRetornaNivel(cdNaturezaReceita,5) = 1  "
                parWhere += "          ) OR "
                parWhere += "          (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                parWhere += "           AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 1  "
                parWhere += "           AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 2  "
                parWhere += "           AND dbo.funRetornaNivel(cdNaturezaReceita,4) = 3  "
                parWhere += "           AND dbo.funRetornaNivel(cdNaturezaReceita,5) = 7  "
                parWhere += "          ) "
                ' This closes the NOT group. The resulting fragment is self-contained: one
                ' parenthesized union AND NOT one parenthesized list.
                parWhere += "         ) "



            ' This group covers 2.2, with leaves 47 and 48 pinning third levels 1 and 2 below it.
            Case 46

                parLinha = "Alienação de Bens"
                parNivel1 = "2"
                parNivel2 = "2"
                parNivel3 = "0"

                parWhere = ""
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 2  "
                parWhere += " ) "
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 2  "
                    parWhere += " ) "
                End If


            ' This is leaf 2.2.1. With the flag, it also matches 8.2.1.
            Case 47

                parLinha = "Alienação de Bens Móveis"
                parNivel1 = "2"
                parNivel2 = "2"
                parNivel3 = "1"

                parWhere = ""
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 2  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 1  "
                parWhere += " ) "
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 2  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 1  "
                    parWhere += " ) "
                End If

            ' This is leaf 2.2.2. Only the third-level literal differs from row 47.
            Case 48

                parLinha = "Alienação de Bens Imóveis"
                parNivel1 = "2"
                parNivel2 = "2"
                parNivel3 = "2"

                parWhere = ""
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 2  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 2  "
                parWhere += " ) "
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 2  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 2  "
                    parWhere += " ) "
                End If

            ' This is a second-level row for 2.3 with no leaves beneath it in this procedure.
            Case 49

                parLinha = "Amortizações de Empréstimos"
                parNivel1 = "2"
                parNivel2 = "3"
                parNivel3 = "0"

                parWhere = ""
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 3  "
                parWhere += " ) "
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 3  "
                    parWhere += " ) "
                End If


            ' This capital transfers group covers every code under 2.4. Rows 51 to 58 pin third
            ' levels 1 to 8 below it, though not in numeric order.
            Case 50

                parLinha = "Transferências de Capital"
                parNivel1 = "2"
                parNivel2 = "4"
                parNivel3 = "0"

                parWhere = ""
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 4  "
                parWhere += " ) "
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 4  "
                    parWhere += " ) "
                End If


            ' This row's label repeats row 29's. parNivel1 is "2" here against "1" there, which is
            ' the only returned value that tells the two rows apart.
            Case 51

                parLinha = "Transferências da União e Suas Entidades"
                parNivel1 = "2"
                parNivel2 = "4"
                parNivel3 = "1"

                parWhere = ""
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 4  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 1  "
                parWhere += " ) "
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 4  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 1  "
                    parWhere += " ) "
                End If

            ' This is leaf 2.4.2, mirroring row 30 with the first level changed to 2.
            Case 52

                parLinha = "Transferências dos Estados e do DF e Suas Entidades"
                parNivel1 = "2"
                parNivel2 = "4"
                parNivel3 = "2"

                parWhere = ""
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 4  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 2  "
                parWhere += " ) "
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 4  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 2  "
                    parWhere += " ) "
                End If

            ' This is leaf 2.4.3, mirroring row 31.
            Case 53

                parLinha = "Transferências dos Municípios e Suas Entidades"
                parNivel1 = "2"
                parNivel2 = "4"
                parNivel3 = "3"

                parWhere = ""
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 4  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 3  "
                parWhere += " ) "
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 4  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 3  "
                    parWhere += " ) "
                End If

            ' This is leaf 2.4.4, mirroring row 32.
            Case 54

                parLinha = "Transferências de Instituições Privadas"
                parNivel1 = "2"
                parNivel2 = "4"
                parNivel3 = "4"

                parWhere = ""
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 4  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 4  "
                parWhere += " ) "
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 4  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 4  "
                    parWhere += " ) "
                End If
            ' Third level 6 comes before 5 in case order. Row 57 handles 2.4.5, so case number and
            ' level digit do not move together in this stretch.
            Case 55

                parLinha = "Transferências do Exterior"
                parNivel1 = "2"
                parNivel2 = "4"
                parNivel3 = "6"

                parWhere = ""
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 4  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 6  "
                parWhere += " ) "
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 4  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 6  "
                    parWhere += " ) "
                End If

            ' This is leaf 2.4.7, mirroring row 35.
            Case 56

                parLinha = "Transferências de Pessoas Físicas"
                parNivel1 = "2"
                parNivel2 = "4"
                parNivel3 = "7"

                parWhere = ""
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 4  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 7  "
                parWhere += " ) "
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 4  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 7  "
                    parWhere += " ) "
                End If

            ' This is leaf 2.4.5, placed after 2.4.7. Its outputs are 2, 4, 5 regardless of where
            ' it sits among the cases.
            Case 57

                parLinha = "Transferências de Outras Instituições Públicas"
                parNivel1 = "2"
                parNivel2 = "4"
                parNivel3 = "5"

                parWhere = ""
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 4  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 5  "
                parWhere += " ) "
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 4  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 5  "
                    parWhere += " ) "
                End If
            ' Third level 8 closes the 2.4 leaves. The label text differs in spelling from row
            ' 36's, which matters only to code that compares parLinha strings.
            Case 58

                parLinha = "Transferências Povenientes de Depósitos Não Identidicados"
                parNivel1 = "2"
                parNivel2 = "4"
                parNivel3 = "8"

                parWhere = ""
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 4  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 8  "
                parWhere += " ) "
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 4  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 8  "
                    parWhere += " ) "
                End If

            ' This group covers everything under 2.5. Row 62 returns the same level digits 2, 5,
            ' 0, so the two rows differ only in parLinha and in row 62's exclusions.
            Case 59

                parLinha = "Outras Receitas de Capital"
                parNivel1 = "2"
                parNivel2 = "5"
                parNivel3 = "0"

                parWhere = ""
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 5  "
                parWhere += " ) "
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 5  "
                    parWhere += " ) "
                End If

            ' This is leaf 2.5.2. The same third-level value is one of those subtracted by row 62,
            ' so its amounts are counted here and not there.
            Case 60

                parLinha = "Integralização do Capital Social"
                parNivel1 = "2"
                parNivel2 = "5"
                parNivel3 = "2"

                parWhere = ""
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 5  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 2  "
                parWhere += " ) "
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 5  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 2  "
                    parWhere += " ) "
                End If


            ' This is leaf 2.5.7. Like row 60, it is subtracted from row 62, which keeps the two
            ' from being counted in both rows.
            Case 61

                parLinha = "Resgate de Títulos do Tesouro"
                parNivel1 = "2"
                parNivel2 = "5"
                parNivel3 = "7"

                parWhere = ""
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 5  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 7  "
                parWhere += " ) "
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 5  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 7  "
                    parWhere += " ) "
                End If


            ' This row is 2.5 (or 8.5 with the flag) minus third levels 2, 5, 7 and 8. For
            ' example, 2.5.9 stays and 2.5.7 drops out. parNivel3 is "0" even though the row is
            ' narrower than the full 2.5 group.
            Case 62

                parLinha = "Demais Receitas de Capital"
                parNivel1 = "2"
                parNivel2 = "5"
                parNivel3 = "0"

                parWhere = ""
                ' This wrapper serves the same purpose as in rows 44 and 45. It keeps the AND NOT
                ' applied to both first-level alternatives rather than only to the one added by
                ' the flag.
                parWhere += " ( "
                parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 5  "
                parWhere += " ) "
                If parConsiderarIntra = True Then
                    parWhere += "  OR "
                    parWhere += " (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                    parWhere += "  AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 5  "
                    parWhere += " ) "
                End If
                ' This closes the wrapper before the exclusions. It is appended after the If, so
                ' the parentheses balance whether or not the 8 branch was added.
                parWhere += " ) "

                ' Unlike rows 44 and 45, these exclusions work at level 3 only. Each listed third
                ' level removes its whole subtree, including every deeper code beneath it.
                parWhere += " AND NOT ("

                'excetos 
                parWhere += "          (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                ' The exclusions alternate between a first level of 2 and 8 for each third level,
                ' pairing 2 with 8 before moving to the next third-level digit.
                parWhere += "           AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 5  "
                parWhere += "           AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 2  "
                parWhere += "          ) OR "
                parWhere += "          (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                parWhere += "           AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 5  "
                parWhere += "           AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 2  "
                parWhere += "          ) OR "
                ' Third level 5 is excluded, although no row in this procedure reports 2.5.5.
                ' Those codes appear in row 59's total but in neither 60, 61 nor 62.
                parWhere += "          (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere += "           AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 5  "
                parWhere += "           AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 5  "
                parWhere += "          ) OR "
                parWhere += "          (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                parWhere += "           AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 5  "
                parWhere += "           AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 5  "
                parWhere += "          )  "
                ' This OR sits on its own line, unlike the inline " ) OR " elsewhere. The
                ' concatenated text reads the same either way.
                parWhere += "           OR "
                ' Third level 7 is excluded, which matches row 61. Anything counted in row 61 is
                ' therefore absent from this remainder.
                parWhere += "          (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere += "           AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 5  "
                parWhere += "           AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 7  "
                parWhere += "          ) OR "
                parWhere += "          (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                parWhere += "           AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 5  "
                parWhere += "           AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 7  "
                parWhere += "          ) OR "
                ' Third level 8 is the last exclusion. Like 5, it has no row of its own here, so
                ' these codes count only in row 59.
                parWhere += "          (dbo.funRetornaNivel(cdNaturezaReceita,1) = 2  "
                parWhere += "           AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 5  "
                parWhere += "           AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 8  "
                parWhere += "          ) OR "
                parWhere += "          (dbo.funRetornaNivel(cdNaturezaReceita,1) = 8  "
                parWhere += "           AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 5  "
                parWhere += "           AND dbo.funRetornaNivel(cdNaturezaReceita,3) = 8  "
                parWhere += "          ) "

                ' This closes the NOT group, and the fragment for row 62 is complete. Since this
                ' is the last case, an unmatched code falls straight through to End Select with
                ' the outputs unchanged.
                parWhere += "         )"

        End Select

    End Sub

#End Region

End Module
